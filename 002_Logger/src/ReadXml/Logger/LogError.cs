/*
 * Formats an exception, its chain of inner exceptions and an optional custom message into one
 * block framed by separator lines, then appends that block to a file in the folder StartLogConfig
 * prepares. LogError is a lazily created singleton reached through Get; touching StartLogConfig
 * there also runs its static constructor, which reads the configuration. Log builds the text
 * outside the lock, then under the shared lock picks the file name, makes sure the file exists and
 * appends. With daily rolling, GetFileName stamps the name with the date and a counter that moves
 * past files over the size limit.
 */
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

        /// <summary>
        /// Private, so Get is the only way to obtain an instance.
        /// </summary>
        private LogError()
        {

        }

        public static LogError Get
        {
            get
            {
                // Locks the whole getter so concurrent first calls create one instance; Log takes
                // the same lock around its file work, so parallel writes go in turn.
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
            // Walks from the outermost exception inward; a null exception leaves only the header,
            // any custom message and the footer.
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

            lock (lockPad)
            {
                // The name is chosen inside the lock so that the size check and the write see the
                // same file.
                string realLogfile = GetFileName();
                // OpenOrCreate creates an empty file when none exists; the stream is disposed at
                // once, before the appending writer opens the same path.
                using (new FileStream(
                    StartLogConfig.logfilepath + @"\" + realLogfile,
                     FileMode.OpenOrCreate,
                     FileAccess.ReadWrite
                ))
                { }

                // Writing log to the file that has been dynamically created.
                using (StreamWriter logWriter = new StreamWriter(StartLogConfig.logfilepath + @"\" + realLogfile, true))
                {
                    logWriter.WriteLine(mainMessage.ToString());
                    logWriter.Flush();
                    logWriter.Close();
                }
            }
        }

        /// <summary>
        /// Gives four labelled lines and a blank line per exception; a null property prints as an
        /// empty value.
        /// </summary>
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

        /// <summary>
        /// Returns only the file name, not the folder; when rolldaily is false the configured name
        /// comes back unchanged and no size check is made.
        /// </summary>
        private string GetFileName()
        {
            string _logfile = StartLogConfig.logFile;
            if (StartLogConfig.rolldaily)
            {
                DateTimeFormatInfo mfi = new DateTimeFormatInfo();
                // The date goes before the last extension: "app.log.txt" gives
                // "app.log_5_Mar_2024.txt", and a name without one gets none.
                _logfile = Path.GetFileNameWithoutExtension(_logfile)
                             + "_"
                             + DateTime.Now.Day
                             + "_"
                             + mfi.GetAbbreviatedMonthName(DateTime.Now.Month)
                             + "_"
                             + DateTime.Now.Year
                             + Path.GetExtension(_logfile);
            }

            if (StartLogConfig.rolldaily)
            {
                // Counting starts at 1, so the first file of the day is e.g.
                // "1_logs_5_Mar_2024.txt".
                _logfile = "1_" + _logfile;
                // Finding logfile for its size.
                try
                {
                    FileInfo _fi = new FileInfo(StartLogConfig.logfilepath + @"\" + _logfile);
                    // Length throws when the file does not exist, which lands in the empty catch
                    // and keeps the current name.
                    long _filesize = _fi.Length;

                    // The limit is in megabytes: with filesize 1, a file over 1 MB rolls. Each full
                    // file moves the number on, until a missing one (Length throws) or one under
                    // the limit.
                    while (_filesize > StartLogConfig.filesize * 1024L * 1024L)
                    {
                        // The counter is the text before the first underscore; a value past the
                        // Int16 range throws and the catch returns the current name.
                        int _number = Convert.ToInt16(_logfile.Split('_')[0]);
                        _number++;
                        // Splitting on every underscore and changing only part 0 keeps underscores
                        // inside the base name intact: "1_logs_5_Mar_2024.txt" becomes
                        // "2_logs_5_Mar_2024.txt".
                        List<string> nameParts = _logfile.Split('_').ToList();

                        nameParts[0] = _number.ToString();

                        StringBuilder sb = new StringBuilder();

                        foreach (string s in nameParts)
                        {
                            sb.Append(s + "_");
                        }

                        // Drops the separator added after the last part.
                        _logfile = sb.ToString().TrimEnd('_');
                        // The name is already updated when this throws for a missing file, so the
                        // method returns that new name and Log creates it.
                        _filesize = new FileInfo(StartLogConfig.logfilepath + @"\" + _logfile).Length;
                    }
                }
                catch
                { }
            }

            return _logfile;
        }
    }
}
