using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text;

namespace ReadXml.Logger
{
    public class LogError
    {
        private static readonly object lockPad = new object();
        private static LogError instance;
        private static string configname;

        private LogError()
        {

        }

        public static LogError Get
        {
            get
            {
                // Locks the whole getter so concurrent first calls create one instance; Log itself
                // takes no lock, so parallel writes may collide on the file.
                lock (lockPad)
                {
                    if (instance == null)
                    {
                        instance = new LogError();
                        configname = StartLogConfig.configname;
                    }
                    return instance;
                }
            }
        }

        public void Log(Exception ex, string customMessage)
        {
            StringBuilder mainMessage = new StringBuilder();
            mainMessage.AppendFormat("===================== DateTime : " + DateTime.Now.ToString() + " ========================{0}", Environment.NewLine);
            // Walks the InnerException chain outermost first, one block per exception.
            while (ex != null)
            {
                mainMessage.Append(CreateLogException(ex));
                ex = ex.InnerException;
            }

            if (!string.IsNullOrEmpty(customMessage))
            {
                mainMessage.AppendFormat(
                    "{0}Custom Message :  {1}{2}",
                    Environment.NewLine,
                    customMessage,
                    Environment.NewLine
                );
            }

            mainMessage.Append("=================================================================================================");

            string realLogfile = GetFileName();
            // Creates the file if missing so the append below has a target; the handle is released
            // before the writer opens it.
            using (new FileStream(
                StartLogConfig.logfilepath + @"\" + realLogfile,
                 FileMode.OpenOrCreate,
                 FileAccess.ReadWrite
            ))
            { }

            /// Writting log to the file that has been dynamically created.
            using (StreamWriter logWriter = new StreamWriter(StartLogConfig.logfilepath + @"\" + realLogfile, true))
            {
                logWriter.WriteLine(mainMessage.ToString());
                logWriter.Flush();
                logWriter.Close();
            }
        }

        private string CreateLogException(Exception ex)
        {
            StringBuilder ErrorMessage = new StringBuilder();
            ErrorMessage.AppendFormat("HelpLink: {0}{1}", ex.HelpLink, Environment.NewLine);
            ErrorMessage.AppendFormat("Message: {0}{1}", ex.Message, Environment.NewLine);
            ErrorMessage.AppendFormat("Source: {0}{1}", ex.Source, Environment.NewLine);
            ErrorMessage.AppendFormat("StackTrace: {0}{1}", ex.StackTrace, Environment.NewLine);
            ErrorMessage.AppendFormat("{0}", Environment.NewLine);

            return ErrorMessage.ToString();
        }

        private string GetFileName()
        {
            string _logfile = StartLogConfig.logFile;
            if (StartLogConfig.rolldaily)
            {
                DateTimeFormatInfo mfi = new DateTimeFormatInfo();
                // Assumes exactly one dot in the configured name; "app.log.txt" keeps only "txt"
                // and loses "log", and a name without a dot throws IndexOutOfRange.
                _logfile = _logfile.Split('.')[0]
                             + "_"
                             + DateTime.Now.Day
                             + "_"
                             + mfi.GetAbbreviatedMonthName(DateTime.Now.Month)
                             + "_"
                             + DateTime.Now.Year
                             + "."
                             + _logfile.Split('.')[1];
            }

            if (StartLogConfig.rolldaily)
            {
                // The numeric prefix is what the size check increments; without rollover this
                // branch is skipped and the plain configured name is used.
                _logfile = "1_" + _logfile;
                /// Finding logfile for its size.
                try
                {
                    FileInfo _fi = new FileInfo(StartLogConfig.logfilepath + @"\" + _logfile);
                    long _filesize = _fi.Length;

                    // Integer division floors to whole megabytes: with filesize 1, a 1.9 MB file
                    // gives 1 and does not roll; only 2 MB or more does.
                    if ((_filesize / 1024 / 1024) > StartLogConfig.filesize)
                    {
                        // Only ever checks file "1_"; after rolling to "2_", later calls recompute
                        // "1_", see it is still oversized and return "2_" again, so the counter
                        // never exceeds 2.
                        int _number = Convert.ToInt16(_logfile.Split('_')[0]);
                        _number++;
                        List<string> dt = _logfile.Split('_').ToList();

                        dt[0] = _number.ToString();

                        StringBuilder sb = new StringBuilder();

                        foreach (string s in dt)
                        {
                            sb.Append(s + "_");
                        }

                        _logfile = sb.ToString().TrimEnd('_');
                    }
                }
                catch
                { }
            }

            return _logfile;
        }
    }
}
