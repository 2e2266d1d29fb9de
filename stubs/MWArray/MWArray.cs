// Stand-in for the MATLAB Runtime's MWArray assembly (MathWorks.MATLAB.NET.Arrays and
// MathWorks.MATLAB.NET.Utility): the runtime is a host program that no registry serves.
// It holds only the members that 003_SolriDex calls. The arrays hold what they are given;
// no MATLAB code can run here, so evaluating a function throws.
using System;
using System.IO;

namespace MathWorks.MATLAB.NET.Arrays
{
  public abstract class MWArray
  {
    readonly Array values;

    protected MWArray(Array values)
    {
      this.values = values;
    }

    public Array ToArray()
    {
      return (Array)values.Clone();
    }
  }

  public class MWNumericArray : MWArray
  {
    public MWNumericArray(int value) : base(new double[,] { { value } })
    {
    }

    MWNumericArray(double[,] values) : base((double[,])values.Clone())
    {
    }

    public static explicit operator MWNumericArray(double[,] values)
    {
      return new MWNumericArray(values);
    }
  }

  public class MWCharArray : MWArray
  {
    public MWCharArray(string text) : base(Row(text))
    {
    }

    static char[,] Row(string text)
    {
      char[,] row = new char[1, text.Length];
      for (int i = 0; i < text.Length; i++)
        row[0, i] = text[i];
      return row;
    }
  }
}

namespace MathWorks.MATLAB.NET.Utility
{
  using MathWorks.MATLAB.NET.Arrays;

  public class MWMCR
  {
    // this assembly is loaded, so the runtime's arrays are ready; its functions are not
    public static bool MCRAppInitialized
    {
      get { return true; }
    }

    public MWMCR(string componentId, string componentPath, Stream embeddedCtfStream, bool isLibrary)
    {
    }

    public MWArray EvaluateFunction(string functionName, params MWArray[] argsIn)
    {
      throw NotOnThisMachine(functionName);
    }

    public MWArray[] EvaluateFunction(int numArgsOut, string functionName, params MWArray[] argsIn)
    {
      throw NotOnThisMachine(functionName);
    }

    static Exception NotOnThisMachine(string functionName)
    {
      return new InvalidOperationException("The MATLAB Runtime is not on this machine: " + functionName + " cannot run");
    }
  }
}
