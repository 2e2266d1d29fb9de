/*
 * Keeps the static state behind the public interface. DebugLog collects every logged line plus a
 * separate last-error text. RuntimeGate sets a flag from the license file next to a given assembly
 * path. LicenseData parses a license file that is protected with a caller-supplied pass. Both
 * license paths decode the file through Validator, but only LicenseData also requires the holder
 * and email tokens to match the pass. All members are static, so their values persist across calls
 * until reset or overwritten.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Reflection;
using SolriDex;

internal static class DebugLog
{
  /// <summary>
  /// lastEntry holds only the current error entry and is reset by LastError(). logStack keeps every
  /// line until ClearLog, so error lines stay in the log after a new entry starts.
  /// </summary>
  static string lastEntry = String.Empty;
  static List<string> logStack = new List<string>();

  public static void ClearLog()
  {
    lastEntry = String.Empty;
    logStack.Clear();
  }

  public static void Log(string line)
  {
    logStack.Add(line);
  }

  // starts a new last error entry
  public static void LastError()
  {
    lastEntry = String.Empty;
  }

  // adds a line to the last error entry and to the log
  public static void LastError(string line)
  {
    // Lines are joined with newlines, so LastError(), then LastError("a"), then LastError("b")
    // leaves "a" and "b" on two lines.
    lastEntry = String.IsNullOrEmpty(lastEntry) ? line : lastEntry + Environment.NewLine + line;
    logStack.Add(line);
  }

  public static string GetLastLogString()
  {
    return lastEntry;
  }

  public static void SetLog(string outFile, bool append)
  {
    // append false replaces the file's contents with the whole accumulated log; true adds those
    // lines after what is already there.
    if (append)
      File.AppendAllLines(outFile, logStack);
    else
      File.WriteAllLines(outFile, logStack);
  }
}

internal static class RuntimeGate
{
  public static bool Licensed;

  // looks for MFLicense.dat beside this dll
  public static bool InitializeLicense()
  {
    return InitializeLicense(Assembly.GetExecutingAssembly().Location);
  }

  // looks for MFLicense.dat in the folder of dllPath
  public static bool InitializeLicense(string dllPath)
  {
    // GetDirectoryName drops the file name, so "C:\x\lib.dll" looks for "C:\x\MFLicense.dat".
    // Licensed is overwritten on every call, so a later failed check clears an earlier success.
    Licensed = new Validator().ISACTIVATED(Path.Combine(Path.GetDirectoryName(dllPath), "MFLicense.dat"));
    return Licensed;
  }
}

internal static class LicenseData
{
  public enum LicenseCheckResult
  {
    VALID,
    ERROR,
    EXPIRED,
    FILE_DOES_NOT_EXIST,
    MISMATCH_CLIENT_LICENSE
  }

  public static DateTime ExpiryDate;
  public static bool Activated = false;
  public static string LicenseHolder = String.Empty;
  public static string LicenseEmail = String.Empty;
  public static string LicenseSerial = String.Empty;
  public static string LicenseProduct = String.Empty;
  public static string LicenseVersion = String.Empty;

  // the license file is read as the Validator reads its registration file; its tokens are
  // holder, email, activated, expiry date, serial, product, version
  public static LicenseCheckResult LicenseCheckNET(string licenseFile, string pass)
  {
    if (!File.Exists(licenseFile))
      return LicenseCheckResult.FILE_DOES_NOT_EXIST;

    Validator validator = new Validator();
    string[] tokens = validator.DEC(validator.Base64Decode(File.ReadAllText(licenseFile)), pass).Split('\t');

    bool activated;
    DateTime expiryDate;
    // A failed decryption yields an empty string, which splits into one token and so returns ERROR
    // before any field is written.
    if (tokens.Length < 7 || !Boolean.TryParse(tokens[2], out activated) || !DateTime.TryParse(tokens[3], out expiryDate))
      return LicenseCheckResult.ERROR;

    // pass is name, tab, email, so both must match exactly.
    if (tokens[0] + "\t" + tokens[1] != pass)
      return LicenseCheckResult.MISMATCH_CLIENT_LICENSE;

    if (expiryDate < DateTime.Now)
      return LicenseCheckResult.EXPIRED;

    // Fields are stored only after every check passes; if the flag is false they are still stored,
    // but ERROR is returned.
    LicenseHolder = tokens[0];
    LicenseEmail = tokens[1];
    Activated = activated;
    ExpiryDate = expiryDate;
    LicenseSerial = tokens[4];
    LicenseProduct = tokens[5];
    LicenseVersion = tokens[6];

    return Activated ? LicenseCheckResult.VALID : LicenseCheckResult.ERROR;
  }
}
