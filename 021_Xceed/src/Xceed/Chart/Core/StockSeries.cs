/*
 * Models an open/high/low/close stock series on top of the XY scatter series. It keeps four
 * parallel columns: open in the inherited value series, and high, low and close in series of its
 * own that are tagged with masks. Points enter through AddStock or the data-series properties and
 * SetDataSeries. The Y-axis range, the point count, label text and legend entries are all derived
 * from those columns and from the style and visibility flags. Each point is drawn by
 * RenderDataPoint for the GL scene or RenderDataPoint2D for GDI, either as a filled bar spanning
 * open to close or as a stick with side ticks, with an optional high-low line in both styles.
 */
using System;
using System.Drawing;
using System.ComponentModel;

using Xceed.Chart.GraphicsCore;
using Xceed.Chart.Standard;
using Xceed.Chart.GraphicsGL;
using Xceed.Chart.Graphics2D;
using Xceed.Chart.Graphics2D.Shapes;
using Xceed.Chart.UIControls;
using Xceed.Chart.Utilities;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using CandleStickRendering;
using Charting.Ranges;

namespace Xceed.Chart.Core
{
	#region StockSeries Class
	/// <summary>
	/// Open values live in the base class's ValueDataSeries, so base code that reads the value
	/// series sees the open column. High, low and close are separate fields.
	/// </summary>
	[ClassInterface( ClassInterfaceType.AutoDual )]
	[Serializable()]
	public class StockSeries : XYScatterSeries
	{
		#region Constructors
		/// Default StockSeries Constructor
[EditorBrowsable( EditorBrowsableState.Never )]
		public StockSeries()
		{
			// These defaults match the DefaultValue attributes on the matching properties, so a
			// designer treats them as unchanged; change both together.
			candleStyle = CandleStyle.Bar;
			candleWidth = 2.5f;
			candleDepthPercent = 50;
			showOpen = true;
			showClose = true;
			showHighLow = true;

			// Only the name of the inherited value series changes, since it doubles as the open
			// column. The other three series carry masks so SetDataSeries and GetDataSeries can
			// pick them out of a collection.
			this.ValueDataSeries.Name = OpenValuesString;
			this.highValues = new DataSeries( DataSeriesType.Double, HighValuesString, DataSeriesMask.HighValues );
			this.lowValues = new DataSeries( DataSeriesType.Double, LowValuesString, DataSeriesMask.LowValues );
			this.closeValues = new DataSeries( DataSeriesType.Double, CloseValuesString, DataSeriesMask.CloseValues );

			// Up points default to gray and down points to red, for both the fill and the line.
			this.upFillEffect = new FillEffect();
			upFillEffect.SetSolidColor( Color.Gray );
			this.downFillEffect = new FillEffect();
			downFillEffect.SetSolidColor( Color.Red );

			this.upLineProps = new LineProperties();
			upLineProps.Color = Color.Gray;
			this.downLineProps = new LineProperties();
			downLineProps.Color = Color.Red;
			this.highLowLineProps = new LineProperties();

			// These are the default legend and label texts that ReplaceUpDownLabels inserts for up
			// and down points.
			this.downLabel = Xceed.Chart.Core.Strings.StockDown;
			this.upLabel = Xceed.Chart.Core.Strings.StockUp;
		}

		#endregion

		#region CreateNonSerializedObjects

		[EditorBrowsable( EditorBrowsableState.Never )]
		public override void CreateNonSerializedObjects()
		{
			// The rendering methods cast CurrentDataPoint to CandleStickPoint. A point that
			// already exists is kept; one is created only when none is present.
			base.CreateNonSerializedObjects();

			if( CurrentDataPoint == null )
				CurrentDataPoint = new CandleStickPoint();
		}
		#endregion

		#region GetSeriesTypeStr

        internal override string GetSeriesTypeStr()
		{
			return ChartStrings.ID_StockSeries;
        }
		#endregion

		#region GetSeriesType

        internal override SeriesType GetSeriesType()
		{
			return SeriesType.Stock;
        }
		#endregion

		#region GetFormattedString

        /// <summary>
        /// The four stock tokens are replaced first, then the up/down label tokens, and the base
        /// class formats what remains. A null format yields an empty string.
        /// </summary>
        internal override string GetFormattedString(int index, string sFormatString)
		{
			if( sFormatString == null )
				return "";

			String retVal = sFormatString;

			// Replace all the stock values
			ReplaceDataSeriesToken( Xceed.Chart.Core.Strings.StockOpenCaption,
				this.ValueDataSeries, index, ref retVal );
			ReplaceDataSeriesToken( Xceed.Chart.Core.Strings.StockHighCaption,
				this.highValues, index, ref retVal );
			ReplaceDataSeriesToken( Xceed.Chart.Core.Strings.StockLowCaption,
				this.lowValues, index, ref retVal );
			ReplaceDataSeriesToken( Xceed.Chart.Core.Strings.StockCloseCaption,
				this.closeValues, index, ref retVal );

			// Up/down labels are resolved before the base call, so the base formatting only ever
			// sees the already substituted text.
			retVal = ReplaceUpDownLabels( index, retVal );
			retVal = base.GetFormattedString( index, retVal );

			return retVal;
		}
		#endregion

		#region CanProduceFormattedString

        /// <summary>
        /// Both conditions must hold: the base class must accept the format, and the format must
        /// still be non-empty after the up/down labels are substituted. For example, a format that
        /// holds only the up-label token, at a point whose open is not below its close, becomes ""
        /// and returns false.
        /// </summary>
        internal override bool CanProduceFormattedString( int nIndex, string sFormatString )
        {
            bool bProduces = base.CanProduceFormattedString( nIndex, sFormatString );
            if( !bProduces )
                return bProduces;

            sFormatString = this.ReplaceUpDownLabels( nIndex, sFormatString );
            return ( sFormatString.Length > 0 );
        }

        #endregion

		#region GetInflateMinMax
        /// <summary>
        /// When inflate margins are disabled, info is left untouched. Otherwise it is cleared and
        /// extended by the candle width along the axis.
        /// </summary>
        internal override void GetInflateMinMax(Axis axis, ValueRange info)
		{
			if( !InflateMarginsEnabled )
				return;
			info.Reset();
			info.ExtendByAxisOffset( axis, candleWidth );
		}
		#endregion

		#region GetMinValue
        /// <summary>
        /// For the Y dimension the result scans the columns in order: open, high, low, close. A
        /// column is skipped by the rules below. The first non-DBNull minimum seeds the result, and
        /// later minima replace it when they are numerically smaller. If every column is skipped or
        /// empty, DBNull is returned. Example: minima of 10, 12, 8 and 11 give 8.
        /// </summary>
        internal override object GetMinValue(DimensionType DimType, int nAxisId)
		{
			if( DimType == DimensionType.YDimension )
			{
				System.Boolean bFirst = true;
				System.Object oMin = System.DBNull.Value;
				System.Object oTemp;
				DataSeries[] oDataSeries = { ValueDataSeries, highValues, lowValues, closeValues };
				for( System.Int32 nCounter = 0; nCounter < 4; nCounter++ )
				{
					// Open and close drop out of the range only in stick style. In bar style the
					// body always spans open to close, so both columns count there.
					if( !showOpen && this.candleStyle == CandleStyle.Stick && nCounter == 0 )
						continue;
					if( !showClose && this.candleStyle == CandleStyle.Stick && nCounter == 3 )
						continue;
					// High and low drop out in every style when the high-low line is hidden.
					if( !showHighLow && ( nCounter == 1 || nCounter == 2 ) )
						continue;
					oTemp = oDataSeries[nCounter].GetMinimumValue();
					if( bFirst )
					{
						if( oTemp != System.DBNull.Value )
						{
							oMin = oTemp;
							bFirst = false;
						}
					}
					else
					{
						if( CommonFunctions.ToDouble( oTemp ) < CommonFunctions.ToDouble( oMin ) )
							oMin = oTemp;
					}
				}
				return oMin;
			}
			return base.GetMinValue( DimType, nAxisId );
		}
		#endregion

		#region GetMaxValue
        /// <summary>
        /// Mirrors GetMinValue with the same skip rules, keeping the largest maximum. Example:
        /// maxima of 15, 20, 9 and 18 give 20.
        /// </summary>
        internal override object GetMaxValue(DimensionType DimType, int nAxisId)
		{
			if( DimType == DimensionType.YDimension )
			{
				System.Boolean bFirst = true;
				System.Object oMax = System.DBNull.Value;
				System.Object oTemp;
				DataSeries[] oDataSeries = { ValueDataSeries, highValues, lowValues, closeValues };
				for( System.Int32 nCounter = 0; nCounter < 4; nCounter++ )
				{
					if( !showOpen && this.candleStyle == CandleStyle.Stick && nCounter == 0 )
						continue;
					if( !showClose && this.candleStyle == CandleStyle.Stick && nCounter == 3 )
						continue;
					if( !showHighLow && ( nCounter == 1 || nCounter == 2 ) )
						continue;
					oTemp = oDataSeries[nCounter].GetMaximumValue();
					if( bFirst )
					{
						if( oTemp != System.DBNull.Value )
						{
							oMax = oTemp;
							bFirst = false;
						}
					}
					else
					{
						if( CommonFunctions.ToDouble( oTemp ) > CommonFunctions.ToDouble( oMax ) )
							oMax = oTemp;
					}
				}
				return oMax;
			}
			return base.GetMaxValue( DimType, nAxisId );
		}
		#endregion

		#region GetEqualMinMaxInflate
        /// <summary>
        /// Widens the range by one unit on each side, so 50..50 becomes 49..51.
        /// </summary>
        internal override void GetEqualMinMaxInflate(ref double rMin, ref double rMax)
		{
			rMin = rMin - 1;
			rMax = rMax + 1;
		}
		#endregion

		#region ******************   Legend   ******************

		#region PopulateLegendSeries

		/// <summary>
		/// Adds a single legend row with the series name and no mark.
		/// </summary>
		internal override void PopulateLegendSeries()
		{
			LegendDataItem _ldi = new LegendDataItem( SeriesName, LegendMarkShape.None, null, null );
			OwnerChart.MainLegend.Data.Items.Add( _ldi );
		}

		#endregion

		#region PopulateLegendSeriesCustom

		/// <summary>
		/// Adds two rows, one for up points and one for down points, each using that side's fill
		/// and line settings. In bar style the mark outline is replaced by a zero-width black line.
		/// In stick style the side's own line properties draw the mark.
		/// </summary>
		internal override void PopulateLegendSeriesCustom()
		{
			//Create LegendDataItem for UpLabel
			LegendDataItem _ldi = new LegendDataItem( this.GetLegendMarkShape() );
			_ldi.Text = upLabel;
			_ldi.LineProps = this.upLineProps;
			_ldi.ShadowProps = this.upLineProps;
			_ldi.FillEffect = this.upFillEffect;
			if( candleStyle == CandleStyle.Bar )
				_ldi.LineProps = new LineProperties( 0, Color.Black );
			else
				_ldi.LineProps = upLineProps;
			
			OwnerChart.MainLegend.Data.Items.Add( _ldi );

			//Create LegendDataItem for DownLabel
			_ldi = new LegendDataItem( this.GetLegendMarkShape() );
			_ldi.Text = downLabel;
			_ldi.ShadowProps = this.downLineProps;
			_ldi.FillEffect = this.downFillEffect;
			if( candleStyle == CandleStyle.Bar )
				_ldi.LineProps = new LineProperties( 0, Color.Black );
			else
				_ldi.LineProps = downLineProps;
			OwnerChart.MainLegend.Data.Items.Add( _ldi );
		}

		#endregion

		#region GetLegendMarkShape

		/// <summary>
		/// Stick style shows no mark because its legend draws a line instead (see HasLegendLine).
		/// Bar style and any other style get a rectangle.
		/// </summary>
		internal override LegendMarkShape GetLegendMarkShape()
		{
			switch( candleStyle )
			{
				case CandleStyle.Stick:
					return LegendMarkShape.None;
				case CandleStyle.Bar:
					return LegendMarkShape.Rectangle;
				default:
					return LegendMarkShape.Rectangle;
			}
		}

		#endregion

		#region GetLegendLineInfo

		/// <summary>
		/// The legend line follows the current point's line in stick style, and the high-low line
		/// otherwise.
		/// </summary>
		internal override void GetLegendLineInfo( out LineProperties lp )
		{
			if( candleStyle == CandleStyle.Stick )
				lp = CurrentDataPoint.LineProps;
			else
				lp = this.highLowLineProps;
		}

		#endregion

		#region HasLegendLine

		internal override System.Boolean HasLegendLine()
		{
			return this.candleStyle == CandleStyle.Stick;
		}

		#endregion

		#endregion

		#region GetCategoriesCount

		/// <summary>
		/// The point count is the length of the shortest column that is actually drawn. High and
		/// low always count. Open and close count when they are shown, or always in bar style. X
		/// values count when useXValuesFlag is set. Example: high 10, low 10, open 8, close 10,
		/// stick style with ShowOpen false gives 10; bar style gives 8.
		/// </summary>
		internal override int GetCategoriesCount()
		{
			int _count = this.HighValues.Count;
			_count = Math.Min( _count, this.LowValues.Count );
			if( showOpen || this.candleStyle == CandleStyle.Bar )
				_count = Math.Min( _count, this.OpenValues.Count );
			if( showClose || this.candleStyle == CandleStyle.Bar )
				_count = Math.Min( _count, this.CloseValues.Count );
			if( this.useXValuesFlag )
				_count = Math.Min( _count, this.XValues.Count );
			return _count;
		}

		#endregion

		#region SetDataSeries
		/// <summary>
		/// The base class binds its own series first. Then high, low and close are picked by mask
		/// through their property setters, so each one is rebound. A mask with no match leaves the
		/// current series in place.
		/// </summary>
		internal override void SetDataSeries( DataSeriesCollection col )
		{
			base.SetDataSeries( col );

			foreach( DataSeries s in col )
			{
				if( s.Mask == DataSeriesMask.HighValues )
					this.HighValues = s;
				else if( s.Mask == DataSeriesMask.LowValues )
					this.LowValues = s;
				else if( s.Mask == DataSeriesMask.CloseValues )
					this.CloseValues = s;
			}
		}
		#endregion

		#region public Methods

		#region Public Properties

		#region  CandleStyle Property

		[Category( "Options" ),
		Description( "Controls the shape of the candle" ),
		DefaultValue( CandleStyle.Bar )]
		public CandleStyle CandleStyle
		{
			get
			{
				return candleStyle;
			}
			set
			{
				candleStyle = value;
			}
		}
		#endregion

		#region  CandleWidth Property

		/// <summary>
		/// The width is used in model units. It sets the axis margin in GetInflateMinMax, and in 3D
		/// stick rendering each tick spans half of it.
		/// </summary>
		[Category( "Options" ),
		Description( "Controls the width of the candle in model units." ),
		DefaultValue( 2.5f )]
		public float CandleWidth
		{
			get
			{
				return candleWidth;
			}
			set
			{
				candleWidth = value;
			}
		}
		#endregion

		#region  CandleDepthPercent Property

		[Category( "Options" ),
		Description( "Controls the candle depth in percents of the chart floor grid depth." ),
		DefaultValue( 50 )]
		public int CandleDepthPercent
		{
			get
			{
				return candleDepthPercent;
			}
			set
			{
				candleDepthPercent = value;
			}
		}
		#endregion

		#region  ShowOpen Property

		/// <summary>
		/// ShowOpen hides the open tick in stick rendering. It also removes the open column from
		/// the Y range in stick style, and from the point count whenever the style is not bar.
		/// </summary>
		[Category( "Options" ),
		Description( "Controls the visibility of the Open value." ),
		DefaultValue( true )]
		public bool ShowOpen
		{
			get
			{
				return showOpen;
			}
			set
			{
				showOpen = value;
			}
		}
		#endregion

		#region  ShowClose Property

		[Category( "Options" ),
		Description( "Controls the visibility of the Close value." ),
		DefaultValue( true )]
		public bool ShowClose
		{
			get
			{
				return showClose;
			}
			set
			{
				showClose = value;
			}
		}
		#endregion

		#region  ShowHighLow Property

		/// <summary>
		/// ShowHighLow hides the high-low line and removes the high and low columns from the Y
		/// range in every style.
		/// </summary>
		[Category( "Options" ),
		Description( "Controls the visibility of the line connecting High ans Low values." ),
		DefaultValue( true )]
		public bool ShowHighLow
		{
			get
			{
				return showHighLow;
			}
			set
			{
				showHighLow = value;
			}
		}
		#endregion

		#region OpenValues (XValues) Property

		[Category( "Data Series" ),
		Description( "Open values data series." )]
        public DataSeries OpenValues
		{
			get
			{
				return ValueDataSeries;
			}
			set
			{
                // RebindSeries swaps the field through the ref argument together with the parent
                // rebindable, and back-pointers are then updated on this series. Every data-series
                // setter here performs the same two steps.
                DataSeries.RebindSeries( this.ParentRebindable, ref ValueDataSeries, value );

			    ReflectorReplicator Reflector = new ReflectorReplicator();
                Reflector.UpdateBackpointers( this, this );
			}
		}
		#endregion

		#region HighValues Property

		[Category( "Data Series" ),
		Description( "High values data series." )]
		public DataSeries HighValues
		{
			get
			{
				return highValues;
			}
			set
			{
                DataSeries.RebindSeries( this.ParentRebindable, ref this.highValues, value );

                ReflectorReplicator Reflector = new ReflectorReplicator();
                Reflector.UpdateBackpointers( this, this );
			}
		}
		#endregion

		#region LowValues Property

		[Category( "Data Series" ),
		Description( "Low values data series." )]
		public DataSeries LowValues
		{
			get
			{
				return lowValues;
			}
			set
			{
                DataSeries.RebindSeries( this.ParentRebindable, ref this.lowValues, value );

                ReflectorReplicator Reflector = new ReflectorReplicator();
                Reflector.UpdateBackpointers( this, this );
			}
		}
		#endregion

		#region CloseValues (YValues) Property

		[Category( "Data Series" ),
		Description( "Close values data series." )]
		public DataSeries CloseValues
		{
			get
			{
				return closeValues;
			}
			set
			{
                DataSeries.RebindSeries( this.ParentRebindable, ref this.closeValues, value );

                ReflectorReplicator Reflector = new ReflectorReplicator();
                Reflector.UpdateBackpointers( this, this );
			}
		}
		#endregion

		#region UpFillEffect Property

		[Category( "Series Appearance" ),
		Description( "fill effect applied on the up Candles." )]
		public FillEffect UpFillEffect
		{
			get
			{
				return upFillEffect;
			}
			set
			{
				upFillEffect = value;
			}
		}

		#endregion

		#region UpLineProps Property

		[Category( "Series Appearance" ),
		Description( "line properties applied on the up Candle and Stick." )]
		public LineProperties UpLineProps
		{
			get
			{
				return upLineProps;
			}
			set
			{
				upLineProps = value;
			}
		}
		#endregion

		#region DownFillEffect Property

		[Category( "Series Appearance" ),
		Description( "fill effect applied on the down Candles." )]
		public FillEffect DownFillEffect
		{
			get
			{
				return downFillEffect;
			}
			set
			{
				downFillEffect = value;
			}
		}
		#endregion

		#region DownLineProps Property

		[Category( "Series Appearance" ),
		Description( "line properties applied on the down Candle and Stick." )]
		public LineProperties DownLineProps
		{
			get
			{
				return downLineProps;
			}
			set
			{
				downLineProps = value;
			}
		}
		#endregion

		#region HighLowLineProps Property

		[Category( "Series Appearance" ),
		Description( "line properties applied on the high low line." )]
		public LineProperties HighLowLineProps
		{
			get
			{
				return highLowLineProps;
			}
			set
			{
				highLowLineProps = value;
			}
		}
		#endregion

		#region UpLabel Property

		[Category( "Options" ),
		Description( "Specified the label of the up data points." )]
		public string UpLabel
		{
			get
			{
				return upLabel;
			}
			set
			{
				upLabel = value;
			}
		}
		#endregion

		#region DownLabel Property

		[Category( "Options" ),
		Description( "Specified the label of the down data points." )]
		public string DownLabel
		{
			get
			{
				return downLabel;
			}
			set
			{
				downLabel = value;
			}
		}
		#endregion

		#endregion

		#region AddStock Methods

		/// <summary>
		/// Appends one value to each of the four columns so they grow together. No X value is
		/// appended, so when useXValuesFlag is set, GetCategoriesCount is limited by the X series.
		/// </summary>
		public void AddStock( double open, double high, double low, double close )
		{
			ValueDataSeries.Add( open );
			this.highValues.Add( high );
			this.lowValues.Add( low );
			this.closeValues.Add( close );
		}

		public void AddStock( double open, double high, double low, double close, double x )
		{
			ValueDataSeries.Add( open );
			this.highValues.Add( high );
			this.lowValues.Add( low );
			this.closeValues.Add( close );
			xValueSeries.Add( x );
		}

		/// <summary>
		/// The fill and line are appended to the per-point appearance series only when they are
		/// non-null. A null therefore leaves that appearance series shorter than the data columns.
		/// </summary>
		public void AddStock( double open, double high, double low, double close, 
			double x, FillEffect fe, LineProperties lp )
		{
			ValueDataSeries.Add( open );
			this.highValues.Add( high );
			this.lowValues.Add( low );
			this.closeValues.Add( close );
			xValueSeries.Add( x );
			if( fe != null )
				this.AppearanceSettings.FillEffectSeries.Add( fe );
			if( lp != null )
				this.AppearanceSettings.LinePropertiesSeries.Add( lp );
		}
		#endregion

		#region GetDataSeries

		/// <summary>
		/// The base class collects its series first, and high, low and close are appended when
		/// their masks match. Alignment is applied only when the collection is not aligned and
		/// forceAlign is set; otherwise it is returned as is.
		/// </summary>
		public override DataSeriesCollection GetDataSeries(
			DataSeriesMask included, DataSeriesMask excluded, bool forceAlign)
		{
			DataSeriesCollection DataSeriesToReturn = base.GetDataSeries(included, excluded, forceAlign);

            if (MatchesMask(included, excluded, DataSeriesMask.HighValues))
			    DataSeriesToReturn.Add( highValues);
			
            if (MatchesMask(included, excluded, DataSeriesMask.LowValues))
                DataSeriesToReturn.Add(lowValues);
			
            if (MatchesMask(included, excluded, DataSeriesMask.CloseValues))
			    DataSeriesToReturn.Add( closeValues);
			
			if(! DataSeriesToReturn.IsAligned())
			{
				if(forceAlign)
					DataSeriesToReturn.Align();
			}
			
			return DataSeriesToReturn;
		}
		#endregion
		
		#region data rendering

		#region RenderDataPoint3D

       /// <summary>
       /// Dispatches on the candle style. A style other than Bar or Stick draws nothing.
       /// </summary>
       internal override void RenderDataPoint(SceneGL scene)
		{
			switch( candleStyle )
			{
				case CandleStyle.Bar:
					RenderBarCandle( scene );
					break;
				case CandleStyle.Stick:
					RenderStickCandle( scene );
					break;
				default:
					break;
			}
		}

		#endregion

		#region RenderBarCandle

		/// <summary>
		/// The box is centered between the open and close coordinates, and its height is their
		/// absolute difference. Example: open 10 and close 14 give center y 12 and height 4,
		/// whichever of the two is larger.
		/// </summary>
		internal void RenderBarCandle( SceneGL gls )
		{
			CandleStickPoint _dsp = ( CandleStickPoint )this.CurrentDataPoint;
				
			float xc = _dsp.GetXCenter();
			float zc = _dsp.GetZCenter();
			GLBar rPrim = gls.Bar;
			// First render bar
			rPrim.Center.x = xc;
			rPrim.Center.z = zc;
			rPrim.Center.y = ( _dsp.OpenCoordinate + _dsp.CloseCoordinate )/ 2F;
			rPrim.Dimensions.x = _dsp.GetAbsXSize();
			rPrim.Dimensions.z = _dsp.GetAbsZSize();
			rPrim.Dimensions.y = Math.Abs( _dsp.CloseCoordinate - _dsp.OpenCoordinate );
			// The first and shadow passes fill the body. The second pass draws the outline and
			// then the high-low line, each only if its line can render.
			switch( CurrentRenderPass )
			{
				case RenderPass.First:
				case RenderPass.Shadow:
					gls.ActivateFillEffect( (FillEffectBase)_dsp.FillEffect );
					// Activate offset for nice outline
					gls.ActivateOffsetNF( (LinePropertiesBase)_dsp.LineProps );
					rPrim.Render();
					break;
				case RenderPass.Second:
					{
                        if (((LinePropertiesBase)_dsp.LineProps).CanRender())
                        {
                            gls.ActivateLineProperties((LinePropertiesBase)_dsp.LineProps);
                            rPrim.RenderBorder();
                        }

                        if (showHighLow &&
                            ((LinePropertiesBase)this.highLowLineProps).CanRender())
                        {
                            gls.ActivateLineProperties((LinePropertiesBase)this.highLowLineProps);

                            // The high-low line is a vertical segment through the bar's center,
                            // running from the low coordinate to the high coordinate.
                            GLLine rLine = gls.Line;
                            rLine.v1.x = rLine.v2.x = xc;
                            rLine.v1.z = rLine.v2.z = zc;
                            rLine.v1.y = _dsp.LowCoordinate;
                            rLine.v2.y = _dsp.HighCoordinate;
                            rLine.RenderBorder();
                        }
                        break;
                    }
				default:
					break;
			}

		}
		#endregion

		#region RenderStickCandle

        /// <summary>
        /// The stick is drawn with line borders only, so it appears only on the second pass and
        /// only if the point's line can render.
        /// </summary>
        internal void RenderStickCandle(SceneGL gls)
        {
            // Render on the second pass
            if (CurrentRenderPass != RenderPass.Second)
                return;
            // Check if we can draw the stick
            if (!((LinePropertiesBase)CurrentDataPoint.LineProps).CanRender())
                return;

            CandleStickPoint _dsp =
            (CandleStickPoint)this.CurrentDataPoint;

            float xc = _dsp.GetXCenter();
            float zc = _dsp.GetZCenter();

            GLLine rLine = gls.Line;
            gls.ActivateLineProperties((LinePropertiesBase)CurrentDataPoint.LineProps);

            // The open tick extends left and the close tick extends right, each by half the candle
            // width. Example: center 5 and width 2.5 give an open tick from 5 to 3.75 and a close
            // tick from 5 to 6.25.
            if (showOpen)
            {
                rLine.v1.x = xc;
                rLine.v2.x = xc - candleWidth / 2;
                rLine.v1.y = rLine.v2.y = _dsp.OpenCoordinate;
                rLine.v1.z = rLine.v2.z = zc;
                rLine.RenderBorder();
            }
            if (showClose)
            {
                rLine.v1.x = xc;
                rLine.v2.x = xc + candleWidth / 2;
                rLine.v1.y = rLine.v2.y = _dsp.CloseCoordinate;
                rLine.v1.z = rLine.v2.z = zc;
                rLine.RenderBorder();
            }
            if (showHighLow)
            {
                rLine.v1.x = rLine.v2.x = xc;
                rLine.v1.z = rLine.v2.z = zc;
                rLine.v1.y = _dsp.LowCoordinate;
                rLine.v2.y = _dsp.HighCoordinate;
                rLine.RenderBorder();
            }
        }
		#endregion

		#region RenderDataPoint2D

		/// <summary>
		/// The high-low line is drawn before the bar or ticks, so a bar body is painted over it. On
		/// the shadow pass each shape renders its shadow; on other passes the fill and line
		/// properties are activated and the shape is rendered.
		/// </summary>
		internal override void RenderDataPoint2D( SceneGDI scene, RenderPass rp )
		{
			ChartRectangle rect = ( (GraphicsDeviceGDI)scene ).Rectangle;
			Line line = ( (GraphicsDeviceGDI)scene ).Line;
			
			CandleStickPoint _dspGDI =
				(CandleStickPoint)this.CurrentDataPoint;

			// Render the high low line if necessary
			if( showHighLow )
			{
				// Decide which line props to use for the high low line
				LineProperties lp = ( candleStyle == CandleStyle.Bar ) ? 
					this.highLowLineProps : _dspGDI.LineProps;
				
				if( lp.CanRender() )
				{
					line.v1.X = line.v2.X = scene.ModelScaleX( 
						_dspGDI.GetXCenter() );

					line.v1.Y = scene.ModelScaleY( _dspGDI.LowCoordinate );

					line.v2.Y = scene.ModelScaleY( _dspGDI.HighCoordinate );

					if (rp == RenderPass.Shadow)
						line.RenderShadow(lp);
					else
					{
						scene.ActivateLineProperties(lp, 0);
						line.Render();
					}
				}
			}

			switch( candleStyle )
			{
				case CandleStyle.Bar:
				{
					// Render the bar
					rect.m_Rect = scene.MapNormRectPoints(
						_dspGDI.LeftCoordinate,
						_dspGDI.CloseCoordinate,
						_dspGDI.RightCoordinate,
						_dspGDI.OpenCoordinate );

					if (rp == RenderPass.Shadow)
						rect.RenderShadow();
					else
					{
						scene.ActivateFillEffect( (FillEffectBase)_dspGDI.FillEffect );
						scene.ActivateLineProperties( (LinePropertiesBase)_dspGDI.LineProps, 0 );
						rect.Render();
					}

					break;
				}
				case CandleStyle.Stick:
				{
					if (!((LinePropertiesBase)_dspGDI.LineProps).CanRender())
						break;

					scene.ActivateLineProperties((LinePropertiesBase)_dspGDI.LineProps, 0);
					// Both ticks start at the center x. Only the far end x and the y value change
					// between the open tick and the close tick.
					line.v1.X = scene.ModelScaleX(_dspGDI.GetXCenter());

					if (showOpen)
					{
						line.v2.X = scene.ModelScaleX(_dspGDI.LeftCoordinate);
						line.v1.Y = line.v2.Y =
							scene.ModelScaleY(_dspGDI.OpenCoordinate);

						if (rp == RenderPass.Shadow)
							line.RenderShadow(_dspGDI.LineProps);
						else
							line.Render();
					}

					if (showClose)
					{
						line.v2.X = scene.ModelScaleX(_dspGDI.RightCoordinate);
						line.v1.Y = line.v2.Y =
							scene.ModelScaleY(_dspGDI.CloseCoordinate);

						if (rp == RenderPass.Shadow)
							line.RenderShadow(_dspGDI.LineProps);
						else
							line.Render();
					}

					break;
				}
				default:
					break;
			}
		}
		#endregion

		#region ReplaceUpDownLabels Method

		/// <summary>
		/// A point counts as up only when its open is strictly below its close. Example: open 10
		/// and close 12 insert the up label; open 12 and close 12 insert the down label. The token
		/// that does not apply is replaced with an empty string.
		/// </summary>
		protected internal string ReplaceUpDownLabels( int nIndex, string sFormat )
		{
			if( CommonFunctions.ToDouble( this.ValueDataSeries.GetValueForIndex( nIndex ) ) <
				CommonFunctions.ToDouble( this.closeValues.GetValueForIndex( nIndex ) ) )
			{
				sFormat = sFormat.Replace( Xceed.Chart.Core.Strings.StockUpLabel, upLabel );
				sFormat = sFormat.Replace( Xceed.Chart.Core.Strings.StockDownLabel, "" );
			}
			else
			{
				sFormat = sFormat.Replace( Xceed.Chart.Core.Strings.StockUpLabel, "" );
				sFormat = sFormat.Replace( Xceed.Chart.Core.Strings.StockDownLabel, downLabel );
			}

			return sFormat;
		}

		#endregion

		#endregion

		#endregion

		#region Data Members


		/// <summary>
		/// Style, width and visibility flags are read by the range, count, legend and rendering
		/// code. The three data series and the up/down appearance objects are replaced only through
		/// their properties, SetDataSeries or the constructor.
		/// </summary>
		internal CandleStyle candleStyle;
		internal float candleWidth;
		internal int candleDepthPercent;
		internal bool showOpen;
		internal bool showClose;
		internal bool showHighLow;
		internal string upLabel;
		internal string downLabel;
		internal DataSeries highValues;
		internal DataSeries lowValues;
		internal DataSeries closeValues;
		internal FillEffect upFillEffect;
		internal FillEffect downFillEffect;
		internal LineProperties upLineProps;
		internal LineProperties downLineProps;
		internal LineProperties highLowLineProps;
		#endregion		
	}
	#endregion
}
