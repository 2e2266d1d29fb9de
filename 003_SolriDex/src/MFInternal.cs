using System;
using System.Collections.Generic;

internal static class DebugLog
{
  static string lastEntry;
  static List<string> logStack;
}

internal static class RuntimeGate
{
  public static bool Licensed;
  private static bool initialized;
}

internal static class LicenseData
{
  public static DateTime ExpiryDate;
  public static bool Activated = false;
  public static string LicenseHolder = String.Empty;
  public static string LicenseEmail = String.Empty;
  public static string LicenseSerial = String.Empty;
  public static string LicenseProduct = String.Empty;
  public static string LicenseVersion = String.Empty;
}
