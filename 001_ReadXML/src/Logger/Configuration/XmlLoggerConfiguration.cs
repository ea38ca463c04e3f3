/*
 * Maps the "xmllogger" section of the config file to typed logger settings: folder, file name,
 * size limit and daily rolling. The section is read once into a static field on first use of the
 * type, and StartLogConfig copies each value into its own static fields.
 */
using System.Configuration;

namespace ReadXML.Logger.Configuration
{
    public class XmlLoggerConfiguration : ConfigurationSection
    {
        private static XmlLoggerConfiguration _loggerConfig = (XmlLoggerConfiguration)ConfigurationManager.GetSection("xmllogger");

        public static XmlLoggerConfiguration Settings { get { return _loggerConfig; } }
        [ConfigurationProperty("name")]
        public string Name { get { return (string)this["name"]; } }
        [ConfigurationProperty("logconfig")]
        public LoggerElement LogConfig { get { return (LoggerElement)this["logconfig"]; } }
    }//end of XmlLoggerConfiguration

    public class LoggerElement : ConfigurationElement
    {
        [ConfigurationProperty("folder", DefaultValue = "Logger", IsRequired = true)]
        public string Folder { get { return (string)this["folder"]; } }

        [ConfigurationProperty("file", DefaultValue = "logs.txt", IsRequired = true)]
        public string File { get { return (string)this["file"]; } }
        
        /// <summary>
        /// LogError multiplies this by 1024 * 1024 before comparing it with file lengths, so it
        /// counts megabytes; the default of 1024 means 1 GB.
        /// </summary>
        [ConfigurationProperty("filesize", DefaultValue = 1024, IsRequired = true)]
        public int FileSize { get { return (int)this["filesize"]; } }
        
        [ConfigurationProperty("rollday", DefaultValue = true, IsRequired = true)]
        public bool RollDaily { get { return (bool)this["rollday"]; } }

    }//end of LoggerElement

}//end of ReadXML.Logger.Configuration
