using System;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text;

namespace ReadXML.Logger
{
    /// <summary>
    /// Singleton class to manage logging from your application
    /// logger folder should be in your root directory before inserting logs to it.
    /// </summary>
    public class LogError
    {
        private static LogError instance;
        private static readonly object lockPad = new object(); //to secure the thead safe 
        private static string configname;

        private LogError() { }

        /// <summary>
        /// GET now will be thread safe
        /// </summary>
        public static LogError Get
        {
            get
            {
                // Log takes the same lock around its file work, so concurrent calls write in turn.
                lock (lockPad)
                {
                    if (instance == null)
                    {
                        instance = new LogError();
                        // Touching StartLogConfig here runs its static constructor, creating the
                        // log folder before the first Log call.
                        configname = StartLogConfig.configname; //Reading initial config
                    }

                    return instance;
                }
            }
        }

        /// <summary>
        /// MAIN Step to stre your exception and String log to the file.
        /// </summary>
        /// <param name="ex"></param>
        /// <param name="customMessage"></param>
        public void Log(Exception ex, String customMessage)
        {
            StringBuilder _sb = new StringBuilder();

            //Add date and time before the log
            _sb.AppendFormat("===================== DateTime : " + DateTime.Now + " ========================{0}", Environment.NewLine);

            //Write all of your exceptions to log
            for (Exception exception = ex; exception != null; exception = exception.InnerException)
            {
                // Walks the InnerException chain outermost first, so the root cause is written
                // last.
                _sb.Append(CreateLogException(exception));
            }//end of for
            // A null ex with a message still writes a header, the message and the border.
            if (!string.IsNullOrEmpty(customMessage))
            {
                _sb.AppendFormat("{0}Custom Message :  {1}{2}", Environment.NewLine, customMessage, Environment.NewLine);
            }//end of if

            //add end border for the log message
            _sb.Append("=================================================================================================");

            lock (lockPad)
            {
                //Forcefull all logs to file with the limit defined
                string _err_file = GetFileName();

                #region Create File defined in config in ReadXML.Logger.Configuration.XmlLoggerConfiguration
                //this creates the file if it does not exist
                using (FileStream _fs = new FileStream(StartLogConfig.logfilepath + "\\" + _err_file, FileMode.OpenOrCreate, FileAccess.ReadWrite))
                {
                    // Only ensures the file exists; the append below would also create it.
                    _fs.Close();
                }//end of using
                #endregion

                #region Write to File defined in config in ReadXML.Logger.Configuration.XmlLoggerConfiguration
                //write additional exception to the file defined by the user.
                using (StreamWriter _sw = new StreamWriter(StartLogConfig.logfilepath + "\\" + _err_file, true))
                {
                    _sw.WriteLine(_sb.ToString());
                    _sw.Flush();
                    _sw.Close();
                }//end of using
                #endregion
            }//end of lock
        }//end of Log()

        /// <summary>
        /// Step to read all of your exception messages and add to string builder
        /// </summary>
        /// <param name="ex"></param>
        /// <returns></returns>
        private String CreateLogException(Exception ex)
        {
            StringBuilder _sb = new StringBuilder();
            _sb.AppendFormat("HelpLink: {0}{1}", ex.HelpLink, Environment.NewLine);
            _sb.AppendFormat("Message: {0}{1}", ex.Message, Environment.NewLine);
            _sb.AppendFormat("Source: {0}{1}", ex.Source, Environment.NewLine);
            _sb.AppendFormat("StackTrace: {0}{1}", ex.StackTrace, Environment.NewLine);
            _sb.AppendFormat("{0}", Environment.NewLine);

            return _sb.ToString();
        }//end of CreateLogException()

        /// <summary>
        /// This step is to get the file name of the log file.
        /// </summary>
        /// <returns></returns>
        private string GetFileName()
        {
            //get the file name from configuration
            string _filename = StartLogConfig.logFile;

            //if roll daily the create standard filename
            if (StartLogConfig.rolldaily)
            {
                //get the month and add it to file name
                var dateTimeFormat = new DateTimeFormatInfo();
                // With file "logs.txt" on 5 March 2024 this gives "logs_5_Mar_2024.txt"; the date
                // goes before the last extension, and a name without one gets none.
                _filename =
                    Path.GetFileNameWithoutExtension(_filename) +
                    "_" +
                    DateTime.Now.Day +
                    "_" +
                    dateTimeFormat.GetAbbreviatedMonthName(DateTime.Now.Month) +
                    "_" +
                    DateTime.Now.Year +
                    Path.GetExtension(_filename);
            }//end of if

            //if roll daily then maintain
            //the count of number of logs file sequentially
            if (StartLogConfig.rolldaily)
            {
                // Numbering starts from "1_" and moves on past every file that is over the limit.
                _filename = "1_" + _filename; //default first file name

                // A missing file makes Length throw; the empty catch then keeps the name reached,
                // "1_" on a new day.
                try
                {
                    //read the file info and get the file size
                    FileInfo _fileinfo = new FileInfo(StartLogConfig.logfilepath + "\\" + _filename);
                    long _size = _fileinfo.Length;

                    //while file size is greater than file size in MB defined in configuration file
                    while (_size > StartLogConfig.filesize * 1024L * 1024L)
                    {
                        //increment number of filecount by one and recreate new sequential file
                        int _fileCount = Convert.ToInt16(_filename.Split('_')[0]); //reading count number from file name
                        _fileCount++; //incremented count
                        var _fileSplit = _filename.Split('_').ToList(); //read the name's parts in a list
                        _fileSplit[0] = _fileCount.ToString(); //assign incremented count number in first item

                        var sb_filename = new StringBuilder(); //create stringbuilder with name of file
                        foreach (var _item in _fileSplit)
                        {
                            sb_filename.Append(_item + "_");
                        }//end of foreach

                        // Joining and trimming restores the original underscores, e.g.
                        // "1_logs_5_Mar_2024.txt" becomes "2_logs_5_Mar_2024.txt".
                        _filename = sb_filename.ToString().TrimEnd('_'); //since we are just incrementing file count number then remove the last character (underscore)
                        _size = new FileInfo(StartLogConfig.logfilepath + "\\" + _filename).Length; //size of the next file
                    }
                }//end of try
                catch
                { } //skip if some exception error while reading data
            }// end of if

            //return file name
            return _filename;

        }//end of GetFileName()

    }//end of LogError
}//end of ReadXML.Logger
