/*
 * Maps the "readxml" section of the application config file to typed properties, and copies its
 * name and read folder into static fields that Read uses to build file paths. The section object
 * is fetched once, when ReadXMLConfiguration is first used. StartReadXmlConfig's static
 * constructor then reads from it on first use of either static field.
 */
using System.Configuration;

namespace ReadXML.Configuration
{
    public class ReadXMLConfiguration : ConfigurationSection
    {
        private static ReadXMLConfiguration _readxmlconfig = (ReadXMLConfiguration)ConfigurationManager.GetSection("readxml");

        public static ReadXMLConfiguration Settings { get { return _readxmlconfig; } }
        [ConfigurationProperty("name")]
        public string Name { get { return (string)this["name"]; } }
        [ConfigurationProperty("readconfig")]
        public ReadElement ReadConfig { get { return (ReadElement)this["readconfig"]; } }
    }//end of ReadXMLConfiguration

    public class ReadElement : ConfigurationElement
    {
        [ConfigurationProperty("folder", DefaultValue = "", IsRequired = true)]
        public string folder { get { return (string)this["folder"]; } }

    }//end of ReadElement

    public static class StartReadXmlConfig
    {
        #region config file
        public static string configname = "readxml";
        public static string readfolder = "";
        #endregion

        //constructor
        static StartReadXmlConfig()
        {
            // If the config has no "readxml" section, Settings is null here, so this line throws
            // and StartReadXmlConfig cannot be initialized.
            configname = ReadXMLConfiguration.Settings.Name;
            readfolder = ReadXMLConfiguration.Settings.ReadConfig.folder;
        }//end of static constructor

    }//end of start reading the configuration file
}//end of ReadXML.Configuration
