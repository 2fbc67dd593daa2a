/*
 * Models one chart axis as an abstract base. It holds the axis's look, tick, grid, wall, text and
 * position settings, owns one scale object per scale mode and an AxisRuler that maps scale values
 * to model coordinates and back. ActiveScale points at whichever scale ScaleMode selects.
 * PrepareForRender computes the geometry and then the scale range, ticks and ruler, before Render
 * or Render2D draws the parts belonging to each render pass. Links to the owning chart, control
 * and axis collection are not serialized and are rebuilt through UpdateBackpointers, which Clone
 * also runs. Setting PredefinedPosition or applying a chart style picks title and label alignment
 * from fixed tables, and PositionAxis records bindings to axes of other orientations in
 * SyncRequests.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Runtime.InteropServices;
using System.Text;
using System.Windows.Forms;
using ChartAxisBinding;
using Xceed.Chart.Steps;
using Xceed.Chart.GraphicsCore;
using Xceed.Chart.Graphics2D.Shapes;
using Xceed.Chart.GraphicsGL;
using Xceed.Chart.Standard;
using Xceed.Chart.UIControls;
using Xceed.Chart.Utilities;

namespace Xceed.Chart.Core
{
	/// <summary>
	/// Base type for every chart axis. It keeps serializable settings in internal fields behind
	/// public properties. Owner links, caches and the active scale are marked NonSerialized and
	/// must be rebuilt after copying, which Clone and CreateNonSerializedObjects do.
	/// </summary>
	[Serializable,
	TypeConverter( typeof( PropertyConverters.PropertyFilterConverter ) ),
	ClassInterface( ClassInterfaceType.AutoDual )
	]
	public abstract class Axis : IInteractivityCallback, ICloneable, IUserControlSupport, IRebindableParent, IRebindable

	{
		#region Constructor

		/// <summary>
		/// Creates every owned settings object so that no property getter returns null on a new
		/// axis, and sets the orientation to vertical. Scalar defaults such as Width or the stagger
		/// settings are left at the type's zero values here; ResetToDefaults assigns the documented
		/// ones.
		/// </summary>
		[ EditorBrowsable( EditorBrowsableState.Never ) ]
		public Axis()
		{
			OrientationValue = AxisOrientation.Vertical;
			ValueFormatter = new ValueFormatting( );
			LabelTextStyle = new ChartText( );
			TitleTextStyle = new ChartText( );
			FillEffectStore = new FillEffect( );
			BorderLineStyle = new LineProperties( );
			InteractivityState = new Interactivity( );
			InnerTickLineStyle = new LineProperties( );
			OuterTickLineStyle = new LineProperties( );
			MinorTickLineStyle = new LineProperties( );
			MajorTickList = new TypedArrayList( typeof( double ) );
			MinorTickList = new TypedArrayList( typeof( double ) );
			LabelList = new TypedArrayList( typeof( string ) );
			MajorGridLineStyle = new LineProperties( );
			MinorGridLineStyle = new LineProperties( );

			MajorWallList = new TypedArrayList( typeof( ChartWallType ) );
			MinorWallList = new TypedArrayList( typeof( ChartWallType ) );
			SyncRequests = new AxisBindingList( );
			RulerInstance = new AxisRuler( );
			StripeStore = new AxisStripeCollection( );
			ConstLineStore = new AxisConstLineCollection( );
			LabelStore = new AxisLabelCollection( );

			LabelList = new TypedArrayList( typeof( string ) );

			// All four scale objects exist at once. Switching ScaleMode only moves ActiveScale
			// between them, so the settings of an inactive scale are kept.
			m_AxisScaleDimension = new AxisScaleDimension();
			m_AxisScaleNumeric = new AxisScaleNumeric();
			m_AxisScaleLogarithmic = new AxisScaleLogarithmic();
			m_AxisScaleDateTime = new AxisScaleDateTime();

			// Must run after the scale fields above are assigned, because it ends by choosing
			// ActiveScale from them.
			CreateNonSerializedObjects( );

		}

		#endregion

		#region Methods

		#region ICloneable Methods

		/// <summary>
		/// Stores the parent and resolves the owning chart, control and axis collection by asking
		/// the parent chain for each type. The replicator then walks this axis's own fields so that
		/// child objects get their back-links too.
		/// </summary>
		[ EditorBrowsable( EditorBrowsableState.Never ) ]
		public virtual void UpdateBackpointers( IRebindableParent parent )
		{
			ParentReference = parent;
			// ConvertTo returns null when no ancestor has the requested type, so on a detached
			// axis any of these three owners can be null.
			OwnerChart = (Chart) ParentReference.ConvertTo( typeof ( Chart ) );
			OwnerControl = (ChartControlBase) ParentReference.ConvertTo( typeof( ChartControlBase ) );
			OwnerAxes = (AxisCollection) ParentReference.ConvertTo( typeof( AxisCollection ) );

			ReflectorReplicator traveler = new ReflectorReplicator();
			traveler.UpdateBackpointers(this, this);
		}

		/// <summary>
		/// Reverses UpdateBackpointers: drops the four owner links here and lets the replicator
		/// clear those of the child objects.
		/// </summary>
		[ EditorBrowsable( EditorBrowsableState.Never ) ]
		public virtual void ClearBackpointers()
		{
			ParentReference = null;
			OwnerChart = null;
			OwnerControl = null;
			OwnerAxes = null;

			ReflectorReplicator traveler = new ReflectorReplicator();
			traveler.ClearBackpointers(this);
		}

		/// <summary>
		/// Clones the object.
		/// </summary>
		/// <returns>A ICloneable object.</returns>
		public object Clone()
		{
			// clone the class using the reflector
			ReflectorReplicator replicator = new ReflectorReplicator(); 
			// The replicator copies the object graph. The owner links and ActiveScale are
			// NonSerialized, so the copy needs them set again below.
			Axis newObject = (Axis) replicator.Replicate(this);

			// Set the non serialized fields.
			newObject.UpdateBackpointers(ParentReference);
			// Reselects the scale from the copy's own mode, so the clone's ActiveScale points at
			// one of its own scale objects and not at the source axis's.
			newObject.ActiveScale = newObject.GetScaleFromMode();

			return newObject;
		}

		/// <summary>
		/// Rebuilds the NonSerialized members: the replicator creates those it handles, and the
		/// three lists are created only when still null, so existing contents survive a second
		/// call. ActiveScale is always reselected from the current mode.
		/// </summary>
		[ EditorBrowsable( EditorBrowsableState.Never ) ]
		public virtual void CreateNonSerializedObjects()
		{
			ReflectorReplicator traveler = new ReflectorReplicator();
			traveler.CreateNonSerializedObjects(this);

			if (m_DisplayedWalls == null)
				m_DisplayedWalls = new TypedArrayList( typeof( ChartWallType ) );

			if (MajorTickCache == null)
				MajorTickCache = new TypedArrayList( typeof( double ) );

			if (MinorTickCache == null)
				MinorTickCache = new TypedArrayList( typeof( double ) );

			ActiveScale = this.GetScaleFromMode();
		}

		#endregion

		#region IRebindableParent Members

		/// <summary>
		/// Returns the stored parent, which is null until SetParent or UpdateBackpointers has run.
		/// </summary>
		[ EditorBrowsable( EditorBrowsableState.Never ) ]
		public virtual IRebindableParent GetParent()
		{
			return ParentReference;
		}

		/// <summary>
		/// Only replaces the parent link. OwnerChart, OwnerControl and OwnerAxes keep their old
		/// values until UpdateBackpointers runs.
		/// </summary>
		[ EditorBrowsable( EditorBrowsableState.Never ) ]
		public virtual void SetParent( IRebindableParent parent )
		{
			ParentReference = parent;
		}

		/// <summary>
		/// True when this axis already is of the requested type. Otherwise the question is passed
		/// up to the parent, which must therefore be set whenever the type does not match this
		/// axis.
		/// </summary>
		[ EditorBrowsable( EditorBrowsableState.Never ) ]
		public virtual bool CanConvertTo( Type parentType )
		{
			if( parentType.IsInstanceOfType( this ) )
				return true;
			else if( GetParent().CanConvertTo( parentType ) )
				return true;
			else
				return false;
		}

		/// <summary>
		/// Returns this axis if it matches, otherwise the first match found up the parent chain, or
		/// null. For example, asking for a Chart from an axis inside a collection goes from the
		/// axis to the collection to the chart.
		/// </summary>
		[ EditorBrowsable( EditorBrowsableState.Never ) ]
		public virtual object ConvertTo( Type parentType )
		{
			if( parentType.IsInstanceOfType( this ) )
				return ( this );
			else if( GetParent().CanConvertTo( parentType ) )
				return( GetParent().ConvertTo( parentType ) );
			else
				return null;
		}

		#endregion

		#region IObjectEventSource Methods

		/// <summary>
		/// Builds a two-line locator for interaction events from the owner chart's index in its
		/// Charts list and this axis's last index in OwnerAxes. For chart index 0 and axis index 3
		/// the result is "Chart[0]\nAxis[3]\n". nID is not used, and a detached axis gets an empty
		/// string.
		/// </summary>
		[ EditorBrowsable( EditorBrowsableState.Never ) ]
		public string GetEventDescription( int nID )
		{
			if ( OwnerAxes == null )
				return "";

			StringBuilder str = new StringBuilder();
			str.Append("Chart[");
			str.AppendFormat("{0}",OwnerChart.Charts.IndexOf(OwnerChart));
			str.Append("]\nAxis[");
			str.AppendFormat("{0}", OwnerAxes.LastIndexOf(this));
			str.Append("]\n");

			return str.ToString();
		}

		[ EditorBrowsable( EditorBrowsableState.Never ) ]
		public ChartElement GetChartElement()
		{
			return ChartElement.Axis;
		}

		/// <summary>
		/// Fills the caller's description with this axis, the Axis element kind and the same two
		/// indices as GetEventDescription. It requires OwnerChart and OwnerAxes to be set.
		/// </summary>
		[ EditorBrowsable( EditorBrowsableState.Never ) ]
		public void GetObjectDescription(int nID, ref ObjectDescription objectDescription)
		{
			objectDescription.m_Object = this;
			objectDescription.m_nChartElement = ChartElement.Axis;

			objectDescription.m_arrIndices = new int[2];
			objectDescription.m_arrIndices[ 0 ] = OwnerChart.Charts.IndexOf( OwnerChart );
			objectDescription.m_arrIndices[ 1 ] = OwnerAxes.LastIndexOf( this );
		}

		#endregion

		#region IUserControlSupport Members

		/// <summary>
		/// Returns a new editor control on every call. Nothing is cached.
		/// </summary>
		public UserControlBase GetUserControl()
		{
			return new AxisEditors.AxisEditorControl();
		}

		#endregion

		#endregion

		#region Properties

		/// <summary>
		/// Read-only view of AxisIndex, which is also used to name the axis and to match series to
		/// it.
		/// </summary>
		[ Category("General")]
		[ Description("Retrieves the axis identificator - an unique number associated with each axis")]
		public int AxisId
		{
			get { return AxisIndex;	}
		}
		[ Category ( "General" ),
		Description("Controls the visibility of the axis")]
		public bool Visible
		{
			get { return m_bVisible; }
			set { m_bVisible = value; }
		}

		/// <summary>
		/// No range check is made. The value is only stored for drawing the Bar and Tube styles.
		/// </summary>
		[ Category ( "General" ),
		Description("Controls the width of the axis when it is displayed with Tube or Bar style"),
		DefaultValue( 1.5f )
		]
		public float Width
		{
			get { return WidthValue; }
			set { WidthValue = value; }
		}

		[ Category ( "General" ),
		Description("Controls the shape of the axis"),
		DefaultValue( AxisStyle.Line )
		]
		public AxisStyle AxisStyle
		{
			get { return AxisStyleValue; }
			set { AxisStyleValue = value; }
		}

		[ Category ( "Major Ticks" ),
		Description("Controls the length of the major inner ticks"),
		DefaultValue( 1f )
		]
		public float InnerTickLength
		{
			get { return InnerTickLengthValue; }
			set { InnerTickLengthValue = value; }
		}

		[ Category ( "Major Ticks" ),
		Description("Controls the length of the major outer ticks"),
		DefaultValue( 1f )
		]
		public float OuterTickLength
		{
			get { return OuterTickLengthValue; }
			set { OuterTickLengthValue = value; }
		}

		[ Category ( "Minor Ticks" ),
		Description("Controls the length of the minor ticks"),
		DefaultValue( 0.5f )
		]
		public float MinorTickLength
		{
			get { return MinorTickLengthValue; }
			set { MinorTickLengthValue = value; }
		}

		/// <summary>
		/// The setter replaces the list without checking its element type. The list is created to
		/// hold doubles.
		/// </summary>
		[ Category ( "Major Ticks" ),
		Description("Gives you access to the array of major ticks. When the current axis scale is switched in manual major tick mode the user can specify the values on which major ticks are displayed.")]
		public TypedArrayList MajorTicks
		{
			get { return MajorTickList; }
			set { MajorTickList = value; }
		}

		[ Category ( "Minor Ticks" ),
		Description("Gives you access to the array of minor ticks. When the current axis scale is switched in manual minor tick mode the user can specify the values on which minor ticks are displayed.")]
		public TypedArrayList MinorTicks
		{
			get { return MinorTickList; }
			set { MinorTickList = value; }
		}

		[ Category ( "Texts" ),
		Description("Controls the displayed axis title"),
		DefaultValue( "" )
		]
		public string Title
		{
			get {return m_strTitle;	}
			set { m_strTitle = value; }
		}


		/// <summary>
		/// Changing the mode immediately reselects ActiveScale. A mode that GetScaleFromMode does
		/// not handle leaves ActiveScale null.
		/// </summary>
		[ Category ( "Scaling" ),
		Description("Controls the scale mode of the axis")]
		public virtual AxisScaleMode ScaleMode
		{
			get { return m_AxisScaleMode; }
			set
			{
				m_AxisScaleMode = value;
				ActiveScale = this.GetScaleFromMode();
			}
		}

		/// <summary>
		/// The new scale is rebound to this axis, so value must not be null. ActiveScale is not
		/// reassigned here; it is read again from the mode only by the ScaleMode setter, Clone and
		/// CreateNonSerializedObjects.
		/// </summary>
		[ Category ( "Scaling" ),
		Description("Gives you access to the Numeric Scale of the axis")]
		public AxisScaleNumeric NumericScale
		{
			get { return m_AxisScaleNumeric; }
			set
			{
				m_AxisScaleNumeric = value;
				m_AxisScaleNumeric.UpdateBackpointers(this);
			}
		}

		/// <summary>
		/// Same rebinding as NumericScale. ActiveScale is not reselected by this setter.
		/// </summary>
		[ Category ( "Scaling" ),
		Description("Gives you access to the Logarithmic Scale of the axis")]
		public AxisScaleLogarithmic LogarithmicScale
		{
			get { return m_AxisScaleLogarithmic; }
			set
			{
				m_AxisScaleLogarithmic = value;
				m_AxisScaleLogarithmic.UpdateBackpointers(this);
			}
		}

		/// <summary>
		/// Same rebinding as NumericScale. ActiveScale is not reselected by this setter.
		/// </summary>
		[ Category ( "Scaling" ),
		Description("Gives you access to the Dimension Scale of the axis")]
		public AxisScaleDimension DimensionScale
		{ 
			get { return m_AxisScaleDimension; }
			set
			{
				m_AxisScaleDimension = value;
				m_AxisScaleDimension.UpdateBackpointers(this);
			}
		}

		/// <summary>
		/// Same rebinding as NumericScale. ActiveScale is not reselected by this setter.
		/// </summary>
		[ Category ( "Scaling" ),
		Description("Gives you access to the Date Time Scale of the axis")]
		public AxisScaleDateTime DateTimeScale
		{
			get { return m_AxisScaleDateTime; }
			set
			{
				m_AxisScaleDateTime = value;
				m_AxisScaleDateTime.UpdateBackpointers(this);
			}
		}

		[ Category ( "Ruler" ),
		Description("Gives you access to the axis ruler")]
		public AxisRuler Ruler { get { return RulerInstance; } }

		

		/// <summary>
		/// Also overwritten by PositionTextLayout, which turns staggering on only for the two
		/// Staggered layouts.
		/// </summary>
		[ Category ( "Texts" ),
		Description("When set to true the axis texts are displayed in a stagger manner"),
		DefaultValue( false )
		]
		public bool StaggerTexts
		{
			get { return m_bStaggerTexts; }
			set { m_bStaggerTexts = value; }
		}

		/// <summary>
		/// Also overwritten by PositionTextLayout: 2 or 3 for the Staggered layouts.
		/// </summary>
		[ Category ( "Texts" ),
		Description("Controls the number of the stagger levels"),
		DefaultValue( 2 )
		]
		public int StaggerLevels
		{
			get { return StaggerLevelCount; }
			set { StaggerLevelCount = value; }
		}

		[ Category ( "Texts" ),
		Description("Controls the offset of the staggered texts"),
		DefaultValue( 3.75f )
		]
		public float StaggerOffset
		{
			get { return m_fStaggerOffset; }
			set { m_fStaggerOffset = value; }
		}

		/// <summary>
		/// The setter accepts only the three positions listed for the current orientation and
		/// throws ArgumentException for any other. For example, a vertical axis rejects FrontTop.
		/// Once a value is stored, the chart style is reapplied. That resets the label layout to
		/// horizontal, so earlier label orientation and stagger choices are overwritten.
		/// </summary>
		[ Category ( "Position" ),
		Description("Controls the predefined position of the axis. Note that not all predefined positions are acceptable for each axis.") ]
		public AxisPredefinedPosition PredefinedPosition
		{
			set
			{
				switch ( OrientationValue )
				{
					case AxisOrientation.Depth:
						if ( value != AxisPredefinedPosition.BottomRight &&
							value != AxisPredefinedPosition.TopRight &&
							value != AxisPredefinedPosition.TopLeft )
						{
							throw new System.ArgumentException( "Not a valid position for a Depth axis, use AxisPredefinedPosition.BottomRight, AxisPredefinedPosition.TopRight or AxisPredefinedPosition.TopLeft." );
						}
						break;
					case AxisOrientation.Vertical:
						if ( value != AxisPredefinedPosition.FrontLeft &&
							value != AxisPredefinedPosition.FrontRight &&
							value != AxisPredefinedPosition.BackRight )
						{
							throw new System.ArgumentException( "Not a valid position for a Vertical axis, use AxisPredefinedPosition.FrontLeft, AxisPredefinedPosition.FrontRight or AxisPredefinedPosition.BackRight." );
						}
						break;
					case AxisOrientation.Horizontal:
						if ( value != AxisPredefinedPosition.FrontBottom &&
							value != AxisPredefinedPosition.FrontTop &&
							value != AxisPredefinedPosition.BackTop )
						{
							throw new System.ArgumentException( "Not a valid position for an Horizontal axis, use AxisPredefinedPosition.FrontBottom, AxisPredefinedPosition.FrontTop or AxisPredefinedPosition.BackTop." );
						}
						break;
					default:
						// For any other orientation the value is neither stored nor applied, and
						// no exception is raised.
						return;
				}
				PredefinedPositionValue = value;
				if ( OwnerChart != null )
				{
					// Uses the owning chart's style so that the title and label tables match how
					// the chart is laid out.
					ApplyChartStyle ( OwnerChart.PredefinelvaNiatyle );
				}
				else
				{
					// With no owning chart, the Vertical style is assumed.
					ApplyChartStyle ( PredefinelvaNiatyle.Vertical );				
				}
			}
			get { return PredefinedPositionValue; }
		}

		[ Category ( "Position" ),
		Description("Specifies the offset of the axis from the original position determined by the component"),
		DefaultValue(0f)
		]
		public float PositionOffset
		{
			get { return PositionOffsetValue; }
			set { PositionOffsetValue = value; }
		}

		[
		Category ( "Texts" ),
		Description("Gives you access to the ValueFormatting object specifying the formatting of the values displayed at the axis major ticks")
		]
		public ValueFormatting ValueFormatting
		{
			get { return ValueFormatter; }
			set { ValueFormatter = value; }
		}

		[
		Category ( "Appearance" ),
		Description("Specifies the fill effect of the axis")
		]
		public FillEffect FillEffect
		{
			get  { return FillEffectStore; }
			set  { FillEffectStore = value; }
		}

		[
		Category ( "Appearance" ),
		Description("Specifies the border of the axis")
		]
		public LineProperties Border
		{
			get  { return BorderLineStyle; }
			set  { BorderLineStyle = value; }
		}

		[
		Category ( "General" ),
		Description("Gives you access to the Interactivity object of the axis")
		]
		public Interactivity Interactivity
		{
			get { return InteractivityState; }
			set { InteractivityState = value; }
		}

		[
		Category ( "Gridlines" ),
		Description("Specifies the line properties of the major grid lines")
		]
		public LineProperties MajorGridLine
		{
			get	{ return MajorGridLineStyle; }
			set	{ MajorGridLineStyle = value; }
		}

		[
		Category ( "Gridlines" ),
		Description("Specifies the line properties of the minor grid lines")
		]
		public LineProperties MinorGridLine
		{
			get	{ return MinorGridLineStyle; }
			set	{ MinorGridLineStyle = value; }
		}

		[
		Category ( "Major Ticks" ),
		Description("Specifies the line properties of the inner tick lines")
		]
		public Xceed.Chart.Standard.LineProperties InnerTickLine
		{
			get { return InnerTickLineStyle; }
			set { InnerTickLineStyle = value; }
		}

		[
		Category ( "Major Ticks" ),
		Description("Specifies the line properties of the outer tick lines")
		]
		public LineProperties OuterTickLine
		{
			get	{ return OuterTickLineStyle; }
			set	{ OuterTickLineStyle = value; }
		}

		/// <summary>
		/// A null collection is rejected. The new collection is rebound to this axis so that its
		/// items can reach the owner.
		/// </summary>
		[
		Category ( "Attributes" ),
		Description("Gives you access to the collection of AxisStripe objects")
		]
		public AxisStripeCollection Stripes
		{
			get { return StripeStore; }
			set
			{
				if ( value == null )
				{
					throw new System.Exception( "This collection cannot be null." );
				}
				StripeStore = value;

				StripeStore.UpdateBackpointers(this);
			}
		}

		/// <summary>
		/// Opens a modal editor on the current stripes. Cancel leaves them untouched and returns
		/// false. Any other result replaces them through the Stripes setter, so the returned
		/// collection gets its back-links, and a null result throws there.
		/// </summary>
		public bool ShowAxisStripesEditor()
		{
			CollectionForms.AxisStripeCollectionForm editor = new CollectionForms.AxisStripeCollectionForm( true );
			editor.m_CollectionIn = this.Stripes;
			if ( editor.ShowDialog() == DialogResult.Cancel )
			{
				return false;
			}
			else
			{
				this.Stripes = (AxisStripeCollection) editor.m_CollectionOut;
				return true;
			}
		}

		[
		Category ( "Attributes" ),
		Description("Gives you access to the collection of AxisConstLine objects")
		]
		public AxisConstLineCollection ConstLines
		{
			// Same null check and rebinding as Stripes.
			get { return ConstLineStore; }
			set
			{
				if ( value == null )
				{
					throw new System.Exception( "This collection cannot be null." );
				}
				this.ConstLineStore = value;

				ConstLineStore.UpdateBackpointers(this);
			}
		}

		/// <summary>
		/// Same dialog pattern as ShowAxisStripesEditor, for the const lines.
		/// </summary>
		public bool ShowAxisConstLinesEditor()
		{
			AxisConstLineEditorForms.AxisConstLineCollectionForm editor = new AxisConstLineEditorForms.AxisConstLineCollectionForm( true );
			editor.m_CollectionIn = this.ConstLines;
			if ( editor.ShowDialog() == DialogResult.Cancel )
			{
				return false;
			}
			else
			{
				this.ConstLines = (AxisConstLineCollection) editor.m_CollectionOut;
				return true;
			}
		}

		[
		Category ( "Attributes" ),
		Description("Gives you access to the collection of AxisLabel objects")
		]
		public AxisLabelCollection CustomLabels
		{
			// Same null check and rebinding as Stripes.
			get { return LabelStore; }
			set
			{
				if ( value == null )
				{
					throw new System.Exception( "This collection cannot be null." );
				}
				this.LabelStore = value;

				LabelStore.UpdateBackpointers(this);
			}
		}

		/// <summary>
		/// Same dialog pattern as ShowAxisStripesEditor, for the custom labels.
		/// </summary>
		public bool ShowAxisLabelsEditor()
		{
			Xceed.Chart.Forms.AxisLabelCollectionForm editor = new Xceed.Chart.Forms.AxisLabelCollectionForm( true );
			editor.m_CollectionIn = this.CustomLabels;
			if ( editor.ShowDialog() == DialogResult.Cancel )
			{
				return false;
			}
			else
			{
				this.CustomLabels = (AxisLabelCollection) editor.m_CollectionOut;
				return true;
			}
		}

		/// <summary>
		/// Gives you access to the collection of strings used for axis labels.
		/// This array contains the string which are visualized on major tick marks
		/// if the AutoLabels property of the current axis scale is set to false.
		/// </summary>
		[
		Category ( "Texts" ),
		Description("Gives you access to the collection of strings used for axis labels. This array contains the string which are visualized on major tick marks if the AutoLabels property of the current axis scale is set to false.")
		]
		public TypedArrayList Labels
		{
			get { return LabelList; }
			set { LabelList = value; }
		}

		/// <summary>
		/// Linear search of the walls enabled for major marks; true if the wall appears at least
		/// once.
		/// </summary>
		public bool GetMajorShowAtWall( ChartWallType wall )
		{
			for (int i = 0; i < MajorWallList.Count; i++ )
			{
				if ( (ChartWallType) ( MajorWallList[ i ] ) == wall )
				{
					return true;
				}
			}
			return false;
		}

		/// <summary>
		/// The wall must appear in m_DisplayedWalls, or ArgumentException is thrown. That list is
		/// not serialized and starts empty, so every call throws until it is filled. Showing a wall
		/// that is already listed does nothing, which keeps the list free of duplicates. Hiding
		/// removes its first match, and an unlisted wall is ignored.
		/// </summary>
		public void SetMajorShowAtWall( ChartWallType wall, bool show )
		{
			bool valid = false;
			for ( int i = 0; i < m_DisplayedWalls.Count; i++ )
			{
				if ( (ChartWallType) ( m_DisplayedWalls[ i ] ) == wall )
				{
					valid = true;
					break;
				}
			}
			if ( ! valid )
			{
				throw new System.ArgumentException( "This value should be in the axis valid walls", "wall" );
			}

			if ( show )
			{
				for (int i = 0; i < MajorWallList.Count; i ++ )
				{
					if ( (ChartWallType) ( MajorWallList[ i ] ) == wall )
					{
						return;
					}
				}
				MajorWallList.Add( wall );
			}
			else
			{
				for (int nIndex = 0; nIndex < MajorWallList.Count; nIndex ++ )
				{
					if ( (ChartWallType) ( MajorWallList[ nIndex ] ) == wall )
					{
						MajorWallList.RemoveAt( nIndex );
						return;
					}
				}
			}
		}

		/// <summary>
		/// Same search as GetMajorShowAtWall, over the minor wall list.
		/// </summary>
		public bool GetMinorShowAtWall( ChartWallType wall )
		{
			for ( int nIndex = 0; nIndex < MinorWallList.Count; nIndex ++ )
			{
				if ( (ChartWallType) ( MinorWallList[ nIndex ] ) == wall )
				{
					return true;
				}
			}
			return false;
		}

		/// <summary>
		/// Same validation and add-once or remove-first rules as SetMajorShowAtWall, applied to
		/// MinorWallList.
		/// </summary>
		public void SetMinorShowAtWall( ChartWallType wall, bool show)
		{
			bool valid = false;
			for ( int i = 0; i < m_DisplayedWalls.Count; i++ )
			{
				if ( (ChartWallType) ( m_DisplayedWalls[ i ] ) == wall )
				{
					valid = true;
					break;
				}
			}
			if ( ! valid )
			{
				throw new System.ArgumentException( "This value should be in the axis valid walls", "wall" );
			}

			if ( show )
			{
				for (int i = 0; i < MinorWallList.Count; i ++ )
				{
					if ( (ChartWallType) ( MinorWallList[ i ] ) == wall )
					{
						return;
					}
				}
				MinorWallList.Add( wall );
			}
			else
			{
				for (int nIndex = 0; nIndex < MinorWallList.Count; nIndex ++ )
				{
					if ( (ChartWallType) ( MinorWallList[ nIndex ] ) == wall )
					{
						MinorWallList.RemoveAt( nIndex );
						return;
					}
				}
			}
		}

		[
		Category ( "Minor Ticks" ),
		Description("Gives you access to the line properties applied on the minor ticks")
		]
		public Xceed.Chart.Standard.LineProperties MinorTickLine
		{
			get	{ return MinorTickLineStyle; }
			set	{ MinorTickLineStyle = value; }
		}

		[
		Category ( "Texts" ),
		Description("Gives you access to the text properties applied on the axis texts")
		]
		public ChartText Text
		{
			get { return LabelTextStyle; }
			set { LabelTextStyle = value; }
		}

		[
		Category ( "Texts" ),
		Description("Gives you access to the text properties applied on the axis title")
		]
		public ChartText TitleText
		{
			get { return TitleTextStyle; }
			set { TitleTextStyle = value; }
		}

		/// <summary>
		/// Applies a label layout using the owning chart's style, so it needs OwnerChart. Unlike
		/// the PredefinedPosition setter, it leaves the title alone.
		/// </summary>
		public void SetPredefinedTextLayout( PredefinedTextLayout layout )
		{
			PositionTextLayout( layout, OwnerChart.PredefinelvaNiatyle );
		}

		/// <summary>
		/// Passes the standard axis on as its integer index.
		/// </summary>
		public void PositionAxis( StandardAxis syncWithAxis, double axisValue, bool synchronize)
		{
			PositionAxis( (int) syncWithAxis, axisValue, synchronize);
		}

		/// <summary>
		/// Ties this axis to a value on another axis of a different orientation, or releases that
		/// tie. Both an unknown index and an axis with the same orientation throw
		/// ArgumentException. The bindings live in SyncRequests; a binding's count field holds the
		/// other axis's id, interval holds the value and enabled switches it on or off.
		/// </summary>
		public void PositionAxis( int syncWithAxis, double axisValue, bool synchronize)
		{
			Axis axis = OwnerChart.Axis(syncWithAxis);
			if ( axis == null )
			{
				throw new System.ArgumentException( "syncWithAxis is not a valid axis for the chart.", "syncWithAxis" );
			}
			else if ( axis.OrientationValue == OrientationValue )
			{
				throw new System.ArgumentException( "syncWithAxis has the same orientation than current axis.", "syncWithAxis" );
			}
			else
			{
				TickStep axisSynchronizer= null;
				if (!synchronize)
				{
					// Releasing: a binding whose axis is still in the chart is only disabled so
					// that its value is kept. A binding for an axis no longer in the chart is
					// removed. If no binding exists, nothing happens.
					axisSynchronizer = SyncRequests.FindBindingByAxisId( syncWithAxis );
					if (axisSynchronizer != null)
					{
						if (OwnerChart.Axes.Contains(syncWithAxis))
						{
							axisSynchronizer.enabled = false;
						}
						else
						{
							SyncRequests.RemoveBindingByAxisId( syncWithAxis );
						}
					}
				}
				else
				{
					// A Depth partner is looked up with FindPolarAxisBinding, while Horizontal and
					// Vertical partners both use FindRadarAxisBinding.
					switch ( axis.OrientationValue )
					{
						case AxisOrientation.Depth:
							axisSynchronizer = SyncRequests.FindPolarAxisBinding(  );
							break;
						case AxisOrientation.Horizontal:
							axisSynchronizer = SyncRequests.FindRadarAxisBinding(  );
							break;
						case AxisOrientation.Vertical:
							axisSynchronizer = SyncRequests.FindRadarAxisBinding(  );
							break;
					}

					if (axisSynchronizer != null)
					{
						// That binding already belongs to a different axis id, so the call fails
						// instead of taking it over. When the ids match, only the value is updated
						// and the enabled flag is left as it was.
						if (axisSynchronizer.count != syncWithAxis)
						{
							throw new System.Exception( "Another axis is using this slot already, clear the slot first. Slot's axis is :" + axisSynchronizer.count.ToString() );
						}
						else
						{
							axisSynchronizer.interval = axisValue;
						}
					}
					else
					{
						// Reuses an existing binding for this axis id by re-enabling it. Otherwise
						// a new one is added. For example, PositionAxis(PrimaryX, 10, true) with
						// no binding yet adds one with count (int)PrimaryX, interval 10 and
						// enabled true.
						axisSynchronizer = SyncRequests.FindBindingByAxisId( syncWithAxis );
						if ( axisSynchronizer != null )
						{
							axisSynchronizer.enabled = true;
							axisSynchronizer.interval = axisValue;
						}
						else
						{
							axisSynchronizer = new TickStep();
							axisSynchronizer.count = syncWithAxis;					
							axisSynchronizer.interval = axisValue;					
							axisSynchronizer.enabled = true;
							SyncRequests.Add( axisSynchronizer );
						}
					}
				}
			}
		}

		/// <summary>
		/// Maps a scale value to a model coordinate through the ruler. With clampToRuler the result
		/// is limited by the ruler's ClampValueToPage.
		/// </summary>
		public float ConvertScaleToModelCoordinate( bool clampToRuler, double scaleValue )
		{
			double coordinate = RulerInstance.ValueToCoordinate( scaleValue );
			if ( clampToRuler )
			{
				RulerInstance.ClampValueToPage( ref coordinate );
			}
			return (float) coordinate;
		}

		/// <summary>
		/// Reverse of ConvertScaleToModelCoordinate. Here the clamp is applied to the resulting
		/// scale value.
		/// </summary>
		public double ConvertModelToScaleCoordinate( float modelValue, bool clampToRuler )
		{
			double coordinate = RulerInstance.CoordinateToValue( modelValue );
			if ( clampToRuler )
			{
				RulerInstance.ClampValueToPage( ref coordinate );
			}
			return coordinate;
		}

		/// <summary>
		/// Maps AxisIndex onto the StandardAxis members for display. Any index that is not one of
		/// these seven gets the generic "Axis".
		/// </summary>
		internal virtual string GetName()
		{
			switch ( (StandardAxis) AxisIndex )
			{
				case StandardAxis.PrimaryY:
					return "Primary Y";
				case StandardAxis.SecondaryY:
					return "Secondary Y";
				case StandardAxis.PrimaryX:
					return "Primary X";
				case StandardAxis.SecondaryX:
					return "Secondary X";
				case StandardAxis.Depth:
					return "Depth";
				case StandardAxis.Radar:
					return "Radar";
				case StandardAxis.Polar:
					return "Polar";
				default:
					return "Axis";
			}
		}

		internal virtual bool IsSpecialAxis()
		{
			return false;
		}

		/// <summary>
		/// Runs the geometry step before the scale step. Both are virtual, and the geometry step
		/// does nothing in this base.
		/// </summary>
		internal virtual void PrepareForRender()
		{
			CalculateCenterAndDimensions();
			CalculateScaleAndRuler();
		}

		internal virtual float GetValueCoordinate( double dValue )
		{
			return RulerInstance.ValueToCoordinate( dValue );
		}

		/// <summary>
		/// Checks that a coordinate lies between the ruler ends with a tolerance of 0.0001. A depth
		/// axis runs the other way, with its start at or above its end, so the comparison is
		/// flipped. For example, with start 0 and end 100, -0.00005 still counts as inside.
		/// </summary>
		internal virtual bool IsCoordinateInRuler( float fCoord )
		{
			if ( OrientationValue == AxisOrientation.Depth )
			{
				return fCoord + 0.0001f >= RulerInstance.EndCoordinate
					&& fCoord - 0.0001f <= RulerInstance.StartCoordinate;
			}
			else
			{
				return fCoord + 0.0001f >= RulerInstance.StartCoordinate
					&& fCoord - 0.0001f <= RulerInstance.EndCoordinate;
			}
		}

		/// <summary>
		/// Formats a value with this axis's ValueFormatting settings.
		/// </summary>
		internal virtual string GetValueFormatedString( double dValue )
		{
			return ValueFormatter.FormatValue( dValue );
		}

		/// <summary>
		/// Order matters: the ruler's coordinates are updated before the scale finds and converts
		/// its min and max. The ruler's scale parameters are refreshed twice: before inflation and
		/// tick computation use them, and again afterwards so that the ruler matches the scale as
		/// those steps left it.
		/// </summary>
		internal virtual void CalculateScaleAndRuler()
		{
			RulerInstance.UpdateCoordinates();
			ActiveScale.CalculateMinMax();

			ActiveScale.ConvertMinMax();

			RulerInstance.UpdateScaleParameters();
			ActiveScale.InflateWithSeries();
			ActiveScale.CalculateMajorTicks();
			ActiveScale.CalculateMinorTicks();
			RulerInstance.UpdateScaleParameters();
		}

		internal virtual void CalculateCenterAndDimensions()
		{
		}

		internal virtual Vector GetBeginVector()
		{
			return new Vector();
		}

		internal virtual Vector GetEndVector()
		{
			return new Vector();
		}

		/// <summary>
		/// End minus begin. Since both vectors are zero in this base, an axis that does not
		/// override them gets a zero direction.
		/// </summary>
		internal virtual Vector GetDirectionVector()
		{
			Vector directionVector = new Vector();
			Vector beginVector = GetBeginVector();
			Vector endVector = GetEndVector();
			directionVector.Subtract( ref endVector, ref beginVector );
			return directionVector ;
		}

		/// <summary>
		/// Returns false in this base, meaning no text origin is provided.
		/// </summary>
		internal virtual bool GetTextOrigin( ref Vector vecOrigin, int nIndex, double dValue, float fOffset )
		{
			return false;
		}

		/// <summary>
		/// Draws nothing when hidden, and in that case CurrentRenderPass keeps its old value.
		/// Otherwise InteractivityState is set as the event sink with id 0 before drawing. Texts go
		/// in TransparencyPass3, lines and ticks in TransparencyPass, and solid fills in
		/// TransparencyPass2 and GLRenderPass. Any other pass draws nothing.
		/// </summary>
		internal virtual void Render( SceneGL scene, RenderPass rp )
		{		
			if ( !m_bVisible )
				return;
			
			CurrentRenderPass = rp;

			scene.SetEventSink( InteractivityState, 0 );

			switch ( rp )
			{
				case RenderPass.TransparencyPass3:
					ActiveScale.RenderTexts( scene );
					RenderCustomLabels( scene );
					RenderTitle( scene );
					break;
				case RenderPass.TransparencyPass:
					RenderMajorTicks( scene );
					RenderMinorTicks( scene );
					RenderAxis( scene );
					RenderCustomLabelsLines( scene );
					RenderConstLinesBorders( scene );
					break;
				case RenderPass.TransparencyPass2:
				case RenderPass.GLRenderPass:
					RenderAxisBackground( scene );
					RenderConstLinesPolygons( scene );
					break;
			}
		}

		/// <summary>
		/// Drawing hooks for the passes above. Each is empty here, so an axis that does not
		/// override one draws nothing for that part.
		/// </summary>
		protected virtual void RenderMajorTicks( SceneGL scene )
		{
		}

		protected virtual void RenderMinorTicks( SceneGL scene )
		{
		}

		protected virtual void RenderConstLinesBorders( SceneGL scene )
		{
		}

		protected virtual void RenderConstLinesPolygons( SceneGL scene )
		{
		}

		protected virtual void RenderCustomLabels( SceneGL scene )
		{
		}

		protected virtual void RenderCustomLabelsLines( SceneGL scene )
		{
		}

		protected virtual void RenderVolumetricAxis( SceneGL scene, GLAxisParallelPrimitive prim, bool bBorders )
		{
		}
		
		/// <summary>
		/// An empty title is skipped. Otherwise the title is drawn at OriginVector with the chart's
		/// 3D view.
		/// </summary>
		private void RenderTitle( SceneGL scene )
		{
			if( m_strTitle.Length > 0 )
			{
				TitleTextStyle.Render( scene, OwnerChart.View3D, OriginVector, m_strTitle );
			}
		}
		
		/// <summary>
		/// Border pass: nothing is drawn when the border line cannot render. A Line style draws the
		/// segment from the begin vector to the end vector. Bar and Tube pass bBorders true so that
		/// only their outlines are drawn here.
		/// </summary>
		private void RenderAxis( SceneGL scene )
		{
			if ( ! BorderLineStyle.CanRender() )
				return;

			scene.ActivateLineProperties( BorderLineStyle );
			
			switch( AxisStyleValue )
			{
				case AxisStyle.Line:
					scene.Line.v1= GetBeginVector();
					scene.Line.v2= GetEndVector();
					scene.Line.RenderBorderOverlap();
					break;
				case AxisStyle.Bar:
					RenderVolumetricAxis( scene, scene.Bar, true);
					break;
				case AxisStyle.Tube:
					RenderVolumetricAxis( scene, scene.Cylinder, true);
					break;
			}
		}

		/// <summary>
		/// Fill pass for the volumetric styles only, because a Line axis has no body. The border's
		/// line properties feed ActivateOffsetNF before the fill is drawn.
		/// </summary>
		private void RenderAxisBackground( SceneGL scene )
		{
			if ( AxisStyleValue == AxisStyle.Line )
				return;

			if( !scene.CanRenderFE( FillEffectStore ) )
				return;

			scene.ActivateFillEffect( FillEffectStore );
			scene.ActivateOffsetNF( BorderLineStyle );

			switch( AxisStyleValue )
			{
				case AxisStyle.Bar:
					RenderVolumetricAxis( scene, scene.Bar, false);
					break;
				case AxisStyle.Tube:
					RenderVolumetricAxis( scene, scene.Cylinder, false);
					break;
			}
		}
		
		/// <summary>
		/// GDI counterpart of Render with two groups: TransparencyPass3 draws texts, and every
		/// other pass draws the axis, label lines, ticks and const lines. Unlike Render, it does
		/// not record CurrentRenderPass.
		/// </summary>
		internal virtual void Render2D( SceneGDI scene, RenderPass rp )
		{
			if ( !m_bVisible )
				return;

			scene.SetEventSink( InteractivityState, 0 );

			if ( rp == RenderPass.TransparencyPass3 )
			{
				ActiveScale.RenderTexts2D( scene );
				RenderCustomLabels2D( scene );
				RenderTitle2D( scene );
			}
			else
			{
				RenderAxis2D( scene );
				RenderCustomLabelsLines2D( scene );
				RenderMajorTicks2D( scene );
				RenderMinorTicks2D( scene );
				RenderConstLines2D( scene );
			}

			
		}

		/// <summary>
		/// 2D drawing hooks. Each is empty here.
		/// </summary>
		internal virtual void RenderMajorTicks2D( SceneGDI scene )
		{
		}

		internal virtual void RenderMinorTicks2D( SceneGDI scene )
		{
		}

		internal virtual void RenderConstLines2D( SceneGDI scene )
		{
		}

		internal virtual void RenderCustomLabels2D( SceneGDI scene )
		{
		}

		internal virtual void RenderCustomLabelsLines2D( SceneGDI scene )
		{
		}

		internal virtual void RenderVolumetricAxis2D( SceneGDI scene, ShapeBase shape )
		{
		}
	
		/// <summary>
		/// Projects the x and y of OriginVector through the chart's view to find where the title is
		/// drawn in 2D.
		/// </summary>
		private void RenderTitle2D( SceneGDI scene )
		{
			if( m_strTitle.Length > 0 )
			{
				TitleTextStyle.Render2D( scene, ((ViewBase)OwnerChart.View3D).Project( OriginVector.x, OriginVector.y ),m_strTitle ); 
			}
		}
		
		/// <summary>
		/// Line style draws only when the border can render. Bar and Tube always activate the fill
		/// and border and draw through the scene's rectangle shape.
		/// </summary>
		private void RenderAxis2D( SceneGDI scene )
		{
			switch( AxisStyleValue )
			{
				case AxisStyle.Line:
					if( BorderLineStyle.CanRender() )
					{
						scene.ActivateLineProperties( BorderLineStyle, 0 );
						scene.Line.v1 = scene.ModelScale( GetBeginVector() );
						scene.Line.v2 = scene.ModelScale( GetEndVector() );
						scene.Line.Render();
					}
					break;
				case AxisStyle.Bar:
				case AxisStyle.Tube:
					scene.ActivateFillEffect( FillEffectStore );
					scene.ActivateLineProperties( BorderLineStyle, 0 );
					RenderVolumetricAxis2D(scene, scene.Rectangle);
					break;
			}
		}
		
		/// <summary>
		/// Restores scalar settings and some colours. The values match the DefaultValue attributes
		/// on the public properties (Line, 1.5, false, 3.75, 2, "", 0, 1, 1, 0.5), so the two must
		/// change together.
		/// </summary>
		internal void ResetToDefaults()
		{
			AxisStyleValue = AxisStyle.Line;
			WidthValue = 1.5f;
			m_bStaggerTexts = false;
			m_fStaggerOffset = 3.75f;
			StaggerLevelCount = 2;

			m_strTitle = "";
			FillEffectStore.SetSolidColor( Color.Red );
			MajorGridLineStyle.Color = Color.DarkGray;
			MinorGridLineStyle.Color = Color.Gainsboro;
			
			PositionOffsetValue = 0;

			InnerTickLengthValue = 1;
			OuterTickLengthValue = 1;
			MinorTickLengthValue = 0.5f;
		}

		/// <summary>
		/// Always resets labels to the horizontal layout first, then picks the title placement
		/// table for the style. A style not listed leaves the title as it was.
		/// </summary>
		internal void ApplyChartStyle( PredefinelvaNiatyle predefinelvaNiatyle )
		{
			
			PositionTextLayout( PredefinedTextLayout.Horizontal, predefinelvaNiatyle );

			switch ( predefinelvaNiatyle )
			{
				case PredefinelvaNiatyle.Vertical:
					PositionVertical();
					break;
				case PredefinelvaNiatyle.HorizontalLeft:
					PositionHorizontalLeft();
					break;
				case PredefinelvaNiatyle.HorizontalRight:
					PositionHorizontalRight( );
					break;
			}
		}

		/// <summary>
		/// Clamps both stripe ends to the scale range, maps them to coordinates and clamps those to
		/// the ruler. For example, on a 0 to 100 numeric scale, a stripe from -20 to 50 is drawn
		/// from the coordinate of 0 to the coordinate of 50.
		/// </summary>
		internal void GetStripeCoordinates( AxisStripe axisStripe, out float fBegin, out float fEnd )
		{
			double dBegin = axisStripe.From;
			double dEnd = axisStripe.To;

			ClampToScaleRange( ref dBegin );
			ClampToScaleRange( ref dEnd );

			fBegin = GetValueCoordinate( dBegin );
			fEnd = GetValueCoordinate( dEnd );

			ClampToRuler( ref fBegin );
			ClampToRuler( ref fEnd );
		}

		/// <summary>
		/// In logarithmic mode the log of the value is compared with the active scale's bounds, and
		/// Math.Pow turns a bound back into a value, so there the bounds act as exponents. For
		/// example, with base 10 and bounds 1 to 3, a value of 5 has log 0.699 and becomes 10. In
		/// other modes the value is compared and clamped directly.
		/// </summary>
		internal void ClampToScaleRange( ref double dValue )
		{
			if ( ScaleMode == AxisScaleMode.Logarithmic )
			{
				if ( CommonFunctions.Logarithm( LogarithmicScale.LogBase, dValue ) < ActiveScale.minValue )
				{
					dValue = Math.Pow( LogarithmicScale.LogBase, ActiveScale.minValue );
				}
				else if ( CommonFunctions.Logarithm( LogarithmicScale.LogBase, dValue ) > ActiveScale.maxValue )
				{
					dValue = Math.Pow( LogarithmicScale.LogBase, ActiveScale.maxValue );
				}
			}
			else if ( dValue < ActiveScale.minValue )
			{
				dValue = ActiveScale.minValue;
			}
			else if ( dValue > ActiveScale.maxValue )
			{
				dValue = ActiveScale.maxValue;
			}
		}

		/// <summary>
		/// Limits a coordinate to the ruler's extent.
		/// </summary>
		internal void ClampToRuler( ref float fValue )
		{
			RulerInstance.ClampCoordinate( ref fValue );
		}

		/// <summary>
		/// Same comparison as ClampToScaleRange, but it only reports. Both bounds are inclusive.
		/// </summary>
		internal bool IsValueInScale( double dValue )
		{
			if ( ScaleMode == AxisScaleMode.Logarithmic )
			{
				if ( CommonFunctions.Logarithm( LogarithmicScale.LogBase,dValue ) < ActiveScale.minValue )
				{
					return false;
				}
				else if ( CommonFunctions.Logarithm( LogarithmicScale.LogBase,dValue ) > ActiveScale.maxValue )
				{
					return false;
				}
			}
			else if ( dValue < ActiveScale.minValue )
			{
				return false;
			}
			else if ( dValue > ActiveScale.maxValue )
			{
				return false;
			}
			return true;
		}

		/// <summary>
		/// Coordinate distance covered by one scale unit. For example, if 0 maps to 10 and 1 maps
		/// to 14, the result is 4.
		/// </summary>
		internal float GetUnitCoordinateLength()
		{
			return Math.Abs( GetValueCoordinate( 1 ) - GetValueCoordinate( 0 ) );
		}

		/// <summary>
		/// Clears the list and fills it with the positions, in the chart's series collection, of
		/// the visible series that are shown on this axis's index.
		/// </summary>
		internal void CollectDisplayedSeriesIndices( ref TypedArrayList list )
		{
			list.Clear();
			SeriesCollection allSeries = OwnerChart.Series;
			for ( int nIndex = 0; nIndex < allSeries.Count; nIndex ++ )
			{
				SeriesBase series = allSeries[ nIndex ];
				if ( series.IsVisible && series.IsDisplayedOnAxis( AxisIndex ) )
				{
					list.Add( nIndex );
				}
			}
		}
		
		/// <summary>
		/// Sets the label angle for the layout: 90 for Vertical, 0 for Horizontal and the Staggered
		/// layouts, 45 for ascending tilt and 315 for descending tilt. Only the Staggered layouts
		/// turn staggering on and set 2 or 3 levels at offset 3.75; every other layout turns it
		/// off. Alignment then comes from the table for the chart style.
		/// </summary>
		private void PositionTextLayout( PredefinedTextLayout layout, PredefinelvaNiatyle chartStyle )
		{
			switch ( layout )
			{
				case PredefinedTextLayout.Vertical:
					LabelTextStyle.Orientation = 90;
					m_bStaggerTexts = false;
					PositionVerticalTextLayoutVisualization( chartStyle );
					break;

				case PredefinedTextLayout.Horizontal:
					LabelTextStyle.Orientation = 0;
					m_bStaggerTexts = false;
					PositionHorizontalTextLayoutVisualization( chartStyle );
					break;

				case PredefinedTextLayout.Staggered2:
					LabelTextStyle.Orientation = 0;
					StaggerLevelCount = 2;
					m_fStaggerOffset = 3.75f;
					m_bStaggerTexts = true;
					PositionHorizontalTextLayoutVisualization( chartStyle );
					break;					

				case PredefinedTextLayout.Staggered3:
					LabelTextStyle.Orientation = 0;
					StaggerLevelCount = 3;
					m_fStaggerOffset = 3.75f;
					m_bStaggerTexts = true;
					PositionHorizontalTextLayoutVisualization( chartStyle );
					break;			
	
				case PredefinedTextLayout.TiltedAscending:
					LabelTextStyle.Orientation = 45;
					m_bStaggerTexts = false;
					PositionTiltedAscendingTextLayoutVisualization( chartStyle );
					break;			
				
				case PredefinedTextLayout.TiltedDescending:
					LabelTextStyle.Orientation = 315;
					m_bStaggerTexts = false;
					PositionTiltedDescendingTextLayoutVisualization( chartStyle );
					break;
			}
		}

		/// <summary>
		/// Title table for the Vertical style. Left and right positions rotate the title by 90 or
		/// 270 and offset it 30 sideways. Bottom and top positions keep it at 0 and offset it 30
		/// vertically. Depth positions offset it 20 horizontally.
		/// </summary>
		private void PositionVertical()
		{
			switch( PredefinedPositionValue )
			{
				case AxisPredefinedPosition.FrontLeft:
					TitleTextStyle.HorzAlign = HorzAlign.Center;
					TitleTextStyle.VertAlign = VertAlign.Bottom;
					TitleTextStyle.Orientation = 90;
					TitleTextStyle.Offset = new System.Drawing.PointF( -30, 0 );
					break;
				case AxisPredefinedPosition.FrontRight:
				case AxisPredefinedPosition.BackRight:
					TitleTextStyle.HorzAlign = HorzAlign.Center;
					TitleTextStyle.VertAlign = VertAlign.Bottom;
					TitleTextStyle.Orientation = 270;
					TitleTextStyle.Offset = new System.Drawing.PointF( 30, 0 );
					break;
				case AxisPredefinedPosition.FrontBottom:
					TitleTextStyle.HorzAlign = HorzAlign.Center;
					TitleTextStyle.VertAlign = VertAlign.Center;
					TitleTextStyle.Orientation = 0;
					TitleTextStyle.Offset = new System.Drawing.PointF( 0, 30 );
					break;
				case AxisPredefinedPosition.FrontTop:
				case AxisPredefinedPosition.BackTop:
					TitleTextStyle.HorzAlign = HorzAlign.Center;
					TitleTextStyle.VertAlign = VertAlign.Center;
					TitleTextStyle.Orientation = 0;
					TitleTextStyle.Offset = new System.Drawing.PointF( 0, -30 );
					break;
				case AxisPredefinedPosition.BottomRight:
					TitleTextStyle.HorzAlign = HorzAlign.Left;
					TitleTextStyle.VertAlign = VertAlign.Top;
					TitleTextStyle.Orientation = 0;
					TitleTextStyle.Offset = new System.Drawing.PointF( 20, 0 );
					break;
				case AxisPredefinedPosition.TopRight:
					TitleTextStyle.HorzAlign = HorzAlign.Left;
					TitleTextStyle.VertAlign = VertAlign.Bottom;
					TitleTextStyle.Orientation = 0;
					TitleTextStyle.Offset = new System.Drawing.PointF( 20, 0 );
					break;
				case AxisPredefinedPosition.TopLeft:
					TitleTextStyle.HorzAlign = HorzAlign.Right;
					TitleTextStyle.VertAlign = VertAlign.Bottom;
					TitleTextStyle.Orientation = 0;
					TitleTextStyle.Offset = new System.Drawing.PointF( -20, 0 );
					break;
			}

		}

		/// <summary>
		/// Title table for HorizontalLeft. Here the left and right positions keep the title
		/// unrotated and offset it vertically (35 above for FrontLeft), while the bottom and top
		/// positions rotate it by 90 and 270.
		/// </summary>
		private void PositionHorizontalLeft()
		{
			switch( PredefinedPositionValue )
			{
				case AxisPredefinedPosition.FrontLeft:
					TitleTextStyle.HorzAlign = HorzAlign.Center;
					TitleTextStyle.VertAlign = VertAlign.Bottom;
					TitleTextStyle.Orientation = 0;
					TitleTextStyle.Offset = new System.Drawing.PointF( 0, -35 );
					break;
				case AxisPredefinedPosition.FrontRight:
				case AxisPredefinedPosition.BackRight:
					TitleTextStyle.HorzAlign = HorzAlign.Center;
					TitleTextStyle.VertAlign = VertAlign.Top;
					TitleTextStyle.Orientation = 0;
					TitleTextStyle.Offset = new System.Drawing.PointF( 0, 30 );
					break;
				case AxisPredefinedPosition.FrontBottom:
					TitleTextStyle.HorzAlign = HorzAlign.Center;
					TitleTextStyle.VertAlign = VertAlign.Bottom;
					TitleTextStyle.Orientation = 90;
					TitleTextStyle.Offset = new System.Drawing.PointF( -30, 0 );
					break;
				case AxisPredefinedPosition.FrontTop:
				case AxisPredefinedPosition.BackTop:
					TitleTextStyle.HorzAlign = HorzAlign.Center;
					TitleTextStyle.VertAlign = VertAlign.Bottom;
					TitleTextStyle.Orientation = 270;
					TitleTextStyle.Offset = new System.Drawing.PointF( 30, 0 );
					break;
				case AxisPredefinedPosition.TopRight:
					TitleTextStyle.HorzAlign = HorzAlign.Left;
					TitleTextStyle.VertAlign = VertAlign.Top;
					TitleTextStyle.Orientation = 0;
					TitleTextStyle.Offset = new System.Drawing.PointF( 20, 0 );
					break;
				case AxisPredefinedPosition.TopLeft:
					TitleTextStyle.HorzAlign = HorzAlign.Left;
					TitleTextStyle.VertAlign = VertAlign.Bottom;
					TitleTextStyle.Orientation = 0;
					TitleTextStyle.Offset = new System.Drawing.PointF( 20, 0 );
					break;
				case AxisPredefinedPosition.BottomRight:
					TitleTextStyle.HorzAlign = HorzAlign.Right;
					TitleTextStyle.VertAlign = VertAlign.Top;
					TitleTextStyle.Orientation = 0;
					TitleTextStyle.Offset = new System.Drawing.PointF( -20, 0 );
					break;
			}

		}

		/// <summary>
		/// Title table for HorizontalRight, which mirrors HorizontalLeft: FrontBottom rotates by
		/// 270 and the top positions by 90, with the vertical offsets reversed.
		/// </summary>
		private void PositionHorizontalRight()
		{
			switch( PredefinedPositionValue )
			{
				case AxisPredefinedPosition.FrontLeft:
					TitleTextStyle.HorzAlign = HorzAlign.Center;
					TitleTextStyle.VertAlign = VertAlign.Top;
					TitleTextStyle.Orientation = 0;
					TitleTextStyle.Offset = new System.Drawing.PointF( 0, 30 );
					break;
				case AxisPredefinedPosition.FrontRight:
				case AxisPredefinedPosition.BackRight:
					TitleTextStyle.HorzAlign = HorzAlign.Center;
					TitleTextStyle.VertAlign = VertAlign.Bottom;
					TitleTextStyle.Orientation = 0;
					TitleTextStyle.Offset = new System.Drawing.PointF( 0, -30 );
					break;
				case AxisPredefinedPosition.FrontBottom:
					TitleTextStyle.HorzAlign = HorzAlign.Center;
					TitleTextStyle.VertAlign = VertAlign.Bottom;
					TitleTextStyle.Orientation = 270;
					TitleTextStyle.Offset = new System.Drawing.PointF( 30, 0 );
					break;
				case AxisPredefinedPosition.FrontTop:
				case AxisPredefinedPosition.BackTop:
					TitleTextStyle.HorzAlign = HorzAlign.Center;
					TitleTextStyle.VertAlign = VertAlign.Bottom;
					TitleTextStyle.Orientation = 90;
					TitleTextStyle.Offset = new System.Drawing.PointF( -30, 0 );
					break;
				case AxisPredefinedPosition.BottomRight:
					TitleTextStyle.HorzAlign = HorzAlign.Left;
					TitleTextStyle.VertAlign = VertAlign.Top;
					TitleTextStyle.Orientation = 0;
					TitleTextStyle.Offset = new System.Drawing.PointF( 20, 0 );
					break;
				case AxisPredefinedPosition.TopRight:
					TitleTextStyle.HorzAlign = HorzAlign.Right;
					TitleTextStyle.VertAlign = VertAlign.Bottom;
					TitleTextStyle.Orientation = 0;
					TitleTextStyle.Offset = new System.Drawing.PointF( -20, 0 );
					break;
				case AxisPredefinedPosition.TopLeft:
					TitleTextStyle.HorzAlign = HorzAlign.Right;
					TitleTextStyle.VertAlign = VertAlign.Top;
					TitleTextStyle.Orientation = 0;
					TitleTextStyle.Offset = new System.Drawing.PointF( -20, 0 );
					break;
			}
		}
		
		/// <summary>
		/// Picks the label alignment table for unrotated labels by chart style. Any other style
		/// leaves the alignment unchanged.
		/// </summary>
		private void PositionHorizontalTextLayoutVisualization( PredefinelvaNiatyle chartStyle )
		{
			switch ( chartStyle )
			{
				case PredefinelvaNiatyle.Vertical:
					PositionTextVertical();
					break;
				case PredefinelvaNiatyle.HorizontalLeft:
					PositionTextHorizontalLeft();
					break;
				case PredefinelvaNiatyle.HorizontalRight:
					PositionTextHorizontalRight();
					break;
			}
		}

		/// <summary>
		/// For 90-degree labels the tables are crossed over: the Vertical style uses the
		/// HorizontalLeft table, HorizontalLeft uses its own vertical table and HorizontalRight
		/// uses the Vertical table.
		/// </summary>
		private void PositionVerticalTextLayoutVisualization( PredefinelvaNiatyle chartStyle )
		{
			switch ( chartStyle )
			{
				case PredefinelvaNiatyle.Vertical:
					PositionTextHorizontalLeft();
					break;
				case PredefinelvaNiatyle.HorizontalLeft:
					PositionTextVerticalLeft();
					break;
				case PredefinelvaNiatyle.HorizontalRight:
					PositionTextVertical();
					break;
			}
		}

		/// <summary>
		/// Chooses the alignment table for 45-degree labels by chart style.
		/// </summary>
		private void PositionTiltedAscendingTextLayoutVisualization( PredefinelvaNiatyle chartStyle )
		{
			switch ( chartStyle )
			{
				case PredefinelvaNiatyle.Vertical:
					PositionTextTiltedVertical(  );
					break;
				case PredefinelvaNiatyle.HorizontalLeft:
					PositionTextTiltedHorizontalLeft();
					break;
				case PredefinelvaNiatyle.HorizontalRight:
					PositionTextTiltedHorizontalRight();
					break;
			}
		}

		/// <summary>
		/// Chooses the alignment table for 315-degree labels by chart style.
		/// </summary>
		private void PositionTiltedDescendingTextLayoutVisualization( PredefinelvaNiatyle chartStyle )
		{
			switch ( chartStyle )
			{
				case PredefinelvaNiatyle.Vertical:
					PositionTextTiltedDescendingVertical( );
					break;
				case PredefinelvaNiatyle.HorizontalLeft:
					PositionTextTiltedDescendingHorizontalLeft();
					break;
				case PredefinelvaNiatyle.HorizontalRight:
					PositionTextTiltedDescendingHorizontalRight();
					break;
			}
		}

		/// <summary>
		/// Label alignment per position. In this table and the ones that follow, FrontRight always
		/// shares BackRight's entry and FrontTop always shares BackTop's. A position not listed
		/// keeps its previous alignment.
		/// </summary>
		private void PositionTextVertical()
		{
			switch( PredefinedPositionValue )
			{
				case AxisPredefinedPosition.FrontLeft:
					LabelTextStyle.HorzAlign = HorzAlign.Right;
					LabelTextStyle.VertAlign = VertAlign.Center;
					break;
				case AxisPredefinedPosition.FrontRight:
				case AxisPredefinedPosition.BackRight:
					LabelTextStyle.HorzAlign = HorzAlign.Left;
					LabelTextStyle.VertAlign = VertAlign.Center;
					break;
				case AxisPredefinedPosition.FrontBottom:
					LabelTextStyle.HorzAlign = HorzAlign.Center;
					LabelTextStyle.VertAlign = VertAlign.Top;
					break;
				case AxisPredefinedPosition.FrontTop:
				case AxisPredefinedPosition.BackTop:
					LabelTextStyle.HorzAlign = HorzAlign.Center;
					LabelTextStyle.VertAlign = VertAlign.Bottom;
					break;
				case AxisPredefinedPosition.BottomRight:
					LabelTextStyle.HorzAlign = HorzAlign.Left;
					LabelTextStyle.VertAlign = VertAlign.Top;
					break;
				case AxisPredefinedPosition.TopRight:
					LabelTextStyle.HorzAlign = HorzAlign.Left;
					LabelTextStyle.VertAlign = VertAlign.Bottom;
					break;
				case AxisPredefinedPosition.TopLeft:
					LabelTextStyle.HorzAlign = HorzAlign.Right;
					LabelTextStyle.VertAlign = VertAlign.Bottom;
					break;
			}
		}

		/// <summary>
		/// Label alignment for vertical labels on a HorizontalLeft chart; left and right, and top
		/// and bottom, are swapped compared with the Vertical table.
		/// </summary>
		private void PositionTextVerticalLeft()
		{
			switch( PredefinedPositionValue )
			{
				case AxisPredefinedPosition.FrontLeft:
					LabelTextStyle.HorzAlign = HorzAlign.Left;
					LabelTextStyle.VertAlign = VertAlign.Center;
					break;
				case AxisPredefinedPosition.FrontRight:
				case AxisPredefinedPosition.BackRight:
					LabelTextStyle.HorzAlign = HorzAlign.Right;
					LabelTextStyle.VertAlign = VertAlign.Center;
					break;
				case AxisPredefinedPosition.FrontBottom:
					LabelTextStyle.HorzAlign = HorzAlign.Center;
					LabelTextStyle.VertAlign = VertAlign.Bottom;
					break;
				case AxisPredefinedPosition.FrontTop:
				case AxisPredefinedPosition.BackTop:
					LabelTextStyle.HorzAlign = HorzAlign.Center;
					LabelTextStyle.VertAlign = VertAlign.Top;
					break;
				case AxisPredefinedPosition.BottomRight:
					LabelTextStyle.HorzAlign = HorzAlign.Right;
					LabelTextStyle.VertAlign = VertAlign.Bottom;
					break;
				case AxisPredefinedPosition.TopRight:
					LabelTextStyle.HorzAlign = HorzAlign.Right;
					LabelTextStyle.VertAlign = VertAlign.Top;
					break;
				case AxisPredefinedPosition.TopLeft:
					LabelTextStyle.HorzAlign = HorzAlign.Left;
					LabelTextStyle.VertAlign = VertAlign.Top;
					break;
			}
		}

		/// <summary>
		/// Label alignment used for unrotated labels on a HorizontalLeft chart, and for vertical
		/// labels on a Vertical chart.
		/// </summary>
		private void PositionTextHorizontalLeft()
		{
			switch( PredefinedPositionValue )
			{
				case AxisPredefinedPosition.FrontLeft:
					LabelTextStyle.HorzAlign = HorzAlign.Center;
					LabelTextStyle.VertAlign = VertAlign.Bottom;
					break;
				case AxisPredefinedPosition.FrontRight:
				case AxisPredefinedPosition.BackRight:
					LabelTextStyle.HorzAlign = HorzAlign.Center;
					LabelTextStyle.VertAlign = VertAlign.Top;
					break;
				case AxisPredefinedPosition.FrontBottom:
					LabelTextStyle.HorzAlign = HorzAlign.Right;
					LabelTextStyle.VertAlign = VertAlign.Center;
					break;
				case AxisPredefinedPosition.FrontTop:
				case AxisPredefinedPosition.BackTop:
					LabelTextStyle.HorzAlign = HorzAlign.Left;
					LabelTextStyle.VertAlign = VertAlign.Center;
					break;
				case AxisPredefinedPosition.BottomRight:
					LabelTextStyle.HorzAlign = HorzAlign.Right;
					LabelTextStyle.VertAlign = VertAlign.Top;
					break;
				case AxisPredefinedPosition.TopRight:
					LabelTextStyle.HorzAlign = HorzAlign.Left;
					LabelTextStyle.VertAlign = VertAlign.Top;
					break;
				case AxisPredefinedPosition.TopLeft:
					LabelTextStyle.HorzAlign = HorzAlign.Left;
					LabelTextStyle.VertAlign = VertAlign.Bottom;
					break;
			}
		}

		/// <summary>
		/// Label alignment for unrotated labels on a HorizontalRight chart.
		/// </summary>
		private void PositionTextHorizontalRight()
		{
			switch( PredefinedPositionValue )
			{
				case AxisPredefinedPosition.FrontLeft:
					LabelTextStyle.HorzAlign = HorzAlign.Center;
					LabelTextStyle.VertAlign = VertAlign.Top;
					break;
				case AxisPredefinedPosition.FrontRight:
				case AxisPredefinedPosition.BackRight:
					LabelTextStyle.HorzAlign = HorzAlign.Center;
					LabelTextStyle.VertAlign = VertAlign.Bottom;
					break;
				case AxisPredefinedPosition.FrontBottom:
					LabelTextStyle.HorzAlign = HorzAlign.Left;
					LabelTextStyle.VertAlign = VertAlign.Center;
					break;
				case AxisPredefinedPosition.FrontTop:
				case AxisPredefinedPosition.BackTop:
					LabelTextStyle.HorzAlign = HorzAlign.Right;
					LabelTextStyle.VertAlign = VertAlign.Center;
					break;
				case AxisPredefinedPosition.BottomRight:
					LabelTextStyle.HorzAlign = HorzAlign.Left;
					LabelTextStyle.VertAlign = VertAlign.Bottom;
					break;
				case AxisPredefinedPosition.TopRight:
					LabelTextStyle.HorzAlign = HorzAlign.Right;
					LabelTextStyle.VertAlign = VertAlign.Bottom;
					break;
				case AxisPredefinedPosition.TopLeft:
					LabelTextStyle.HorzAlign = HorzAlign.Right;
					LabelTextStyle.VertAlign = VertAlign.Top;
					break;
			}
		}
		
		/// <summary>
		/// Alignment for ascending tilted labels on a Vertical chart.
		/// </summary>
		private void PositionTextTiltedVertical()
		{
			switch( PredefinedPositionValue )
			{
				case AxisPredefinedPosition.FrontLeft:
					LabelTextStyle.HorzAlign = HorzAlign.Right;
					LabelTextStyle.VertAlign = VertAlign.Bottom;
					break;
				case AxisPredefinedPosition.FrontRight:
				case AxisPredefinedPosition.BackRight:
					LabelTextStyle.HorzAlign = HorzAlign.Left;
					LabelTextStyle.VertAlign = VertAlign.Top;
					break;
				case AxisPredefinedPosition.FrontBottom:
					LabelTextStyle.HorzAlign = HorzAlign.Right;
					LabelTextStyle.VertAlign = VertAlign.Top;
					break;
				case AxisPredefinedPosition.FrontTop:
				case AxisPredefinedPosition.BackTop:
					LabelTextStyle.HorzAlign = HorzAlign.Left;
					LabelTextStyle.VertAlign = VertAlign.Bottom;
					break;
				case AxisPredefinedPosition.BottomRight:
					LabelTextStyle.HorzAlign = HorzAlign.Left;
					LabelTextStyle.VertAlign = VertAlign.Top;
					break;
				case AxisPredefinedPosition.TopRight:
					LabelTextStyle.HorzAlign = HorzAlign.Left;
					LabelTextStyle.VertAlign = VertAlign.Bottom;
					break;
				case AxisPredefinedPosition.TopLeft:
					LabelTextStyle.HorzAlign = HorzAlign.Right;
					LabelTextStyle.VertAlign = VertAlign.Bottom;
					break;
			}
		}

		/// <summary>
		/// Alignment for ascending tilted labels on a HorizontalLeft chart.
		/// </summary>
		private void PositionTextTiltedHorizontalLeft()
		{
			switch( PredefinedPositionValue )
			{
				case AxisPredefinedPosition.FrontLeft:
					LabelTextStyle.HorzAlign = HorzAlign.Left;
					LabelTextStyle.VertAlign = VertAlign.Bottom;
					break;
				case AxisPredefinedPosition.FrontRight:
				case AxisPredefinedPosition.BackRight:
					LabelTextStyle.HorzAlign = HorzAlign.Right;
					LabelTextStyle.VertAlign = VertAlign.Top;
					break;
				case AxisPredefinedPosition.FrontBottom:
					LabelTextStyle.HorzAlign = HorzAlign.Right;
					LabelTextStyle.VertAlign = VertAlign.Bottom;
					break;
				case AxisPredefinedPosition.FrontTop:
				case AxisPredefinedPosition.BackTop:
					LabelTextStyle.HorzAlign = HorzAlign.Left;
					LabelTextStyle.VertAlign = VertAlign.Top;
					break;
				case AxisPredefinedPosition.BottomRight:
					LabelTextStyle.HorzAlign = HorzAlign.Right;
					LabelTextStyle.VertAlign = VertAlign.Top;
					break;
				case AxisPredefinedPosition.TopRight:
					LabelTextStyle.HorzAlign = HorzAlign.Left;
					LabelTextStyle.VertAlign = VertAlign.Top;
					break;
				case AxisPredefinedPosition.TopLeft:
					LabelTextStyle.HorzAlign = HorzAlign.Left;
					LabelTextStyle.VertAlign = VertAlign.Bottom;
					break;
			}
		}

		/// <summary>
		/// Alignment for ascending tilted labels on a HorizontalRight chart.
		/// </summary>
		private void PositionTextTiltedHorizontalRight()
		{
			switch( PredefinedPositionValue )
			{
				case AxisPredefinedPosition.FrontLeft:
					LabelTextStyle.HorzAlign = HorzAlign.Right;
					LabelTextStyle.VertAlign = VertAlign.Top;
					break;
				case AxisPredefinedPosition.FrontRight:
				case AxisPredefinedPosition.BackRight:
					LabelTextStyle.HorzAlign = HorzAlign.Left;
					LabelTextStyle.VertAlign = VertAlign.Bottom;
					break;
				case AxisPredefinedPosition.FrontBottom:
					LabelTextStyle.HorzAlign = HorzAlign.Left;
					LabelTextStyle.VertAlign = VertAlign.Top;
					break;
				case AxisPredefinedPosition.FrontTop:
				case AxisPredefinedPosition.BackTop:
					LabelTextStyle.HorzAlign = HorzAlign.Right;
					LabelTextStyle.VertAlign = VertAlign.Bottom;
					break;
				case AxisPredefinedPosition.BottomRight:
					LabelTextStyle.HorzAlign = HorzAlign.Left;
					LabelTextStyle.VertAlign = VertAlign.Bottom;
					break;
				case AxisPredefinedPosition.TopRight:
					LabelTextStyle.HorzAlign = HorzAlign.Left;
					LabelTextStyle.VertAlign = VertAlign.Bottom;
					break;
				case AxisPredefinedPosition.TopLeft:
					LabelTextStyle.HorzAlign = HorzAlign.Right;
					LabelTextStyle.VertAlign = VertAlign.Top;
					break;
			}
		}

		/// <summary>
		/// Alignment for descending tilted labels on a Vertical chart. BottomRight and TopRight
		/// share one entry here.
		/// </summary>
		private void PositionTextTiltedDescendingVertical()
		{
			switch( PredefinedPositionValue )
			{
				case AxisPredefinedPosition.FrontLeft:
					LabelTextStyle.HorzAlign = HorzAlign.Right;
					LabelTextStyle.VertAlign = VertAlign.Top;
					break;
				case AxisPredefinedPosition.FrontRight:
				case AxisPredefinedPosition.BackRight:
					LabelTextStyle.HorzAlign = HorzAlign.Left;
					LabelTextStyle.VertAlign = VertAlign.Bottom;
					break;
				case AxisPredefinedPosition.FrontBottom:
					LabelTextStyle.HorzAlign = HorzAlign.Left;
					LabelTextStyle.VertAlign = VertAlign.Top;
					break;
				case AxisPredefinedPosition.FrontTop:
				case AxisPredefinedPosition.BackTop:
					LabelTextStyle.HorzAlign = HorzAlign.Right;
					LabelTextStyle.VertAlign = VertAlign.Bottom;
					break;
				case AxisPredefinedPosition.BottomRight:
				case AxisPredefinedPosition.TopRight:
					LabelTextStyle.HorzAlign = HorzAlign.Left;
					LabelTextStyle.VertAlign = VertAlign.Bottom;
					break;
				case AxisPredefinedPosition.TopLeft:
					LabelTextStyle.HorzAlign = HorzAlign.Right;
					LabelTextStyle.VertAlign = VertAlign.Bottom;
					break;
			}
		}

		/// <summary>
		/// Alignment for descending tilted labels on a HorizontalLeft chart.
		/// </summary>
		private void PositionTextTiltedDescendingHorizontalLeft()
		{
			switch( PredefinedPositionValue )
			{
				case AxisPredefinedPosition.FrontLeft:
					LabelTextStyle.HorzAlign = HorzAlign.Left;
					LabelTextStyle.VertAlign = VertAlign.Top;
					break;
				case AxisPredefinedPosition.FrontRight:
				case AxisPredefinedPosition.BackRight:
					LabelTextStyle.HorzAlign = HorzAlign.Right;
					LabelTextStyle.VertAlign = VertAlign.Bottom;
					break;
				case AxisPredefinedPosition.FrontBottom:
					LabelTextStyle.HorzAlign = HorzAlign.Left;
					LabelTextStyle.VertAlign = VertAlign.Bottom;
					break;
				case AxisPredefinedPosition.FrontTop:
				case AxisPredefinedPosition.BackTop:
					LabelTextStyle.HorzAlign = HorzAlign.Right;
					LabelTextStyle.VertAlign = VertAlign.Top;
					break;
				case AxisPredefinedPosition.BottomRight:
				case AxisPredefinedPosition.TopRight:
					LabelTextStyle.HorzAlign = HorzAlign.Right;
					LabelTextStyle.VertAlign = VertAlign.Bottom;
					break;
				case AxisPredefinedPosition.TopLeft:
					LabelTextStyle.HorzAlign = HorzAlign.Right;
					LabelTextStyle.VertAlign = VertAlign.Bottom;
					break;
			}
		}

		/// <summary>
		/// Alignment for descending tilted labels on a HorizontalRight chart.
		/// </summary>
		private void PositionTextTiltedDescendingHorizontalRight()
		{
			switch( PredefinedPositionValue )
			{
				case AxisPredefinedPosition.FrontLeft:
					LabelTextStyle.HorzAlign = HorzAlign.Right;
					LabelTextStyle.VertAlign = VertAlign.Bottom;
					break;
				case AxisPredefinedPosition.FrontRight:
				case AxisPredefinedPosition.BackRight:
					LabelTextStyle.HorzAlign = HorzAlign.Left;
					LabelTextStyle.VertAlign = VertAlign.Top;
					break;
				case AxisPredefinedPosition.FrontBottom:
					LabelTextStyle.HorzAlign = HorzAlign.Right;
					LabelTextStyle.VertAlign = VertAlign.Top;
					break;
				case AxisPredefinedPosition.FrontTop:
				case AxisPredefinedPosition.BackTop:
					LabelTextStyle.HorzAlign = HorzAlign.Left;
					LabelTextStyle.VertAlign = VertAlign.Bottom;
					break;
				case AxisPredefinedPosition.BottomRight:
				case AxisPredefinedPosition.TopRight:
					LabelTextStyle.HorzAlign = HorzAlign.Left;
					LabelTextStyle.VertAlign = VertAlign.Top;
					break;
				case AxisPredefinedPosition.TopLeft:
					LabelTextStyle.HorzAlign = HorzAlign.Left;
					LabelTextStyle.VertAlign = VertAlign.Bottom;
					break;
			}
		}

		/// <summary>
		/// Returns the scale object held for the current mode, or null for a mode not listed here.
		/// </summary>
		protected AxisScale GetScaleFromMode()
		{
			switch ( m_AxisScaleMode )
			{
				case AxisScaleMode.Dimension:
					return m_AxisScaleDimension;
				case AxisScaleMode.Numeric:
					return m_AxisScaleNumeric;
				case AxisScaleMode.Logarithmic:
					return m_AxisScaleLogarithmic;
				case AxisScaleMode.DateTime:
					return m_AxisScaleDateTime;
			}
			return null;
		}

		/// <summary>
		/// Minor ticks are drawn only when all three conditions hold: a positive length, at least
		/// one computed minor tick on the active scale, and a line style that can render.
		/// </summary>
		protected bool CanRenderMinorTicks()
		{
			return ( MinorTickLengthValue > 0 ) && ( ActiveScale.minorTicks.Count > 0 ) && ( MinorTickLineStyle.CanRender( ) );
		}

		#endregion
	
		#region Fields

		/// <summary>
		/// Index of this axis among the chart's axes. It is compared with StandardAxis values and
		/// passed to series when they are matched to this axis.
		/// </summary>
		internal int AxisIndex;
		/// <summary>
		/// Governs which predefined positions are accepted, the direction of the ruler test and the
		/// orientation check in PositionAxis.
		/// </summary>
		internal AxisOrientation OrientationValue;
		internal AxisStyle AxisStyleValue;
		internal bool m_bVisible;
		internal float WidthValue;
		internal ChartText LabelTextStyle;
		internal FillEffect FillEffectStore;
		internal LineProperties BorderLineStyle;
		internal TypedArrayList LabelList;
		internal bool m_bStaggerTexts;
		internal float m_fStaggerOffset;
		internal int StaggerLevelCount;
		internal float InnerTickLengthValue;
		internal float OuterTickLengthValue;
		internal float MinorTickLengthValue;
		internal LineProperties InnerTickLineStyle;
		internal LineProperties OuterTickLineStyle;
		internal LineProperties MinorTickLineStyle;
		internal TypedArrayList MajorTickList;
		internal TypedArrayList MinorTickList;
		internal LineProperties MinorGridLineStyle;
		internal LineProperties MajorGridLineStyle;
		/// <summary>
		/// Walls on which major marks are shown. They are edited only through SetMajorShowAtWall,
		/// which keeps each wall at most once.
		/// </summary>
		internal TypedArrayList MajorWallList;
		internal TypedArrayList MinorWallList;
		/// <summary>
		/// The walls this axis may use. It is the validation set for both wall setters, is not
		/// serialized and is created empty when missing.
		/// </summary>
		[ NonSerialized, ChildField ]
		internal TypedArrayList m_DisplayedWalls;
		internal string m_strTitle;
		internal ChartText TitleTextStyle;
        /// <summary>
        /// Selects which of the four scale fields ActiveScale points at.
        /// </summary>
        protected AxisScaleMode m_AxisScaleMode;
		protected AxisScaleDimension m_AxisScaleDimension;
		protected AxisScaleNumeric m_AxisScaleNumeric;
		protected AxisScaleLogarithmic m_AxisScaleLogarithmic;
		protected AxisScaleDateTime m_AxisScaleDateTime;
		internal ValueFormatting ValueFormatter;
		internal float PositionOffsetValue;
		internal AxisPredefinedPosition PredefinedPositionValue;
		/// <summary>
		/// Bindings created by PositionAxis, keyed by the id of the other axis.
		/// </summary>
		internal AxisBindingList SyncRequests;
		internal Interactivity InteractivityState;
		internal AxisRuler RulerInstance;
		internal AxisStripeCollection StripeStore;
		internal AxisConstLineCollection ConstLineStore;
		internal AxisLabelCollection LabelStore;
		
		/// <summary>
		/// Owner links rebuilt by UpdateBackpointers after construction, cloning or rebinding. Any
		/// of them may be null while the axis is detached.
		/// </summary>
		[ NonSerialized ]
		internal IRebindableParent ParentReference;
		[ NonSerialized ]
		internal Chart OwnerChart;
		[ NonSerialized ]
		internal ChartControlBase OwnerControl;
		[ NonSerialized ]
		internal AxisCollection OwnerAxes;
		/// <summary>
		/// Last pass given to the 3D Render.
		/// </summary>
		[ NonSerialized ]
		internal RenderPass CurrentRenderPass;
		/// <summary>
		/// Anchor point of the title in both the 3D and the 2D title drawing.
		/// </summary>
		[ NonSerialized ]
		internal Vector OriginVector;
		[ NonSerialized ]
		internal Vector AuxiliaryVector;
		/// <summary>
		/// Tick caches created on demand by CreateNonSerializedObjects and not serialized.
		/// </summary>
		[ NonSerialized ]
		internal TypedArrayList MajorTickCache;
		[ NonSerialized ]
		internal TypedArrayList MinorTickCache;
		    	
		/// <summary>
		/// Always one of the four scale fields above and never a separate object. It is reselected
		/// whenever the mode changes, on cloning and in CreateNonSerializedObjects.
		/// </summary>
		[ NonSerialized, ChildField ]
		internal AxisScale ActiveScale;

		#endregion
	}
}
