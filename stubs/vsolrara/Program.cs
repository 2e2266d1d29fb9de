// Stand-in for vsolrara.exe, the main program that 001_SolraraStart starts: a host program that
// is not in the project. It records the arguments it was started with, one per line, in
// vsolrara.args beside itself, and prints them.
using System;
using System.IO;
using System.Reflection;

static class Program
{
  static void Main(string[] args)
  {
    var record = Path.Combine(Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location), "vsolrara.args");
    File.WriteAllLines(record, args);
    Console.WriteLine("vsolrara started with {0} argument(s):", args.Length);
    foreach (var arg in args)
      Console.WriteLine(arg);
  }
}
