// Stands in for the installer's updater.exe, which AdvancedInstallerUpdate.PerformUpdate starts.
// It only appends the arguments it was started with as one line to updater.log beside itself.
using System;
using System.IO;

static class Program
{
    static void Main(string[] args)
    {
        File.AppendAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "updater.log"), string.Join(" ", args) + Environment.NewLine);
    }
}
