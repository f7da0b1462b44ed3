using System;
using System.Diagnostics;
using System.IO;
using Microsoft.Win32;

namespace CSharpTests
{
    /// <summary>
    /// What the tests need of the stand-ins: a fresh registry folder for this test run (Mono reads
    /// MONO_REGISTRY_PATH at its first registry access), the settings key and the programs run under
    /// mono as their users run them.
    /// </summary>
    static class StandIns
    {
        public static readonly string RegistryFolder = Path.Combine(Path.GetTempPath(), "registry-" + Guid.NewGuid().ToString("N"));
        public static readonly string Root = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", ".."));

        static StandIns()
        {
            Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", RegistryFolder);
        }

        /// <summary>
        /// Points the clinical system and task scheduler stand-ins (a fresh task folder) and the
        /// AvailableVersions setting at this machine's stand-ins, as the program's config file does:
        /// Mono's settings provider reads the entry program's config file, which a test run lacks.
        /// </summary>
        public static void UseStandIns()
        {
            Environment.SetEnvironmentVariable("CLINICAL_SYSTEM_DATA", Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "clinical-system.xml"));
            Environment.SetEnvironmentVariable("TASK_SCHEDULER_FOLDER", Path.Combine(Path.GetTempPath(), "tasks-" + Guid.NewGuid().ToString("N")));
            var settings = (System.Configuration.ApplicationSettingsBase)typeof(ElsaRix.ApplicationForms.pcAbout).Assembly
                .GetType("ElsaRix.ApplicationForms.My.MySettings").GetProperty("Default").GetValue(null);
            settings["pcApplicationForms_com_elsarix_availableVersions"] = "http://localhost:62516/availableversions.asmx";
        }

        /// <summary>The product's settings key, emptied.</summary>
        public static RegistryKey FreshSettings(string subKey = "ApplicationSettings")
        {
            Registry.LocalMachine.DeleteSubKeyTree(@"Software\ElsaRix\pc Appointment Referral Checker", false);
            return Registry.LocalMachine.CreateSubKey(@"Software\ElsaRix\pc Appointment Referral Checker\" + subKey);
        }

        /// <summary>A copy of a program's build folder, in a folder of its own.</summary>
        public static string ProgramFolder(string part)
        {
            string folder = Path.Combine(Path.GetTempPath(), "program-" + Guid.NewGuid().ToString("N"));
            string built = Path.Combine(Root, part, "bin", "Debug", "net48");
            foreach (string file in Directory.GetFiles(built))
            {
                Directory.CreateDirectory(folder);
                File.Copy(file, Path.Combine(folder, Path.GetFileName(file)));
            }
            return folder;
        }

        /// <summary>Runs mono on the program in its folder and returns its standard output.</summary>
        public static string Run(string folder, string program)
        {
            var start = new ProcessStartInfo("mono", program) { WorkingDirectory = folder, UseShellExecute = false, RedirectStandardOutput = true };
            using (Process run = Process.Start(start))
            {
                string output = run.StandardOutput.ReadToEnd();
                run.WaitForExit();
                return output;
            }
        }
    }
}
