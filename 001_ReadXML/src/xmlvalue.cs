/*
 * Holds one parsed XML node: its name, value, inner text and inner XML, its attributes by name,
 * and its child nodes in the order they were added. Read fills these through AddAttribute and
 * AddChild while walking an XmlDocument, and Search hands them back.
 */
using System;
using System.Collections.Generic;

namespace ReadXML
{
    public class xmlvalue
    {
        private string _name;
        private string _value;
        private string _innertext;
        private string _innerxml;
        private Dictionary<string, string> _attributes = new Dictionary<string, string>();
        private List<xmlvalue> _child = new List<xmlvalue>();
        
        public string Name { get { return _name;} set{_name = value;} }
        public string Value { get { return _value; } set { _value = value; } }
        public string innerText { get { return _innertext; } set { _innertext = value; } }
        public string innerXml { get { return _innerxml; } set { _innerxml = value; } }
        public Dictionary<string, string> Attributes { get { return _attributes; } }
        public List<xmlvalue> Childs { get { return _child; } }
        public void AddChild(xmlvalue child) 
        {
            _child.Add(child);
        }
        public void AddAttribute(string key, string value)
        {
            try
            {
                // Attribute names are keys compared with case, so a repeated name throws
                // ArgumentException, which is passed on to the caller.
                this._attributes.Add(key, value);
            }
            catch (Exception _ex)
            {
                throw _ex;
            }
        }

    }//end of xmlvalue
}//end of ReadXML
