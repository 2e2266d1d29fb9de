using System;
using System.IO;
using MathWorks.MATLAB;
using MathWorks.MATLAB.NET;
using MathWorks.MATLAB.NET.Arrays;
using MathWorks.MATLAB.NET.Utility;
using SolriDex;

namespace MFClientDLL
{
  ///
  /// Public Interface for MFClientDLL, interface wraps MATLAB compiled DLL
  /// contains the following methods from the wrapped code
  /// mfsolve, DebugInfo:GetLastError(), and DebugInfo:OutputDebugLog( outFile, append )
  ///

  public struct MFResult
  {
    public bool successful;
    public long runtimeTicks;
    public double runtimeSeconds;
    public double[,] modelOutput;
    public double[,] nbcOutput;
  }

  public static class DebugInfo
  {
    /// 
    /// Gets the last error string
    /// 
    public static string GetLastError(){
      return DebugLog.GetLastLogString();
    }

    /// 
    /// Pushes the log to file
    /// 
    /// file location to write log
    public static void OutputDebugLog(string outFile, bool append)
    {
      DebugLog.SetLog(outFile, append);
    }
  }

  public static class MultiFlux
  {
    private static long runTime;
    private static MatlabRuntime mfNetHolder;


    /// 
    /// Initialize the dll. Will perform 2 checks
    /// 1 - if there's a valid license. This looks for MFLicense.dat
    /// 2 - if a key check is okay
    /// 
    /// <returns>true if able to initialize. All functions below will return false if not initialized prior.</returns>
    public static bool Initialize()
    {
      DebugLog.ClearLog();
      DebugLog.Log("DllInitializting...");

      ///pre-trial Kill
      if (DateTime.Now > new DateTime(2015, 12, 30))
      {
        DebugLog.LastError();
        DebugLog.LastError("Trial has expired");
        return false;
      }

      try
      {
        ///check license and initialize
        if (!RuntimeGate.InitializeLicense())
        {
          DebugLog.LastError();
          DebugLog.LastError("dll Initilization");
          DebugLog.LastError("license file invalid");
          return false;
        }
      }
      catch (Exception ex)
      {
        DebugLog.LastError();
        DebugLog.LastError("dll Initilization");
        DebugLog.LastError(ex.Message);
        return false;
      }

      DebugLog.Log("License Checks PASSED");
      return InitializeNET();
    }

    ///
    /// Initializes the library
    ///
    /// <param name="dllPath">path of the dll, used for the license check</param>
    /// <returns>true if able to initialize. All functions below will return false if not initialized prior.</returns>
    public static bool Initialize(string dllPath)
    {
      DebugLog.ClearLog();
      DebugLog.Log("DllInitializting...");

      ///pre-trial Kill
      if (DateTime.Now > new DateTime(2015, 12, 30))
      {
        DebugLog.LastError();
        DebugLog.LastError("Trial has expired");
        return false;
      }

      try
      {
        ///check license and initialize
        if (!RuntimeGate.InitializeLicense(dllPath))
        {
          DebugLog.LastError();
          DebugLog.LastError("dll Initilization");
          DebugLog.LastError("license file invalid");
          DebugLog.LastError("dll path: " + dllPath);
          return false;
        }
      }
      catch (Exception ex)
      {
        DebugLog.LastError();
        DebugLog.LastError("dll Initilization");
        DebugLog.LastError(ex.Message);
        return false;
      }

      DebugLog.Log("License Checks PASSED");
      return InitializeNET();
    }

    /// 
    /// Initializes the library with a license file and license credentials
    /// 
    /// <param name="licenseFile">path to the licensefile to check, before before initialization</param>
    /// <param name="name">licensee of this dll</param>
    /// <param name="email">contact for this dll</param>
    /// <returns>returns true if able to Initialize </returns>
    public static bool Initialize(string licenseFile, string name, string email)
    {
      DebugLog.ClearLog();
      DebugLog.Log("MF - Initializing");

      string pass = name + "\t" + email;

      if (!File.Exists(licenseFile))
      {
        DebugLog.LastError();
        DebugLog.LastError("License File does not exist");        
        return false;
      }

      try
      {
        LicenseData.LicenseCheckResult mfLicenseFileCheck = LicenseData.LicenseCheckNET(licenseFile, pass);

        switch (mfLicenseFileCheck)
        {
          case LicenseData.LicenseCheckResult.ERROR:
            DebugLog.LastError();
            DebugLog.LastError("License Invalid");
            return false;

          case LicenseData.LicenseCheckResult.EXPIRED:
            DebugLog.LastError();
            DebugLog.LastError("License Check Expired");
            return false;

          case LicenseData.LicenseCheckResult.FILE_DOES_NOT_EXIST:
            DebugLog.LastError();
            DebugLog.LastError("License File does not exist");
            return false;

          case LicenseData.LicenseCheckResult.MISMATCH_CLIENT_LICENSE:
            DebugLog.LastError();
            DebugLog.LastError("License File Mismatch with email and name");
            return false;
        }
      }
      catch (Exception ex)
      {
        DebugLog.LastError();
        DebugLog.LastError(ex.Message);
        DebugLog.LastError(ex.StackTrace);
        return false;
      }

      DebugLog.Log("License Checks PASSED");
      return InitializeNET();
    }

    private static bool InitializeNET()
    {
      try{
        mfNetHolder = new MatlabRuntime();
      }
      catch (Exception ex){
        DebugLog.LastError();
        DebugLog.LastError("Key Check .NET convesion failed");
        DebugLog.LastError(ex.Message);
        DebugLog.LastError(ex.StackTrace);

        if (ex.InnerException != null)
        {
          DebugLog.Log(ex.InnerException.Message);
          DebugLog.Log(ex.InnerException.StackTrace);
        }
        return false;
      }

      return true;
    }


    ///
    /// Solve a MultiFlux problem file (WIP, for internal use only)
    ///
    /// <param name="solverType">Which solver to use, Only 1 supported atm (1 == least square direct)</param>
    /// <param name="modelInput">path to model input data</param>
    /// <param name="modelOutput">path to model output file, If file already exists, the solver SHOULD overwrite existing</param>
    /// <param name="nbcInput">path to the NBC input data</param>
    /// <param name="nbcOutput">path to the NBC output data</param>
    ///
    public static MFResult RunMF(int solverType, string modelInput, string modelOutput, string nbcInput, string nbcOutput)
    {
      if (!LicenseData.Activated && !RuntimeGate.Licensed)
      {
        DebugLog.ClearLog();
        DebugLog.LastError();
        DebugLog.LastError("MFRun cannot continue past key check.");
        return new MFResult { successful = false };
      }

      if (mfNetHolder == null)
      {
        DebugLog.ClearLog();
        DebugLog.LastError();
        DebugLog.LastError("MFRun cannot continue past key check.");
        DebugLog.LastError("mfNetHolder == null");
        return new MFResult { successful=false };
      }

      if (solverType != 1)
      {
        DebugLog.LastError();
        DebugLog.LastError("Only solver #1 is supported atm");
        return new MFResult { successful = false };
      }

      if (!File.Exists(modelInput))
      {
        DebugLog.LastError();
        DebugLog.LastError("there does not exist  input model data");
        DebugLog.LastError("input file:" + modelInput);
        return new MFResult { successful = false };
      }

      if (!File.Exists(nbcInput))
      {
        DebugLog.LastError();
        DebugLog.LastError("there does not exist an inmput NBC data");
        DebugLog.LastError("input file:" + nbcInput);
        return new MFResult { successful = false };
      }

      Int64 tick;
      Int64 tock;

      try
      {
        tick = Environment.TickCount;

        MWArray inargs0 = new MWNumericArray(1);
        MWArray inargs1 = new MWNumericArray(solverType);
        MWArray inargs2 = new MWCharArray(modelInput);
        MWArray inargs3 = new MWCharArray(modelOutput);
        MWArray inargs4 = new MWCharArray(nbcInput);
        MWArray inargs5 = new MWCharArray(nbcOutput);
        
        mfNetHolder.mfsolve(inargs0, inargs1, inargs2, inargs4, inargs3, inargs5);

        tock = Environment.TickCount;
        runTime = tock - tick;

        DebugLog.Log("Run Time: " + (runTime / 1000.0) + " seconds");
      }
      catch (Exception ex){
        DebugLog.LastError();
        DebugLog.LastError("MF Calculation Failed.");
        DebugLog.LastError(ex.Message);
        DebugLog.LastError(ex.StackTrace);
        return new MFResult { successful = false };
      }

      return new MFResult { successful = true, runtimeTicks = runTime, runtimeSeconds = runTime / 1000.0 };
    }

    ///
    /// WIP, for internal use only
    /// solves a mf linear problem in memory
    ///
    /// <param name="solverType">which solver to use, Only 1 supported atm (1 == least square direct)</param>
    /// <param name="modelInput">model input data</param>
    /// <param name="nbcInput">NBCInputdata</param>
    /// <returns>the result of the calculation</returns>
    public static MFResult RunMF(int solverType, double[,] modelInput, double[,] nbcInput)
    {
      if (!LicenseData.Activated && !RuntimeGate.Licensed || mfNetHolder == null)
      {
        DebugLog.ClearLog();
        DebugLog.LastError();
        DebugLog.LastError("MFRun cannot continue past key check.");
        return new MFResult { successful = false };
      }

      if (solverType != 1)
      {
        DebugLog.LastError();
        DebugLog.LastError("Only solver #1 is supported atm");
        return new MFResult { successful = false };
      }


      try
      {
        Int64 tick = Environment.TickCount;

        MWArray inargs0 = new MWNumericArray(2);
        MWArray inargs1 = new MWNumericArray(solverType);
        MWNumericArray inargs2 = (MWNumericArray)modelInput;
        MWNumericArray inargs4 = (MWNumericArray)nbcInput;

        MWArray[] outs = mfNetHolder.mfsolve(2, inargs0, inargs1, inargs2, inargs4);

        System.Array modelOut = outs[0].ToArray();
        System.Array nbcOut = outs[1].ToArray();

        Int64 tock = Environment.TickCount;
        runTime = tock - tick;

        DebugLog.Log("Run Time: " + (runTime / 1000.0) + " seconds");

        return new MFResult { successful = true, runtimeTicks = runTime, runtimeSeconds = runTime / 1000.0, modelOutput = (double[,])modelOut, nbcOutput = (double[,])nbcOut };
      }
      catch (Exception ex)
      {
        DebugLog.LastError();
        DebugLog.LastError("MF Calculation Failed.");
        DebugLog.LastError(ex.Message);
        DebugLog.LastError(ex.StackTrace);
        return new MFResult { successful = false };
      }
    }

    /// 
    /// Get the last run time that that a calculation was performed using MFRun
    /// 
    /// <returns> the runtime in miliseconds</returns>
    public static Int64 GetLastRunTime()
    {
      return runTime;
    }

    ///Creates a file that requests a license
    private static void GenerateLicenseLockFile(string outFilePath)
    {
      string[] lines = { "Fan System License Lock: PLEASE DO NOT DELETE", "Usernames: ", "Multiple Users: TRUE" };
      File.WriteAllLines(outFilePath + @"\MFLicenseLock.lck", lines);
    }

    private static void DeleteLockFile(string outFilePath)
    {
      if (File.Exists(outFilePath + @"\MFLicenseLock.lck"))
        File.Delete(outFilePath + @"\MFLicenseLock.lck");
    }
  }
}
