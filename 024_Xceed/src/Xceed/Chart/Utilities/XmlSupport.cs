/*
 * Static helpers that store typed values as XML attributes and read them back, falling back to a
 * caller-supplied default. Each Set method creates an attribute node through the owning
 * XmlDocument, stores the value's string form, and appends it to the given collection. Each Get
 * method looks the attribute up by name and converts its text, returning the default whenever the
 * lookup or the conversion throws. The Set and Get methods for each type use matching formats:
 * TimeSpan uses ToString and Parse, while numbers and bools go through Convert both ways.
 */
using System;
using System.ComponentModel;
using System.Runtime.CompilerServices;
using System.Xml;

namespace Xceed.Chart.Utilities
{
  /// <summary>
  /// Abstract with only static members, so it serves as a namespace for the helpers and is never
  /// instantiated.
  /// </summary>
  [EditorBrowsable( EditorBrowsableState.Never )]
  public abstract class XmlSupport
  {
    [MethodImpl( MethodImplOptions.NoInlining )]
    [EditorBrowsable(EditorBrowsableState.Never)]
    public static void SetTimeSpanAttribute( string sName, TimeSpan timeSpan, XmlAttributeCollection xmlAttributes, XmlDocument document )
    {
      // Creating the node from the document ties it to that document, which Append needs; the
      // empty namespace URI makes the attribute unqualified.
      XmlAttribute newAttribute = (XmlAttribute)document.CreateNode( XmlNodeType.Attribute, sName, "" );
      // TimeSpan.ToString writes the constant form, e.g. 1 day 2 h 30 min becomes "1.02:30:00",
      // which TimeSpan.Parse in GetTimeSpanAttribute reads back.
      newAttribute.Value = timeSpan.ToString();

      // Appending a name already in the collection replaces the earlier attribute, so repeated
      // calls overwrite rather than duplicate.
      xmlAttributes.Append( newAttribute );
    }

    [MethodImpl( MethodImplOptions.NoInlining )]
    [EditorBrowsable( EditorBrowsableState.Never )]
    public static void SetStringAttribute( string sName, string sValue, XmlAttributeCollection xmlAttributes, XmlDocument document )
    {
      XmlAttribute newAttribute = (XmlAttribute)document.CreateNode( System.Xml.XmlNodeType.Attribute, sName, "" );
      newAttribute.Value = sValue;

      xmlAttributes.Append( newAttribute );
    }

    [MethodImpl( MethodImplOptions.NoInlining )]
    [EditorBrowsable( EditorBrowsableState.Never )]
    public static void SetIntAttribute( string sName, int nValue, XmlAttributeCollection xmlAttributes, XmlDocument document )
    {
      XmlAttribute newAttribute = (XmlAttribute)document.CreateNode( System.Xml.XmlNodeType.Attribute, sName, "" );
      newAttribute.Value = Convert.ToString( nValue );

      xmlAttributes.Append( newAttribute );
    }

    [MethodImpl( MethodImplOptions.NoInlining )]
    [EditorBrowsable( EditorBrowsableState.Never )]
    public static void SetDoubleAttribute( string sName, double fValue, XmlAttributeCollection xmlAttributes, XmlDocument document )
    {
      XmlAttribute newAttribute = (XmlAttribute)document.CreateNode( System.Xml.XmlNodeType.Attribute, sName, "" );
      newAttribute.Value = Convert.ToString( fValue );

      xmlAttributes.Append( newAttribute );
    }

    [MethodImpl( MethodImplOptions.NoInlining )]
    [EditorBrowsable( EditorBrowsableState.Never )]
    public static void SetBoolAttribute( string sName, bool bValue, XmlAttributeCollection xmlAttributes, XmlDocument document )
    {
      XmlAttribute newAttribute = (XmlAttribute)document.CreateNode( System.Xml.XmlNodeType.Attribute, sName, "" );
      // Writes "True" or "False", which Convert.ToBoolean accepts regardless of case.
      newAttribute.Value = Convert.ToString( bValue );

      xmlAttributes.Append( newAttribute );
    }

    [MethodImpl( MethodImplOptions.NoInlining )]
    [EditorBrowsable( EditorBrowsableState.Never )]
    public static TimeSpan GetTimeSpanAttribute( string sName, TimeSpan defaultValue,  XmlAttributeCollection xmlAttributes )
    {
      try
      {
        // GetNamedItem returns null for a missing attribute, so reading Value throws and the catch
        // supplies the default.
        string sValue = xmlAttributes.GetNamedItem( sName ).Value;
        return TimeSpan.Parse( sValue );
      }
      catch
      {
        // The bare catch makes a malformed value and a missing attribute look the same to the
        // caller.
        return defaultValue;
      }
    }

    [MethodImpl( MethodImplOptions.NoInlining )]
    [EditorBrowsable( EditorBrowsableState.Never )]
    public static string GetStringAttribute( string sName, string defaultValue, XmlAttributeCollection xmlAttributes )
    {
      try
      {
        // A present but empty attribute returns "" rather than the default.
        return xmlAttributes.GetNamedItem( sName ).Value;
      }
      catch
      {
        return defaultValue;
      }
    }

    [MethodImpl( MethodImplOptions.NoInlining )]
    [EditorBrowsable( EditorBrowsableState.Never )]
    public static double GetDoubleAttribute( string sName, double defaultValue, XmlAttributeCollection xmlAttributes )
    {
      try
      {
        string sValue = xmlAttributes.GetNamedItem( sName ).Value;
        return Convert.ToDouble( sValue );
      }
      catch
      {
        return defaultValue;
      }
    }

    [MethodImpl( MethodImplOptions.NoInlining )]
    [EditorBrowsable( EditorBrowsableState.Never )]
    public static int GetIntAttribute( string sName, int defaultValue, XmlAttributeCollection xmlAttributes )
    {
      try
      {
        string sValue = xmlAttributes.GetNamedItem( sName ).Value;
        // Text such as "12.5" or a number beyond Int32 range throws, so the default is returned.
        return Convert.ToInt32( sValue );
      }
      catch
      {
        return defaultValue;
      }
    }

    [MethodImpl( MethodImplOptions.NoInlining )]
    [EditorBrowsable( EditorBrowsableState.Never )]
    public static bool GetBoolAttribute( string sName, bool defaultValue, XmlAttributeCollection xmlAttributes )
    {
      try
      {
        string sValue = xmlAttributes.GetNamedItem( sName ).Value;
        return Convert.ToBoolean( sValue );
      }
      catch
      {
        return defaultValue;
      }
    }
  }
}
