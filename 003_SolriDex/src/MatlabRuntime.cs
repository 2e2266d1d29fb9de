/*
 * Wraps one MATLAB Compiler Runtime instance that all objects of the class share. The static
 * constructor builds it once from an embedded resource, records any failure, and each instance
 * constructor rethrows that failure, so callers see it when they construct an object. The two
 * mfsolve overloads forward to the runtime's "mfsolve" function: one returns a single array, the
 * other requests numArgsOut outputs.
 */
using System;
using System.IO;
using System.Reflection;
using MathWorks.MATLAB.NET.Arrays;
using MathWorks.MATLAB.NET.Utility;

internal sealed partial class MatlabRuntime : IDisposable
{
  private static MWMCR mcr;
  private static Exception ex_;
  private bool disposed;

  public MatlabRuntime()
  {
    // The static constructor runs before the first instance, so a stored failure is thrown again
    // by every construction.
    if (ex_ != null)
    {
      throw ex_;
    }
  }

  static MatlabRuntime()
  {
    if (MWMCR.MCRAppInitialized)
    {
      try
      {
        Assembly assembly= Assembly.GetExecutingAssembly();

        string location = assembly.Location;
        // Removing from the last backslash leaves the folder: "C:\a\b.dll" becomes "C:\a". With no
        // backslash idx is -1, Remove throws, and the catch stores that as ex_.
        int idx = location.LastIndexOf(@"\");

        location = location.Remove(idx, location.Length - idx);

        string resourceName = ".MFKeyCheck.MATLAB_WORKSPACE_";

        Stream embeddedCtfStream = null;
        String[] resources = assembly.GetManifestResourceNames();

        foreach (String name in resources)
        {

          // The first resource whose name contains the marker is used; if none matches, the stream
          // stays null.
          if (name.Contains(resourceName))
          {
            embeddedCtfStream = assembly.GetManifestResourceStream(name);
            break;
          }
        }

        mcr = new MWMCR("", location,
          embeddedCtfStream, true);
      }
      catch (Exception ex)
      {
        ex_ = new Exception("MATLAB runtime could not be initialized", ex);
      }
    }
    else
    {
      ex_ = new System.ApplicationException
        ("MWArray assembly could not be initialized");
    }
  }

  ~MatlabRuntime()
  {
    Dispose(false);
  }

  /// <summary>
  /// Frees the native resources associated with this object
  /// </summary>
  public void Dispose()
  {
    Dispose(true);
    System.GC.SuppressFinalize(this);
  }

  private void Dispose(bool disposing)
  {
    disposed = true;
  }

  public MWArray mfsolve(MWArray mode, MWArray solverType, MWArray modelInput, MWArray nbcInput, MWArray modelOutput, MWArray nbcOutput)
  {
    // nbcInput comes before modelOutput here, so callers must pass arguments in this order, not in
    // RunMF's parameter order.
    return mcr.EvaluateFunction("mfsolve", mode, solverType, modelInput, nbcInput, modelOutput, nbcOutput);
  }

  public MWArray[] mfsolve(int numArgsOut, MWArray mode, MWArray solverType, MWArray modelInput, MWArray nbcInput)
  {
    return mcr.EvaluateFunction(numArgsOut, "mfsolve", mode, solverType, modelInput, nbcInput);
  }
}
