/*
 * Draws the value axis of a radar chart and what surrounds it: spokes from the centre to each
 * category, polygon grid and constant lines at tick values, category labels and tick marks. It has
 * a GL scene path (Render) and a GDI 2D path (Render2D). UpdateDimensions has to run before
 * drawing, because it sets halfWidth, radarHeight and axisDepth from the owner chart and sets
 * categoryCount to the largest value count of any radar series. All geometry comes from
 * GetRadarVector and GetCategoryVector. These place category i at angle π/2 − i·2π/categoryCount
 * and scale that angle onto the ellipse given by GetRadiusAtAngle. GetValueCoordinate and
 * GetRadarVector both reset RulerInstance's radius before each mapping, so the ruler keeps
 * whichever radius was used last.
 */
namespace Xceed.Chart.Core
{
	using System;
	using System.Collections;
	using System.ComponentModel;
	using System.Drawing;
	using System.Runtime.InteropServices;

	using Xceed.Chart.GraphicsGL;
	using Xceed.Chart.Graphics2D;
	using Xceed.Chart.GraphicsCore;
	using Xceed.Chart.Standard;
	using Xceed.Chart.Utilities;

	/// <summary>
	/// Vertical axis specialized for Radar charts.
	/// </summary>
    [ClassInterface( ClassInterfaceType.AutoDual )]
	[Serializable()]
	public class RadarAxis : VerticalAxis
	{
		/// <summary>
		/// Number of spokes, set by UpdateDimensions to the largest Values.Count among the radar
		/// series; it is not serialized and stays 0 until that method runs.
		/// </summary>
		[NonSerialized]
		internal int     categoryCount;
		/// <summary>
		/// Depth of the chart centre: spokes start at z = axisDepth there and reach z = 0 at the
		/// rim, as GetBeginVector, GetEndVector and GetRadarVector show.
		/// </summary>
		[NonSerialized]
		internal float   axisDepth;
		/// <summary>
		/// Horizontal semi-axis of the radar ellipse, half of the owner chart's width.
		/// </summary>
		internal float   halfWidth;
		/// <summary>
		/// Vertical semi-axis of the radar ellipse, and also the ruler radius GetValueCoordinate
		/// uses for the upright spoke.
		/// </summary>
		internal float   radarHeight;
		/// <summary>
		/// Extra distance past the rim at which category labels are placed, added after the ellipse
		/// radius.
		/// </summary>
		internal float   labelsDetachment;
		/// <summary>
		/// User label texts, reused cyclically when there are fewer labels than categories.
		/// </summary>
		internal TypedArrayList radarLabels;
		/// <summary>
		/// When true, labels read "#1", "#2", … and radarLabels is ignored.
		/// </summary>
		internal bool    autoRadarLabels;
		/// <summary>
		/// Shared text style for all category labels; its HorzAlign is overridden for each label
		/// and then put back.
		/// </summary>
		internal ChartText radarLabelsText;

 /// <summary>
		/// Controls the datachment of category labels.
 /// </summary>
		/// <value>A valid float representing the datachment in chart units.</value>
		[DescriptionAttribute( "Controls the datachment of category labels" )]
		[CategoryAttribute( "Radar Axis Specific" )]
		[DefaultValue( 5.0f )]
		public float RadarLabelsDetachment
		{
			get
			{
				return labelsDetachment;
			}
			set
			{
				labelsDetachment = value;
			}
		}

/// <summary>
		/// Gives you access to the radar labels.
/// </summary>
		/// <value>A TypedArrayList containing the text to be displayed at each category of the radar axis.</value>
		[DescriptionAttribute( "Gives you access to the radar labels" )]
		[CategoryAttribute( "Radar Axis Specific" )]
		public TypedArrayList RadarLabels
		{
			get
			{
				return radarLabels;
			}
			set
			{
				radarLabels = value;
			}
		}

/// <summary>
		/// Controls whether the radar axis will use automatic or user defined labels.
/// </summary>
		/// <value>A valid boolean value.</value>
		[DescriptionAttribute( "Controls whether the radar axis will use automatic or user defined labels" )]
		[CategoryAttribute( "Radar Axis Specific" )]
		[DefaultValue( false )]
		public bool AutoRadarLabels
		{
			get
			{
				return autoRadarLabels;
			}
			set
			{
				autoRadarLabels = value;
			}
		}

/// <summary>
		/// Gives you access to the ChartText object controlling the appearance of the radar category texts.
/// </summary>
		/// <value>A ChartText object.</value>
		[DescriptionAttribute( "Gives you access to the ChartText object controlling the appearance of the radar category texts" )]
		[CategoryAttribute( "Radar Axis Specific" )]
		public ChartText RadarLabelsText
		{
			get
			{
				return radarLabelsText;
			}
			set
			{
				radarLabelsText = value;
			}
		}

		/// <summary>
		/// The defaults match the DefaultValue attributes (detachment 5, auto labels false by field
		/// default); the dimensions stay 0 until UpdateDimensions runs.
		/// </summary>
		[EditorBrowsable( EditorBrowsableState.Never )]
		public RadarAxis()
		{
			categoryCount = 0;
			radarLabels = new TypedArrayList( typeof( string ) );
			halfWidth = 0.0f;
			radarHeight = 0.0f;
			labelsDetachment = 5.0f;
			axisDepth = 0.0f;
			radarLabelsText = new ChartText();
		}

		internal override bool IsSpecialAxis()
		{
			return true;
		}

		internal override void CalculateCenterAndDimensions()
		{
			// The origin sits at mid-height of the upright spoke at the centre's depth, and the
			// auxiliary vector spans width × radarHeight × width.
			OriginVector.SetXYZ( 0, radarHeight / 2.0f, axisDepth );
			AuxiliaryVector.SetXYZ( WidthValue, radarHeight, WidthValue );
		}

		internal override float GetValueCoordinate( double dValue )
		{
			// Maps the value along the upright spoke (category 0), whose length is exactly
			// radarHeight because GetRadiusAtAngle(π/2) equals radarHeight; the 2D ticks therefore
			// match category 0's y positions.
			RulerInstance.AngleOffset = 0.0f;
			RulerInstance.RadiusValue = radarHeight;
			RulerInstance.SetTotalUnits();
			return RulerInstance.GetUnitCoordinate( dValue );
		}

		internal override Vector GetBeginVector()
		{
			// The centre of the radar, at the depth where every spoke starts.
			return new Vector( 0.0f, 0.0f, axisDepth );
		}

		internal override Vector GetEndVector()
		{
			// The top of category 0's spoke, at z = 0 like every rim point.
			return new Vector( 0.0f, radarHeight, 0.0f );
		}

		internal override bool GetTextOrigin( ref Vector vecOrigin, int nIndex, double dValue, float fOffset )
		{
			// Value labels sit on the upright category 0 spoke, shifted by fOffset in x and by 0.5
			// in z.
			vecOrigin = GetRadarVector( dValue, 0 );
			vecOrigin.x += fOffset;
			vecOrigin.z += 0.5f;

			// We check to see if radial labels are within visible range.
			if( !IsCoordinateInRuler( vecOrigin.y ) )
				return false;

			// Staggering cycles through levels; for example, StaggerLevelCount 3 and nIndex 4
			// shift the label by one StaggerOffset.
			if( StaggerEnabled )
				vecOrigin.x -= StaggerOffset * ( nIndex % StaggerLevelCount );

			return true;
		}

		internal override void Render( SceneGL scene, RenderPass rp )
		{
			// Each helper checks the render pass itself, so labels draw only in the Text pass and
			// spokes and grids only in the OpaqueModels pass.
			base.Render( scene, rp );
			RenderRadialTexts( scene );
			RenderRadialLines( scene );
			RenderGridLines( scene, true );
			RenderGridLines( scene, false );
		}

		protected override void RenderMajorTicks( SceneGL scene )
		{
			// With centred axis style, ticks start half the axis width away from the spoke on each
			// side; otherwise they start at the spoke.
			float fDepth = ( AxisStyleValue == TickPosition.Center ) ? WidthValue / 2 : 0;
			Vector main = new Vector();
			Vector pt1 = new Vector();
			Vector pt2 = new Vector();
			Vector pt3 = new Vector();
			Vector pt4 = new Vector();

			// Inner ticks extend toward +x from +fDepth, and outer ticks toward −x from −fDepth.
			pt1.x = 0 + fDepth;
			pt2.x = pt1.x + InnerTickLengthValue;
			pt3.x = 0 - fDepth;
			pt4.x = pt3.x - OuterTickLengthValue;

			if( ( InnerTickLineStyle.CanRender() )
				&& ( InnerTickLengthValue > 0 ) )
			{
				scene.ActivateLineProperties( InnerTickLineStyle );

				for( int i = 0; i < ActiveScale.Labels.Count; i++ )
				{
					// Tick height comes from category 0's spoke; labels outside the ruler's
					// visible range get no tick.
					main = GetRadarVector( CommonFunctions.ToDouble( ActiveScale.Labels[ i ] ), 0 );

					if( IsCoordinateInRuler( main.y ) )
					{
						pt1.y = main.y;
						pt2.y = main.y;
						pt1.z = main.z - fDepth;
						pt2.z = main.z - fDepth;

						scene.Line.v1 = pt1;
						scene.Line.v2 = pt2;

						scene.Line.RenderBorderOverlap();
					}
				}
			}
			if( ( OuterTickLineStyle.CanRender() )
				&& ( OuterTickLengthValue > 0 ) )
			{
				scene.ActivateLineProperties( OuterTickLineStyle );

				for( int i = 0; i < ActiveScale.Labels.Count; i++ )
				{
					main = GetRadarVector( CommonFunctions.ToDouble( ActiveScale.Labels[ i ] ), 0 );

					if( IsCoordinateInRuler( main.y ) )
					{
						pt3.y = main.y;
						pt4.y = main.y;
						pt3.z = main.z - fDepth;
						pt4.z = main.z - fDepth;

						scene.Line.v1 = pt3;
						scene.Line.v2 = pt4;

						scene.Line.RenderBorderOverlap();
					}
				}
			}
		}

		/// <summary>
		/// Minor ticks are drawn only on the outer (−x) side of the spoke.
		/// </summary>
		protected override void RenderMinorTicks( SceneGL scene )
		{
			if( !CanRenderMinorTicks() )
				return;

			float fDepth = ( AxisStyleValue == TickPosition.Center ) ? WidthValue / 2.0f : 0.0f;
			Vector main = new Vector();
			Vector pt1 = new Vector();
			Vector pt2 = new Vector();

			pt1.x = 0 - fDepth;
			pt2.x = pt1.x - MinorTickLengthValue;

			scene.ActivateLineProperties( MinorTickLineStyle );

			for( int i = 0; i < ActiveScale.MinorLabels.Count; i++ )
			{
				main = GetRadarVector( CommonFunctions.ToDouble( ActiveScale.MinorLabels[ i ] ), 0 );

				if( IsCoordinateInRuler( main.y ) )
				{
					pt1.y = main.y;
					pt2.y = main.y;

					scene.Line.v1 = pt1;
					scene.Line.v2 = pt2;

					scene.Line.RenderBorderOverlap();
				}
			}
		}

		protected override void RenderConstLinesBorders( SceneGL scene )
		{
			// The first const line that is not Simple ends the loop, so no later const lines are
			// drawn here.
			for( int i = 0; i < ConstLineStore.Count; ++i )
			{
				AxisConstLine acl = ConstLineStore[ i ];

				if( acl.Style != ConstLineStyle.Simple )
					return;

				if( IsValueInScale( acl.LineValue ) )
				{
					scene.ActivateLineProperties( acl.LineFormat );
					// Draws a closed polygon joining every spoke at the const line's value.
					RenderRadarLine( acl.LineValue, scene.Line );
				}
			}
		}

		protected void RenderRadialTexts( SceneGL scene )
		{
			if( CurrentRenderPass != RenderPass.Text )
				return;

			Vector dataPoint = new Vector();
			string text = "";

			// For example, with 5 categories and 2 user labels the texts go label0, label1,
			// label0, label1, label0; with no labels and auto off, the text stays empty.
			for( int i = 0; i < categoryCount; i++ )
			{
				if( autoRadarLabels )
				{
					text = string.Format( "#{0}", i + 1 );
				}
				else
				{
					if( radarLabels.Count > 0 )
						text = (string) radarLabels[ i % radarLabels.Count ];
				}

				// Places the label beyond the rim of its spoke by labelsDetachment.
				dataPoint = GetCategoryVector( i, labelsDetachment );

				// The previous alignment is saved so the user's setting is back in place after the
				// temporary override.
				HorzAlign oldHorzAlign = radarLabelsText.HorzAlign;
				radarLabelsText.HorzAlign = GetDataLabelHorzAlign( i );

				radarLabelsText.Render( scene,
					OwnerChart.View,
					dataPoint,
					text );

				radarLabelsText.HorzAlign = oldHorzAlign;
			}
		}

		protected void RenderRadialLines( SceneGL scene )
		{
			if( CurrentRenderPass != RenderPass.OpaqueModels )
				return;
			
			scene.ActivateLineProperties( BorderLineStyle );
			// Every spoke starts at the centre at depth axisDepth and ends at its rim point at z =
			// 0.
			scene.Line.v1.SetXYZ( 0, 0, axisDepth );

			for( int i = 0; i < categoryCount; i++ )
			{
				scene.Line.v2 = GetCategoryVector( i, 0 );
				scene.Line.RenderBorder();
			}
		}

		protected void RenderGridLines( SceneGL scene,
			bool bMajor )
		{
			if( CurrentRenderPass != RenderPass.OpaqueModels )
				return;

			// Grid rings use the cached tick positions; an empty cache returns before any line
			// style is activated.
			ArrayList alPositions = ( bMajor ) ? MajorTickCache : MinorTickCache;

			if( alPositions.Count == 0 )
				return;

			scene.ActivateLineProperties( ( bMajor ) ? MajorGridLineStyle : MinorGridLineStyle );

			for( int i = 0; i < alPositions.Count; i++ )
			{
				RenderRadarLine( CommonFunctions.ToDouble( alPositions[ i ] ), scene.Line );
			}
		}

		/// <summary>
		/// Draws categoryCount − 1 edges between neighbouring spokes, then a closing edge from the
		/// first spoke to the last; 5 categories give 4 + 1 = 5 edges, and with 1 category the
		/// closing edge starts and ends at the same point.
		/// </summary>
		protected void RenderRadarLine( double dValue, GLLine line )
		{
			for( int i = 1; i < categoryCount; i++ )
			{
				line.v1 = GetRadarVector( dValue, i - 1 );
				line.v2 = GetRadarVector( dValue, i );

				line.RenderBorder();
			}

			line.v1 = GetRadarVector( dValue, 0 );
			line.v2 = GetRadarVector( dValue, categoryCount - 1 );

			line.RenderBorder();
		}

		internal override void Render2D( SceneGDI scene, RenderPass rp )
		{
			// The Text pass draws only labels; every other pass draws spokes and grid rings, and
			// the base class draws after that in both cases.
			if( rp == RenderPass.Text )
				RenderRadialTexts2D( scene );
			else
			{
				RenderRadialLines2D( scene );
				RenderGridLines2D( scene, true );
				RenderGridLines2D( scene, false );
			}

			base.Render2D( scene, rp );
		}

		internal override void RenderMajorTicks2D( SceneGDI scene )
		{
			float fValue;

			float fDepth = ( AxisStyleValue == TickPosition.Center ) ? WidthValue / 2 : 0;

			float mainX, pt1X, pt2X, pt3X;

			// OriginVector.x is the spoke's x (0 from CalculateCenterAndDimensions); the x ends
			// are converted to device units once, outside the loop, and each y is converted per
			// tick.
			mainX = OriginVector.x + fDepth;
			pt1X = mainX + InnerTickLengthValue;
			pt2X = OriginVector.x - fDepth;
			pt3X = pt2X - OuterTickLengthValue;

			
			if( ( InnerTickLineStyle.CanRender() )
				&& ( InnerTickLengthValue > 0 ) )
			{
				scene.ActivateLineProperties( InnerTickLineStyle, 0 );

				mainX = scene.ModelScaleX( mainX );
				pt1X = scene.ModelScaleX( pt1X );

				for( int i = 0; i < ActiveScale.Labels.Count; i++ )
				{
					fValue = GetValueCoordinate( CommonFunctions.ToDouble( ActiveScale.Labels[ i ] ) );

					if( IsCoordinateInRuler( fValue ) )
					{
						fValue = scene.ModelScaleY( fValue );
						scene.Line.v1.X = mainX;
						scene.Line.v1.Y = fValue;
						scene.Line.v2.X = pt1X;
						scene.Line.v2.Y = fValue;

						scene.Line.Render();
					}
				}
			}
			if( ( OuterTickLineStyle.CanRender() )
				&& ( OuterTickLengthValue > 0 ) )
			{
				scene.ActivateLineProperties( OuterTickLineStyle, 0 );

				pt2X = scene.ModelScaleX( pt2X );
				pt3X = scene.ModelScaleX( pt3X );

				for( int i = 0; i < ActiveScale.Labels.Count; i++ )
				{
					fValue = GetValueCoordinate( CommonFunctions.ToDouble( ActiveScale.Labels[ i ] ) );

					if( IsCoordinateInRuler( fValue ) )
					{
						fValue = scene.ModelScaleY( fValue );
						scene.Line.v1.X = pt2X;
						scene.Line.v1.Y = fValue;
						scene.Line.v2.X = pt3X;
						scene.Line.v2.Y = fValue;

						scene.Line.Render();
					}
				}
			}
		}

		internal override void RenderMinorTicks2D( SceneGDI scene )
		{
			if( !CanRenderMinorTicks() )
				return;

			float fValue;

			float fDepth = ( AxisStyleValue == TickPosition.Center ) ? WidthValue / 2 : 0;

			float mainX, pt1X;

			mainX = OriginVector.x - fDepth;
			pt1X = mainX - MinorTickLengthValue;

            // The x ends are converted to device units once, since they are the same for every
            // minor tick.
            mainX = scene.ModelScaleX( mainX );
			pt1X = scene.ModelScaleX( pt1X );

			scene.ActivateLineProperties( MinorTickLineStyle, 0 );

			for( int i = 0; i < ActiveScale.MinorLabels.Count; i++ )
			{
				fValue = GetValueCoordinate( CommonFunctions.ToDouble( ActiveScale.MinorLabels[ i ] ) );

				if( IsCoordinateInRuler( fValue ) )
				{
					fValue = scene.ModelScaleY( fValue );
					scene.Line.v1.X = mainX;
					scene.Line.v1.Y = fValue;
					scene.Line.v2.X = pt1X;
					scene.Line.v2.Y = fValue;

					scene.Line.Render();
				}
			}
		}
		
        internal override void RenderConstLines2D(SceneGDI scene)
        {
            for (int i = 0; i < ConstLineStore.Count; ++i)
            {
                AxisConstLine acl = ConstLineStore[i];

                if (acl.Style != ConstLineStyle.Simple)
                    return;

                // As in the GL path, a non-Simple const line ends the loop, and each remaining
                // in-scale value is drawn as a closed polygon in device units.
                if (IsValueInScale(acl.LineValue))
                {
                    scene.ActivateLineProperties(acl.LineFormat, 0);
                    RenderRadarLine2D(acl.LineValue, scene);
                }
            }
        }

		protected void RenderRadialTexts2D( SceneGDI scene )
		{
			// Labels are projected from model x and y through the chart view; z is dropped in 2D.
			ViewBase scene2D = OwnerChart.View;

			Vector dataPoint = new Vector();
			
			string text = "";

			for( int i = 0; i < categoryCount; i++ )
			{
				if( autoRadarLabels )
				{
					text = string.Format( "#{0}", i + 1 );
				}
				else
				{
					if( radarLabels.Count > 0 )
						text = (string) radarLabels[ i % radarLabels.Count ];
				}

				dataPoint = GetCategoryVector( i, labelsDetachment );

				HorzAlign oldHorzAlign = radarLabelsText.HorzAlign;
				radarLabelsText.HorzAlign = GetDataLabelHorzAlign( i );

				radarLabelsText.Render2D( scene,
					scene2D.Project(
						dataPoint.x,
						dataPoint.y ),
					text );

				radarLabelsText.HorzAlign = oldHorzAlign;
			}
		}

		protected void RenderRadialLines2D( SceneGDI scene )
		{
			scene.ActivateLineProperties( BorderLineStyle, 0 );
			// The 2D spokes start at the model origin (0,0), converted to device units like the
			// tips, which are converted with ModelScaleX/Y.
			scene.Line.v1 = scene.ModelScale(0, 0);

			Vector v;

			for( int i = 0; i < categoryCount; i++ )
			{
				v = GetCategoryVector( i, 0 );

				// The tips' z is ignored; only x and y are scaled to device units.
				scene.Line.v2.X = scene.ModelScaleX( v.x );
				scene.Line.v2.Y = scene.ModelScaleY( v.y );

				scene.Line.Render();
			}
		}

		protected void RenderGridLines2D( SceneGDI scene,
			bool bMajor )
		{
			ArrayList alPositions = ( bMajor ) ? MajorTickCache : MinorTickCache;

			if( alPositions.Count == 0 )
				return;

			scene.ActivateLineProperties( ( bMajor ) ? MajorGridLineStyle : MinorGridLineStyle, 0 );

			for( int i = 0; i < alPositions.Count; i++ )
			{
				RenderRadarLine2D( CommonFunctions.ToDouble( alPositions[ i ] ), scene );
			}
		}
		
        /// <summary>
        /// Same edge order as RenderRadarLine, with each vertex converted to device units; z is
        /// dropped.
        /// </summary>
        protected void RenderRadarLine2D(double dValue, SceneGDI scene)
        {
            Vector v;

            for (int i = 1; i < categoryCount; i++)
            {
                v = GetRadarVector(dValue, i - 1);
                scene.Line.v1 = scene.ModelScale(v.x, v.y);

                v = GetRadarVector(dValue, i);
                scene.Line.v2 = scene.ModelScale(v.x, v.y);

                scene.Line.Render();
            }

            v = GetRadarVector(dValue, 0);
            scene.Line.v1 = scene.ModelScale(v.x, v.y);

            v = GetRadarVector(dValue, categoryCount - 1);
            scene.Line.v2 = scene.ModelScale(v.x, v.y);


            scene.Line.Render();
		}

		internal void UpdateDimensions()
		{
			// Half the width and half the height become the ellipse's semi-axes, while the full
			// depth is used for the centre's z.
			halfWidth = OwnerChart.Width / 2f;
			radarHeight = OwnerChart.Height / 2f;
			axisDepth = OwnerChart.Depth;

			categoryCount = 0;

			// For example, radar series with 5 and 7 values give 7 spokes, and shorter series
			// simply use fewer of them.
			int nSeriesIndex = OwnerChart.Series.IndexOf( SeriesType.Radar );

			while( nSeriesIndex != -1 )
			{
				int nValueCount = ( (RadarSeries) OwnerChart.Series[ nSeriesIndex ]).Values.Count;

				if( nValueCount > categoryCount )
					categoryCount = nValueCount;

				// The search resumes after nSeriesIndex, so each radar series is visited once
				// and the loop ends.
				nSeriesIndex = OwnerChart.Series.IndexOf( SeriesType.Radar, nSeriesIndex + 1 );
			}
		}

		/// <summary>
		/// Distance from the centre to an ellipse with semi-axes halfWidth (x) and radarHeight (y)
		/// at the given angle, so the radar fills a non-square chart area. For example, with halfWidth
		/// 100 and radarHeight 50 the result is 50 at π/2 and 100 at 0. A zero halfWidth or
		/// radarHeight gives a radius of 0.
		/// </summary>
		internal float GetRadiusAtAngle( double angle )
		{
			// First getting the ellipse corresponding to the radar angle.
			// Getting the distance of the point corresponding to the ellipse.
			float fRadius = (float) Math.Sqrt( 1 / ( Math.Pow( Math.Cos( angle ) / halfWidth, 2 ) + Math.Pow( Math.Sin( angle ) / radarHeight, 2 ) ) );
			// For example, with halfWidth 100 and radarHeight 50 at π/4: 0.5/10000 + 0.5/2500 =
			// 0.00025, and √(1/0.00025) ≈ 63.2.
			return fRadius;
		}

		internal Vector GetCategoryVector( int nCat, float fSpacing )
		{
			// The angle decreases by 2π/categoryCount per category from π/2; with 4 categories
			// this gives π/2, 0, −π/2 and −π.
			Vector v = new Vector();

			// degrees 90 pour que le premier axe projete vers le haut
			double d = Math.PI / 2 - nCat * Math.PI * 2 / categoryCount;
			float fRadius = GetRadiusAtAngle( d );
			// The spacing is added after the ellipse radius, so labels stay a fixed distance
			// outside the rim whatever the spoke's length.
			fRadius += fSpacing;

			v.x = (float) ( fRadius * Math.Cos( d ) );
			v.y = (float) ( fRadius * Math.Sin( d ) );
			v.z = 0;

			return v;
		}

		internal Vector GetRadarVector( double dValue,
			int nCat )
		{
			// degrees
			// pour que le premier axe projete vers le haut
			double d = Math.PI / 2 - nCat * Math.PI * 2 / categoryCount;
			float fRadius = GetRadiusAtAngle( d );

			// The ruler radius is set to this spoke's rim radius so the value maps to a distance
			// along this spoke; this leaves the ruler set to this radius until the next reset.
			RulerInstance.AngleOffset = 0.0f;
			RulerInstance.RadiusValue = fRadius;
			RulerInstance.SetTotalUnits();
            float fRadialValue = RulerInstance.GetUnitCoordinate( dValue );

			Vector v = new Vector();
			v.x = (float) ( fRadialValue * Math.Cos( d ) );
			v.y = (float) ( fRadialValue * Math.Sin( d ) );
			// Depth is interpolated linearly from axisDepth at the centre to 0 at the rim; halfway
			// along a spoke gives axisDepth / 2.
			v.z = axisDepth - fRadialValue * axisDepth / fRadius;

			return v;
		}

		protected HorzAlign GetDataLabelHorzAlign( int nCat )
		{
			HorzAlign align;

			double d = Math.PI / 2 - nCat * Math.PI * 2 / categoryCount;

			// The top spoke, and the bottom spoke when the count is even, get centred labels; with
			// 6 categories, categories 0 and 3 are centred.
			if( ( nCat == 0 )
				|| ( ( ( categoryCount % 2 ) == 0 ) && ( nCat == ( categoryCount / 2 ) ) ) )
			{
				align = HorzAlign.Center;
			}
			else
			{
				// Angles strictly between −π/2 and −3π/2 lie on the left half; with 6 categories,
				// category 4 (−5π/6) gets Right and category 1 (π/6) gets Left.
				if( ( d < ( -Math.PI / 2 ) )
					&& ( d > ( -3 * Math.PI / 2 ) ) )
				{
					align = HorzAlign.Right;
				}
				else
				{
					align = HorzAlign.Left;
				}
			}

			return align;
		}
	}
}
