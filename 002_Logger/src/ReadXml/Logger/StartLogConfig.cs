/*
 * Holds logger settings in static fields whose defaults the static constructor overwrites from the
 * xmllogger section the first time the class is used. It then creates the log folder under the
 * application base directory and stores that folder's path, ending in a backslash. LogError reads
 * these fields on every write.
 */
using ReadXml.Logger.Configuration;
using System;
using System.IO;

namespace ReadXml.Logger
{
    public static class StartLogConfig
    {
        public static string configname = "logger";
        public static string logfolder = "log";
        public static string logFile = "log.txt";
        public static int filesize = 1;
        public static bool rolldaily = false;
        public static string logfilepath;

        static StartLogConfig()
        {
            // If the section is missing, Settings is null, the dereference throws and the type
            // fails to initialise with a TypeInitializationException.
            configname = XmlLoggerConfiguration.Settings.Name;
            logfolder = XmlLoggerConfiguration.Settings.LogConfig.Folder;
            logFile = XmlLoggerConfiguration.Settings.LogConfig.File;
            filesize = XmlLoggerConfiguration.Settings.LogConfig.FileSize;
            rolldaily = XmlLoggerConfiguration.Settings.LogConfig.RollDaily;

            // Making sure that the log directory exists.
            if (!Directory.Exists(AppDomain.CurrentDomain.BaseDirectory + logfolder))
            {
                Directory.CreateDirectory(AppDomain.CurrentDomain.BaseDirectory + logfolder);
            }

            // Ends with a backslash, and LogError appends another one before the file name.
            logfilepath = AppDomain.CurrentDomain.BaseDirectory + logfolder + @"\";
        }


    }
}
