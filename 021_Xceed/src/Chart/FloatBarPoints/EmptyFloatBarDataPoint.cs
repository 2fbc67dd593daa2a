/*
 * Represents a floating bar point whose bar runs from a start value to an end value, both read at
 * the same index of the parent float bar series. UpdateBackpointers must run first, since it sets
 * the typed series that every override reads. The X and Z extents are resized by the series width
 * and depth percentages. The point counts as empty when either value is DBNull.
 */
using System;
using System.ComponentModel;
using System.Runtime.InteropServices;

using Xceed.Chart.Utilities;
using Xceed.Chart.Graphics2D;
using Xceed.Chart.UIControls;
using Xceed.Chart.Standard;
using Xceed.Chart.Core;

namespace Chart.FloatBarPoints
{
	[EditorBrowsable(EditorBrowsableState.Never)]
	[ClassInterface(ClassInterfaceType.AutoDual)]
	internal class EmptyFloatBarDataPoint: SeriesPoints.DataPoint
	{
		[NonSerialized]
		protected double startYValue;
		[NonSerialized]
		protected double m_endYValue;
		/// <summary>
		/// Typed copy of m_parentSeries, set only by UpdateBackpointers and not serialized, so it
		/// stays null until that call.
		/// </summary>
		[NonSerialized]
		protected Xceed.Chart.Core.FloatBarSeries floatBarSeries;
		
		public EmptyFloatBarDataPoint()
		{
		}
		
		[EditorBrowsable(EditorBrowsableState.Never)]
		public override void UpdateBackpointers( IRebindableParent parent )
		{
			base.UpdateBackpointers (parent);
			floatBarSeries = (Xceed.Chart.Core.FloatBarSeries) this.m_parentSeries;
		}
		
		public override void CalculateXDimCoordinates()
		{
			base.CalculateXDimCoordinates();				
			
			// For example, with GetAbsXSize 40 and WidthPercentValue 75, newXDimSize is 40 * 25 /
			// 100 = 10, so m_xStart rises by 5 and m_xEnd drops by 5.
			float newXDimSize = this.GetAbsXSize() * (100 - this.floatBarSeries.WidthPercentValue ) / 100f ; 
			this.m_xStart += newXDimSize / 2 ;
			this.m_xEnd -= newXDimSize / 2 ;
		}

		public override void CalculateYDimCoordinates()
		{
			this.startYValue = CommonFunctions.ToDouble( this.floatBarSeries.ValueDataSeries.GetValueForIndex( this.m_dataPointIndex ));
			this.m_endYValue = CommonFunctions.ToDouble( this.floatBarSeries.EndValuesSeries.GetValueForIndex( this.m_dataPointIndex ));
			
			this.m_startYCoord = this.floatBarSeries.YAxis.GetValueCoordinate( this.startYValue );
			this.m_endYCoord = this.floatBarSeries.YAxis.GetValueCoordinate( this.m_endYValue );
		}
		
		public override void CalculateZDimCoordinates()
		{
			// Uses the series index rather than the point index, so every point of one series gets
			// the same Z slot.
			this.floatBarSeries.ZAxis.GetIndexCoordinate( this.m_parentSeries.GetSeriesIndex() , ref this.m_zStart , ref this.m_zEnd );
			
			// Unlike X, start moves down and end moves up by half of this amount.
			float newZDimSize = this.GetAbsZSize() * ( 100 - this.floatBarSeries.DepthPercentValue ) / 100f ; 
			this.m_zStart -= newZDimSize / 2 ;
			this.m_zEnd += newZDimSize / 2 ;
		}

		public override void DetermineFillAppearance()
		{
			if ( this.m_parentSeries.AppearanceSettings.FillModeValue == AppearanceFillMode.Series )
            {
                this.m_fillEffect = this.floatBarSeries.FloatBarFillEffectValue;
            }
            else
            {
                base.DetermineFillAppearance();
            }
		}

        public override void DetermineLineAppearance()
        {
            if (this.m_parentSeries.AppearanceSettings.LineModeValue == AppearanceLineMode.Series)
            {
                this.m_lineProps = this.floatBarSeries.FloatBarBorderValue;
            }
            else
            {
                base.DetermineLineAppearance();
            }
        }

		public override void DetermineVertOrientation()
		{
			// Equal start and end values give Below.
			this.m_vertOrientation = (this.m_endYValue > this.startYValue ) ? OrientationKinds.VertOrientation.Above : OrientationKinds.VertOrientation.Below;
		}

		internal override bool CanProduceValidValues()
		{
            if ( !base.CanProduceValidValues() )
            {
                return false ;
            }

            // A missing end value fails the check even when the base check passes.
            if ( this.floatBarSeries.EndValues.GetValueForIndex( this.m_dataPointIndex ) == System.DBNull.Value )
            {
                return false ;
            }
            
            return true ;
		}

		internal override void CheckForEmptyDP()
		{
            // A missing start value or a missing end value marks the point empty.
            this.m_isEmptyDP = ( (this.m_values[ this.m_dataPointIndex ] == System.DBNull.Value) || ( this.floatBarSeries.EndValues[ this.m_dataPointIndex ] == System.DBNull.Value ) ) ;
		}
	}
}
