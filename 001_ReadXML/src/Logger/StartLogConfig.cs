/*
 * Holds the logger settings as static fields that LogError reads on each write. The static
 * constructor runs before any field is first used and overwrites the field defaults with the
 * "xmllogger" values. It then makes sure the log folder exists under the application base
 * directory and sets logfilepath, the only value not copied straight from config.
 */
using System;
using System.Configuration;
using System.IO;
using ReadXML.Logger.Configuration;

namespace ReadXML.Logger
{
    public static class StartLogConfig
    {
        #region config file
        public static string configname = "logger";
        public static string logfolder = "log";
        public static string logFile = "log.txt";
        public static int filesize = 1;
        public static bool rolldaily = false;
        #endregion

        #region properties
        public static string logfilepath;
        #endregion

        //constructor
        static StartLogConfig()
        {
            configname = ReadXML.Logger.Configuration.XmlLoggerConfiguration.Settings.Name;
            logfolder = ReadXML.Logger.Configuration.XmlLoggerConfiguration.Settings.LogConfig.Folder;
            logFile = ReadXML.Logger.Configuration.XmlLoggerConfiguration.Settings.LogConfig.File;
            filesize = ReadXML.Logger.Configuration.XmlLoggerConfiguration.Settings.LogConfig.FileSize;
            rolldaily = ReadXML.Logger.Configuration.XmlLoggerConfiguration.Settings.LogConfig.RollDaily;

            // With base directory C:\app\ and folder "Logger", the folder checked and made here is
            // C:\app\Logger, and logfilepath below becomes C:\app\Logger\.
            if (!Directory.Exists(AppDomain.CurrentDomain.BaseDirectory + logfolder))
            {
                Directory.CreateDirectory(AppDomain.CurrentDomain.BaseDirectory + logfolder);
            }//end of if

            logfilepath = AppDomain.CurrentDomain.BaseDirectory + logfolder + "\\";
        }//end of static constructor

    }//end of StartLogConfig
}//end of ReadXML.Logger
