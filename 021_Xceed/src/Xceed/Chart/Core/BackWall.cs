/*
 * Renders the back wall of a 3D chart and lays out one bar of a bar series. BackWall draws its
 * filled quads through OpenGL: the back plane, strips behind thick side and floor walls, and the
 * front and edge faces when the wall is thick. It then draws its border and grid lines, and in GDI
 * a flat rectangle with stripes, grid lines, outline and shadow. All of its coordinates come from
 * the owner chart's wall offsets and thresholds. BarPointCalculator is bound to its parent bar
 * series by UpdateBackpointers, and its Calculate then computes the bar's X extent, Z extent, Y
 * base and tip according to the group's stacking mode, and finally its vertical orientation.
 */
using System;
using System.Drawing;
using System.ComponentModel;

using Xceed.Chart.Utilities;
using Xceed.Chart.GraphicsCore;
using Xceed.Chart.Graphics2D;
using Xceed.Chart.GraphicsGL;
using Xceed.Chart.Core;


namespace Xceed.Chart.Core
{
/// <summary>
/// Back wall of the chart; how far its geometry reaches sideways and downward depends on the
/// thickness and transparency of the left, right and floor walls of the same owner chart.
/// </summary>
[Serializable]
[System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.AutoDual)]
public class BackWall : VerticalWall
{
	#region FUNCTIONS
	[ System.ComponentModel.EditorBrowsable ( System.ComponentModel.EditorBrowsableState.Never ) ]
	[ System.Runtime.CompilerServices.MethodImpl (
	  System.Runtime.CompilerServices.MethodImplOptions.NoInlining ) ]
	public BackWall ( )
		: base ( )
	{
		// Fixes the wall type to Back for every instance built by this constructor.
		WallType2 = ChartWallType.Back;
	}

	[ System.Runtime.CompilerServices.MethodImpl (
	  System.Runtime.CompilerServices.MethodImplOptions.NoInlining ) ]
	internal override void RenderPolygons ( SceneGL scene,
		Xceed.Chart.GraphicsCore.RenderPass rm )
	{
		// An invisible wall gets no fill or stripes. RenderLines has no such check, but its border
		// helper tests visibility itself.
		if ( !IsVisible2 )
			return;

		// Fill goes first, so the stripes are drawn over the wall surface.
		RenderStandardWall ( scene );
		RenderHorizontalStripes ( scene );
		RenderVerticalStripes ( scene );
	}

	[ System.Runtime.CompilerServices.MethodImpl (
	  System.Runtime.CompilerServices.MethodImplOptions.NoInlining ) ]
	internal override void RenderLines ( SceneGL scene,
		ref WallsRenderInfo wallsInfo )
	{
		// Each grid direction is drawn twice, once for each value of the boolean flag passed to
		// the shared helper.
		RenderStandardWallBorder ( scene, ref wallsInfo );

		RenderHorizontalGridLines ( scene, ref wallsInfo, true );
		RenderHorizontalGridLines ( scene, ref wallsInfo, false );

		RenderVerticalGridLines ( scene, ref wallsInfo, true );
		RenderVerticalGridLines ( scene, ref wallsInfo, false );
	}

	[ System.Runtime.CompilerServices.MethodImpl (
	  System.Runtime.CompilerServices.MethodImplOptions.NoInlining ) ]
	void RenderStandardWall ( SceneGL scene )
	{
		// Skips all fill geometry when the scene reports that this fill effect cannot be rendered.
		if ( !scene.CanRenderFE(FillSettings) )
			return;

		scene.ActivateFillEffect ( FillSettings );
		scene.SetEventSink ( InteractivitySettings, 0 );

		// Applies the walls' polygon offset factor and units before any quad is drawn, so every
		// face below shares the same depth offset.
		scene.PolygonOffsetNF ( fWallsPOFactor, fWallsPOUnits );

		// The scene's single quad is reused throughout. Each block sets all four vertices and then
		// renders, so no vertex may be left over from the previous quad.
		GLQuad q = scene.Quad;

		ChartWall leftWall = OwnerChart.Wall ( ChartWallType.Left );
		ChartWall rightWall = OwnerChart.Wall ( ChartWallType.Right );
		ChartWall floorWall = OwnerChart.Wall ( ChartWallType.Floor );

		// Effective widths of the neighbouring walls. A width above zero is what triggers each
		// extension strip toward that wall; zero or negative widths add nothing.
		float wlthCoeff = leftWall.GetEffectiveWidth();
		float wrthCoeff = rightWall.GetEffectiveWidth();
		float wfthCoeff = floorWall.GetEffectiveWidth();

		// Inner box bounds: X runs from left to right, Y from bottom to top, and the two Z values
		// are the planes on which the wall's faces are drawn.
		float leftAbsX = OwnerChart.m_wallOffset1X;
		float rightAbsX = OwnerChart.m_wallOffset2X;
		float bottomAbsY = OwnerChart.m_wallOffset1Y;
		float topAbsY = OwnerChart.m_wallOffset2Y;
		float frontAbsZ = OwnerChart.m_wallOffset1Z;
		float backAbsZ = OwnerChart.m_wallOffset2Z;

		// Thresholds are the outer edges reached by the neighbours' thickness. A quad spanning an
		// offset and its threshold covers the band behind that thickness.
		float leftThresholdX = OwnerChart.m_thresholdLeftX;
		float rightThresholdX = OwnerChart.m_thresholdRightX;
		float floorThresholdY = OwnerChart.m_thresholdFloorY;

		// Selects the texture mapping for faces parallel to the XY plane. It stays in force for
		// every quad until the top/bottom mapping is switched in.
		SetFrontBackTextureFace ( scene );

		// back plane
		q.v1.SetXYZ ( leftAbsX, bottomAbsY, backAbsZ );
		q.v2.SetXYZ ( rightAbsX, bottomAbsY, backAbsZ );
		q.v3.SetXYZ ( rightAbsX, topAbsY, backAbsZ );
		q.v4.SetXYZ ( leftAbsX, topAbsY, backAbsZ );
		q.Render();

		// Extends the back plane down over the floor's thickness, but only when the floor is thick
		// and its fill is transparent.
		if ( wfthCoeff > 0 && floorWall.FillEffect.IsTransparent() )
		{
			q.v1.SetXYZ ( leftAbsX, floorThresholdY, backAbsZ );
			q.v2.SetXYZ ( rightAbsX, floorThresholdY, backAbsZ);
			q.v3.SetXYZ ( rightAbsX, bottomAbsY, backAbsZ);
			q.v4.SetXYZ ( leftAbsX, bottomAbsY, backAbsZ );
			q.Render();

		}

		// Left band behind a thick, transparent left wall. Its lower corner piece below is added
		// only when the floor is also thick.
		if ( wlthCoeff > 0 && leftWall.FillEffect.IsTransparent() )
		{
			// left side
			q.v1.SetXYZ ( leftThresholdX, bottomAbsY, backAbsZ);
			q.v2.SetXYZ ( leftAbsX, bottomAbsY, backAbsZ);
			q.v3.SetXYZ ( leftAbsX, topAbsY, backAbsZ );
			q.v4.SetXYZ ( leftThresholdX, topAbsY, backAbsZ );
			q.Render();

			if ( wfthCoeff > 0 )
			{
				q.v1.SetXYZ(leftThresholdX, floorThresholdY, backAbsZ);
				q.v2.SetXYZ ( leftAbsX, floorThresholdY, backAbsZ);
				q.v3.SetXYZ ( leftAbsX, bottomAbsY, backAbsZ);
				q.v4.SetXYZ ( leftThresholdX, bottomAbsY, backAbsZ);
				q.Render();
			}
		}

		// Mirror of the left band for a thick, transparent right wall.
		if ( wrthCoeff > 0 &&rightWall.FillEffect.IsTransparent() )
		{
			// right side
			q.v1.SetXYZ ( rightAbsX, bottomAbsY, backAbsZ);
			q.v2.SetXYZ ( rightThresholdX, bottomAbsY, backAbsZ);
			q.v3.SetXYZ ( rightThresholdX, topAbsY, backAbsZ);
			q.v4.SetXYZ ( rightAbsX, topAbsY, backAbsZ );
			q.Render();

			if ( wfthCoeff > 0 )
			{
				q.v1.SetXYZ(rightAbsX, floorThresholdY, backAbsZ);
				q.v2.SetXYZ ( rightThresholdX, floorThresholdY, backAbsZ );
				q.v3.SetXYZ ( rightThresholdX, bottomAbsY, backAbsZ);
				q.v4.SetXYZ ( rightAbsX, bottomAbsY, backAbsZ);
				q.Render();
			}
		}
		
		// if is not transparent, walls thickness occludes back
		// walls must then be rendered
		if ( Thickness > 0
		|| !FillSettings.IsTransparent() )
		{
			// Front face of the wall at frontAbsZ. Its vertices run right to left, the reverse of
			// the back plane's order, so the two faces have opposite winding.
			q.v1.SetXYZ ( rightAbsX, bottomAbsY, frontAbsZ);
			q.v2.SetXYZ ( leftAbsX, bottomAbsY, frontAbsZ);
			q.v3.SetXYZ ( leftAbsX, topAbsY, frontAbsZ);
			q.v4.SetXYZ ( rightAbsX, topAbsY, frontAbsZ);
			q.Render();

			// Unlike the back plane, the front-face extensions depend only on the neighbours'
			// widths, not on their transparency.
			if ( wfthCoeff > 0 ) 
			{
				q.v1.SetXYZ ( rightAbsX, floorThresholdY, frontAbsZ );
				q.v2.SetXYZ ( leftAbsX, floorThresholdY, frontAbsZ ); 
				q.v3.SetXYZ ( leftAbsX, bottomAbsY, frontAbsZ );
				q.v4.SetXYZ ( rightAbsX, bottomAbsY, frontAbsZ );
				q.Render();
			}

			if ( wlthCoeff > 0 ) 
			{
				// left side
				q.v1.SetXYZ ( leftAbsX, bottomAbsY, frontAbsZ );
				q.v2.SetXYZ ( leftThresholdX, bottomAbsY, frontAbsZ );
				q.v3.SetXYZ ( leftThresholdX, topAbsY, frontAbsZ );
				q.v4.SetXYZ ( leftAbsX, topAbsY, frontAbsZ );
				q.Render();

				if ( wfthCoeff > 0 )
				{
					q.v1.SetXYZ ( leftAbsX, floorThresholdY, frontAbsZ );
					q.v2.SetXYZ ( leftThresholdX, floorThresholdY, frontAbsZ ); 
					q.v3.SetXYZ ( leftThresholdX, bottomAbsY, frontAbsZ );
					q.v4.SetXYZ ( leftAbsX, bottomAbsY, frontAbsZ );
					q.Render();
				}
			}

			if ( wrthCoeff > 0 ) 
			{
				// right side
				q.v1.SetXYZ ( rightThresholdX, bottomAbsY, frontAbsZ );
				q.v2.SetXYZ ( rightAbsX, bottomAbsY, frontAbsZ );
				q.v3.SetXYZ ( rightAbsX, topAbsY, frontAbsZ ); 
				q.v4.SetXYZ ( rightThresholdX, topAbsY, frontAbsZ );
				q.Render();

				if ( wfthCoeff > 0 )
				{
                    q.v1.SetXYZ ( rightThresholdX, floorThresholdY, frontAbsZ ); 
					q.v2.SetXYZ ( rightAbsX, floorThresholdY, frontAbsZ );
					q.v3.SetXYZ( rightAbsX, bottomAbsY, frontAbsZ );
					q.v4.SetXYZ ( rightThresholdX, bottomAbsY, frontAbsZ );
					q.Render();
				}
			}
		}

        // Edge faces joining the two Z planes: three top strips at topAbsY, three strips at
        // floorThresholdY, then the outer vertical faces at leftThresholdX and rightThresholdX.
        if (Thickness > 0)
        {
            // Switches the texture mapping for the horizontal edge faces.
            SetTopBottomTextureFace(scene);

            q.v1.SetXYZ(leftThresholdX, topAbsY, backAbsZ);
            q.v2.SetXYZ (leftAbsX, topAbsY, backAbsZ);
            q.v3.SetXYZ ( leftAbsX, topAbsY, frontAbsZ );
            q.v4.SetXYZ ( leftThresholdX, topAbsY, frontAbsZ );
            q.Render();

            q.v1.SetXYZ (leftAbsX, topAbsY, backAbsZ);
            q.v2.SetXYZ ( rightAbsX, topAbsY, backAbsZ );
            q.v3.SetXYZ (rightAbsX, topAbsY, frontAbsZ);
            q.v4.SetXYZ (leftAbsX, topAbsY, frontAbsZ);
            q.Render();

            q.v1.SetXYZ (rightAbsX, topAbsY, backAbsZ );
            q.v2.SetXYZ ( rightThresholdX, topAbsY, backAbsZ );
            q.v3.SetXYZ (rightThresholdX, topAbsY, frontAbsZ);
            q.v4.SetXYZ ( rightAbsX, topAbsY, frontAbsZ);
            q.Render();

            // The lower edge strips sit at floorThresholdY rather than bottomAbsY, so the slab's
            // bottom edge includes the floor thickness.
            q.v1.SetXYZ (leftThresholdX, floorThresholdY, backAbsZ);
            q.v2.SetXYZ ( leftThresholdX, floorThresholdY, frontAbsZ );
            q.v3.SetXYZ (leftAbsX, floorThresholdY, frontAbsZ);
            q.v4.SetXYZ (leftAbsX, floorThresholdY, backAbsZ);
            q.Render();

            q.v1.SetXYZ (leftAbsX, floorThresholdY, backAbsZ);
            q.v2.SetXYZ (leftAbsX, floorThresholdY, frontAbsZ);
            q.v3.SetXYZ ( rightAbsX, floorThresholdY, frontAbsZ);
            q.v4.SetXYZ (rightAbsX, floorThresholdY, backAbsZ);
            q.Render();

            q.v1.SetXYZ ( rightAbsX, floorThresholdY, backAbsZ );
            q.v2.SetXYZ (rightAbsX, floorThresholdY, frontAbsZ );
            q.v3.SetXYZ (rightThresholdX, floorThresholdY, frontAbsZ);
            q.v4.SetXYZ (rightThresholdX, floorThresholdY, backAbsZ);
            q.Render();
            
            
            // Switches the texture mapping for the vertical side faces. Each side is built from
            // two quads: the floor-thickness part, then the main height.
            SetLeftRightTextureFace(scene);

            q.v1.SetXYZ(leftThresholdX, floorThresholdY, frontAbsZ);
            q.v2.SetXYZ(leftThresholdX, floorThresholdY, backAbsZ);
            q.v3.SetXYZ(leftThresholdX, bottomAbsY, backAbsZ);
            q.v4.SetXYZ(leftThresholdX, bottomAbsY, frontAbsZ);
            q.Render();

            q.v1.SetXYZ(leftThresholdX, bottomAbsY, frontAbsZ);
            q.v2.SetXYZ(leftThresholdX, bottomAbsY, backAbsZ);
            q.v3.SetXYZ(leftThresholdX, topAbsY, backAbsZ);
            q.v4.SetXYZ(leftThresholdX, topAbsY, frontAbsZ);
            q.Render();

            q.v1.SetXYZ(rightThresholdX, floorThresholdY, backAbsZ);
            q.v2.SetXYZ(rightThresholdX, floorThresholdY, frontAbsZ);
            q.v3.SetXYZ(rightThresholdX, bottomAbsY, frontAbsZ);
            q.v4.SetXYZ(rightThresholdX, bottomAbsY, backAbsZ);
            q.Render();

            q.v1.SetXYZ(rightThresholdX, bottomAbsY, backAbsZ);
            q.v2.SetXYZ(rightThresholdX, bottomAbsY, frontAbsZ);
            q.v3.SetXYZ(rightThresholdX, topAbsY, frontAbsZ);
            q.v4.SetXYZ(rightThresholdX, topAbsY, backAbsZ);
            q.Render();
        }
	}

	[ System.Runtime.CompilerServices.MethodImpl (
	  System.Runtime.CompilerServices.MethodImplOptions.NoInlining ) ]
	void RenderStandardWallBorder ( SceneGL scene,
		ref WallsRenderInfo wallsInfo )
	{
		// A hidden wall or unrenderable line settings produce no border at all.
		if ( !IsVisible2 )
			return;

		if ( !LineSettings.CanRender() )
			return;

		ChartWall leftWall = OwnerChart.Wall ( ChartWallType.Left );
		ChartWall rightWall = OwnerChart.Wall ( ChartWallType.Right );
		ChartWall floorWall = OwnerChart.Wall ( ChartWallType.Floor );

		// Each neighbour's width decides which prebuilt segments of wallsInfo form the border
		// outline.
		float leftW = leftWall.GetEffectiveWidth();
		float rightW = rightWall.GetEffectiveWidth();
		float floorW = floorWall.GetEffectiveWidth();

		scene.ActivateLineProperties ( LineSettings);
		scene.SetEventSink ( InteractivitySettings, 0 );

		// Segments are queued on the scene's line array and only emitted by RenderBorder at the
		// end.
		GLLineArray lineArray = scene.LineArray;

		// top + left + right
		wallsInfo.WallLineX2To3Y3Z2.Draw ( lineArray );

		// With a thick left wall, the outline extends outward to cover that thickness. Otherwise
		// vertical segments close the left edge at the inner position, with a lower piece only
		// when the floor is thick.
		if ( leftW > 0 )
		{
			// top side horizontal (from top to back)
			wallsInfo.WallLineX1To2Y3Z2.Draw ( lineArray );

			// back side vertical (from left to right)
			wallsInfo.WallLineX1To2Y1Z2.Draw ( lineArray );

			// only top diagonal (from top left forward to back)
			// (left side borders)
			wallsInfo.WallLineY1To3X1Z2.Draw ( lineArray );
		}
		else
		{
			// top left vertical (from top to front)
			wallsInfo.WallLineY2To3X2Z2.Draw ( lineArray );

			if ( floorW > 0 )
				// bottom left vertical (from bottom to front) floor present
				wallsInfo.WallLineY1To2X2Z2.Draw ( lineArray );
		}

		// Same choice for the right side, driven by the right wall's width.
		if ( rightW > 0 )
		{
			// top side horizontal (from top to back)
			wallsInfo.WallLineX3To4Y3Z2.Draw ( lineArray );

			// back side vertical (from left to right)
			wallsInfo.WallLineX3To4Y1Z2.Draw ( lineArray );

			// only top diagonal (from top right forward to back)
			// (right side borders)
			wallsInfo.WallLineY1To3X4Z2.Draw ( lineArray );
		}
		else
		{
			// top right vertical (from top to front)
			wallsInfo.WallLineY2To3X3Z2.Draw ( lineArray );

			if ( floorW > 0 )
				// bottom right vertical (from bottom to front) floor present
				wallsInfo.WallLineY1To2X3Z2.Draw ( lineArray );
		}

		// The bottom edge segment depends on whether the floor has thickness.
		if ( floorW > 0 ) 
		{ 
			// bottom side horizontal (from bottom to back)
			// bottom side is visible when floor present
			wallsInfo.WallLineX2To3Y1Z2.Draw ( lineArray );
		}
		else
		{
			// top border only
			wallsInfo.WallLineX2To3Y2Z2.Draw ( lineArray );
		}

		// A thick wall also needs its depth edges, the full-width bottom and top lines on the
		// other Z plane, and the side diagonals.
		if ( Thickness > 0 )
		{
			wallsInfo.WallLineZ1To2X1Y1.Draw ( lineArray );

			wallsInfo.WallLineZ1To2X1Y3.Draw ( lineArray );

			wallsInfo.WallLineZ1To2X4Y1.Draw ( lineArray );

			wallsInfo.WallLineZ1To2X4Y3.Draw ( lineArray );

			// bottom back (horizontal) ( from left to right )
			lineArray.AddLine ( wallsInfo.XPos1, wallsInfo.YPos1, wallsInfo.ZPos1,
						wallsInfo.XPos4, wallsInfo.YPos1, wallsInfo.ZPos1 );

			wallsInfo.WallLineX1To4Y3Z1.Draw ( lineArray );

			// side diagonals
			wallsInfo.WallLineY1To3X1Z1.Draw ( lineArray );  // left

			wallsInfo.WallLineY1To3X4Z1.Draw ( lineArray );  // right
		}

		// Emits every segment queued above in one call; nothing is drawn before this.
		lineArray.RenderBorder();
	}
	
	[ System.Runtime.CompilerServices.MethodImpl (
	  System.Runtime.CompilerServices.MethodImplOptions.NoInlining ) ]
	internal void RenderWall2D ( SceneGDI scene )
	{
		// Maps the normalized wall offsets to the device rectangle used by both the fill pass and
		// the outline pass.
		RectangleF r2d = scene.MapNormRectPoints ( OwnerChart.m_wallOffset1X,
			OwnerChart.m_wallOffset1Y, OwnerChart.m_wallOffset2X, OwnerChart.m_wallOffset2Y );

		if ( IsVisible2 )
		{
			scene.SetEventSink ( InteractivitySettings, 0 );

			scene.ActivateFillEffect ( FillSettings );
			// Fill-only pass: null line properties, so this rectangle has no outline.
			scene.ActivateLineProperties ( null, 0 );

			scene.Rectangle.m_Rect = r2d;

			scene.Rectangle.Render();

			RenderHorizontalStripes2D ( scene );
			RenderVerticalStripes2D ( scene );
		}

		// Grid lines are drawn whether or not the wall is visible. They come after the fill and
		// stripes and before the outline, so the outline is painted over them.
		RenderVerticalGridLines2D ( scene, false );
		RenderHorizontalGridLines2D ( scene, false );
		RenderVerticalGridLines2D ( scene, true );
		RenderHorizontalGridLines2D ( scene, true );

		if ( IsVisible2 ) 
		{
			// Outline-only pass: with no fill, the grid lines underneath stay visible.
			scene.ActivateFillEffect ( null );
			scene.ActivateLineProperties ( LineSettings, 0 );

			scene.Rectangle.m_Rect = r2d;

			scene.Rectangle.Render();
		}
	}

	[ System.Runtime.CompilerServices.MethodImpl (
	  System.Runtime.CompilerServices.MethodImplOptions.NoInlining ) ]
	internal void RenderShadow2D ( SceneGDI scene )
	{
		// Nothing is drawn when the shadow type is None or the wall is hidden.
		if ( ShadowSettings.Type == ShadowType.None )
			return;

		if ( !IsVisible2 )
			return;

		scene.Rectangle.m_Rect = scene.MapNormRectPoints ( OwnerChart.m_wallOffset1X, 
			OwnerChart.m_wallOffset1Y, OwnerChart.m_wallOffset2X, OwnerChart.m_wallOffset2Y );

		// Shadow state is set only for this rectangle and cleared right after, so drawing that
		// follows is not shadowed.
		scene.ActivateShadow ( ShadowSettings );

		scene.Rectangle.RenderShadow();

		scene.ActivateShadow ( null );
	}
	#endregion FUNCTIONS
}
}

namespace Bar3DLayout
{
		/// <summary>
		/// Per-point calculator for bar series. It turns one data value into bar coordinates on the
		/// X, Z and Y axes and a vertical orientation.
		/// </summary>
		[ System.ComponentModel.EditorBrowsable ( System.ComponentModel.EditorBrowsableState.Never ) ]
		[System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.AutoDual)]
		internal class BarPointCalculator : SeriesPoints.DataPoint
		{
	public StackingKinds.StackMode Stacking;
	/// <summary>
	/// Stack extent on the Y axis as axis coordinates. Only the stacked modes set these; Standard
	/// mode leaves them unchanged.
	/// </summary>
	public float BarStart;
	public float BarEnd;
	protected int PointIndex;
	protected int GroupIndex;
	protected Xceed.Chart.Core.BarSeries Series;
	protected Charts.BarGrouping.BarGroupCollection BarStackData;
	/// <summary>
	/// Accumulators filled in CalculateYDimCoordinates from the series group and then read and
	/// advanced by the stacking methods.
	/// </summary>
	protected double PositiveSum;
	protected double PositiveTotal;
	protected double NegativeSum;
	protected double NegativeTotal;
	[ System.Runtime.CompilerServices.MethodImpl (
	  System.Runtime.CompilerServices.MethodImplOptions.NoInlining ) ]
	public BarPointCalculator ( )
		: base ( )
	{
	}

	[ System.ComponentModel.EditorBrowsable (
		System.ComponentModel.EditorBrowsableState.Never ) ]
	[ System.Runtime.CompilerServices.MethodImpl (
	  System.Runtime.CompilerServices.MethodImplOptions.NoInlining ) ]
	public override void UpdateBackpointers ( Xceed.Chart.Utilities.IRebindableParent p )
	{
		// Rebinds Series and BarStackData from the parent. This must run before Calculate, which
		// reads both fields.
		base.UpdateBackpointers ( p );

		Series = ( Xceed.Chart.Core.BarSeries )this.m_ParentSeries;
		BarStackData = Series.barGeometry;
	}

	[ System.Runtime.CompilerServices.MethodImpl (
	  System.Runtime.CompilerServices.MethodImplOptions.NoInlining ) ]
	public override void Calculate ( )
	{
		// Calculate the dataitem value(s)
		m_Value = Xceed.Chart.Utilities.CommonFunctions.ToDouble (
			Series.ValueDataSeries.GetValueForIndex ( m_DataIndex ) );

		// Both indices are read from the series on every call rather than kept from an earlier
		// calculation.
		PointIndex = Series.dataIndex;
		GroupIndex = Series.stackedIndex;

		// Runs the X, Z and Y calculations, then the orientation, which uses m_Value and the group
		// mode.
		CalculateXDimCoordinates ( );

		CalculateZDimCoordinates ( );

		CalculateYDimCoordinates ( );

		DetermineVertOrientation ( );
	}

	[ System.Runtime.CompilerServices.MethodImpl (
	  System.Runtime.CompilerServices.MethodImplOptions.NoInlining ) ]
	public override void CalculateXDimCoordinates ( )
	{
		// Starts from the full category cell for this data index.
		Series.XAxis.GetCellRange ( m_DataIndex, ref m_X1, ref m_X2 );

		// adjust for BarPercent
		float percentSize = GetAbsXSize() * ( 100 - Series.widthPercentValue ) / 100;

		m_X1 += percentSize / 2;
		m_X2 -= percentSize / 2;

		// The available width is split evenly across the groups. In float arithmetic a group count
		// of zero yields an infinite or NaN size rather than an exception.
		float singleBarSize = GetAbsXSize() / BarStackData.GetGroupCount();

		// Example: a single bar size of 4 with GapPercent 50 gives a gap of 4 * 50 / 200 = 1 on
		// each side.
		float gapSize = singleBarSize * Series.GapPercent / 200;

		// skip the previous serie
		// skip previous serie multiple bar
		m_X1 += PointIndex * singleBarSize;

		// create the single bar
		m_X2 = m_X1 + singleBarSize ;

		// adjust for gap
		m_X1 += gapSize;
		m_X2 -= gapSize;
	}

	[ System.Runtime.CompilerServices.MethodImpl (
	  System.Runtime.CompilerServices.MethodImplOptions.NoInlining ) ]
	public override void CalculateZDimCoordinates ( )
	{
		// The series index selects the depth slot on the Z axis.
		Int32 seriesIndex = Series.GetSeriesIndex();

		// parameters order is important !!!
		Series.ZAxis.GetSeriesRange ( seriesIndex, 
			ref m_Z1, ref m_Z2 );

		// adjust for BarDepthPercent
		float percentSize = GetAbsZSize() * ( 100 - Series.DepthPercent ) / 100;

		// Example: if GetAbsZSize returns 5 and DepthPercent is 60, percentSize is 2. m_Z1
		// decreases by 1 and m_Z2 increases by 1, the opposite signs from the X adjustment.
		m_Z1 -= percentSize / 2;
		m_Z2 += percentSize / 2;
	}

	[ System.Runtime.CompilerServices.MethodImpl (
	  System.Runtime.CompilerServices.MethodImplOptions.NoInlining ) ]
	public override void CalculateYDimCoordinates ( )
	{
		// The stacking mode comes from the group at PointIndex. Standard bars need no group sums.
		Stacking = BarStackData.GetGroupMode ( PointIndex );

		if ( Stacking == StackingKinds.StackMode.Standard )
		{
			CalculateOriginBar();
			return;
		}

		// For stacked modes, the group calculator supplies the totals that place this value in its
		// stack.
		SeriesAggregation.SeriesGroupCalculator seriesAlliance = 
			( SeriesAggregation.SeriesGroupCalculator )BarStackData.groups[ PointIndex ];

		// negative sum
		PositiveSum = 0;
		// A DBNull total counts as zero because the accumulator is reset just before.
		Object negSumObj = seriesAlliance.GetSignedTotal( m_DataIndex, false );

		if ( negSumObj != System.DBNull.Value )
			PositiveSum = Xceed.Chart.Utilities.CommonFunctions.ToDouble( negSumObj );

		// positive sum
		PositiveTotal = 0;
		Object posSumObj = seriesAlliance.GetSignedTotal( m_DataIndex, true );

		if ( posSumObj != System.DBNull.Value )
			PositiveTotal = Xceed.Chart.Utilities.CommonFunctions.ToDouble( posSumObj );

		// current value accumulation base (negative or positive sum)
		// parameter order is important !!!
		seriesAlliance.SumPositiveAndNegative ( m_DataIndex, GroupIndex, ref NegativeTotal, ref NegativeSum );

		// stacked (not stacked 100)
		if ( Stacking == StackingKinds.StackMode.StackedValue )
		{
			// Modes other than Standard, StackedValue and StackedValue100 fall through and leave
			// the Y coordinates unchanged.
			CalculatePositiveStack();
			return;
		}

		// stacked 100
		if ( Stacking == StackingKinds.StackMode.StackedValue100 )
		{
			CalculateStacked();
			return;
		}
	}

	[ System.Runtime.CompilerServices.MethodImpl (
	  System.Runtime.CompilerServices.MethodImplOptions.NoInlining ) ]
	public override void DetermineFillAppearance ( )
	{
		// In Series fill mode every bar uses the series-wide fill; otherwise the base class
		// chooses per point.
		if( Series.AppearanceSettings.FillMode ==
			Xceed.Chart.Core.AppearanceFillMode.Series )
		{
			m_FrontFill = Series.barFillEffectValue;
			return;
		}

		base.DetermineFillAppearance ( );
	}

	[ System.Runtime.CompilerServices.MethodImpl (
	  System.Runtime.CompilerServices.MethodImplOptions.NoInlining ) ]
	public override void DetermineLineAppearance ( )
	{
		// Same rule for borders: in Series line mode the series-wide border is used, otherwise the
		// base class chooses.
		if( Series.AppearanceSettings.LineMode ==
			Xceed.Chart.Core.AppearanceLineMode.Series )
		{
			m_BorderProperties = Series.barBorderValue;
			return;
		}
		
		base.DetermineLineAppearance ( );
	}

	[ System.Runtime.CompilerServices.MethodImpl (
	  System.Runtime.CompilerServices.MethodImplOptions.NoInlining ) ]
	public override void DetermineVertOrientation ( )
	{
		StackingKinds.StackMode cType = BarStackData.GetGroupMode ( PointIndex );

		switch ( cType )
		{
		// In Standard mode a bar points down only when an origin is in use and the value lies
		// below it. Without an origin, every bar points up.
		case StackingKinds.StackMode.Standard:
			if ( Series.useOriginValue 
			&& m_Value < Series.originValue )
				// negative values concatenate downwards
			{
				m_VertOrientation = OrientationKinds.VertOrientation.Negative;
				return;
			}
			// positive values concatenate upwards
			m_VertOrientation = OrientationKinds.VertOrientation.Positive;
			return;

		// Zero counts as positive, since only values below 0 point down.
		case StackingKinds.StackMode.StackedValue:
			// positive values concatenate upwards
			m_VertOrientation = m_Value < 0
				? OrientationKinds.VertOrientation.Negative
				: OrientationKinds.VertOrientation.Positive;
			return;

		// In 100 percent stacks every bar points up, because CalculateStacked accumulates absolute
		// values.
		case StackingKinds.StackMode.StackedValue100:
			m_VertOrientation = OrientationKinds.VertOrientation.Positive;
			return;

		// Any other mode keeps the previous orientation.
		default:
			return;
		}
	}

	
	[ System.Runtime.CompilerServices.MethodImpl (
	  System.Runtime.CompilerServices.MethodImplOptions.NoInlining ) ]
	public float GetMidpoint()
	{
		// Example: BarStart 20 and BarEnd 60 give a midpoint of 40.
		return ( ( BarStart + BarEnd ) / 2 );
	}

	[ System.Runtime.CompilerServices.MethodImpl (
	  System.Runtime.CompilerServices.MethodImplOptions.NoInlining ) ]
	public float GetExtent()
	{
		// The result is non-negative whichever end is larger; 60 and 20 give 40.
		return Math.Abs ( BarEnd - BarStart );
	}

	[ System.Runtime.CompilerServices.MethodImpl (
	  System.Runtime.CompilerServices.MethodImplOptions.NoInlining ) ]
	protected void CalculateOriginBar()
	{
		Xceed.Chart.Core.Axis yAxis = ( Xceed.Chart.Core.Axis )Series.YAxis;

		// The bar base is the origin when one is used, otherwise the minimum of m_FirstValue
		// converted to double.
		if( Series.UseOrigin == true )
			m_BaseCoord = yAxis.GetValueCoordinate ( Series.Origin );
		else
			m_BaseCoord = yAxis.GetValueCoordinate( 
				Xceed.Chart.Utilities.CommonFunctions.ToDouble( m_FirstValue.GetMinimum() ) );

		// The tip is simply the value's own axis coordinate.
		m_LocalCoord = yAxis.GetValueCoordinate ( m_Value );
	}

	[ System.Runtime.CompilerServices.MethodImpl (
	  System.Runtime.CompilerServices.MethodImplOptions.NoInlining ) ]
	protected void CalculatePositiveStack()
	{
		Xceed.Chart.Core.Axis axis = ( Xceed.Chart.Core.Axis )Series.YAxis;

		// Zero is stacked with the positive values.
		if ( m_Value >= 0 )
		{
			// Example: with NegativeTotal 5 and a value of 3, the base is at 5 and the tip at 8,
			// and the running total stays 8 for whatever reads it next.
			m_BaseCoord = axis.GetValueCoordinate ( NegativeTotal );

			NegativeTotal += m_Value;
	
			m_LocalCoord = axis.GetValueCoordinate ( NegativeTotal );

			BarStart = axis.GetValueCoordinate ( 0 );
			BarEnd = axis.GetValueCoordinate ( PositiveTotal );

			return;
		}

		// Negative values advance NegativeSum instead. With NegativeSum -4 and a value of -2, the
		// bar runs from -4 to -6.
		m_BaseCoord = axis.GetValueCoordinate ( NegativeSum );

		NegativeSum += m_Value;

		m_LocalCoord = axis.GetValueCoordinate ( NegativeSum );

		BarEnd = axis.GetValueCoordinate ( 0 );
		// For negative values BarStart and BarEnd are swapped relative to the positive case, with
		// 0 as BarEnd.
		BarStart = axis.GetValueCoordinate ( PositiveSum );
	}

	[ System.Runtime.CompilerServices.MethodImpl (
	  System.Runtime.CompilerServices.MethodImplOptions.NoInlining ) ]
	protected void CalculateStacked()
	{
		Xceed.Chart.Core.Axis axis = ( Xceed.Chart.Core.Axis )Series.YAxis;

		// Both totals absorb the absolute group sums before being used as ratio numerator and
		// denominator.
		PositiveTotal += Math.Abs( PositiveSum );
		NegativeTotal += Math.Abs( NegativeSum );
		
		// prevent division by zero
		if ( PositiveTotal == 0 )
		{
			// A zero total collapses the bar and its stack extent to the axis coordinate of 0.
			m_BaseCoord = m_LocalCoord = axis.GetValueCoordinate( 0 );
			BarStart = BarEnd = axis.GetValueCoordinate( 0 );
			return;
		}
		
		// Example: with PositiveTotal 10 and NegativeTotal 4, the base is at 0.4. A value of -3
		// adds 3, so the tip is at 0.7.
		m_BaseCoord = axis.GetValueCoordinate ( 
			NegativeTotal / PositiveTotal );

		NegativeTotal += Math.Abs( m_Value );

		m_LocalCoord = axis.GetValueCoordinate (
			NegativeTotal / PositiveTotal );

		// In 100 percent mode the stack always spans axis values 0 to 1.
		BarStart = axis.GetValueCoordinate( 0 );
		BarEnd = axis.GetValueCoordinate( 1 );
	}

		}
}
