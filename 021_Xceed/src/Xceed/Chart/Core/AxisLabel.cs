/*
 * Holds the data for one axis label (value, text, offset, angle, text appearance and
 * connection-line appearance) and provides a typed list of such labels. Cloning and parent
 * rebinding both go through a ReflectorReplicator. At design time, a modal editor opens a
 * collection form seeded with the current list. The form supplies new default labels, an empty
 * list to fill, and display names.
 */
using System;
using Xceed.Chart.Utilities;
using Xceed.Chart.Standard;
using System.ComponentModel;
using System.Drawing.Design;
using Xceed.Chart.Editors2;
using Xceed.Chart.Forms;
using System.Runtime.InteropServices;

namespace Xceed.Chart.Core
{
	/// <summary>
	/// An object that holds data for an axis label
	/// </summary>
	[Serializable()]
	[ClassInterface(ClassInterfaceType.AutoDual)]
	public class AxisLabel: ICloneable, IRebindable
	{
		/// <summary>
		/// Constructor
		/// </summary>
		public AxisLabel()
		{
			// The constructor creates both appearance objects and sets text to empty and value to
			// zero; offset and angle keep their zero defaults.
			m_LineProps = new LineProperties();
			m_TextProps = new ChartText();
			text = "";
			m_dblValue = 0.0;
			// Called last so the replicator works on a label whose fields are already assigned.
			this.CreateNonSerializedObjects();
		}

		#region IRebindable Members

		[EditorBrowsable( EditorBrowsableState.Never )]
		public void UpdateBackpointers( IRebindableParent parent )
		{
			// The label stores the parent itself, then hands the same parent to the replicator
			// together with this label.
			this.parent = parent;
			
			ReflectorReplicator oReflector = new ReflectorReplicator();
			oReflector.UpdateBackpointers( this, parent );
		}

		[EditorBrowsable( EditorBrowsableState.Never )]
		public void ClearBackpointers()
		{
			// The label's own pointer is cleared before the replicator clears the rest, mirroring
			// UpdateBackpointers.
			parent = null;

			ReflectorReplicator oReflector = new ReflectorReplicator();
			oReflector.ClearBackpointers( this );
		}

		[EditorBrowsable( EditorBrowsableState.Never )]
		public void CreateNonSerializedObjects()
		{
			ReflectorReplicator oReflector = new ReflectorReplicator();
			oReflector.CreateNonSerializedObjects( this );
		}

		[EditorBrowsable( EditorBrowsableState.Never )]
		public virtual IRebindableParent GetParent()
		{
			return parent;
		}

		[EditorBrowsable( EditorBrowsableState.Never )]
		public virtual void SetParent( IRebindableParent parent )
		{
			this.parent = parent;
		}

		#endregion

		#region ICloneable Members

		public object Clone()
		{
			ReflectorReplicator oReflector = new ReflectorReplicator();
			// The parent field is not serialized, so the replica is given this label's parent
			// explicitly on the next line.
			AxisLabel oClone = (AxisLabel) ( oReflector.Replicate( this ));
			oReflector.UpdateBackpointers( oClone, parent );

			return oClone;
		}

		#endregion

		/// <summary>
		/// The value of the axis label
		/// </summary>
		[Description("The value of the axis label")]
		[Category("General")]
		[DefaultValue(0.0)]
		public double Value
		{
			// Any double is stored as given, with no range check.
			set { m_dblValue = value; }
			get { return m_dblValue; }
		}

		/// <summary>
		/// The text of the axis label
		/// </summary>
		[Description("The text of the axis label")]
		[Category("General")]
		[DefaultValue("")]
		public string Text
		{
			// Null is stored as is; the constructor's empty string matches the DefaultValue
			// attribute.
			set { text = value; }
			get { return text; }
		}

		/// <summary>
		/// Offset of the label from the original position
		/// </summary>
		[Description("Offset of the label from the original position")]
		[Category("General")]
		[DefaultValue(0f)]
		public float Offset
		{
			// Offset and Angle are stored unchanged, with no unit conversion or range check.
			set { offset = value; }
			get { return offset; }
		}

		/// <summary>
		/// Angle of the offset from the original position
		/// </summary>
		[Description("Angle of the offset from the original position")]
		[Category("General")]
		[DefaultValue(0)]
		public int Angle 
		{
			set { m_nAngle = value; }
			get { return m_nAngle; }
		}

		/// <summary>
		/// Gives you access to the text properties applied on the label
		/// </summary>
		[Category( "Appearance" )]
		[Description( "Gives you access to the text properties applied on the label" )]
		public ChartText TextProps 
		{
			// Assigning replaces the object the constructor created, and null is accepted.
			set 
			{ 
				m_TextProps = value; 
			}
			get 
			{ 
				return m_TextProps; 
			}
		}

		/// <summary>
		/// Controls the appearance of the axis connection line
		/// </summary>
		[Description("Controls the appearance of the axis connection line")]
		[Category("Appearance")]
		public LineProperties LineProps
		{
			set { m_LineProps = value; }
			get { return m_LineProps; }
		}

        /// <summary>
        /// These fields are internal, so other code in the assembly can read or write them without
        /// going through the properties.
        /// </summary>
        internal double m_dblValue;
        internal string text;
        internal float offset;
        internal int m_nAngle;
		private LineProperties m_LineProps;
		private ChartText m_TextProps;

		/// <summary>
		/// Because this field is not serialized, it is null after deserialization until
		/// UpdateBackpointers or SetParent runs.
		/// </summary>
		[NonSerialized]
		internal IRebindableParent parent;
	}

	/// <summary>
	/// A collection of AxisLabel 
	/// </summary>
	[Serializable()]
	[Editor( typeof( AxisLabelCollectionEditor ), typeof( UITypeEditor ) )]
	[ClassInterface(ClassInterfaceType.AutoDual)]
	public class AxisLabelCollection: RebindableArrayList
	{
		/// <summary>
		/// Constructor
		/// </summary>
		public AxisLabelCollection()
		{
		}

		/// <summary>
		/// Adds an axis label to the collection
		/// </summary>
		public AxisLabel Add()
		{
			// Creates a default label, appends it through the base list, and returns it so the
			// caller can configure it in place.
			AxisLabel axisLabel = new AxisLabel();
			
			this.Add( axisLabel );

			return axisLabel;
		}

		/// <summary>
		/// Returns the Axis label in the collection, at the specified indexes
		/// </summary>
		public new AxisLabel this[int index]
		{
			// The getter casts, so an element that is not an AxisLabel throws
			// InvalidCastException.
			set { base[ index ] = value; }
			get { return (AxisLabel) (base[index] ); }
		}
	}
}

namespace Xceed.Chart.Editors2
{
	using System.Drawing.Design;
	using Xceed.Chart.Core;

	[EditorBrowsable( EditorBrowsableState.Never )]
	internal class AxisLabelCollectionEditor: UITypeEditor
	{
		public AxisLabelCollectionEditor()
		{
		}

		public override UITypeEditorEditStyle GetEditStyle( ITypeDescriptorContext context )
		{
			// Modal makes the property grid open a dialog for this value rather than a drop-down.
			return UITypeEditorEditStyle.Modal;
		}

		public override object EditValue( ITypeDescriptorContext context, IServiceProvider provider, object value )
		{
			AxisLabelCollectionForm oForm = new AxisLabelCollectionForm( true );
			// The form receives the current collection through this field and returns its result
			// through m_CollectionOut.
			oForm.m_CollectionIn = (AxisLabelCollection)value;
			
			// On Cancel the original object is returned untouched; any other dialog result returns
			// the form's output collection.
			if ( oForm.ShowDialog() == System.Windows.Forms.DialogResult.Cancel )
			{
				return value;
			}
			else
			{
				return oForm.m_CollectionOut;
			}
		}
	}
}

namespace Xceed.Chart.Forms
{
	using System.Windows.Forms;
	using Xceed.Chart.Core;

	[EditorBrowsable( EditorBrowsableState.Never )]
	internal partial class AxisLabelCollectionForm: CollectionForm
	{
		protected override object OnAddButtonClicked()
		{
			// Each click adds a label with constructor defaults.
			return new AxisLabel();
		}

		protected override object CreateCollection()
		{
			return new AxisLabelCollection();
		}

		protected override string GetObjectName( object obj, int idx )
		{
			// The index is used as given; for example, idx 3 yields "AxisLabel 3".
			return @"AxisLabel " + idx.ToString();
		}

		protected override int GetImageIndex( object obj, int idx )
		{
			// Every entry shows the same image.
			return 17;
		}
	}
}
