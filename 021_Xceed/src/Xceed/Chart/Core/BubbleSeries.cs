/*
 * Extends the XY scatter series with a third data series of sizes and maps each size linearly into
 * a diameter between MinSize and MaxSize. Before each 3D or 2D render, UpdateScaling recomputes
 * the non-serialized scaling fields from the current sizes. Each BubblePoint then reads those
 * fields through GetBubbleDiameter to size its primitive or GDI shape. The AddBubble overloads
 * append Y, X and size together, so index i in every series describes the same bubble. Compare
 * orders point indices by descending size, with empty sizes last.
 */
using System;
using System.Collections;
using System.ComponentModel;
using System.Drawing;
using System.Runtime.InteropServices;
using Charting.Ranges;
using Xceed.Chart.GraphicsCore;
using Xceed.Chart.GraphicsGL;
using Xceed.Chart.Graphics2D;
using Xceed.Chart.Graphics2D.Shapes;
using Xceed.Chart.Standard;
using Xceed.Chart.Utilities;

namespace Xceed.Chart.Core
{
	[Serializable]
	[ClassInterface( ClassInterfaceType.AutoDual )]
	public class BubbleSeries : XYScatterSeries, IComparer
	{
		internal PointStyle bubbleStyle;
		internal float minSize;
		internal float maxSize;
		internal Xceed.Chart.Standard.FillEffect fillEffect;
		internal Xceed.Chart.Standard.LineProperties lineProperties;
		/// <summary>
		/// Holds one size per data point, kept index-aligned with the Y and X value series.
		/// </summary>
		internal DataSeries sizes;
		/// <summary>
		/// Data-to-diameter factor computed by UpdateScaling; zero means there are no sizes or all
		/// sizes are equal, and GetBubbleDiameter then returns largestSize.
		/// </summary>
		[NonSerialized]
		internal double sizeScale;
		/// <summary>
		/// largestSize and smallestSize are the max and min of maxSize and minSize, so swapped
		/// bounds still give a valid range.
		/// </summary>
		[NonSerialized]
		internal float largestSize;
		[NonSerialized]
		internal float smallestSize;
		/// <summary>
		/// minDataSize and maxDataSize are the smallest and largest values in sizes, or 0 when
		/// there are none.
		/// </summary>
		[NonSerialized]
		internal double minDataSize;
		[NonSerialized]
		internal double maxDataSize;




		[EditorBrowsable( EditorBrowsableState.Never )]
		public BubbleSeries()
		{
			this.bubbleStyle = PointStyle.Ellipse;
			this.minSize = 2.5f;
			this.maxSize = 12.5f;
			this.sizes = new DataSeries( DataSeriesType.Double, "Sizes", DataSeriesMask.BubbleSizes );
			this.lineProperties = new Xceed.Chart.Standard.LineProperties();
			this.fillEffect = new Xceed.Chart.Standard.FillEffect();
			this.fillEffect.SetSolidColor( Color.Red );
		}

		
		[EditorBrowsable( EditorBrowsableState.Never )]
		public override void CreateNonSerializedObjects()
		{
			base.CreateNonSerializedObjects();

			// Keeps an existing point object; the casts to BubblePoint in the render methods need
			// this type.
			if( this.CurrentDataPoint == null )
				this.CurrentDataPoint = new BubbleChartAdapters.BubblePoint();
		}
		

		#region Inherited from System.Collections.IComparer

		/// <summary>
		/// Both arguments must be boxed int indices into sizes, or the casts throw; the values they
		/// refer to are compared, not the objects.
		/// </summary>
		public int Compare( object objA, object objB )
		{
			object objSizeA = this.sizes.GetValueForIndex( (int)objA );
			object objSizeB = this.sizes.GetValueForIndex( (int)objB );
			
			// Empty (DBNull) sizes sort after every real size, and two empty sizes compare equal.
			if( objSizeA == System.DBNull.Value )
			{
				if( objSizeB == System.DBNull.Value )
					return 0;
				else
					return 1;
			}
			else if( objSizeB == System.DBNull.Value )
				return -1;
			
			// Compare integral or floating-point numbers.
			double dSizeA = CommonFunctions.ToDouble( objSizeA );
			double dSizeB = CommonFunctions.ToDouble( objSizeB );

			// Larger sizes come first: with sizes 3 at index 0 and 7 at index 1, Compare(0, 1)
			// returns 1, so index 1 sorts ahead.
			if( dSizeA < dSizeB )
				return 1;
			else if( dSizeA > dSizeB )
				return -1;

			return 0;
		}

		#endregion




		// Public properties

		[Category( "Options" )]
		[Description( "Controls the bubble style." )]
		[DefaultValue( PointStyle.Ellipse )]
		public PointStyle BubbleStyle
		{
			get 
			{
				return this.bubbleStyle;
			}
			set
			{
				this.bubbleStyle = value;
			}
		}	

		
		[Category( "Options" )]
		[Description( "Controls the minimal bubble size." )]
		[DefaultValue( 2.5f )]
		public float MinSize
		{
			get 
			{
				return this.minSize;
			}
			set
			{
				this.minSize = value;
			}
		}	


		[Category( "Options" )]
		[Description( "Controls the maximal bubble size." )]
		[DefaultValue( 12.5f )]
		public float MaxSize
		{
			get 
			{
				return this.maxSize;
			}
			set
			{
				this.maxSize = value;
			}
		}


		[Category( "Series Appearance" )]
		[Description( "Controls the fill effects applied on the bubbles." )]
		public Xceed.Chart.Standard.FillEffect BubbleFillEffect
		{
			get 
			{
				return this.fillEffect;
			}
			set
			{
				this.fillEffect = value;
			}
		}


		[Category( "Series Appearance" )]
		[Description( "Controls the line properties applied on the bubble borders." )]
		public Xceed.Chart.Standard.LineProperties BubbleBorder
		{
			get 
			{
				return this.lineProperties;
			}
			set
			{
				this.lineProperties = value;
			}
		}	


		[Category( "Data Series" )]
		[Description( "Gives you access to the data series containing the bubble sizes" )]
		public DataSeries Sizes
		{
			get 
			{
				return this.sizes;
			}
			set
			{
				// After the sizes series is rebound, back pointers are refreshed so BubblePoint,
				// which caches its parent as a BubbleSeries in UpdateBackpointers, reads the new
				// series.
				DataSeries.RebindSeries( this, ref this.sizes, value );

				ReflectorReplicator repRep = new ReflectorReplicator();
				repRep.UpdateBackpointers( this, this );
			}
		}


        #region Public methods

		public void AddBubble( double y, double x, double size )
		{
			// Adding to all three series in one call keeps their lengths equal; adding to a series
			// directly can leave them misaligned until GetDataSeries aligns them with forceAlign
			// set.
			this.ValueDataSeries.Add( y );
			this.xValueSeries.Add( x );
			this.sizes.Add( size );
		}
		
		
		public void AddBubble( double y, double x, double size, string label )
		{
			this.ValueDataSeries.Add( y );
			this.xValueSeries.Add( x );
			this.sizes.Add( size );
			this.LabelDataSeries.Add( label );
		}
		
		
		public void AddBubble( double y, double x, double size, string label, Xceed.Chart.Standard.FillEffect bubbleFE )
		{
			this.ValueDataSeries.Add( y );
			this.xValueSeries.Add( x );
			this.sizes.Add( size );
			this.LabelDataSeries.Add( label );

			// A per-bubble fill is appended only when given, so the FillEffects list can be
			// shorter than the data; BubblePoint uses the series-wide fill only in legacy fill
			// mode.
			if( bubbleFE != null )
				this.AppearanceSettings.FillEffects.Add( bubbleFE );
		}
		
		
		public void AddBubble( double y, double x, double size, string label, Xceed.Chart.Standard.FillEffect bubbleFE, Xceed.Chart.Standard.LineProperties bubbleBorder )
		{
			this.ValueDataSeries.Add( y );
			this.xValueSeries.Add( x );
			this.sizes.Add( size );
			this.LabelDataSeries.Add( label );

			if( bubbleFE != null )
				this.AppearanceSettings.FillEffects.Add( bubbleFE );
			
			// A null border adds nothing, so the LineProperties list can also be shorter than the
			// data.
			if( bubbleBorder != null )
				this.AppearanceSettings.LineProperties.Add( bubbleBorder );
		}

		#endregion


        #region Data series

		public override DataSeriesCollection GetDataSeries( DataSeriesMask included, DataSeriesMask excluded, bool forceAlign )
		{
			DataSeriesCollection col = base.GetDataSeries( included, excluded, forceAlign );

			// Sizes joins the collection only when the BubbleSizes mask is included and not
			// excluded; alignment is then checked again because the added series may differ in
			// length.
			if( this.MatchesMask( included, excluded, DataSeriesMask.BubbleSizes ) )
				( (ArrayList)col ).Add( this.Sizes );

			if( col.IsAligned() == false )
			{
				if( forceAlign == true )
					col.Align();
			}

			return col;
		}

		
		#endregion


        #region Inherited from Xceed.Chart.Core.SeriesBase

		internal override string GetSeriesTypeStr()
		{
			return "Bubble";
		}


		internal override SeriesType GetSeriesType()
		{
			return SeriesType.Bubble;
		}
		
		
		internal override string GetFormattedString( int index, string sFormatString )
		{
			// A null format yields an empty string; the YSize token is replaced with the size at
			// index before the base class handles the remaining tokens.
			if( sFormatString == null )
				return String.Empty;
			
			string s = sFormatString;
			ReplaceDataSeriesToken( "YSize", this.sizes, index, ref s );
			
			return base.GetFormattedString( index, s );
		}		
		
		
		internal override void GetInflateMinMax( Axis axis, ValueRange info )
		{
			if( this.InflateMarginsEnabled == false )
				return;

			info.Reset();
			
			// Margins grow by the larger size bound whatever the data holds, so a bubble of the
			// largest diameter still fits at the axis edges.
			float size = System.Math.Max( this.maxSize, this.minSize );
			info.ExtendByAxisOffset( axis, size );
			info.ExtendForVerticalAxis( axis, size );
			info.ExtendForCategoryAxis( axis, size );
		}


		internal override void GetEqualMinMaxInflate( ref double rMin, ref double rMax )
		{
			// Used when the axis minimum equals its maximum; for example, all Y values of 5 give a
			// range of 4 to 6.
			rMin -= 1;
			rMax += 1;
		}
		
		
		internal override void PopulateLegendSeries()
		{
			// The legend shows the series-wide BubbleBorder and BubbleFillEffect, not any
			// per-bubble appearance.
			LegendDataItem item = new LegendDataItem( this.SeriesName, this.GetLegendMarkShape(), this.lineProperties, this.fillEffect );
			this.OwnerChart.Legend.Data.Items.AddItem( item );
		}


		internal override LegendMarkShape GetLegendMarkShape()
		{
			return SeriesBase.GetPointLegendMarkShape( this.bubbleStyle );
		}
		

		internal override void SetDataSeries( DataSeriesCollection col )
		{
			base.SetDataSeries( col );			

			foreach( DataSeries dataSeries in col )
			{
				// Every series with the BubbleSizes mask is assigned in turn, so the last one
				// wins; assigning through Sizes also rebinds it.
				if( dataSeries.Mask == DataSeriesMask.BubbleSizes )
					this.Sizes = dataSeries;
			}
		}

        #endregion

        #region 3D rendering

		internal override bool BeforeRender( SceneGL scene )
		{
			base.BeforeRender( scene );

			// Scaling must be refreshed before any point asks for its diameter during this render.
			this.UpdateScaling();

			// Create the primitive (only once).
			scene.AxisParallelPrimitive = scene.GetPointPrimitive( this.bubbleStyle );

			return true;
		}


		internal override void RenderDataPoint( SceneGL scene )
		{
			GLAxisParallelPrimitive prim = scene.AxisParallelPrimitive;
			this.CurrentDataPoint.GetCenter( ref prim.Center );

			// The same diameter is used on all three axes, so bubbles keep equal proportions in
			// 3D.
			float fCubeSize = ( (BubbleChartAdapters.BubblePoint)this.CurrentDataPoint ).GetBubbleDiameter();
			prim.Dimensions.x = fCubeSize;
			prim.Dimensions.y = fCubeSize;
			prim.Dimensions.z = fCubeSize;

			scene.RenderPrimitive( prim, this.CurrentDataPoint.ActiveFillEffect, this.CurrentDataPoint.ActiveLineProperties );
		}

        #endregion


        #region 2D rendering

		internal override bool BeforeRender2D( SceneGDI scene )
		{
			if( base.BeforeRender2D( scene ) == false )
				return false;

			this.UpdateScaling();

			return true;
		}
		
		
		internal override void Render2D( SceneGDI scene, RenderPass rp )
		{
			this.RenderSortedDataPoints2D( scene, rp );
		}
		
		
		internal override void RenderDataPoint2D( SceneGDI scene, RenderPass rp )
		{
            //
			// Get the shape.
            //
            ShapeBase shape;
            SizeF sizef;
            float fX, fY;
            // When the scene supplies a point shape or anti-aliasing is off, coordinates are
            // rounded to whole pixels and clamped to the axis rulers; otherwise unrounded scaling
            // works from the point's bounds.
            if( scene.TryGetPointShape( this.bubbleStyle, out shape ) || ( (GraphicsDeviceGDI)scene ).SmoothingMode != System.Drawing.Drawing2D.SmoothingMode.AntiAlias )
            {
				float fSize = ( (BubbleChartAdapters.BubblePoint)this.CurrentDataPoint ).GetBubbleDiameter();
				sizef = scene.ModelScaleSize( fSize, fSize );
				fX = scene.ModelScaleX( this.CurrentDataPoint.GetXCenter() );
				fY = scene.ModelScaleY( this.CurrentDataPoint.GetYCenter() );

				// Compute X and Y.
				fX = Xceed.Chart.Utilities.CommonFunctions.Round( fX - sizef.Width / 2 );
				// Rounding the top-left corner keeps edges on whole pixels; AlignSegment then
				// adjusts the corner against the ruler's begin and end positions.
				fY = Xceed.Chart.Utilities.CommonFunctions.Round( fY - sizef.Height / 2 );
				Xceed.Chart.Graphics2D.ChartSceneBaseGDI.AlignSegment( ref fX, sizef.Width, scene.ModelScaleX( this.XAxis.RulerInstance.BeginPosition ), scene.ModelScaleX( this.XAxis.RulerInstance.EndPosition ) );
				Xceed.Chart.Graphics2D.ChartSceneBaseGDI.AlignSegment( ref fY, sizef.Height, scene.ModelScaleY( this.YAxis.RulerInstance.BeginPosition ), scene.ModelScaleY( this.YAxis.RulerInstance.EndPosition ) );
			}
			else
			{
				float fSize = ( (BubbleChartAdapters.BubblePoint)this.CurrentDataPoint ).GetBubbleDiameter();
				sizef = scene.ModelScaleSizeNR( fSize, fSize );
				// Both subtract half the diameter from the X center and add it to the Y center,
				// giving the top-left corner in model units: with YBottom 10, YTop 20 and size 4,
				// fY is 17.
				fX = ( this.CurrentDataPoint.XLeft + this.CurrentDataPoint.XRight - fSize ) / 2;
				fY = ( this.CurrentDataPoint.YBottom + this.CurrentDataPoint.YTop + fSize ) / 2;
				fX = scene.ModelScaleXNR( fX );
				fY = scene.ModelScaleYNR( fY );
			}

            shape.m_Rect = new RectangleF( fX, fY, sizef.Width, sizef.Height );

			// The shadow pass draws only the shadow; the other pass sets the elevation and
			// activates the current point's fill and line before rendering.
			if( rp == RenderPass.Shadow )
			{
				shape.RenderShadow();
			}
			else
			{
				shape.m_fElevation = 5.0f;
    
				( (GraphicsDeviceGDI)scene ).ActivateFillEffect( this.CurrentDataPoint.ActiveFillEffect );
				( (GraphicsDeviceGDI)scene ).ActivateLineProperties( this.CurrentDataPoint.ActiveLineProperties, 0 );

				( (BasePrimitive)shape ).Render();
			}
		}

        #endregion




		/// <summary>
		/// With minSize 2.5, maxSize 12.5 and sizes from 10 to 30, sizeScale is 10 / 20 = 0.5, so a
		/// size of 20 maps to 2.5 + 10 * 0.5 = 7.5.
		/// </summary>
		internal void UpdateScaling()
		{
			// Fill in the bubble size members.
			this.largestSize = System.Math.Max( this.maxSize, this.minSize );
			this.smallestSize = System.Math.Min( this.maxSize, this.minSize );
			this.minDataSize = 0;
			this.maxDataSize = 0;
			this.sizeScale = 0;

			object objMin = this.sizes.GetMinimumValue();
			// If sizes has no minimum or maximum value, sizeScale stays 0 and every bubble uses
			// largestSize.
			if( objMin == System.DBNull.Value )
				return;

			object objMax = this.sizes.GetMaximumValue();
			if( objMax == System.DBNull.Value )
				return;

			this.minDataSize = CommonFunctions.ToDouble( objMin );
			this.maxDataSize = CommonFunctions.ToDouble( objMax );

			// Handle the case where all the sizes are the same.
			if( this.maxDataSize == this.minDataSize )
				this.sizeScale = 0;
			else
				this.sizeScale = System.Math.Abs( ( this.largestSize - this.smallestSize ) / ( this.maxDataSize - this.minDataSize ) );
		}
	}
}
