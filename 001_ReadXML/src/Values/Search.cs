/*
 * Answers lookups by element or attribute name over the node trees Read has loaded, either in one
 * loaded file or across all of them. Each lookup asks Read.Get for its store at call time, so it
 * sees whatever XmlFile has added by then, and takes the first node that matches. The element-name
 * methods share GetXmlElement, which logs failures and yields null. The attribute-name methods
 * query the store directly.
 */
using System;
using System.Collections.Generic;
using System.Linq;

namespace ReadXML.Values
{
    public class Search
    {
        private static Search instance = null;
        private static readonly object _lockPad = new object(); //to secure the thead safe 

        private Search() { }

        /// <summary>
        /// GET now will be thread safe
        /// </summary>
        public static Search Get
        {
            get
            {
                lock (_lockPad)
                {
                    if (instance == null) instance = new Search();
                    return instance;
                }
            }
        }

        #region Most Common Method to find node
        /// <summary>
        /// With a filename, the search covers that file's flattened node list; with null or "", it
        /// covers every loaded file's nodes combined. Names must match exactly, including case. An
        /// unknown file makes the indexer throw; the catch logs this, and null is returned, just as
        /// when no node matches.
        /// </summary>
        private xmlvalue GetXmlElement(string name, string filename)
        {
            xmlvalue _returnVal = null;
            try
            {
                if (!string.IsNullOrEmpty(filename))
                {
                    // The store's keys ignore case, so lowercasing does not change which file is
                    // found.
                    filename = filename.ToLower();
                    _returnVal = Read.Get.XmlFiles[filename].Where(qr => qr.Name == name).FirstOrDefault();
                }//end of if
                else
                {
                    _returnVal = Read.Get.Xmls.Where(qr => qr.Name == name).FirstOrDefault();
                }//end of if else
            }//end of try
            catch (Exception _ex)
            {
                ReadXML.Logger.LogError.Get.Log(_ex, "Error in searching Xml Element.");
            }

            return _returnVal;
        }//end of GetXmlElement()

        public string GetValueByXmlElementName(string name) { return GetValueByXmlElementName(name, ""); }
        public string GetValueByXmlElementName(string name, string filename)
        {
            string _returnVal = "";
            var _x = GetXmlElement(name, filename);
            // For an element node XmlNode.Value is null, so a match on an element name returns
            // null rather than ""; an element's text is held in a child named "#text", whose Value
            // is that text.
            if (_x != null) _returnVal = _x.Value;

            return _returnVal;
        }//end of GetValueByXmlElementName(**)

        public string GetInnerXmlByXmlElementName(string name) { return GetInnerXmlByXmlElementName(name, ""); }
        public string GetInnerXmlByXmlElementName(string name, string filename)
        {
            string _returnVal = "";
            var _x = GetXmlElement(name, filename);
            if (_x != null) _returnVal = _x.innerXml;

            return _returnVal;
        }//end of GetInnerXmlByXmlElementName(**)

        public string GetInnerTextByXmlElementName(string name) { return GetInnerTextByXmlElementName(name, ""); }
        public string GetInnerTextByXmlElementName(string name, string filename)
        {
            string _returnVal = "";
            var _x = GetXmlElement(name, filename);
            if (_x != null) _returnVal = _x.innerText;

            return _returnVal;
        }//end of GetInnerTextByXmlElementName(**)

        public xmlvalue GetNodeByXmlElementName(string name) { return GetNodeByXmlElementName(name, ""); }
        public xmlvalue GetNodeByXmlElementName(string name, string filename)
        {
            var _x = GetXmlElement(name, filename);
            xmlvalue _returnVal = null;

            //if not null then only assign properties except list
            if (_x != null)
            {
                // This is a detached copy of only the four strings, so the result has no
                // attributes or children, and changing it leaves the stored node untouched.
                _returnVal = new xmlvalue();
                _returnVal.innerText = _x.innerText;
                _returnVal.innerXml = _x.innerXml;
                _returnVal.Name = _x.Name;
                _returnVal.Value = _x.Value;
            }//end of if

            return _returnVal;
        }//end of GetNodeByXmlElementName(**)

        public xmlvalue GetNodeByXmlElementNameWithChild(string name) { return GetNodeByXmlElementNameWithChild(name, ""); }
        /// <summary>
        /// Returns the stored node itself, with its children and attributes, so changes made to it
        /// show up in later searches.
        /// </summary>
        public xmlvalue GetNodeByXmlElementNameWithChild(string name, string filename) { return GetXmlElement(name, filename); }
        #endregion

        #region General Common Method to find node or value
        /// <summary>
        /// method to get value of xml element by attribitues
        /// </summary>
        /// <param name="name"></param>
        /// <returns></returns>
        public string GetValueByAttributeName(string name) { return GetValueByAttributeName(name, ""); }
        public string GetValueByAttributeName(string name, string filename)
        {
            string _returnVal = "";
            xmlvalue _x = null;
            // Unlike GetXmlElement there is no catch here, so a file name that was never loaded
            // throws KeyNotFoundException to the caller.
            if (!string.IsNullOrEmpty(filename))
                _x = Read.Get.XmlFiles[filename].Where(xl => xl.Attributes.ContainsKey(name)).FirstOrDefault();
            else
                _x = Read.Get.Xmls.Where(xl => xl.Attributes.ContainsKey(name)).FirstOrDefault();

            // Attribute names are matched with case; the value comes from the first node, in list
            // order, that carries the attribute.
            if (_x != null) _returnVal = _x.Attributes[name];

            return _returnVal;
        }//end of GetValueByAttributeName()

        public xmlvalue GetNodeByAttributeName(string name) { return GetNodeByAttributeName(name, ""); }
        public xmlvalue GetNodeByAttributeName(string name, string filename)
        {
            xmlvalue _returnVal = null;
            if (!string.IsNullOrEmpty(filename))
                _returnVal = Read.Get.XmlFiles[filename].Where(xl => xl.Attributes.ContainsKey(name)).FirstOrDefault();
            else
                _returnVal = Read.Get.Xmls.Where(xl => xl.Attributes.ContainsKey(name)).FirstOrDefault();

            return _returnVal;
        }//end of GetNodeByAttributeName()
        #endregion General Common Method to find node or value

        #region Get List of All Xml Nodes
        /// <summary>
        /// Read builds a new list on each call, but the nodes in it are the stored ones.
        /// </summary>
        public List<xmlvalue> GetAllNodes() { return Read.Get.Xmls; }
        /// <summary>
        /// Returns Read's own dictionary, not a copy, so adding or removing entries changes what
        /// later searches see.
        /// </summary>
        public Dictionary<string, List<xmlvalue>> GetAllNodesWithFiles() { return Read.Get.XmlFiles; }
        #endregion
    }//end of Search
}//end of ReadXML.Values
