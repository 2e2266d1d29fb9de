/*
 * Pins down how MultiFlux and DebugInfo behave without a valid licence: each Initialize overload
 * fails with its own message, RunMF stops at the key check, and the debug log is overwritten or
 * appended. Each assertion reads GetLastError right after the call it checks.
 */
using System.IO;
using MFClientDLL;
using Xunit;

public class MultiFluxTests
{
  [Fact]
  public void InitializeStopsAtTheExpiredTrial()
  {
    Assert.False(MultiFlux.Initialize());
    Assert.Equal("Trial has expired", DebugInfo.GetLastError());

    // An existing file still gets the trial message from this overload.
    Assert.False(MultiFlux.Initialize(typeof(MultiFlux).Assembly.Location));
    Assert.Equal("Trial has expired", DebugInfo.GetLastError());
  }

  [Fact]
  public void InitializeWithLicenseFileRefusesMissingAndInvalidFiles()
  {
    // GetTempFileName creates the file, so deleting it yields a path that does not exist.
    string licenseFile = Path.GetTempFileName();
    File.Delete(licenseFile);
    Assert.False(MultiFlux.Initialize(licenseFile, "Ann Smith", "ann@example.com"));
    Assert.Equal("License File does not exist", DebugInfo.GetLastError());

    File.WriteAllText(licenseFile, "not a licence");
    try
    {
      Assert.False(MultiFlux.Initialize(licenseFile, "Ann Smith", "ann@example.com"));
      Assert.Equal("License Invalid", DebugInfo.GetLastError());
    }
    finally
    {
      File.Delete(licenseFile);
    }
  }

  [Fact]
  public void RunMFStopsAtTheKeyCheckWhenNotInitialized()
  {
    Assert.False(MultiFlux.RunMF(1, "model.in", "model.out", "nbc.in", "nbc.out").successful);
    Assert.Equal("MFRun cannot continue past key check.", DebugInfo.GetLastError());

    Assert.False(MultiFlux.RunMF(1, new double[,] { { 1, 2 } }, new double[,] { { 3 } }).successful);
    Assert.Equal("MFRun cannot continue past key check.", DebugInfo.GetLastError());
  }

  [Fact]
  public void OutputDebugLogOverwritesOrAppends()
  {
    string logFile = Path.GetTempFileName();
    try
    {
      File.WriteAllText(logFile, "old\n");
      // Leaves two lines in the debug log, which the next call writes out.
      MultiFlux.Initialize();
      DebugInfo.OutputDebugLog(logFile, false);
      Assert.Equal(new[] { "DllInitializting...", "Trial has expired" }, File.ReadAllLines(logFile));

      DebugInfo.OutputDebugLog(logFile, true);
      // Appending writes the same two lines again after them: 2 + 2 = 4.
      Assert.Equal(4, File.ReadAllLines(logFile).Length);
    }
    finally
    {
      File.Delete(logFile);
    }
  }
}
