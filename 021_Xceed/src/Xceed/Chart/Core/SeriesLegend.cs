/*
 * Holds a series' legend settings, a mode and a format string, together with links to its parent
 * and owning series that are not serialized. UpdateBackpointers sets both links and
 * ClearBackpointers drops them. Clone replicates the object and then rebinds the copy to this
 * instance's parent. The constructor sets the mode to Series, and Format stays null until it is
 * assigned.
 */
using System;
using System.Data.OracleClient;
using Xceed.Chart.Core;
using Xceed.Chart.Utilities;
using System.ComponentModel;
using System.Runtime.InteropServices;

namespace Xceed.Chart.Core
{
  [Serializable]
  [TypeConverter( typeof( ExpandableObjectConverter ) )]
  [ClassInterface( ClassInterfaceType.AutoDual )]
  public class SeriesLegend : ICloneable, IRebindable
  { // class SeriesLegend

    [EditorBrowsable( EditorBrowsableState.Never )]
    public SeriesLegend()
    { // constructor
      legendMode = SeriesLegendMode.Series;
    } // constructor

    [EditorBrowsable( EditorBrowsableState.Never )]
    public void UpdateBackpointers( IRebindableParent parent )
    { // UpdateBackpointers
      parentLink = parent;

      // The owning series comes from asking the parent to convert itself, so parentLink must be
      // assigned before this call.
      seriesOwner = ( SeriesBase )parentLink.ConvertTo( typeof( SeriesBase ) );
    } // UpdateBackpointers

    [EditorBrowsable( EditorBrowsableState.Never )]
    public void ClearBackpointers()
    { // ClearBackpointers

      parentLink = null;
      seriesOwner = null;
    } // ClearBackpointers

    [EditorBrowsable( EditorBrowsableState.Never )]
    public void CreateNonSerializedObjects()
    { // CreateNonSerializedObjects

      ReflectorReplicator objReplicator = new ReflectorReplicator();

      objReplicator.CreateNonSerializedObjects( this );
    } // CreateNonSerializedObjects

    [EditorBrowsable( EditorBrowsableState.Never )]
    public IRebindableParent GetParent()
    { // GetParent

      return parentLink;
    } // GetParent

    [EditorBrowsable( EditorBrowsableState.Never )]
    public void SetParent( IRebindableParent parent )
    { // SetParent
      // Only parentLink changes here; seriesOwner keeps its previous value until
      // UpdateBackpointers runs again.
      parentLink = parent;
    } // SetParent

    public Object Clone()
    {
      // Use object replication to clone this object.
      ReflectorReplicator oReplicator = new ReflectorReplicator();

      SeriesLegend oNewInstance = ( SeriesLegend )oReplicator.Replicate( this );

      // The copy's links are rebuilt from this instance's parent, so the clone resolves the same
      // owning series as the original.
      oNewInstance.UpdateBackpointers( parentLink );

      return oNewInstance;
    } // Clone

    [Category( "General" ),
    DefaultValue( SeriesLegendMode.Series ),
    Description( "Determines the mode in which the legend is filled with information about the series." )]
    public SeriesLegendMode Mode
    { // Mode
      get
      {
        return legendMode;
      }

      set
      {
        legendMode = value;
      }
    } // Mode

    [Category( "General" ),
    Description( "Defines the information which must be displayed for each data point if the Mode is set to DataPoints." ),]
    public string Format
    { // Format
      get
      {
        return formatText;
      }

      set
      {
        formatText = value;
      }
    } // Format

    // private data members
    internal string formatText;
    internal SeriesLegendMode legendMode;

    /// <summary>
    /// Both links are left out of serialization; after deserialization they stay null until
    /// UpdateBackpointers is called.
    /// </summary>
    [NonSerialized]
    internal SeriesBase seriesOwner;
    [NonSerialized]
    internal IRebindableParent parentLink;

  } // class SeriesLegend
}
