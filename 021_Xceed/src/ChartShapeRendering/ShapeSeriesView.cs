/*
 * Computes the 3D bounding box of one shape data point from its center value and its size along
 * each axis, and chooses its fill and border. UpdateBackpointers has to run first, because it
 * caches the shape parent and the Z data series that the other methods read. Each Calculate method
 * reads the center and the size at DataPointIndex and writes a pair of bounds. How the size is
 * applied depends on the unit set for that axis. CanProduceValidValues rejects a point whose used
 * Z value or any size is DBNull.
 */
using System;
using System.Data.Common;
using Xceed.Chart.Core;
using System.ComponentModel;

using Xceed.Chart.Utilities;

namespace ChartShapeRendering
{
  [EditorBrowsable( EditorBrowsableState.Never )]
  internal class ShapeSeriesView : SeriesRendering.ChartElementBase
  {
    [NonSerialized]
    protected ShapeSeries m_parentShapeSeries;

    [NonSerialized]
    protected DataSeries ZData;
    #region Life Span
    public ShapeSeriesView()
    {
    }


    [EditorBrowsable( EditorBrowsableState.Never )]
    public override void UpdateBackpointers( Xceed.Chart.Utilities.IRebindableParent parent )
    {
      base.UpdateBackpointers( parent );

      // The base call sets m_parentSeries, and the cast here throws InvalidCastException if that
      // parent is not a ShapeSeries.
      m_parentShapeSeries = (ShapeSeries) m_parentSeries;
      ZData = m_parentShapeSeries.zValuesSeries;
    }
    #endregion Life Span

    #region Calculations

    public override void CalculateXDimCoordinates()
    {
      double xVal;

      // Without X values, the point's index is its X position, so point 3 is centered at 3.
      if( m_parentShapeSeries.useXValuesFlag )
      {
        xVal = CommonFunctions.ToDouble( m_valuesXSeries.GetValueForIndex( this.DataPointIndex ) );
      }
      else
      {
        xVal = this.DataPointIndex;
      }

      double dWidth = CommonFunctions.ToDouble( m_parentShapeSeries.xSizesSeries.GetValueForIndex( this.DataPointIndex ) );

      double dHalfWidth = dWidth / 2;

      MeasurementUnits measurementUnit = m_parentShapeSeries.xSizesUnitsValue;

      switch( measurementUnit )
      {
        // Here the size is in model units and is applied after the center is mapped. A center that
        // maps to 10 with width 4 gives bounds of 8 and 12.
        case MeasurementUnits.Model:
          this.m_upperLeftX = this.m_lowerRightX = m_parentSeries.XAxis.GetValueCoordinate( xVal );

          this.m_upperLeftX -= (float) dHalfWidth;
          this.m_lowerRightX += (float) dHalfWidth;

          break;

        // Here the size is in axis value units, so each edge is mapped through the axis on its
        // own. A center of 5 with width 2 maps the values 4 and 6.
        case MeasurementUnits.Scale:
          this.m_upperLeftX = m_parentSeries.XAxis.GetValueCoordinate( xVal - dHalfWidth );
          this.m_lowerRightX = m_parentSeries.XAxis.GetValueCoordinate( xVal + dHalfWidth );

          break;

        case MeasurementUnits.Pixel:
          break;

      } //switch
    }

    public override void CalculateYDimCoordinates()
    {
      // Unlike X, Y is always read from the Y values and has no index fallback.
      double yVal = CommonFunctions.ToDouble( m_valuesYSeries.GetValueForIndex( this.DataPointIndex ) );
      double dHeight = CommonFunctions.ToDouble( m_parentShapeSeries.ySizesSeries.GetValueForIndex( this.DataPointIndex ) );

      double dHalfHeight = dHeight / 2;

      MeasurementUnits measurementUnit = m_parentShapeSeries.ySizesUnitsValue;

      switch( measurementUnit )
      {
        case MeasurementUnits.Model:
          // Same as the Model case for X: the half height is added after the center is mapped.
          this.m_upperLeftY = this.m_lowerRightY = m_parentSeries.YAxis.GetValueCoordinate( yVal );

          this.m_upperLeftY -= (float) dHalfHeight;
          this.m_lowerRightY += (float) dHalfHeight;

          break;

        case MeasurementUnits.Scale:
          this.m_upperLeftY = m_parentSeries.YAxis.GetValueCoordinate( yVal - dHalfHeight );
          this.m_lowerRightY = m_parentSeries.YAxis.GetValueCoordinate( yVal + dHalfHeight );

          break;

        case MeasurementUnits.Pixel:
          break;

      } //switch

    }

    public override void CalculateZDimCoordinates()
    {
      double zVal;

      if( m_parentShapeSeries.UseZValuesFlag )
      {
        zVal = CommonFunctions.ToDouble( ZData.GetValueForIndex( this.DataPointIndex ) );
      }
      else
      {
        // Without Z values, the series index is used as the depth position, so each series takes
        // its own depth slot.
        zVal = m_parentSeries.GetSeriesIndex();
      }

      double dDepth = CommonFunctions.ToDouble( m_parentShapeSeries.zSizesSeries.GetValueForIndex( this.DataPointIndex ) );

      double dHalfDepth = dDepth / 2;

      MeasurementUnits measurementUnit = m_parentShapeSeries.zSizesUnitsValue;

      switch( measurementUnit )
      {
        case MeasurementUnits.Model:
          this.m_rearZ = this.m_frontZ = m_parentSeries.ZAxis.GetValueCoordinate( zVal );

          this.m_rearZ -= (float) dHalfDepth;
          this.m_frontZ += (float) dHalfDepth;

          break;

        case MeasurementUnits.Scale:
          this.m_rearZ = m_parentSeries.ZAxis.GetValueCoordinate( zVal - dHalfDepth );
          this.m_frontZ = m_parentSeries.ZAxis.GetValueCoordinate( zVal + dHalfDepth );
          break;

        case MeasurementUnits.Pixel:
          break;

      } //switch

    }

    public override void DetermineFillAppearance()
    {
      // Only in Series mode does the series-wide shape fill replace the per-point result from the
      // base class.
      if( m_parentSeries.AppearanceSettings.FillApplicationMode != LabelApplicationMode.Series )
      {
        base.DetermineFillAppearance();
        return;
      }

      m_fillAppearance = m_parentShapeSeries.shapeFillEffectValue;
    }
    public override void DetermineLineAppearance()
    {
      // The border follows the same rule as the fill: the series-wide border is used only in
      // Series mode.
      if( m_parentSeries.AppearanceSettings.LineApplicationMode != LabelApplicationMode.Series )
      {
        base.DetermineLineAppearance();
        return;
      }

      m_lineAppearance = m_parentShapeSeries.shapeBorderValue;
    }

    #endregion Calculations

    #region Logic Methods

    internal override bool CanProduceValidValues()
    {
      if( !base.CanProduceValidValues() )
      {
        return false;
      }

      // The Z value is checked only when Z values are used. All three sizes are always checked,
      // because each Calculate method reads its size.
      if( m_parentShapeSeries.UseZValues && ( ZData.GetValueForIndex( this.DataPointIndex ) == System.DBNull.Value ) )
      {
        return false;
      }

      if( m_parentShapeSeries.xSizesSeries.GetValueForIndex( this.DataPointIndex ) == System.DBNull.Value )
      {
        return false;
      }

      if( m_parentShapeSeries.ySizesSeries.GetValueForIndex( this.DataPointIndex ) == System.DBNull.Value )
      {
        return false;
      }

      if( m_parentShapeSeries.zSizesSeries.GetValueForIndex( this.DataPointIndex ) == System.DBNull.Value )
      {
        return false;
      }

      return true;
    }
    #endregion Logic Methods

  }
}
