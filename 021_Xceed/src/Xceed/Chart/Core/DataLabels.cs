/*
 * Settings that decide whether and how value labels are drawn at a series' data points: mode,
 * vertical alignment, arrow sizes, format string, text, spacing and subset. ShouldDrawLabel
 * combines Mode, DrawEvery and Subset into a yes or no for each data point index. Cloning,
 * rebinding and rebuilding of non-serialized members go through ReflectorReplicator. The parent
 * back-reference is NonSerialized, so after cloning or deserializing it has to be set again
 * through UpdateBackpointers or SetParent. GetOwnerSeries depends on that reference.
 */
namespace Xceed.Chart.Core
{
	#region Using directives.

using System;
using System.ComponentModel;
using System.Runtime.InteropServices;

using Xceed.Chart.GraphicsCore;
using Xceed.Chart.Standard;

using Xceed.Chart.Utilities;

#endregion

[Serializable()]
  [ClassInterface( ClassInterfaceType.AutoDual )]
[TypeConverterAttribute(typeof(ExpandableObjectConverter))]
public class DataLabels : System.ICloneable, IRebindable
{
	#region DataLabels constructors

	[System.Runtime.CompilerServices.MethodImpl( System.Runtime.CompilerServices.MethodImplOptions.NoInlining )]
	[EditorBrowsableAttribute( EditorBrowsableState.Never )]
	public DataLabels()
	{
		// dummy vert align
		vertAlignment = VertAlign.Top;

		// create and configure the text
		textProperties = new ChartText();
		// Labels are created with a visible backplane by default.
		textProperties.Backplane.Visible = true;

		// create and configure the arrow line
		arrowLineProperties = new LineProperties();

		// 4 and 0 match the DefaultValue attributes on ArrowLength and ArrowPointerLength, so the
		// designer treats new labels as unchanged.
		arrowLengthValue = 4;
		arrowPointerLengthValue = 0;

		labelMode = DataLabelsMode.Every;
		// Created empty so Subset is never null; its setter rejects null to keep it that way.
		labelSubset = new DataSeriesSubset();

		// 1 labels every point, and it keeps the modulo in ShouldDrawLabel away from zero.
		drawEveryCount = 1;

		// create the non serialized objects. The first CreateNonSerializedObjects
		// simply construct a new object (no prior state)
		CreateNonSerializedObjects();
	}

	#endregion

	#region DataLabels methods

	[System.Runtime.CompilerServices.MethodImpl( System.Runtime.CompilerServices.MethodImplOptions.NoInlining )]
	public object Clone()
	{
		ReflectorReplicator rr = new ReflectorReplicator();
		// The replica is rebound to this object's parent, because parent is NonSerialized and the
		// clone needs it for GetOwnerSeries.
		DataLabels dl = (DataLabels)rr.Replicate( this );

		// Passes the current parent, so the clone hangs off the same series as the original until
		// it is rebound elsewhere.
		dl.UpdateBackpointers(parent);

		return dl;
	}

	[System.Runtime.CompilerServices.MethodImpl( System.Runtime.CompilerServices.MethodImplOptions.NoInlining )]
	[EditorBrowsableAttribute( EditorBrowsableState.Never )]
	public virtual void UpdateBackpointers( IRebindableParent parent)
	{
		// Sets this object's own reference first, then lets the replicator pass the parent down to
		// nested members.
		this.parent = parent;

		ReflectorReplicator rr = new ReflectorReplicator();
		rr.UpdateBackpointers( this, parent );
	}

	[System.Runtime.CompilerServices.MethodImpl( System.Runtime.CompilerServices.MethodImplOptions.NoInlining )]
	[EditorBrowsableAttribute( EditorBrowsableState.Never )]
	public virtual void ClearBackpointers()
	{
		ReflectorReplicator rr = new ReflectorReplicator();
		// Only the replicator acts here; this object's own parent field is not reset by this
		// method.
		rr.ClearBackpointers( this );
	}

	[System.Runtime.CompilerServices.MethodImpl( System.Runtime.CompilerServices.MethodImplOptions.NoInlining )]
	[EditorBrowsableAttribute( EditorBrowsableState.Never )]
	public virtual void CreateNonSerializedObjects()
	{
		ReflectorReplicator rr = new ReflectorReplicator();
		// Also called by the constructor, where there is no earlier state to rebuild.
		rr.CreateNonSerializedObjects( this );
	}

	[System.Runtime.CompilerServices.MethodImpl( System.Runtime.CompilerServices.MethodImplOptions.NoInlining )]
	[EditorBrowsableAttribute( EditorBrowsableState.Never )]
	public virtual IRebindableParent GetParent()
	{
		return parent;
	}

	[System.Runtime.CompilerServices.MethodImpl( System.Runtime.CompilerServices.MethodImplOptions.NoInlining )]
	[EditorBrowsableAttribute( EditorBrowsableState.Never )]
	public virtual void SetParent( IRebindableParent parent )
	{
		// Unlike UpdateBackpointers, this sets only this object's reference and leaves nested
		// members as they are.
		this.parent = parent;
	}

	#endregion

	#region DataLabels properties

	/// <summary>
	/// Controls wether the data labels are displayed for every data point in the series or for a subset of data points
	/// (specified using the Subset property).
	/// </summary>

	[DefaultValue( DataLabelsMode.Every )]
	[Category( "General" )]
	[Description("Controls the mode of the data labels.")]
	public DataLabelsMode Mode
	{
		[System.Runtime.CompilerServices.MethodImpl( System.Runtime.CompilerServices.MethodImplOptions.NoInlining )]
		get
		{
			return labelMode;
		}

		[System.Runtime.CompilerServices.MethodImpl( System.Runtime.CompilerServices.MethodImplOptions.NoInlining )]
		set
		{
			labelMode = value;
		}
	}

	/// <summary>
	/// Specifies the vertical alignment of the data label relative to the data point.
	/// </summary>

	[DefaultValue( VertAlign.Top )]
	[Category( "Alignment" )]
	[Description( "Controls the vertical data label alignment relative to the data point bound." )]
	public VertAlign VertAlign
	{
		[System.Runtime.CompilerServices.MethodImpl( System.Runtime.CompilerServices.MethodImplOptions.NoInlining )]
		get
		{
			return vertAlignment;
		}

		[System.Runtime.CompilerServices.MethodImpl( System.Runtime.CompilerServices.MethodImplOptions.NoInlining )]
		set
		{
			vertAlignment = value;
		}
	}

	[DefaultValue( 4.0f )]
	[Category( "Arrow" )]
	[Description( "Controls the length of the arrow connecting the data point and the text label." )]
	public float ArrowLength
	{
		[System.Runtime.CompilerServices.MethodImpl( System.Runtime.CompilerServices.MethodImplOptions.NoInlining )]
		get
		{
			return arrowLengthValue;
		}

		[System.Runtime.CompilerServices.MethodImpl( System.Runtime.CompilerServices.MethodImplOptions.NoInlining )]
		set
		{
			arrowLengthValue = value;
		}
	}

	[DefaultValue( 0.0f )]
	[Category( "Arrow" )]
	[Description( "Controls the length of the arrow pointer pointing to the data labal text." )]
	public float ArrowPointerLength
	{
		[System.Runtime.CompilerServices.MethodImpl( System.Runtime.CompilerServices.MethodImplOptions.NoInlining )]
		get
		{
			return arrowPointerLengthValue;
		}

		[System.Runtime.CompilerServices.MethodImpl( System.Runtime.CompilerServices.MethodImplOptions.NoInlining )]
		set
		{
			arrowPointerLengthValue = value;
		}
	}

	/// <summary>
	/// No DefaultValue and no constructor assignment, so formatString starts as null.
	/// </summary>
	[Category( "Text" )]
	[Description( "Data label format string." )]
	public string Format
	{
		[System.Runtime.CompilerServices.MethodImpl( System.Runtime.CompilerServices.MethodImplOptions.NoInlining )]
		get
		{
			return formatString;
		}

		[System.Runtime.CompilerServices.MethodImpl( System.Runtime.CompilerServices.MethodImplOptions.NoInlining )]
		set
		{
			formatString = value;
		}
	}

	[Category( "Text" )]
	[Description( "Data label text properties." )]
	public ChartText Text
	{
		[System.Runtime.CompilerServices.MethodImpl( System.Runtime.CompilerServices.MethodImplOptions.NoInlining )]
		get
		{
			return textProperties;
		}

		[System.Runtime.CompilerServices.MethodImpl( System.Runtime.CompilerServices.MethodImplOptions.NoInlining )]
		set
		{
			textProperties = value;
		}
	}

	[Category( "Arrow" )]
	[Description( "Appearance of the arrow." )]
	public LineProperties ArrowLine
	{
		[System.Runtime.CompilerServices.MethodImpl( System.Runtime.CompilerServices.MethodImplOptions.NoInlining )]
		get
		{
			return arrowLineProperties;
		}

		[System.Runtime.CompilerServices.MethodImpl( System.Runtime.CompilerServices.MethodImplOptions.NoInlining )]
		set
		{
			arrowLineProperties = value;
		}
	}

	/// <summary>
	/// Specifies between how many data points data labels should be rendered.. If this is set to 1, data labels
	/// will be displayed for every data point.
	/// </summary>
	
	[Category( "General" )]
	[DefaultValue( 1 )]
	[Description("Specifies between how many data points data labels should be rendered..")]
	public int DrawEvery
	{
		[System.Runtime.CompilerServices.MethodImpl( System.Runtime.CompilerServices.MethodImplOptions.NoInlining )]
		get
		{
			return drawEveryCount;
		}

		[System.Runtime.CompilerServices.MethodImpl( System.Runtime.CompilerServices.MethodImplOptions.NoInlining )]
		set
		{
			// Values below 1 are clamped, e.g. 0 or -3 become 1, so ShouldDrawLabel never takes a
			// modulo by zero for values set through this property.
			if( value < 1 )
				drawEveryCount = 1;
			else
				drawEveryCount = value;
		}
	}

	/// <summary>
	/// Specifies the subset of data points for which data labels should be displayed. The Mode property must be set to
	/// DataLabelsMode.Subset in order to use this property.
	/// </summary>
	
	[Category( "General" )]
	[Description( "The subset containing the indexes on which data labels must be displayed." )]
	public DataSeriesSubset Subset
	{
		[System.Runtime.CompilerServices.MethodImpl( System.Runtime.CompilerServices.MethodImplOptions.NoInlining )]
		get
		{
			return labelSubset;
		}

		[System.Runtime.CompilerServices.MethodImpl( System.Runtime.CompilerServices.MethodImplOptions.NoInlining )]
		set
		{
			// Throws a plain Exception rather than ArgumentNullException; callers catching by type
			// must allow for that.
			if( value == null )
				throw new Exception( "Null subset assignment." );
			else
			labelSubset = value;
		}
	}

	#endregion

	#region DataLabels non serialized members

	[System.Runtime.CompilerServices.MethodImpl( System.Runtime.CompilerServices.MethodImplOptions.NoInlining )]
	internal bool ShouldDrawLabel( int index )
	{
		switch( labelMode )
		{
		// Any value outside the listed cases falls through to None and draws no label.
		default:
		case DataLabelsMode.None:
			return false;
		case DataLabelsMode.Every:
			// With drawEveryCount 3, indexes 0, 3 and 6 get labels and 1, 2, 4 and 5 do not; with
			// 1 every index passes.
			return ( ( index % drawEveryCount ) == 0 );
		case DataLabelsMode.Subset:
			// Mode alone picks this branch, so a filled Subset has no effect unless Mode is
			// Subset.
			return labelSubset.Contains( index );
		}
	}

	[System.Runtime.CompilerServices.MethodImpl( System.Runtime.CompilerServices.MethodImplOptions.NoInlining )]
	internal SeriesBase GetOwnerSeries()
	{
		// Requires parent to be set; with parent null this throws a NullReferenceException.
		return (SeriesBase)parent.ConvertTo( typeof(SeriesBase) );
	}

	#endregion

	#region DataLabels private serialized user data members

	/// <summary>
	/// Serialized state behind the public properties; internal so that drawing code in the assembly
	/// can read the fields directly.
	/// </summary>
	internal DataLabelsMode labelMode;

	internal VertAlign vertAlignment;

	internal float arrowLengthValue;
	internal float arrowPointerLengthValue;

	internal string formatString;
	internal ChartText textProperties;

	internal LineProperties arrowLineProperties;

	internal int drawEveryCount;
	internal DataSeriesSubset labelSubset;

	#endregion

	#region DataLabels private non-serialized user data members

	/// <summary>
	/// Not serialized, so it is null after deserialization until SetParent or UpdateBackpointers is
	/// called.
	/// </summary>
	[NonSerialized]
	internal IRebindableParent parent = null;

	#endregion
}
}
