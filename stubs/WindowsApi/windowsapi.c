/* Stand-in for the two Windows API functions the suite calls (user32 GetSystemMetrics and
 * Kernel32 GetProductInfo), for a machine that is not Windows: no remote session and no Windows
 * product. Mono maps the DLL names here through the .dll.config files beside the assemblies. */

int GetSystemMetrics(int index)
{
    (void)index;
    return 0;
}

int GetProductInfo(int osMajorVersion, int osMinorVersion, int spMajorVersion, int spMinorVersion, unsigned int *edition)
{
    (void)osMajorVersion; (void)osMinorVersion; (void)spMajorVersion; (void)spMinorVersion;
    *edition = 0; /* PRODUCT_UNDEFINED */
    return 0;
}
