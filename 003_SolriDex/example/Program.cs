/*
 * Calls each library job once with the command-line arguments and prints every result beside
 * DebugInfo.GetLastError(), so a failure shows its message; the debug log is written, appended to
 * and printed in between.
 */
using System;
using System.IO;
using MFClientDLL;
using SolriDex;

// Calls the library's jobs on what it is given and prints what comes back:
// Example.exe <licenseFile> <name> <email> <logFile>
class Program
{
  static void Main(string[] args)
  {
    Console.WriteLine("Initialize(): " + MultiFlux.Initialize() + ": " + DebugInfo.GetLastError());
    // Fewer than four arguments throws here, after the first call has already printed.
    Console.WriteLine("Initialize(" + args[0] + "): " + MultiFlux.Initialize(args[0]) + ": " + DebugInfo.GetLastError());
    Console.WriteLine("Initialize(" + args[0] + ", " + args[1] + ", " + args[2] + "): " + MultiFlux.Initialize(args[0], args[1], args[2]) + ": " + DebugInfo.GetLastError());
    // False overwrites the log file, so output from earlier runs is dropped.
    DebugInfo.OutputDebugLog(args[3], false);

    MFResult result = MultiFlux.RunMF(1, new double[,] { { 1, 2 } }, new double[,] { { 3 } });
    Console.WriteLine("RunMF: successful " + result.successful + ": " + DebugInfo.GetLastError());
    // True appends, so the file printed next holds both dumps.
    DebugInfo.OutputDebugLog(args[3], true);
    Console.WriteLine("OutputDebugLog(" + args[3] + "):" + Environment.NewLine + File.ReadAllText(args[3]));

    CommonApplicationData data = new CommonApplicationData("SolriDexExample", "Data", true);
    Console.WriteLine("CommonApplicationData: " + data + ", exists " + Directory.Exists(data.ApplicationFolderPath));

    Validator validator = new Validator();
    Console.WriteLine("Validator: ISPRESENT " + validator.ISPRESENT() + ", ISACTIVATED " + validator.ISACTIVATED());
  }
}
