/*
 * Reports the Windows edition by passing OS version numbers to the Kernel32 GetProductInfo
 * function and reading its result as a ProductType. The public method supplies the numbers; the
 * private overload calls native code only when the running major version is 6 or later.
 */
using System;
using System.Runtime.InteropServices;
namespace GetProductInfo
{
  /// <summary>
  /// The uint base matches the unsigned code the native call writes, so codes not listed here still
  /// come back as plain numeric values.
  /// </summary>
  public enum ProductType : uint
  {
    Vista_Business = 6,
    Vista_BusinessN = 16,
    Cluster_Server = 18,
    Data_Center_Server = 8,
    Data_Center_Server_Core = 12,
    Enterprise = 4,
    Enterprise_Server = 10,
    Enterprise_Server_Core = 14,
    Enterprise_Server_Ia64 = 15,
    Vista_Home_Basic = 2,
    Vista_Home_Basic_N = 5,
    Vista_Home_Premium = 3,
    Home_Server = 19,
    Server_For_Small_Business = 24,
    Small_Business_Server = 9,
    Small_Business_Server_Premium = 25,
    Standard_Server = 7,
    Standard_Server_Core = 13,
    Vista_Starter = 11,
    Storage_Enterprise_Server = 23,
    Storage_Express_Server = 20,
    Storage_Standard_Server = 21,
    Storage_Workgroup_Server = 22,
    Undefined = 0,
    Unlicensed = 2882382797U,
    Vista_Ultimate = 1,
    Web_Server = 17,
    Windows_7_Ultimate = 71,
    Windows_7_Home_Premium = 68
  }

  public class VistaSystemInfo
  {
    public static ProductType GetProductType()
    {
      // Major is fixed at 6 and the service pack at 0.0; only the minor comes from the running
      // system, so version 6.1 passes (6, 1, 0, 0).
      return GetProductType(6, Environment.OSVersion.Version.Minor, 0, 0);
    }

    private static ProductType GetProductType(Int32 osMajorVersion, Int32 osMinorVersion, Int32 spMajorVersion, Int32 spMinorVersion)
    {
      // Returned unchanged when the native call is skipped.
      ProductType productType = ProductType.Undefined;

      if (Environment.OSVersion.Version.Major >= 6)
      {
        // The bool result is discarded, so the edition is whatever the call writes into
        // productType.
        NativeMethods.GetProductInfo(osMajorVersion, osMinorVersion, spMajorVersion, spMinorVersion, out productType);
      }

      return productType; 
    }


    private static class NativeMethods
    {
      [DllImport("Kernel32.dll")]
      internal static extern bool GetProductInfo(
          int osMajorVersion,
          int osMinorVersion,
          int spMajorVersion,
          int spMinorVersion,
          out ProductType edition);
    }
  }
}
