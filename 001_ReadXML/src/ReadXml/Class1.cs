/*
 * Loads XML files into an in-memory tree of xmlvalue nodes and answers lookups by element or
 * attribute name. Read.XmlFile parses one file with XmlDocument, then copies the root and, through
 * AddNodes, each descendant node into xmlvalue objects. It flattens that tree depth-first into a
 * list and stores the list under the file's name. Errors raised while checking, parsing or copying
 * a file are added to Read's exception list and then rethrown. Search reaches Read's stores
 * through the Read.Get singleton and returns the first match in document order, from one file's
 * list or from all files together.
 */
namespace ReadXml
{
    using System;
    using System.Collections.Generic;
    using System.IO;
    using System.Xml;

    /// <summary>
    /// Process-wide store of loaded files, reached only through Get because the constructor is
    /// private.
    /// </summary>
    public class Read
    {
        private Read() { }
        private static Read instance = null;
        private static readonly object _lockPad = new object();
        /// <summary>
        /// Each read takes the same lock as XmlFile, so a caller asking for the instance waits
        /// while a file is being loaded.
        /// </summary>
        public static Read Get
        {
            get
            {
                lock (_lockPad)
                {
                  if (instance == null)
                       instance = new Read();
                    return instance;
                }
            }
        }

        /// <summary>
        /// Each value is one file's nodes flattened root first, as built by MakeXmlList.
        /// </summary>
        private Dictionary<String, List<xmlvalue>> _xmlfiles = new Dictionary<string, List<xmlvalue>>(StringComparer.OrdinalIgnoreCase);
        internal Dictionary<String, List<xmlvalue>> XmlFiles
        {
            get { return _xmlfiles; }
        }

        private List<xmlvalue> _xmls = new List<xmlvalue>();
        internal List<xmlvalue> Xmls
        {
            // Builds a new list on every read by joining each file's list in the dictionary's
            // enumeration order; the xmlvalue objects in it are the stored ones, not copies.
            get
            {
                List<xmlvalue> xmls = new List<xmlvalue>();
                foreach (KeyValuePair<String, List<xmlvalue>> file in _xmlfiles)
                {
                    xmls.AddRange(file.Value);
                }
                return xmls;
            }
        }

        private List<Exception> _exceptions = new List<Exception>();
        /// <summary>
        /// Returns the live list, which grows with every failed load; nothing shown here clears it.
        /// </summary>
        public List<Exception> GetAllExceptions
        {
            get
            {
                return _exceptions;
            }
        }

        /// <summary>
        /// Root of the file being copied; MakeXmlList starts its walk from this field.
        /// </summary>
        private xmlvalue _xml = new xmlvalue();
        /// <summary>
        /// Call this once per file before searching; a file is searchable only after this returns
        /// without throwing.
        /// </summary>
        public void XmlFile(String xmlfile)
        {
            // One file at a time: the fields below and the stores are shared by every caller.
            lock (_lockPad)
            {
                // The key is the text after the last backslash, so "C:\data\app.xml" becomes
                // "app.xml", matched without regard to case. Files with the same name in different
                // folders share one key.
                String filename = xmlfile.Split('\\')[xmlfile.Split('\\').Length - 1];

                // Checked first so a missing path gives a message naming the file instead of a
                // parser error.
                try
                {
                    if (!File.Exists(xmlfile))
                    {
                        throw new Exception(String.Format("File: {0} does not exists.", filename));
                    }
                }
                catch (Exception exc)
                {
                    _exceptions.Add(exc);
                    throw exc;
                }

                XmlDocument xmldoc = new XmlDocument();
                // With no resolver, references to external resources such as DTDs or entities are
                // not fetched while loading.
                xmldoc.XmlResolver = null;
                try
                {
                    xmldoc.Load(xmlfile);
                }
                catch (Exception exc)
                {
                    _exceptions.Add(exc);
                    throw exc;
                }

                // The duplicate test comes after parsing, so a second file with a known name is
                // read in full and then rejected, and its content is not stored.
                if (_xmlfiles.ContainsKey(filename))
                {
                    Exception exp = new Exception(String.Format("File: {0} had already in xml values.", filename));
                    _exceptions.Add(exp);
                    throw exp;
                }

                try
                {
                    // _xml is reset on every call, so it only ever holds the root of the most
                    // recently loaded file; the lock keeps two calls from sharing it.
                    _xml = new xmlvalue();
                    _xml.Name = xmldoc.DocumentElement.Name;
                    // For an element node XmlNode.Value is null, so a root's Value stays null; its
                    // text is in innerText.
                    _xml.Value = xmldoc.DocumentElement.Value;
                    // Taken from the document rather than the root, so innerXml also holds the XML
                    // declaration and any nodes outside the root element.
                    _xml.innerText = xmldoc.InnerText;
                    _xml.innerXml = xmldoc.InnerXml;

                    if (xmldoc.DocumentElement.HasAttributes)
                    {
                        foreach (XmlAttribute at in xmldoc.DocumentElement.Attributes)
                        {
                            _xml.AddAttribute(at.Name, at.Value);
                        }
                    }

                    // Child nodes include text and comment nodes, not only elements; a text node
                    // becomes an xmlvalue named "#text" whose Value is the text.
                    if (xmldoc.DocumentElement.HasChildNodes)
                    {
                        foreach (XmlNode node in xmldoc.DocumentElement.ChildNodes)
                        {
                            _xml.AddChild(AddNodes(node));
                        }
                    }

                    // A fresh list keeps this file's nodes out of the lists already stored for
                    // earlier files.
                    _xmls = new List<xmlvalue>();

                    // Must follow the tree build above, since the walk reads _xml and its finished
                    // children.
                    MakeXmlList();

                    // Added last, so any earlier failure leaves no partial entry under this name.
                    _xmlfiles.Add(filename, _xmls);
                }
                catch (Exception exc)
                {
                    _exceptions.Add(exc);
                    throw exc;
                }
            }
        }

        /// <summary>
        /// Preorder walk: a root R with children A (which has child A1) and B gives the list R, A,
        /// A1, B, which is the order the searches scan.
        /// </summary>
        private void MakeXmlList()
        {
            _xmls.Add(_xml);
            foreach (xmlvalue v in _xml.Childs)
            {
                MakeXmlList(v);
            }
        }

        /// <summary>
        /// Same walk for a subtree; recursion depth equals the nesting depth of the document.
        /// </summary>
        private void MakeXmlList(xmlvalue xml)
        {
            _xmls.Add(xml);
            foreach (xmlvalue v in xml.Childs)
            {
                MakeXmlList(v);
            }
        }

        /// <summary>
        /// Recursively copies a node and its whole subtree into new xmlvalue objects.
        /// </summary>
        private xmlvalue AddNodes(XmlNode xmlnode)
        {
            xmlvalue xmlval = new xmlvalue();
            xmlval.Name = xmlnode.Name;
            xmlval.Value = xmlnode.Value;
            xmlval.innerText = xmlnode.InnerText;
            xmlval.innerXml = xmlnode.InnerXml;

            // Attributes is null for non-element nodes such as text and comments, so those get no
            // attributes.
            if (xmlnode.Attributes != null)
            {
                foreach (XmlAttribute at in xmlnode.Attributes)
                {
                    xmlval.AddAttribute(at.Name, at.Value);
                }
            }

            if (xmlnode.HasChildNodes)
            {
                foreach (XmlNode node in xmlnode.ChildNodes)
                {
                    xmlval.AddChild(AddNodes(node));
                }
            }

            return xmlval;
        }
    }

    /// <summary>
    /// Detached copy of one XML node with its attributes and children, filled by Read and returned
    /// by Search.
    /// </summary>
    public class xmlvalue
    {
        public String Name { get; set; }
        public String Value { get; set; }
        public String innerText { get; set; }
        public String innerXml { get; set; }

        /// <summary>
        /// Keys compare case-sensitively; a repeated key makes Add throw ArgumentException, which
        /// XML's own ban on duplicate attribute names keeps from happening for parsed files.
        /// </summary>
        private Dictionary<String, String> _attributes = new Dictionary<string, string>();
        public Dictionary<String, String> Attributes
        {
            get
            {
                return _attributes;
            }
        }

        private List<xmlvalue> _child = new List<xmlvalue>();
        /// <summary>
        /// Returns the live list, so changes through it alter the stored tree.
        /// </summary>
        public List<xmlvalue> Childs
        {
            get
            {
                return _child;
            }
        }

        public void AddChild(xmlvalue child)
        {
            _child.Add(child);
        }

        public void AddAttribute(String key, String value)
        {
            try
            {
                _attributes.Add(key, value);
            }
            catch (Exception exc)
            {
                throw exc;
            }
        }
    }
}

namespace ReadXml.Values
{
    using System;
    using System.Collections.Generic;
    using System.Linq;

    /// <summary>
    /// Read-only query front end over Read's stores, with its own lock used only to create the
    /// instance.
    /// </summary>
    public class Search
    {
        private Search() { }
        private static Search instance = null;
        private static readonly object _lockPad = new object();
        public static Search Get
        {
            get
            {
                lock (_lockPad)
                {
                    if (instance == null)
                        instance = new Search();
                    return instance;
                }
            }
        }

        /// <summary>
        /// A null or empty filename searches every loaded file. Otherwise the name is lowercased
        /// and must be a loaded file's name in any case, or the indexer throws
        /// KeyNotFoundException. Name matching is case-sensitive.
        /// </summary>
        private xmlvalue GetXmlElement(String name,string filename)
        {
            xmlvalue xmlval = null;
            if (!String.IsNullOrEmpty(filename))
            {
                filename = filename.ToLower();
                xmlval = Read.Get.XmlFiles[filename].Where(qr => qr.Name == name).FirstOrDefault();
            }
            else
                xmlval = Read.Get.Xmls.Where(qr => qr.Name == name).FirstOrDefault();
            return xmlval;
        }

        public String GetValueByXmlElementName(String name)
        {
            return GetValueByXmlElementName(name, "");
        }

        public String GetValueByXmlElementName(String name, String filename)
        {
            // An empty string means no element matched; a matched element returns its Value, which
            // is null for element nodes, so for <port>80</port> the result is null and the text
            // must come from GetInnerTextByXmlElementName.
            String value = "";
            xmlvalue xmlval = GetXmlElement(name, filename);
            if (xmlval != null)
                value = xmlval.Value;
            return value;
        }

        public String GetInnerXmlByXmlElementName(String name)
        {
            return GetInnerXmlByXmlElementName(name, "");
        }

        public String GetInnerXmlByXmlElementName(String name, String filename)
        {
            String innerxml = "";
            xmlvalue xmlval = GetXmlElement(name, filename);
            if (xmlval != null)
                innerxml = xmlval.innerXml;
            return innerxml;
        }

        public String GetInnerTextByXmlElementName(String name)
        {
            return GetInnerTextByXmlElementName(name, "");
        }

        public String GetInnerTextByXmlElementName(String name, String filename)
        {
            String innerText = "";
            xmlvalue xmlval = GetXmlElement(name, filename);
            if (xmlval != null)
                innerText = xmlval.innerText;
            return innerText;
        }

        public xmlvalue GetNodeByXmlElementName(String name)
        {
            return GetNodeByXmlElementName(name, "");
        }

        /// <summary>
        /// Returns a new node with name, value and inner text and XML only, without attributes or
        /// children, so changes to it leave the stored tree as it was.
        /// </summary>
        public xmlvalue GetNodeByXmlElementName(String name, String filename)
        {
            xmlvalue xml = GetXmlElement(name, filename);
            xmlvalue xmlnode = null;
            if (xml != null)
            {
                xmlnode = new xmlvalue();
                xmlnode.innerText = xml.innerText;
                xmlnode.innerXml = xml.innerXml;
                xmlnode.Name = xml.Name;
                xmlnode.Value = xml.Value;
            }
            return xmlnode;
        }

        public xmlvalue GetNodeByXmlElementNameWithChild(String name)
        {
            return GetNodeByXmlElementNameWithChild(name, "");
        }

        /// <summary>
        /// Returns the stored node itself, children included, so changes made to it show up in
        /// later searches.
        /// </summary>
        public xmlvalue GetNodeByXmlElementNameWithChild(String name, String filename)
        {
            return GetXmlElement(name, filename);
        }

        public String GetValueByAttributeName(String name)
        {
            return GetValueByAttributeName(name, "");
        }

        /// <summary>
        /// Here the filename is not lowercased, which gives the same result because Read's
        /// dictionary ignores case; an unknown filename still throws KeyNotFoundException.
        /// </summary>
        public String GetValueByAttributeName(String name, String filename)
        {
            String att = "";
            xmlvalue xmlval = null;
            if (!String.IsNullOrEmpty(filename))
                xmlval = Read.Get.XmlFiles[filename].Where(xl => xl.Attributes.ContainsKey(name)).FirstOrDefault();
            else
                xmlval = Read.Get.Xmls.Where(xl => xl.Attributes.ContainsKey(name)).FirstOrDefault();
            if (xmlval != null)
                att = xmlval.Attributes[name];
            return att;
        }

        public xmlvalue GetNodeByAttributeName(String name)
        {
            return GetNodeByAttributeName(name, "");
        }

        /// <summary>
        /// Same lookup as GetValueByAttributeName but returns the stored node itself, or null when
        /// no node has the attribute.
        /// </summary>
        public xmlvalue GetNodeByAttributeName(String name, String filename)
        {
            xmlvalue xmlval = null;
            if (!String.IsNullOrEmpty(filename))
                xmlval = Read.Get.XmlFiles[filename].Where(xl => xl.Attributes.ContainsKey(name)).FirstOrDefault();
            else
                xmlval = Read.Get.Xmls.Where(xl => xl.Attributes.ContainsKey(name)).FirstOrDefault();
            return xmlval;
        }

        public List<xmlvalue> GetAllNodes()
        {
            // A new list on every call, holding the stored nodes of all files.
            return Read.Get.Xmls;
        }

        public Dictionary<String,List<xmlvalue>> GetAllNodesWithFiles()
        {
            // Returns Read's live dictionary, so a caller can add or remove files without going
            // through XmlFile or its lock.
            return Read.Get.XmlFiles;
        }
    }
}

namespace ReadXml
{
    using System;
    /// <summary>
    /// Holds the same properties as System.Exception but does not derive from it, so it cannot be
    /// thrown or caught; it only carries values set on it.
    /// </summary>
    public class ReadingException
    {
        public ReadingException()
        {

        }
        private System.Collections.IDictionary data;
        private string helpLink;
        private int hResult;
        private Exception innerException;

        private string message;
        private string source;
        private string stackTrace;
        public virtual System.Collections.IDictionary Data
        {
          get => data;
          set => data = value;
        }
        public virtual string HelpLink
        {
          get => helpLink;
          set => helpLink = value;
        }
        public int HResult
        {
          get => hResult;
          set => hResult = value;
        }
        public Exception InnerException
        {
          get => innerException;
          set => innerException = value;
        }
        public virtual string Message
        {
          get => message;
          set => message = value;
        }
        public virtual string Source
        {
          get => source;
          set => source = value;
        }
        public virtual string StackTrace
        {
          get => stackTrace;
          set => stackTrace = value;
        }
    }

}
