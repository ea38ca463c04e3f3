/*
 * Maps the "xmllogger" section of the application configuration onto typed properties: a name
 * attribute and a nested logconfig element that carries folder, file, filesize and rollday values.
 * The section is read once into a static field the first time the class is touched, and Settings
 * hands back that same object on every call. ConfigurationManager.GetSection returns null when the
 * section is absent, so Settings is then null.
 */
using System.Configuration;

namespace ReadXml.Logger.Configuration
{
    public class XmlLoggerConfiguration : ConfigurationSection
    {
        /// <summary>
        /// Runs in the static initializer, so the section is read once per application domain and
        /// later edits to the file are not picked up.
        /// </summary>
        private static XmlLoggerConfiguration _loggerConfig = (XmlLoggerConfiguration)ConfigurationManager.GetSection("xmllogger");

        public static XmlLoggerConfiguration Settings
        {
            get { return _loggerConfig; }
        }

        /// <summary>
        /// Optional attribute on the section element itself; StartLogConfig copies it into its
        /// configname field.
        /// </summary>
        [ConfigurationProperty("name")]
        public string Name
        {
            get { return (string)this["name"]; }
        }

        /// <summary>
        /// The nested element that holds the four file settings below.
        /// </summary>
        [ConfigurationProperty("logconfig")]
        public LoggerElement LogConfig
        {
            get { return (LoggerElement)this["logconfig"]; }
        }
    }

    public class LoggerElement : ConfigurationElement
    {
        [ConfigurationProperty("folder", DefaultValue = "Logger", IsRequired = true)]
        public string Folder
        {
            get { return (string)this["folder"]; }
        }

        [ConfigurationProperty("file", DefaultValue = "logs.txt", IsRequired = true)]
        public string File
        {
            get { return (string)this["file"]; }
        }

        /// <summary>
        /// Read as megabytes in LogError.GetFileName, not kilobytes, so the default
        /// 1024 allows roughly 1 GB per file.
        /// </summary>
        [ConfigurationProperty("filesize", DefaultValue = 1024, IsRequired = true)]
        public int FileSize
        {
            get { return (int)this["filesize"]; }
        }

        /// <summary>
        /// When true, LogError stamps the file name with the current date and numbers files by
        /// size.
        /// </summary>
        [ConfigurationProperty("rollday", DefaultValue = true, IsRequired = true)]
        public bool RollDaily
        {
            get { return (bool)this["rollday"]; }
        }
    }
}
