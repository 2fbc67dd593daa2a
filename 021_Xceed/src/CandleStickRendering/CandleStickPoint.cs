/*
 * Computes the geometry and colors of one candlestick in a stock series. Calculate runs the X, Y
 * and Z coordinate steps and then DetermineVertOrientation. X narrows the base span to the series'
 * candleWidth, Y maps open, high, low and close through the Y axis, and Z sets depth by candle
 * style. Fill and line settings switch between up and down variants by comparing the open and
 * close coordinates. UpdateBackpointers must set ParentSeries before any of these run, because
 * they all read it.
 */
using System;
using System.ComponentModel;

using Xceed.Chart.GraphicsCore;
using Xceed.Chart.Utilities;


namespace CandleStickRendering
{
	[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
	[System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.AutoDual)]
	internal class CandleStickPoint : SeriesRendering.ChartElementBase
	{
		/// <summary>
		/// Value-axis coordinates of open, high, low and close for this point, written by
		/// CalculateYDimCoordinates and compared by the appearance methods.
		/// </summary>
		internal float OpenCoordinate;
		internal float HighCoordinate;
		internal float LowCoordinate;
		internal float CloseCoordinate;
		internal Xceed.Chart.Core.StockSeries ParentSeries;

		public CandleStickPoint():base()
		{
			OpenCoordinate = 0f;
			HighCoordinate = 0f;
			LowCoordinate = 0f;
			CloseCoordinate = 0f;
		}

		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		override public void UpdateBackpointers( Xceed.Chart.Utilities.IRebindableParent newSeries )
		{
			base.UpdateBackpointers( newSeries );

			// The cast reads t90RhsYAFF after the base update has run; an explicit cast throws
			// InvalidCastException if that object is not a StockSeries.
			ParentSeries = (Xceed.Chart.Core.StockSeries)this.t90RhsYAFF;
		}

		override public bool CanRenderLines()
		{
			// Lines are drawn if either the per-point line properties or the series' high-low line
			// properties can render.
			return this.RZdRX6JloD.CanRender() || this.ParentSeries.highLowLineProps.CanRender();
		}

		public override void Calculate()
		{
			this.CalculateXDimCoordinates();
			this.CalculateYDimCoordinates();
			this.CalculateZDimCoordinates();
			// DetermineVertOrientation runs last, after all three coordinate steps have been set.
			this.DetermineVertOrientation();
		}

		public override void CalculateXDimCoordinates()
		{
			base.CalculateXDimCoordinates();

			// The candle is re-centred on the base span: a base span of 10 to 30 with candleWidth
			// 8 gives center 20 and a new span of 16 to 24.
			float center = ( this.WxyRI2gfri + this.hP9RW4YkvN ) / 2;
			this.WxyRI2gfri = center - ( float )this.ParentSeries.candleWidth / 2;
			this.hP9RW4YkvN = center + ( float )this.ParentSeries.candleWidth / 2;
		}

		public override void CalculateYDimCoordinates()
		{
			Xceed.Chart.Core.Axis valueAxis = this.t90RhsYAFF.YAxis;

			// Each of the four values at index XM9RFSHP5C is converted to double and mapped
			// through the same Y axis.
			OpenCoordinate = valueAxis.GetValueCoordinate( Xceed.Chart.Utilities.CommonFunctions.ToDouble( this.ParentSeries.ValueDataSeries.GetValueForIndex( this.XM9RFSHP5C ) ) );
			HighCoordinate = valueAxis.GetValueCoordinate( Xceed.Chart.Utilities.CommonFunctions.ToDouble( this.ParentSeries.highValues.GetValueForIndex( this.XM9RFSHP5C ) ) );
			CloseCoordinate = valueAxis.GetValueCoordinate( Xceed.Chart.Utilities.CommonFunctions.ToDouble( this.ParentSeries.closeValues.GetValueForIndex( this.XM9RFSHP5C ) ) );
			LowCoordinate = valueAxis.GetValueCoordinate( Xceed.Chart.Utilities.CommonFunctions.ToDouble( this.ParentSeries.lowValues.GetValueForIndex( this.XM9RFSHP5C ) ) );

			// Both bounds start at the open coordinate and widen over the other three: open 50,
			// high 20, low 80, close 40 leave rEeRP5b6TE at 20 and jLDRbeYDwp at 80.
			this.rEeRP5b6TE = this.OpenCoordinate;
			this.jLDRbeYDwp = this.OpenCoordinate;

			float[] vals = new float[ 3 ];

			vals[ 0 ] = this.HighCoordinate;
			vals[ 1 ] = this.LowCoordinate;
			vals[ 2 ] = this.CloseCoordinate;

			float value;
			for( int i = 0; i < vals.Length; i++ )
			{
				value = vals[ i ];

				if( this.rEeRP5b6TE > value )
				{
					this.rEeRP5b6TE = value;
				}

				if( this.jLDRbeYDwp < value )
				{
					this.jLDRbeYDwp = value;
				}
			}
		}

		public override void CalculateZDimCoordinates()
		{
			// The Z axis first fills both depth bounds for this series index, and the candle style
			// then adjusts them.
			this.t90RhsYAFF.ZAxis.mZlfb15fpJ( this.t90RhsYAFF.GetSeriesIndex(), ref this.zwjROb00Iw, ref this.ov8RYQQhBF );

			switch( ParentSeries.candleStyle )
			{
				case Xceed.Chart.Core.CandleStyle.Bar:
					{
						// In Bar style, with GetAbsZSize 20 and candleDepthPercent 75, absSize is
						// 5, so each bound moves by 2.5.
						float absSize = this.GetAbsZSize() * ( 100 - ParentSeries.candleDepthPercent ) / 100;

						this.zwjROb00Iw -= absSize / 2;
						this.ov8RYQQhBF += absSize / 2;
						break;
					}
				case Xceed.Chart.Core.CandleStyle.Stick:
					{
						// In Stick style both bounds collapse to their midpoint, which gives zero
						// depth; any other style keeps the axis range.
						float avg = ( this.zwjROb00Iw + this.ov8RYQQhBF ) / 2;
						this.zwjROb00Iw = avg;
						this.ov8RYQQhBF = avg;
						break;
					}
				default:
					break;
			}
		}

		public override void CalculateForAppearance()
		{
			// Only the Y step is rerun, because the up/down choice depends only on the open and
			// close coordinates.
			this.CalculateYDimCoordinates();
		}

		public override void DetermineFillAppearance()
		{
			if( this.t90RhsYAFF.AppearanceSettings.hIcRnTYxDS == default( Xceed.Chart.GraphicsCore.NullableColorAssignStyle ) )
			{
				// When open equals close, the down fill is chosen.
				this.V5fRUvZrBW = this.OpenCoordinate < this.CloseCoordinate ? ParentSeries.upFillEffect : ParentSeries.downFillEffect;
			}
			else
			{
				base.DetermineFillAppearance();
			}
		}

		public override void DetermineLineAppearance()
		{
			if( this.t90RhsYAFF.AppearanceSettings.e1NRjRRgwC == default( Xceed.Chart.GraphicsCore.NullableColorAssignStyle ) )
			{
				// When open equals close, the down line properties are chosen.
				this.RZdRX6JloD = this.OpenCoordinate < this.CloseCoordinate ? ParentSeries.upLineProps : ParentSeries.downLineProps;
			}
			else
			{
				base.DetermineLineAppearance();
			}
		}

		internal override bool CanProduceValidValues()
		{
			// X values are checked only when useXValuesFlag is set; a DBNull in any required list
			// makes the point invalid.
			if( this.ParentSeries.useXValuesFlag && this.ParentSeries.XValues.GetValueForIndex( this.XM9RFSHP5C ) == DBNull.Value )
				return false;

			if( this.ParentSeries.HighValues.GetValueForIndex( this.XM9RFSHP5C ) == DBNull.Value )
				return false;

			if( this.ParentSeries.LowValues.GetValueForIndex( this.XM9RFSHP5C ) == DBNull.Value )
				return false;

			if( this.ParentSeries.OpenValues.GetValueForIndex( this.XM9RFSHP5C ) == DBNull.Value )
				return false;

			if( this.ParentSeries.CloseValues.GetValueForIndex( this.XM9RFSHP5C ) == DBNull.Value )
				return false;

			return true;
		}

		internal override void CheckForEmptyDP()
		{
			// Uses the same test as CanProduceValidValues but reads through the indexers, and
			// stores the result in VnURpLe2KK.
			this.VnURpLe2KK =
				this.ParentSeries.OpenValues[ this.XM9RFSHP5C ] == DBNull.Value ||
				this.ParentSeries.HighValues[ this.XM9RFSHP5C ] == DBNull.Value ||
				this.ParentSeries.LowValues[ this.XM9RFSHP5C ] == DBNull.Value ||
				this.ParentSeries.CloseValues[ this.XM9RFSHP5C ] == DBNull.Value ||
				( this.ParentSeries.useXValuesFlag && this.ParentSeries.XValues[ this.XM9RFSHP5C ] == DBNull.Value );
		}
	}
}
