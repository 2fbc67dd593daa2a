/*
 * Positions one polar series data point: it reads the point's own value and the matching value
 * from the parent series' Y data, turns them into a position through the chart's polar axis, and
 * marks points with a DBNull value as empty or invalid. UpdateBackpointers must run before
 * Calculate, because it sets the parent and value-series references that the other methods read.
 */
using System;
using System.ComponentModel;
using Xceed.Chart.Core;
using Xceed.Chart.GraphicsCore;
using Xceed.Chart.Utilities;

  [ EditorBrowsable( EditorBrowsableState.Never ) ]
	internal class PolarSeriesPoint : SeriesPoints.DataPoint
	{
		internal double RadialValue;
    /// <summary>
    /// Both references are left out of serialization and are restored by UpdateBackpointers.
    /// </summary>
    [NonSerialized]
    protected PolarSeries ParentSeries;
    [NonSerialized]
    protected DataSeries ValueSeries;
    public PolarSeriesPoint()
		{

		}

    [EditorBrowsable( EditorBrowsableState.Never )]
		public override void UpdateBackpointers( IRebindableParent _parent )
		{
			base.UpdateBackpointers( _parent );
			ParentSeries = ( PolarSeries )m_rParent;
			ValueSeries = ParentSeries.YSeriesData;
		}
		public override void Calculate()
		{
			m_xValue = CommonFunctions.ToDouble( m_pointValues.GetValueForIndex( m_nDataPointIndex ) );
			RadialValue = CommonFunctions.ToDouble( ValueSeries.GetValueForIndex( m_nDataPointIndex ) );

			PolarAxis polar = ( PolarAxis )( ParentSeries.ParentGraphBase.Axes.GetAxis( (int)AxisType.Polar ) );

			// The point's own value is the distance along the axis, and the Y value plus the begin
			// angle is the angle in degrees. For example, value 10 and Y 30 with begin angle 15 go
			// at distance 10 along 45 degrees.
			Vector pos = polar.GetPointPosition( m_xValue, RadialValue + polar.m_beginAngle );

			m_fPosX1 = pos.x;
			m_fPosX2 = pos.x;
			m_fPosY1 = pos.y;
			m_fPosY2 = pos.y;

			if( ParentSeries.Markers.Visible )
			{
				if( !( ParentSeries.Markers.CenterOnDataPoint ) )
				{
					pos.z = ParentSeries.Markers.Depth / 2;
				}
				// With visible markers the point is raised one unit in depth, starting from half
				// the marker depth when markers are not centered on it.
				pos.z = pos.z + 1;
			}

			float dbConst = ParentSeries.CalculateDepthOrthogonalOffset();
			m_fPosZ1 = pos.z + dbConst;
			m_fPosZ2 = pos.z + dbConst;
			DetermineInteractivity();
		}

		public override void DetermineLineAppearance()
		{
			if( m_rParent.DataPointAppearance.LineAppearance == AppearanceMode.SeriesBased )
			{
				m_linePropertiesBase = ParentSeries.LineProperties;
			}
			else
			{
				base.DetermineLineAppearance();
			}
		}

		public override void DetermineFillAppearance()
		{
			if( m_rParent.DataPointAppearance.FillAppearance == AppearanceMode.SeriesBased )
			{
				m_fillEffect = ParentSeries.FillEffect;
			}
			else
			{
				base.DetermineFillAppearance();
			}
		}

		// Methods
		internal override bool CanRenderDataLabel()
		{
			return true;
		}

		internal override bool CanProduceValidValues()
		{
			if( base.CanProduceValidValues() == false )
				return false;
			if( ValueSeries.GetValueForIndex( m_nDataPointIndex ) == DBNull.Value )
				return false;
			return true;
		}

		internal override void CheckForEmptyDP()
		{
			m_bIsEmptyDataPoint = ( m_pointValues[ m_nDataPointIndex ] == DBNull.Value ) || ( ValueSeries[ m_nDataPointIndex ] == DBNull.Value );
		}
	}
