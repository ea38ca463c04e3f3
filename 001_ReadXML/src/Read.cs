using System;
using System.Collections.Generic;
using System.IO;
using System.Xml;
using ReadXML.Configuration;
using Logger = ReadXML.Logger;

namespace ReadXML
{
    /// <summary>
    /// Singleton class to manage Reading of Xml file to your application
    /// </summary>
    public class Read
    {
        private static Read instance = null;
        private static readonly object _lockPad = new object(); //to secure the thead safe 
        private static string startconfig = "";

        //Xml file container
        private Dictionary<string, List<xmlvalue>> _xmlfiles = new Dictionary<string, List<xmlvalue>>(StringComparer.OrdinalIgnoreCase);
        private List<xmlvalue> _xmls = new List<xmlvalue>();
        private List<Exception> _exceptions = new List<Exception>();
        private xmlvalue _xml = new xmlvalue();
        
        private Read() { }

        /// <summary>
        /// GET now will be thread safe
        /// </summary>
        public static Read Get
        {
            get
            {
                lock (_lockPad)
                {
                    // The instance is shared by the whole process, so every loaded file and
                    // collected exception lives until the process ends.
                    if (instance == null) instance = new Read();
                    // Reading the config name here runs StartReadXmlConfig's static constructor
                    // before the first XmlFile call.
                    startconfig = StartReadXmlConfig.configname;
                    return instance;
                }
            }
        }

        /// <summary>
        /// Keys are the file names as passed to XmlFile, matched without regard to case, as Windows
        /// file names are; Search lowercases its name before lookup.
        /// </summary>
        internal Dictionary<string, List<xmlvalue>> XmlFiles
        {
            get { return _xmlfiles; }
        }

        /// <summary>
        /// Builds a fresh flattened list on each read, in dictionary order; callers can change the
        /// nodes but not the stored lists.
        /// </summary>
        internal List<xmlvalue> Xmls
        {
            get
            {
                var _xmlv = new List<xmlvalue>();
                foreach (KeyValuePair<string, List<xmlvalue>> _xmlfilescontent in _xmlfiles)
                {
                    _xmlv.AddRange(_xmlfilescontent.Value);
                }//end of foreach

                return _xmlv;
            }
        }//end of Xmls

        /// <summary>
        /// Returns the live list; it only grows, since nothing here clears it.
        /// </summary>
        public List<Exception> GetAllExceptions
        {
            get { return _exceptions; }
        }

        //method to load and read xml file
        public void XmlFile(string xmlfile)
        {
            // One file at a time: the fields below and the stores are shared by every caller.
            lock (_lockPad)
            {
                //new create exception object
                Exception _exc;

                #region Read XML file with full name and read all nodes.
                //read xml file
                string _filename = AppDomain.CurrentDomain.BaseDirectory + StartReadXmlConfig.readfolder + "\\" + xmlfile;

                //check if file exist
                try
                {
                    // A missing file is recorded and logged once, and nothing more is read.
                    //if file does not exist
                    if (!File.Exists(_filename))
                    {
                        _exc = new Exception(String.Format("File: {0} does not exists.", xmlfile));
                        _exceptions.Add(_exc);
                        Logger.LogError.Get.Log(_exc, "File: " + xmlfile + " does not exist.");
                        return;
                    }//end of if
                }//end of try
                catch (Exception _ex)
                {
                    _exceptions.Add(_ex);
                }//end of catch

                //read xml contents
                XmlDocument _xmldoc = new XmlDocument();
                // Clearing the resolver stops the document from fetching external DTDs or entities
                // while loading.
                _xmldoc.XmlResolver = null;

                try
                {
                    _xmldoc.Load(_filename);
                }//end of try
                catch (Exception _ex)
                {
                    _exceptions.Add(_ex);
                    Logger.LogError.Get.Log(_ex, "File: " + xmlfile + " is not a valid xml/configration file.");
                }//end of catch

                //check if xml file had already be inserted
                // A repeated name is recorded here, and the later Add throws on the duplicate key, so
                // the first load's nodes are kept and the error is logged twice.
                if (_xmlfiles.ContainsKey(xmlfile))
                {
                    _exc = new Exception(String.Format("File: {0} had already in xml values.", xmlfile));
                    _exceptions.Add(_exc);
                    Logger.LogError.Get.Log(_exc, "File: " + xmlfile + " had already in xml values.");
                }//end of if

                //read file values
                try
                {
                    //reading xmls value
                    _xml = new xmlvalue();
                    // If Load failed the document has no root, so this throws and the catch below
                    // records it; nothing is added for that file.
                    _xml.Name = _xmldoc.DocumentElement.Name;
                    // An element's Value is always null in System.Xml; the text lives in innerText.
                    _xml.Value = _xmldoc.DocumentElement.Value;
                    _xml.innerText = _xmldoc.InnerText;
                    _xml.innerXml = _xmldoc.InnerXml;

                    //reading document element attributes
                    if (_xmldoc.DocumentElement.HasAttributes)
                    {
                        foreach (XmlAttribute _attribute in _xmldoc.DocumentElement.Attributes)
                        {
                            _xml.AddAttribute(_attribute.Name, _attribute.Value);
                        }
                    }//end of attributes add

                    //reading document element childs
                    if (_xmldoc.DocumentElement.HasChildNodes)
                    {
                        foreach (XmlNode xmlnode in _xmldoc.DocumentElement.ChildNodes)
                        {
                            _xml.AddChild(AddNodes(xmlnode));
                        }
                    }//end of childs attributes

                    // _xmls and _xml are shared fields; the lock keeps two XmlFile calls from mixing
                    // their nodes.
                    _xmls = new List<xmlvalue>();
                    MakeXmlList();

                    //add xml to container
                    _xmlfiles.Add(xmlfile, _xmls);
                }//end of try
                catch (Exception _ex)
                {
                    _exceptions.Add(_ex);
                    Logger.LogError.Get.Log(_ex, "File: " + xmlfile + " error. Please review stacktrace.");
                }//end of catch

                #endregion Read XML file with full name and read all nodes
            }//end of lock

        }//end of XmlFile()

        #region 
        /// <summary>
        /// Flattens the tree depth-first, root first, so FirstOrDefault in Search returns the
        /// topmost match in document order.
        /// </summary>
        private void MakeXmlList()
        {
            _xmls.Add(_xml);
            foreach (xmlvalue _x in _xml.Childs)
            {
                MakeXmlList(_x);
            }
        }//end of MakeXmlList()

        private void MakeXmlList(xmlvalue xml)
        {
            _xmls.Add(xml);
            foreach (xmlvalue _x in xml.Childs)
            {
                MakeXmlList(_x);
            }
        }//end of MakeXmlList()

        /// <summary>
        /// Recurses through every node type, so text, comment and whitespace nodes are stored too,
        /// with names like "#text".
        /// </summary>
        private xmlvalue AddNodes(XmlNode xmlnode)
        {
            var _x = new xmlvalue();
            _x.Name = xmlnode.Name;
            _x.Value = xmlnode.Value;
            _x.innerText = xmlnode.InnerText;
            _x.innerXml = xmlnode.InnerXml;

            //add all attributes of the xml if it has attributes
            if (xmlnode.Attributes != null)
            {
                // Attributes is null for non-element nodes, hence the check.
                foreach (XmlAttribute _attribute in xmlnode.Attributes)
                {
                    _x.AddAttribute(_attribute.Name, _attribute.Value);
                }
            }//end of if

            //read document element childs
            if (xmlnode.HasChildNodes)
            {
                foreach (XmlNode _xmlc in xmlnode.ChildNodes)
                {
                    _x.AddChild(AddNodes(_xmlc));
                }
            }//end of childs attributes

            return _x;
        }//end of AddNodes()
        #endregion
    }//end of Read

    /// <summary>
    /// Class helps to read Exception while reading
    /// </summary>
    public class ReadingException
    {
        //properties
        public virtual System.Collections.IDictionary Data { get; set; }
        public virtual string HelpLink { get; set; }
        public Int32 HResult { get; set;}
        public Exception InnerException { get; set; }
        public virtual string Message { get; set; }
        public virtual string Source { get; set; }
        public virtual string StackTrace { get; set; }
    }//end of ReadingException

}//end of ReadXML
