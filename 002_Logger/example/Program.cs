using System;
using System.IO;
using System.Linq;
using ReadXml.Logger;

namespace LoggerExample
{
    /// <summary>
    /// Logs an exception carrying the message given on the command line, then prints the path
    /// of the log file it went to.
    /// </summary>
    public static class Program
    {
        public static void Main(string[] args)
        {
            string message = string.Join(" ", args);
            LogError.Get.Log(new Exception(message), "Logged by LoggerExample.");
            FileInfo logfile = new DirectoryInfo(StartLogConfig.logfilepath).GetFiles().OrderBy(f => f.LastWriteTimeUtc).Last();
            Console.WriteLine(logfile.FullName);
        }
    }
}
