/*
 * A plain holder for one XML node: name, value, inner text and inner XML strings, a dictionary of
 * attributes and a list of child nodes of the same type, so instances nest into a tree. Nothing is
 * parsed here; callers fill the properties and add attributes and children.
 */
using System;
using System.Collections.Generic;

public class xmlvalue
{
    private string _name;
    private string _value;
    private string _innerText;
    private string _innerXml;
    private Dictionary<string, string> _attributes = new Dictionary<string, string>();
    private List<xmlvalue> _child = new List<xmlvalue>();

    public string Name
    {
        get { return _name; }
        set { _name = value; }
    }

    public string Value { get { return _value; } set { _value = value; } }

    public string innerText
    {
        get { return _innerText; }
        set { _innerText = value; }
    }

    public string innerXml
    {
        get { return _innerXml; }
        set { _innerXml = value; }
    }

    /// <summary>
    /// Returns the live dictionary, so callers can change it directly without going through
    /// AddAttribute.
    /// </summary>
    public Dictionary<string, string> Attributes
    {
        get { return _attributes; }
    }

    /// <summary>
    /// Returns the live list that AddChild appends to, in insertion order.
    /// </summary>
    public List<xmlvalue> Childs
    {
        get { return _child; }
    }

    public void AddChild(xmlvalue child)
    {
        _child.Add(child);
    }

    /// <summary>
    /// Dictionary.Add throws ArgumentException on a duplicate key and ArgumentNullException on a
    /// null key; the catch passes either on to the caller.
    /// </summary>
    public void AddAttribute(string key, string value)
    {
        try
        {
            _attributes.Add(key, value);
        }
        catch (Exception e)
        {
            throw e;
        }
    }
}
