/*
 * Defines the abstract base for chart series: it holds the settings shared by all series, records
 * which axes a series is plotted on, and supplies default hooks that derived series override for
 * data ranges, legends, labels and drawing. A series is attached to its owner by
 * UpdateBackpointers, which finds the owning Chart, control and SeriesCollection by asking the
 * parent chain through ConvertTo. Before drawing, PrepareForRender calls ResolveAxes to bind the
 * first vertical axis, the first other axis and the depth axis, and CanRender then requires all
 * three. The 3D path (SceneGL) and the GDI path (SceneGDI) each wrap drawing in axis clipping,
 * draw markers and data labels, and use UpdateVertAlign to flip label alignment for one label at a
 * time.
 */
using System;

using System.Text;
using System.Reflection;
using System.Data;
using System.Data.OleDb;
using System.Data.OracleClient;
using System.Data.SqlClient;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;
using System.ComponentModel;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

using Xceed.Chart.Standard;
using Xceed.Chart.UIControls;
using Xceed.Chart.GraphicsCore;
using Xceed.Chart.Graphics2D;
using Xceed.Chart.GraphicsGL;
using Xceed.Chart.Utilities;

namespace Xceed.Chart.Core

{
	/// <summary>
	/// Serialized state covers the name, visibility, axis membership lists and settings objects.
	/// Owner and axis references are marked NonSerialized and are rebuilt after loading or cloning
	/// by UpdateBackpointers and ResolveAxes.
	/// </summary>
	[
	ClassInterface( ClassInterfaceType.AutoDual ),
	TypeConverter( typeof( PropertyFilterConverter ) ),
	Serializable
	]
	public abstract class SeriesBase : IUserControlSupport, ICloneable, IRebindableParent, IRebindable
	{
		internal string SeriesName;
		internal bool IsVisible;
		internal bool InflateMarginsEnabled;
		/// <summary>
		/// Ids of the vertical axes the series is plotted on. ResolveAxes uses only element 0 as
		/// YAxis, and DisplayOnAxis adds or removes ids here when the target axis is a
		/// VerticalAxis.
		/// </summary>
		internal Xceed.Chart.Utilities.TypedArrayList VerticalAxisIds;
		/// <summary>
		/// Ids of the non-vertical axes the series is plotted on. Element 0 becomes XAxis in
		/// ResolveAxes.
		/// </summary>
		internal Xceed.Chart.Utilities.TypedArrayList OtherAxisIds;
		internal Shadow ShadowSettings;
		internal Appearance AppearanceSettings;
		internal DataLabels DataLabelSettings;
		internal Markers MarkerSettings;
		internal SeriesLegend LegendSettings;
		internal EmptyDataPointsAppearance EmptyPointsSettings;
		internal SeriesInteractivity InteractivitySettings;
		/// <summary>
		/// The runtime references below are not serialized. They stay null until UpdateBackpointers
		/// or ResolveAxes fills them, so methods that use OwnerChart, OwnerSeriesCollection or the
		/// axes need those calls first.
		/// </summary>
		[ NonSerialized ]
		internal RenderPass CurrentRenderPass;
		[ NonSerialized ]
		internal ChartAxes.WallAxis XAxis;
		[ NonSerialized ]
		internal VerticalAxis YAxis;
		[ NonSerialized ]
		internal DepthAxisCharts.DepthAxis ZAxis;
		[ NonSerialized ]
		internal Chart OwnerChart;
		[ NonSerialized ]
		internal ChartControlBase OwnerChartControl;
		[ NonSerialized ]
		internal SeriesCollection OwnerSeriesCollection;
		[ NonSerialized ]
		internal IRebindableParent ParentRebindable;

		internal abstract SeriesType GetSeriesType();

		/// <summary>
		/// The series starts visible, without margin inflation, and named with the default series
		/// string. It is plotted on one vertical axis (StandardAxis.Vertical) and one other axis
		/// (StandardAxis.Horizontal), so ResolveAxes has an id in each list from the start.
		/// </summary>
		[
		EditorBrowsable( EditorBrowsableState.Never ),
		MethodImplAttribute( MethodImplOptions.NoInlining )
		]
		public SeriesBase()
		{
			ChartRuntime.ChartInitializer.Initialize();
			
			IsVisible = true;
			InflateMarginsEnabled = false;
			SeriesName = Xceed.Chart.Utilities.Strings.Series ;

			VerticalAxisIds = new Xceed.Chart.Utilities.TypedArrayList( Localization.StringTable.GetString( 4278 ), typeof( int ) );
			VerticalAxisIds.Add( (int) Xceed.Chart.Core.StandardAxis.Vertical );
			OtherAxisIds = new Xceed.Chart.Utilities.TypedArrayList( Localization.StringTable.GetString( 4308 ), typeof( int ) );
			OtherAxisIds.Add( (int) Xceed.Chart.Core.StandardAxis.Horizontal );

			EmptyPointsSettings = new EmptyDataPointsAppearance();
			
			LegendSettings = new SeriesLegend();

			ShadowSettings = new Shadow();

			// This is a virtual call made from the constructor. An override in a derived series
			// runs before that class's own constructor body, so it cannot rely on fields the
			// derived constructor sets.
			CreateNonSerializedObjects();			    
		}

		/// <summary>
		/// Stores the parent and asks it, via ConvertTo, for the nearest Chart, ChartControlBase
		/// and SeriesCollection. Each field is null when the parent is null or when ConvertTo finds
		/// no match up the chain. ReflectorReplicator.UpdateBackpointers is then run with this
		/// series as both arguments.
		/// </summary>
		[
		EditorBrowsable( EditorBrowsableState.Never ),
		MethodImplAttribute( MethodImplOptions.NoInlining )
		]
		public virtual void UpdateBackpointers( IRebindableParent parent ) 
		{
			ParentRebindable = parent;
			OwnerChart = ParentRebindable != null ? (Chart) ParentRebindable.ConvertTo( typeof( Chart ) ) : null;
			OwnerChartControl = ParentRebindable != null ? (ChartControlBase) ParentRebindable.ConvertTo( typeof( ChartControlBase ) ) : null;
			OwnerSeriesCollection = ParentRebindable != null ? (SeriesCollection) ParentRebindable.ConvertTo( typeof( SeriesCollection ) ) : null;

			Xceed.Chart.Utilities.ReflectorReplicator rr = new Xceed.Chart.Utilities.ReflectorReplicator();
			rr.UpdateBackpointers( this, this );
		}

		/// <summary>
		/// Reverses UpdateBackpointers. Afterwards OwnerChart is null, so DisplayOnAxis,
		/// ResolveAxes and IsDisplayedOnAxis for any non-depth id would throw until the series is
		/// bound again.
		/// </summary>
		[
		EditorBrowsable( EditorBrowsableState.Never ),
		MethodImplAttribute( MethodImplOptions.NoInlining )
		]
		public virtual void ClearBackpointers()
		{
			ParentRebindable = null;
			OwnerChart = null;
			OwnerChartControl = null;
			OwnerSeriesCollection = null;

			Xceed.Chart.Utilities.ReflectorReplicator rr = new Xceed.Chart.Utilities.ReflectorReplicator();
			rr.ClearBackpointers( this );
		}

		[
		EditorBrowsable( EditorBrowsableState.Never ),
		MethodImplAttribute( MethodImplOptions.NoInlining )
		]
		public virtual void CreateNonSerializedObjects() {
			Xceed.Chart.Utilities.ReflectorReplicator rr = new Xceed.Chart.Utilities.ReflectorReplicator();
			rr.CreateNonSerializedObjects( this );
		}		

		[
		EditorBrowsable( EditorBrowsableState.Never ),
		MethodImplAttribute( MethodImplOptions.NoInlining )
		]
		public virtual IRebindableParent GetParent()
		{
			return ParentRebindable;
		}

		[
		EditorBrowsable( EditorBrowsableState.Never ),
		MethodImplAttribute( MethodImplOptions.NoInlining )
		]
		public virtual void SetParent( IRebindableParent parent )
		{
			ParentRebindable = parent ;
		}

		/// <summary>
		/// True when this series is itself an instance of parentType; otherwise the parent decides,
		/// and its own CanConvertTo can continue up the chain. With no parent the answer is false.
		/// </summary>
		[
		EditorBrowsable( EditorBrowsableState.Never ),
		MethodImplAttribute( MethodImplOptions.NoInlining )
		]
		public virtual bool CanConvertTo( Type parentType )
		{
			if( parentType.IsInstanceOfType( this ) )
				return true;

			if( ParentRebindable != null )
			{
				if( ParentRebindable.CanConvertTo( parentType ) )
					return true;				
			}

			return false;
		}

		/// <summary>
		/// Returns this series, the parent's conversion result, or null. UpdateBackpointers relies
		/// on the null result to leave an owner field empty when no ancestor has that type.
		/// </summary>
		[
		EditorBrowsable( EditorBrowsableState.Never ),
		MethodImplAttribute( MethodImplOptions.NoInlining )
		]
		public virtual object ConvertTo( Type parentType )
		{
			if( parentType.IsInstanceOfType( this ) )
				return this;
			
			if( ParentRebindable != null )
			{
				if( ParentRebindable.CanConvertTo( parentType ) )
					return ParentRebindable.ConvertTo( parentType );				
			}
			
			return null;
		}

		[
		Category( "Series Appearance" ),
		Description( "Controls the shadow of the series." )
		]
		public Shadow Shadow
		{
			[ MethodImplAttribute( MethodImplOptions.NoInlining ) ]
			get { return ShadowSettings; }
			[ MethodImplAttribute( MethodImplOptions.NoInlining ) ]
			set { ShadowSettings = value; }
		}

		[
		DefaultValue( true ),
		Category( "General" ),
		Description( "Controls the visibility of the series." )
		]
		public bool Visible
		{
			[ MethodImplAttribute( MethodImplOptions.NoInlining ) ]
			get { return IsVisible; }
			[ MethodImplAttribute( MethodImplOptions.NoInlining ) ]
			set { IsVisible = value ; }
		}

		[
		Category( "General" ),
		Description( "The name of the series." )
		]
		public string Name
		{
			[ MethodImplAttribute( MethodImplOptions.NoInlining ) ]
			get { return SeriesName; }
			[ MethodImplAttribute( MethodImplOptions.NoInlining ) ]
			set { SeriesName = value; }
		}

		[ 
		DefaultValue( false ),
		Category( "General" ),
		Description( "Inflates the margins of the series to fit the chart area." )
		]
		public bool InflateMargins
		{
			[ MethodImplAttribute( MethodImplOptions.NoInlining ) ]
			get { return InflateMarginsEnabled; }
			[ MethodImplAttribute( MethodImplOptions.NoInlining ) ]
			set { InflateMarginsEnabled = value; }
		}

		/// <summary>
		/// There is no setter; the SeriesLegend created in the constructor is edited in place.
		/// </summary>
		[
		Category( "Attributes" ),
		Description( "Controls the representation of the series in the legend." )
		]
		public SeriesLegend Legend
		{
			[ MethodImplAttribute( MethodImplOptions.NoInlining ) ]
			get { return LegendSettings; }
		}

		[
		Category( "Attributes" ),
		Description( "Controls the appearance of empty data points." )
		]
		public EmptyDataPointsAppearance EmptyDataPointsAppearance
		{
			[ MethodImplAttribute( MethodImplOptions.NoInlining ) ]
			get { return EmptyPointsSettings; }
		}

		[ MethodImplAttribute( MethodImplOptions.NoInlining ) ]
		public virtual void DisplayOnAxis( StandardAxis axis, bool display )
		{
			DisplayOnAxis( (int) axis, display );
		}

		/// <summary>
		/// Adds or removes axisId in the list chosen by the axis type, and keeps each id at most
		/// once: adding an id already present, or removing one that is absent, returns without
		/// change. The depth axis id throws, and OwnerChart must be set. If the only id in
		/// VerticalAxisIds is hidden, the list empties and ResolveAxes then returns false.
		/// </summary>
		[ MethodImplAttribute( MethodImplOptions.NoInlining ) ]
		public virtual void DisplayOnAxis( int axisId, bool display )
		{
			if( axisId == (int) StandardAxis.Depth )
				throw new Exception("To be implemented.");

			Axis axis = OwnerChart.Axis( axisId );

			Xceed.Chart.Utilities.TypedArrayList vec = (  (axis is VerticalAxis) ? VerticalAxisIds : OtherAxisIds );		

			bool bDisplayed = IsDisplayedOnAxis( axisId );
			if( display )
			{
				if( bDisplayed )
					return;
				vec.Add( axisId );
				return;
			}

			if( !bDisplayed )
				return;
			vec.RemoveAt( vec.FindInt(axisId) );
		}

		[ MethodImplAttribute( MethodImplOptions.NoInlining ) ]
		public virtual bool IsDisplayedOnAxis( StandardAxis axis )
		{
			return IsDisplayedOnAxis( (int) axis );
		}

		/// <summary>
		/// The depth axis always counts as displayed, which matches ResolveAxes always binding
		/// ZAxis. Other ids are searched only in the list that matches the axis type; FindInt
		/// returns -1 when the id is absent.
		/// </summary>
		[ MethodImplAttribute( MethodImplOptions.NoInlining ) ]
		public virtual bool IsDisplayedOnAxis( int axisId )
		{
			if (axisId == (int) Xceed.Chart.Core.StandardAxis.Depth)
				return true;

			Axis axis = OwnerChart.Axis( axisId );

			Xceed.Chart.Utilities.TypedArrayList vec = (  ( axis is VerticalAxis ) ? VerticalAxisIds : OtherAxisIds );		

			return !(vec.FindInt( axisId ) == -1);
		}

		/// <summary>
		/// The base returns an empty collection, whatever masks are passed.
		/// </summary>
		[ MethodImplAttribute( MethodImplOptions.NoInlining ) ]
		public virtual DataSeriesCollection GetDataSeries( DataSeriesMask included, DataSeriesMask excluded, bool forceAlign )
		{
			return new DataSeriesCollection();
		}

		/// <summary>
		/// Replicates the whole series through ReflectorReplicator, then binds the copy to the same
		/// parent. The copy's owner fields therefore point at the same chart, control and
		/// collection as the original's.
		/// </summary>
		[ MethodImplAttribute( MethodImplOptions.NoInlining ) ]
		public virtual object Clone()
		{
			Xceed.Chart.Utilities.ReflectorReplicator rr = new Xceed.Chart.Utilities.ReflectorReplicator();
			SeriesBase cloned = (SeriesBase) rr.Replicate( this );
			cloned.UpdateBackpointers( ParentRebindable );
			return cloned;
		}
		
		[ MethodImplAttribute( MethodImplOptions.NoInlining ) ]
		public UserControlBase GetUserControl()
		{
			return new SeriesEditor.SeriesEditorControl();			
		}
		
		[ MethodImplAttribute( MethodImplOptions.NoInlining ) ]
		internal virtual string GetSeriesTypeStr()
		{
			return "";
		}

		[ MethodImplAttribute( MethodImplOptions.NoInlining ) ]
		internal virtual SeriesTolerance GetSeriesTolerance()
		{
			return default( SeriesTolerance );
		}

		[ MethodImplAttribute( MethodImplOptions.NoInlining ) ]
		internal virtual void SetDataSeries( DataSeriesCollection col )
		{
		}

		/// <summary>
		/// The result of ResolveAxes is ignored. When an axis list is empty, the axis fields keep
		/// their earlier values (null on a fresh series), and CanRender checks them afterwards.
		/// </summary>
		[ MethodImplAttribute( MethodImplOptions.NoInlining ) ]
		internal virtual void PrepareForRender()
		{
			ResolveAxes();
		}

		/// <summary>
		/// Drawing needs visibility plus all three axes resolved, so a series never prepared has
		/// null axes and is skipped.
		/// </summary>
		[ MethodImplAttribute( MethodImplOptions.NoInlining ) ]
		internal virtual bool CanRender()
		{
			if( !IsVisible )
				return false;

			if( YAxis == null )
				return false;

			if( XAxis == null )
				return false;

			if( ZAxis == null )
				return false; 

			return true;
		}

		/// <summary>
		/// The base list has three format strings. GetLegendFormatStrings returns the same list, so
		/// a series that overrides only this method changes both lists.
		/// </summary>
		[ MethodImplAttribute( MethodImplOptions.NoInlining ) ]
		internal virtual Xceed.Chart.Utilities.TypedArrayList GetDataLabelsFormatStrings() 
		{
			Xceed.Chart.Utilities.TypedArrayList vecList = new Xceed.Chart.Utilities.TypedArrayList( Localization.StringTable.GetString( 4476 ), typeof( string ) );
			vecList.Add( Xceed.Chart.Utilities.Strings.BasicSeriesDataLabels );
			vecList.Add( Xceed.Chart.Utilities.Strings.FormattedSeriesDataLabels );			
			vecList.Add( Xceed.Chart.Utilities.Strings.FormattedXYSeriesDataLabels );			
			return vecList;
		}

		[ MethodImplAttribute( MethodImplOptions.NoInlining ) ]
		internal virtual Xceed.Chart.Utilities.TypedArrayList GetLegendFormatStrings() 
		{
			return GetDataLabelsFormatStrings();
		}

		[ MethodImplAttribute( MethodImplOptions.NoInlining ) ]
		internal virtual string GetFormattedString( int index, string sFormatString ) 
		{
			return "";
		}

		/// <summary>
		/// Any non-null, non-empty format string is accepted. An empty string makes
		/// CanRenderFormattedLabel reject the label.
		/// </summary>
		[ MethodImplAttribute( MethodImplOptions.NoInlining ) ]
		internal virtual bool CanProduceFormattedString( int index, string sFormatString ) 
		{
			return sFormatString != null && sFormatString.Length > 0;
		}

		[ MethodImplAttribute( MethodImplOptions.NoInlining ) ]
		internal virtual bool GetMinMaxValueDbl( DimensionType DimType, int nAxisId, ref double rMin, ref double rMax )
		{
			object val = GetMinValue( DimType, nAxisId );
			if( val == DBNull.Value )
				return false;

			object valMax = GetMaxValue( DimType, nAxisId );
			if( valMax == DBNull.Value )
				return false;

			rMin = Xceed.Chart.Utilities.CommonFunctions.ToDouble( val );
			rMax = Xceed.Chart.Utilities.CommonFunctions.ToDouble( valMax );

			return true;
		}
		
		[ MethodImplAttribute( MethodImplOptions.NoInlining ) ]
		internal virtual void GetMinMaxValue( DimensionType DimType, int nAxisId, ref object rMin, ref object rMax )
		{
			rMin = GetMinValue( DimType, nAxisId );
			rMax = GetMaxValue( DimType, nAxisId );
		}

		/// <summary>
		/// The base bounds are the boxed int 0, which is never DBNull.
		/// </summary>
		[ MethodImplAttribute( MethodImplOptions.NoInlining ) ]
		internal virtual object GetMinValue( DimensionType DimType, int nAxisId )
		{
			return 0 ;
		}
		[ MethodImplAttribute( MethodImplOptions.NoInlining ) ]
		internal virtual object GetMaxValue( DimensionType DimType, int nAxisId )
		{
			return 0 ;
		}
		[ MethodImplAttribute( MethodImplOptions.NoInlining ) ]
		internal virtual void GetInflateMinMax( Axis axis, Charting.Ranges.ValueRange info ) 
		{
		}
		/// <summary>
		/// Widens a zero-width range by one unit upward: a min of 5 and max of 5 becomes 5..6. rMin
		/// is left unchanged.
		/// </summary>
		[ MethodImplAttribute( MethodImplOptions.NoInlining ) ]
		internal virtual void GetEqualMinMaxInflate( ref double rMin, ref double rMax )
		{
			rMax += 1;
		}

		[ MethodImplAttribute( MethodImplOptions.NoInlining ) ]
		internal virtual int GetCategoriesCount() 
		{
			return 0;
		}
		[ MethodImplAttribute( MethodImplOptions.NoInlining ) ]
		internal virtual int GetLevelsCount()
		{			
			return 0;
		}
		
		/// <summary>
		/// Sums GetSeriesSpan over the series that come before this one in the owning collection,
		/// so hidden series take no slot. Example: visible A, then hidden B, then this series gives
		/// 1 + 0 = 1. If this series is not in the collection, the result is the sum over all
		/// series. OwnerSeriesCollection must be set.
		/// </summary>
		[ MethodImplAttribute( MethodImplOptions.NoInlining ) ]
		internal virtual int GetSeriesIndex() 
		{
			int nSeriesIndex = 0;
			for( int i = 0 ; i < OwnerSeriesCollection.Count ; i++ )
			{
				SeriesBase s = OwnerSeriesCollection[ i ];
				if( s == this )
					break;
				nSeriesIndex += s.GetSeriesSpan();
			}
			return nSeriesIndex;
		}
		[ MethodImplAttribute( MethodImplOptions.NoInlining ) ]
		internal virtual int GetSeriesSpan() 
		{
			if( !IsVisible ) 
				return 0;
			return 1;
		}
		[ MethodImplAttribute( MethodImplOptions.NoInlining ) ]
		internal virtual void PopulateLegendSeries() 
		{
		}
		[ MethodImplAttribute( MethodImplOptions.NoInlining ) ]
		internal virtual void PopulateLegendDataPoints() 
		{
		}
		[ MethodImplAttribute( MethodImplOptions.NoInlining ) ]
		internal virtual void PopulateLegendSeriesCustom() 
		{
		}
		[ MethodImplAttribute( MethodImplOptions.NoInlining ) ]
		internal virtual LegendMarkShape GetLegendMarkShape() 
		{
			return LegendMarkShape.Rectangle;
		}
		[ MethodImplAttribute( MethodImplOptions.NoInlining ) ]
		internal virtual bool HasLegendLine() 
		{
			return false;
		}
		/// <summary>
		/// The base legend line has width 0, and HasLegendLine returns false here.
		/// </summary>
		[ MethodImplAttribute( MethodImplOptions.NoInlining ) ]
		internal virtual void GetLegendLineInfo( out LineProperties lp ) 
		{
			lp = new LineProperties();
			lp.Width = 0;
		}

		/// <summary>
		/// The base only records the pass in CurrentRenderPass.
		/// </summary>
		[ MethodImplAttribute( MethodImplOptions.NoInlining ) ]
		internal virtual void Render( SceneGL scene, RenderPass rp ) 
		{
			CurrentRenderPass = rp;
		}
		[ MethodImplAttribute( MethodImplOptions.NoInlining ) ]
		internal virtual void RenderTexts( SceneGL scene ) 
		{
		}

		/// <summary>
		/// Steps run in this order: the label filter is checked before dp.Calculate, the point must
		/// still allow a label after calculation, and an empty formatted string draws nothing.
		/// UpdateVertAlign may flip the shared text alignment for a downward point. The value it
		/// returns is written back after rendering, so the next point starts from the configured
		/// setting.
		/// </summary>
		[ MethodImplAttribute( MethodImplOptions.NoInlining ) ]
		internal virtual void RenderDataLabel( SceneGL scene, SeriesPoints.DataPoint dp )
		{
			if( !DataLabelSettings.ShouldDrawLabel( dp.Index ) )
				return;
			
			dp.Calculate();
			
			if( !dp.CanRenderDataLabel() )
				return;

			string s = GetFormattedString( dp.Index, DataLabelSettings.formatString );
					
			if( s.Length == 0 ) 
				return;
	    
			VertAlign va = UpdateVertAlign( dp );

			DataLabelSettings.textProperties.Render( scene, OwnerChart.View, dp.GetLabelEndVector(), s );
	    
			DataLabelSettings.textProperties.VertAlign = va;
		}
		/// <summary>
		/// Draws the connector from the label's begin vector to its end vector; RenderDataLabel
		/// anchors the text at the end vector.
		/// </summary>
		[ MethodImplAttribute( MethodImplOptions.NoInlining ) ]
		internal virtual void RenderDataLabelArrow( SceneGL scene, SeriesPoints.DataPoint dp ) 
		{
			scene.ActivateLineProperties( DataLabelSettings.arrowLineProperties );
	    					
			scene.Line.v1 = dp.GetLabelBeginVector();
			scene.Line.v2 = dp.GetLabelEndVector();
			scene.Line.RenderBorder();			
		}
		
		/// <summary>
		/// Places the marker at the point's x and z centre. The y value comes from
		/// MarkerSettings.VertAlign: Center uses the y centre, Top takes rMarkerButtom and Bottom
		/// takes rMarkerTop. The depth is the marker depth plus 2. Cylinder primitives are drawn
		/// inside a transform that moves to the centre and turns 90 degrees about the X axis; other
		/// styles are drawn directly.
		/// </summary>
		[ MethodImplAttribute( MethodImplOptions.NoInlining ) ]
		internal void DrawMarker3D(SceneGL scene, SeriesPoints.DataPoint dataPoint, Markers markers)
		{
			float z = dataPoint.GetMarkerDepth();
			z += 2.0f;
			
			Vector vMarkerCenter = new Vector();
			vMarkerCenter.x = dataPoint.GetXCenter();
			vMarkerCenter.z = dataPoint.GetZCenter();
			switch( MarkerSettings.VertAlign )
			{
				case VertAlign.Center:
					vMarkerCenter.y = dataPoint.GetYCenter();
					break;
				case VertAlign.Top:
					vMarkerCenter.y = dataPoint.rMarkerButtom;
					break;
				case VertAlign.Bottom:
					vMarkerCenter.y = dataPoint.rMarkerTop;
					break;
			}
			
			GLPrimitive primitiveMarker = markers.GetGLPrimitive( scene, vMarkerCenter, z );
			
			if( markers.Style == PointStyle.Cylinder )
			{
				scene.BeginTransform();
				scene.SetTranslationNF( vMarkerCenter.x, vMarkerCenter.y, vMarkerCenter.z );
				scene.SetRotationNF( 90.0f, 1.0f, 0.0f, 0.0f );
				scene.RenderPrimitive( primitiveMarker, markers.FillEffect, markers.Border );
				scene.EndTransform();
			}
			else
			{
				scene.RenderPrimitive( primitiveMarker, markers.FillEffect, markers.Border );
			}
		}
		
		#region Clipping
		/// <summary>
		/// For each axis whose ruler clips, enables two planes at consecutive indices from 0. One
		/// plane passes through the ruler's Dummy position and one through Second, with opposite
		/// normals. For X and Y the plane at Dummy has a +1 normal and the one at Second has -1; Z
		/// is the reverse. Example: if only Y and Z clip, Y uses planes 0 and 1 and Z uses planes 2
		/// and 3.
		/// </summary>
		[ MethodImplAttribute( MethodImplOptions.NoInlining ) ]
		internal void EnableClipPlanes( SceneGL scene )
		{
			int index = 0;
			Vector p = new Vector();
			Vector v = new Vector();

			scene.FlushArrays();

			// X-axis
			if( XAxis.RulerInstance.AxisClipping != AxisClipping.None )
			{
				v.x = 1.0f;
				v.y = 0.0f;
				v.z = 0.0f;
				p.x = XAxis.RulerInstance.Dummy;
				p.y = XAxis.OriginVector.y;
				p.z = XAxis.OriginVector.z;
				scene.EnableClipPlaneNF( index++, ref p, ref v );
				
				v.x = -1.0f;
				p.x = XAxis.RulerInstance.Second;
				scene.EnableClipPlaneNF( index++, ref p, ref v );
			}

			// Y-axis
			if( YAxis.RulerInstance.AxisClipping != AxisClipping.None )
			{
				v.x = 0.0f;
				v.y = 1.0f;
				v.z = 0.0f;
				p.x = YAxis.OriginVector.x;
				p.y = YAxis.RulerInstance.Dummy;
				p.z = YAxis.OriginVector.z;
				scene.EnableClipPlaneNF( index++, ref p, ref v );

				v.y = -1.0f;
				p.y = YAxis.RulerInstance.Second;
				scene.EnableClipPlaneNF( index++, ref p, ref v );
			}

			// Z-axis
			if( ZAxis.RulerInstance.AxisClipping != AxisClipping.None )
			{
				v.x = 0.0f;
				v.y = 0.0f;
				v.z = -1.0f;
				p.x = ZAxis.OriginVector.x;
				p.y = ZAxis.OriginVector.y;
				p.z = ZAxis.RulerInstance.Dummy;
				scene.EnableClipPlaneNF( index++, ref p, ref v );
				
				v.z = 1.0f;
				p.z = ZAxis.RulerInstance.Second;
				scene.EnableClipPlaneNF( index++, ref p, ref v );
			}
		}
		
		/// <summary>
		/// Disables two planes per clipping axis, starting at index 0. It visits the axes in the
		/// order Y, X, Z rather than X, Y, Z, but only the number of clipping axes matters. It
		/// therefore turns off exactly the indices that EnableClipPlanes used, provided the
		/// clipping settings did not change in between.
		/// </summary>
		[ MethodImplAttribute( MethodImplOptions.NoInlining ) ]
		internal void DisableClipPlanes( SceneGL scene )
		{
			int index = 0;
			
			scene.FlushArrays();
			
			if( YAxis.RulerInstance.AxisClipping != AxisClipping.None )
			{
				scene.DisableClipPlaneNF( index++ );
				scene.DisableClipPlaneNF( index++ );
			}
			
			if( XAxis.RulerInstance.AxisClipping != AxisClipping.None )
			{
				scene.DisableClipPlaneNF( index++ );
				scene.DisableClipPlaneNF( index++ );
			}

			if( ZAxis.RulerInstance.AxisClipping != AxisClipping.None )
			{
				scene.DisableClipPlaneNF( index++ );
				scene.DisableClipPlaneNF( index++ );
			}
		}
		#endregion

		[ MethodImplAttribute( MethodImplOptions.NoInlining ) ]
		internal virtual void Render2D( SceneGDI scene, RenderPass rp ) 
		{
		}

		[ MethodImplAttribute( MethodImplOptions.NoInlining ) ]
		internal virtual void RenderTexts2D( SceneGDI scene ) 
		{
		}

		[ MethodImplAttribute( MethodImplOptions.NoInlining ) ]
		internal virtual void RenderMarkers2D( SceneGDI scene, RenderPass rp ) 
		{
		}

		[ MethodImplAttribute( MethodImplOptions.NoInlining ) ]
		internal virtual void RenderShadows2D( SceneGDI scene ) 
		{
		}

		/// <summary>
		/// Follows the same steps as RenderDataLabel, except that the label end vector is projected
		/// to 2D through the chart view using only its x and y.
		/// </summary>
		[ MethodImplAttribute( MethodImplOptions.NoInlining ) ]
		internal virtual void RenderDataLabel2D( SceneGDI scene, SeriesPoints.DataPoint dp )
		{
			if( !DataLabelSettings.ShouldDrawLabel( dp.Index ) )
				return;
			
			dp.Calculate();
			
			if( !dp.CanRenderDataLabel() )
				return;

			string s = GetFormattedString( dp.Index, DataLabelSettings.formatString );
					
			if( s.Length == 0 ) 
				return;
	    
			VertAlign va = UpdateVertAlign( dp );
	    		
			Vector v = dp.GetLabelEndVector();
			DataLabelSettings.textProperties.Render2D( scene,  OwnerChart.View.Project( v.x, v.y ), s );

			DataLabelSettings.textProperties.VertAlign = va;
		}
		
		/// <summary>
		/// Both label vectors are converted with ModelScale into scene coordinates before the
		/// connector is drawn.
		/// </summary>
		[ MethodImplAttribute( MethodImplOptions.NoInlining ) ]
		internal virtual void RenderDataLabelArrow2D( SceneGDI scene, SeriesPoints.DataPoint dataPoint ) 
		{
			scene.ActivateLineProperties( DataLabelSettings.arrowLineProperties, 0 );
			
			scene.Line.v1 = scene.ModelScale( dataPoint.GetLabelBeginVector() );
			scene.Line.v2 = scene.ModelScale( dataPoint.GetLabelEndVector() );
			scene.Line.Render();			
		}
		
		/// <summary>
		/// Unlike DrawMarker3D, an alignment not listed falls back to rMarkerTop. The shape
		/// rectangle is centred on (x, y): a 10 by 6 marker at (100, 50) spans 95..105 by 47..53
		/// before mapping. Antialiased scenes map the rectangle with MapRectNR, others with
		/// MapRect. In the shadow pass only the shadow is drawn, and the fill and border are never
		/// activated.
		/// </summary>
		[ MethodImplAttribute( MethodImplOptions.NoInlining ) ]
		internal void DrawMarker2D(SceneGDI scene, SeriesPoints.DataPoint dataPoint, Markers markers, RenderPass rp )
		{
			float x = dataPoint.GetXCenter();
			float y;
			switch( MarkerSettings.VertAlign )
			{
				case VertAlign.Center:
					y = dataPoint.GetYCenter();
					break;
				case VertAlign.Top:
					y = dataPoint.rMarkerButtom;
					break;
				case VertAlign.Bottom:
					y = dataPoint.rMarkerTop;
					break;
				default:
					y = (float)dataPoint.rMarkerTop;
					break;
			}
			
			Xceed.Chart.Graphics2D.Shapes.ShapeBase shape = markers.Get2DShape( scene );			

			if( scene.SmoothingMode == SmoothingMode.AntiAlias )
				shape.m_Rect = scene.MapRectNR( x - markers.Width/2f,  y - markers.Height/2f, markers.Width, markers.Height );
			else
				shape.m_Rect = scene.MapRect( x - markers.Width/2f,  y - markers.Height/2f, markers.Width, markers.Height );

			if( rp == Xceed.Chart.GraphicsCore.RenderPass.Shadows )
			{
				shape.RenderShadow();
				return;
			}
		
			scene.ActivateFillEffect( markers.FillEffect );
			scene.ActivateLineProperties( markers.Border, 0 );

			shape.Render();
		}

		#region Clipping
		/// <summary>
		/// Only the X and Y axes matter in 2D. The rectangle starts at -20000..20000 on both axes,
		/// so an axis without clipping gets a very wide span. Each clipping axis then replaces its
		/// span with the scaled ruler range from Dummy to Second. Y uses Min and Abs because the
		/// scaled bottom may be above or below the top: bottom 300 and top 50 give Y 50 and height
		/// 250.
		/// </summary>
		[ MethodImplAttribute( MethodImplOptions.NoInlining ) ]
		internal void ApplyClipRect( SceneGDI scene ) 
		{
			if( YAxis.RulerInstance.AxisClipping == AxisClipping.None && XAxis.RulerInstance.AxisClipping == AxisClipping.None )
				return;

            RectangleF clip = new RectangleF( -20000, -20000, 40000, 40000);

            if (XAxis.RulerInstance.AxisClipping != AxisClipping.None)
            {
                float left = scene.ModelScaleX(XAxis.RulerInstance.Dummy);
                float right = scene.ModelScaleX(XAxis.RulerInstance.Second);

                clip.X = left;
                clip.Width = right - left;
            }

            if (YAxis.RulerInstance.AxisClipping != AxisClipping.None)
            {
                float bottom = scene.ModelScaleY(YAxis.RulerInstance.Dummy);
                float top = scene.ModelScaleY(YAxis.RulerInstance.Second);

                clip.Y = Math.Min(bottom, top);
                clip.Height = Math.Abs(top - bottom);
            }
		
			scene.SetClipRect( clip );
		}
		
		/// <summary>
		/// Uses the same test as ApplyClipRect, so the reset runs only when a clip rectangle was
		/// set.
		/// </summary>
		[ MethodImplAttribute( MethodImplOptions.NoInlining ) ]
		internal void RemoveClipRect( SceneGDI scene )
		{
			if( YAxis.RulerInstance.AxisClipping == AxisClipping.None && XAxis.RulerInstance.AxisClipping == AxisClipping.None )
				return;
			
			scene.ResetClipRect();
		}
		#endregion

		#region Helpers
		/// <summary>
		/// Maps bar styles to legend shapes; any style not listed gives Rectangle.
		/// </summary>
		[ MethodImplAttribute( MethodImplOptions.NoInlining ) ]
		internal static LegendMarkShape GetBarLegendMarkShape( BarStyle barStyle )
		{
			switch( barStyle )
			{
				case BarStyle.Bar:
				case BarStyle.Cylinder:
				case BarStyle.SmoothEdgeBar:
				case BarStyle.CutEdgeBar:
					return LegendMarkShape.Rectangle;
				case BarStyle.Cone:
				case BarStyle.Pyramid:
					return LegendMarkShape.Triangle;
				case BarStyle.InvertedCone:
				case BarStyle.InvertedPyramid:
					return LegendMarkShape.InvertedTriangle;
				case BarStyle.Ellipsoid:
					return LegendMarkShape.Circle;
			}
			return LegendMarkShape.Rectangle;
		}
		/// <summary>
		/// Cylinder maps to Circle here, whereas GetBarLegendMarkShape maps it to Rectangle. Styles
		/// not listed give Rectangle.
		/// </summary>
		[ MethodImplAttribute( MethodImplOptions.NoInlining ) ]
		internal static LegendMarkShape GetPointLegendMarkShape( PointStyle pointStyle )
		{
			switch( pointStyle )
			{
				case PointStyle.Bar:
					return LegendMarkShape.Rectangle;
				case PointStyle.Cylinder:
					return LegendMarkShape.Circle;
				case PointStyle.Cone:
				case PointStyle.Pyramid:
					return LegendMarkShape.Triangle;
				case PointStyle.InvertedCone:
				case PointStyle.InvertedPyramid:
					return LegendMarkShape.InvertedTriangle;
				case PointStyle.Sphere:
				case PointStyle.Ellipse:
					return LegendMarkShape.Circle;
				case PointStyle.Star:
					return LegendMarkShape.Star;
				case PointStyle.Cross:
					return LegendMarkShape.Cross;
				case PointStyle.DiagonalCross:
					return LegendMarkShape.DiagonalCross;
			}
			return LegendMarkShape.Rectangle;
		}
		#endregion

		/// <summary>
		/// Calls the legend hook for the current legend mode. None, and any value not listed, adds
		/// nothing.
		/// </summary>
		[ MethodImplAttribute( MethodImplOptions.NoInlining ) ]
		internal void PopulateLegend()
		{
			switch( Legend.legendMode )
			{
				case SeriesLegendMode.DataPoints :
					PopulateLegendDataPoints();
					return;
				case SeriesLegendMode.Series :
					PopulateLegendSeries();
					return;
				case SeriesLegendMode.SeriesLogic :
					PopulateLegendSeriesCustom();
					return;
				case SeriesLegendMode.None :
					return;
			}
		}
	
		/// <summary>
		/// Returns the alignment as it was. For a point displayed downwards it swaps Top and Bottom
		/// on the shared text properties; Center is left as is. Example: Top on a downward point
		/// becomes Bottom for this label, and Top is returned so the caller can put it back after
		/// drawing.
		/// </summary>
		[ MethodImplAttribute( MethodImplOptions.NoInlining ) ]
		internal VertAlign UpdateVertAlign( SeriesPoints.DataPoint dp )
		{
			VertAlign vaOld = DataLabelSettings.textProperties.VertAlign;
			VertAlign vaReturn = vaOld;
			
			switch( vaReturn )
			{
				case VertAlign.Top :
					if(	dp.GetDisplayVertOrientation() == OrientationKinds.VertOrientation.Downwards )
						DataLabelSettings.textProperties.VertAlign = VertAlign.Bottom;
				break;
				
				case VertAlign.Bottom :
					if( dp.GetDisplayVertOrientation() == OrientationKinds.VertOrientation.Downwards )
						DataLabelSettings.textProperties.VertAlign = VertAlign.Top;
				break;

				case VertAlign.Center :
				break;
			}

			return vaReturn;
		}
	
		/// <summary>
		/// All four tests must pass: the arrow line properties can render, the label filter accepts
		/// this index, the point allows a label, and the format string is usable. Unlike
		/// RenderDataLabel, this method does not call dp.Calculate first.
		/// </summary>
		[ MethodImplAttribute( MethodImplOptions.NoInlining ) ]
		internal bool CanRenderFormattedLabel( SeriesPoints.DataPoint dp )
		{	
			return DataLabelSettings.arrowLineProperties.CanRender() &&
				   DataLabelSettings.ShouldDrawLabel( dp.Index ) &&
		           dp.CanRenderDataLabel() &&
				   CanProduceFormattedString( dp.Index, DataLabelSettings.formatString );   
		}
		
		#region Axis Membership
		/// <summary>
		/// Binds YAxis to the first vertical id and XAxis to the first other id; later ids in each
		/// list are not used here. An empty list makes the method return false and leaves the
		/// remaining axis fields as they were. For example, an empty OtherAxisIds updates YAxis but
		/// not XAxis or ZAxis. A cast throws if an id names an axis of a different type.
		/// </summary>
		[ MethodImplAttribute( MethodImplOptions.NoInlining ) ]
		internal bool ResolveAxes()
		{
			int nAxisId = -1;
			
			if( VerticalAxisIds.Count == 0 )
				return false;
			nAxisId = (int) VerticalAxisIds[0];
			YAxis = (VerticalAxis) OwnerChart.Axis( nAxisId );

			if( OtherAxisIds.Count == 0 )
				return false;
			nAxisId = (int) OtherAxisIds[0];
			XAxis = (ChartAxes.WallAxis) OwnerChart.Axis( nAxisId );
				
			ZAxis = (DepthAxisCharts.DepthAxis) OwnerChart.Axis( StandardAxis.Depth );
			
			return true;
		}
		#endregion

		#region DataSeriesCollection filtering tools
		/// <summary>
		/// Exclusions are checked before inclusions, so an excluded flag wins even when included
		/// covers All. Excluding Appearance also drops FillEffects and LineProperties, and
		/// excluding Interactivity drops Cursors, Tooltips, OpenInNewWindow and URLs. Including
		/// those group flags lets the same members in. Example: included All, excluded
		/// Interactivity and cur Tooltips returns false.
		/// </summary>
		[ MethodImplAttribute( MethodImplOptions.NoInlining ) ]
		internal bool MatchesMask( DataSeriesMask included, DataSeriesMask excluded, DataSeriesMask cur )
		{
			// Law number 0 - If it's explicitly excluded, it's not in.
			if( ( excluded & cur ) != 0 )
				return false;
			
			// Law number 1 - If an effect parameter is explicitly excluded, it's not in.
			if( cur == DataSeriesMask.FillEffects ||
				cur == DataSeriesMask.LineProperties )
			{
				if( ( excluded & DataSeriesMask.Appearance ) != 0 )
					return false;
			}

			// Law number 1.5 - if an interactivity parameter is explicitly excluded, it is not in.
			if( cur == DataSeriesMask.Cursors ||
				cur == DataSeriesMask.Tooltips ||
				cur == DataSeriesMask.OpenInNewWindow ||
				cur == DataSeriesMask.URLs )
			{
				if( ( excluded & DataSeriesMask.Interactivity ) != 0 )
					return false;		
			}

			// Law number 2 - If the inclusive flags are All, it's in.
			if( ( included & DataSeriesMask.All ) != 0 )
				return true;			
			
			// Law number 3 - If it is explicitly included, it's in.
			if (( included & cur) != 0 )
				return true;


			// Law number 4 - If an effect parameter is explicitly included, it's in.
			if( cur == DataSeriesMask.FillEffects ||
				cur == DataSeriesMask.LineProperties )
			{
				if( ( included & DataSeriesMask.Appearance ) != 0 )
					return true;
			}

			// Law number 5 - If an interactivity parameter is explicitly included, it's in.
			if( cur == DataSeriesMask.Cursors ||
				cur == DataSeriesMask.Tooltips ||
				cur == DataSeriesMask.OpenInNewWindow ||
				cur == DataSeriesMask.URLs )
			{
				if( ( included & DataSeriesMask.Interactivity ) != 0 )
					return true;
			}
			
			// Everything else is out.
			return false;
		}
		
		#endregion

		#region DataPoints functions

		#region Helpers
	
		/// <summary>
		/// Replaces every occurrence of sTag in s. String data series supply their raw value and
		/// other series their formatted value. An index past the end of the series replaces the tag
		/// with an empty string: index 5 on a series of 3 values simply removes the tag.
		/// </summary>
		[ MethodImplAttribute( MethodImplOptions.NoInlining ) ]
		internal void ReplaceDataSeriesToken( string sTag, DataSeries ds, int nIndex, ref string s )
		{
			if( nIndex < ds.Count)
			{
				if( ds.DataSeriesType == DataSeriesType.String )
					s = s.Replace( sTag, (string)ds[ nIndex ] );
				else
				{
					string sTmp = ds.FormatValueAt( nIndex );
					s = s.Replace( sTag, sTmp );
				}
			}
			else
				s = s.Replace( sTag, "" );
		}
		/// <summary>
		/// Formats rValue with vf and replaces every occurrence of sTag in s with the result.
		/// </summary>
		[ MethodImplAttribute( MethodImplOptions.NoInlining ) ]
		internal void ReplaceFormattedValue( string sTag, double rValue, ValueFormatting vf, ref string s )
		{
			string sTmp = vf.FormatValue( rValue );
			s = s.Replace( sTag, sTmp );
		}
		#endregion
		#endregion
	}
	
}
