/*
 * Draws the left wall of a 3D chart: RenderPolygons emits the filled faces and RenderLines the
 * border and grid lines. Corner coordinates come from fields on the owner chart (the wall's two x
 * planes, wall bottom and top, floor bottom, back and front depth), so these must be computed
 * before rendering. All faces share one quad, which is refilled and rendered one face at a time.
 * Which extra faces appear depends on wall thickness, the floor's effective width, and whether the
 * front, back and floor walls are hidden or transparent.
 */
using System;
using System.ComponentModel;
using Xceed.Chart.Utilities;
using Xceed.Chart.GraphicsCore;
using Xceed.Chart.GraphicsGL;

namespace Xceed.Chart.Core
{
  /// <summary>
  /// The LeftWall of the ChartView.
  /// </summary>
  [System.Runtime.InteropServices.ClassInterfaceAttribute(System.Runtime.InteropServices.ClassInterfaceType.AutoDual)]
  [EditorBrowsable( EditorBrowsableState.Never )]
  [Serializable]
  public class LeftWall : VerticalWall
  {
    /// <summary>
    /// Tags the instance as ChartWallType.Left for the shared wall code in the base class.
    /// </summary>
    [EditorBrowsable( EditorBrowsableState.Never )]
    public LeftWall()
    {
      WallType2 = ChartWallType.Left;
    }//LeftWall()

    #region RenderPolygons private methods

    /// <summary>
    /// A hidden wall draws nothing; the fill is drawn before the horizontal and vertical stripes.
    /// </summary>
    internal override void RenderPolygons( SceneGL scene, RenderPass renderPass )
    {
      if( !IsVisible2 )
        return;

      RenderFill( scene );
      RenderHorizontalStripes( scene );
      RenderVerticalStripes( scene );
    }//RenderPolygons()

    /// <summary>
    /// Vertices are passed as (x, height, depth): x1 and x2 are the two wall faces, z0 to z1 is the
    /// band beside the floor, z1 to z2 the wall itself, and y0 and y1 the back and front depths.
    /// Fill effect, polygon offset and event sink are set once here and used by every quad that
    /// follows.
    /// </summary>
    private void RenderFill( SceneGL scene )
    {
      if( !scene.CanRenderFE( FillSettings ) )
        return;

      scene.ActivateFillEffect( FillSettings );
      scene.PolygonOffsetNF( fWallsPOFactor, fWallsPOUnits );
      scene.SetEventSink( InteractivitySettings, 0 );

      GLQuad quad = scene.Quad;
      ChartWall backWall = OwnerChart.Wall( ChartWallType.Back );
      ChartWall frontWall = OwnerChart.Wall( ChartWallType.Front );
      ChartWall floorWall = OwnerChart.Wall( ChartWallType.Floor );
      float floorHeight = floorWall.GetEffectiveWidth();

      float x1 = OwnerChart.m_LeftWallX1;
      float x2 = OwnerChart.m_LeftWallX2;

      float z1 = OwnerChart.m_WallBottom;
      float z2 = OwnerChart.m_WallTop;
      float z0 = OwnerChart.m_FloorBottom;

      float y0 = OwnerChart.m_BackZ;
      float y1 = OwnerChart.m_FrontZ;

      SetLeftRightTextureFace( scene );
      quad.v1.SetXYZ( x1, z1, y1 );
      quad.v2.SetXYZ( x1, z1, y0 );
      quad.v3.SetXYZ( x1, z2, y0 );
      quad.v4.SetXYZ( x1, z2, y1 );
      quad.Render();

      // The band beside the floor on the x1 face is drawn only when the floor has width and its
      // own fill is transparent.
      if( floorHeight > 0 && floorWall.FillEffect.IsTransparent() )
      {
        quad.v1.SetXYZ( x1, z0, y1 );
        quad.v2.SetXYZ( x1, z0, y0 );
        quad.v3.SetXYZ( x1, z1, y0 );
        quad.v4.SetXYZ( x1, z1, y1 );
        quad.Render();
      }

      // The x2 face, both the wall band and the floor band, is drawn when the wall has thickness
      // or its fill is not transparent.
      if( Thickness > 0 || !FillSettings.IsTransparent() )
      {
        quad.v1.SetXYZ( x2, z1, y0 );
        quad.v2.SetXYZ( x2, z1, y1 );
        quad.v3.SetXYZ( x2, z2, y1 );
        quad.v4.SetXYZ( x2, z2, y0 );
        quad.Render();

        quad.v1.SetXYZ( x2, z0, y0 );
        quad.v2.SetXYZ( x2, z0, y1 );
        quad.v3.SetXYZ( x2, z1, y1 );
        quad.v4.SetXYZ( x2, z1, y0 );
        quad.Render();
      }

      // With thickness, the top and bottom caps are drawn, then the front and back edges, each
      // only when the neighbouring front or back wall is hidden or transparent; the floor band of
      // each edge is added only when the floor has width.
      if( Thickness > 0 )
      {
        SetTopBottomTextureFace( scene );
        quad.v1.SetXYZ( x2, z2, y1 );
        quad.v2.SetXYZ( x1, z2, y1 );
        quad.v3.SetXYZ( x1, z2, y0 );
        quad.v4.SetXYZ( x2, z2, y0 );
        quad.Render();

        quad.v1.SetXYZ( x1, z0, y1 );
        quad.v2.SetXYZ( x2, z0, y1 );
        quad.v3.SetXYZ( x2, z0, y0 );
        quad.v4.SetXYZ( x1, z0, y0 );
        quad.Render();

        SetFrontBackTextureFace( scene );
        if( !frontWall.IsVisible2 || frontWall.FillEffect.IsTransparent() )
        {
          quad.v1.SetXYZ( x2, z1, y1 );
          quad.v2.SetXYZ( x1, z1, y1 );
          quad.v3.SetXYZ( x1, z2, y1 );
          quad.v4.SetXYZ( x2, z2, y1 );
          quad.Render();

          if( floorHeight > 0 )
          {
            quad.v1.SetXYZ( x2, z0, y1 );
            quad.v2.SetXYZ( x1, z0, y1 );
            quad.v3.SetXYZ( x1, z1, y1 );
            quad.v4.SetXYZ( x2, z1, y1 );
            quad.Render();
          }
        }

        if( !backWall.IsVisible2 || backWall.FillEffect.IsTransparent() )
        {
          quad.v1.SetXYZ( x1, z1, y0 );
          quad.v2.SetXYZ( x2, z1, y0 );
          quad.v3.SetXYZ( x2, z2, y0 );
          quad.v4.SetXYZ( x1, z2, y0 );
          quad.Render();

          if( floorHeight > 0 )
          {
            quad.v1.SetXYZ( x1, z0, y0 );
            quad.v2.SetXYZ( x2, z0, y0 );
            quad.v3.SetXYZ( x2, z1, y0 );
            quad.v4.SetXYZ( x1, z1, y0 );
            quad.Render();
          }
        }
      }
    }//RenderFill()

    #endregion

    #region RenderLines private methods

    /// <summary>
    /// Borders are drawn first, then horizontal and vertical grid lines, each called once with true
    /// and once with false.
    /// </summary>
    internal override void RenderLines( SceneGL scene, ref WallsRenderInfo renderInfo )
    {
      RenderBorders( scene, ref renderInfo );
      RenderHorizontalGridLines( scene, ref renderInfo, true );
      RenderHorizontalGridLines( scene, ref renderInfo, false );
      RenderVerticalGridLines( scene, ref renderInfo, true );
      RenderVerticalGridLines( scene, ref renderInfo, false );
    }//RenderLines()

    /// <summary>
    /// Draws segments already held in renderInfo into the shared line array and flushes them with
    /// RenderBorder at the end; a hidden wall, or line settings that cannot render, draws nothing.
    /// </summary>
    private void RenderBorders( SceneGL scene, ref WallsRenderInfo renderInfo )
    {
      if( !IsVisible2 )
        return;

      if( !LineSettings.CanRender() )
        return;

      float floorHeight = OwnerChart.Wall(ChartWallType.Floor).GetEffectiveWidth();

      scene.ActivateLineProperties( LineSettings );
      scene.SetEventSink( InteractivitySettings, 0 );
      GLLineArray lineArray = scene.LineArray;

      renderInfo.WallLineZ2To3X2Y3.Draw( lineArray );

      renderInfo.WallLineY2To3X2Z3.Draw( lineArray );
      renderInfo.WallLineY2To3X2Z2.Draw( lineArray );

      // When the floor has width, the three segments that reach the Y1 level are drawn; otherwise
      // WallLineZ2To3X2Y2 is drawn alone.
      if( floorHeight > 0f )
      {
        renderInfo.WallLineY1To2X2Z2.Draw( lineArray );
        renderInfo.WallLineY1To2X2Z3.Draw( lineArray );
        renderInfo.WallLineZ2To3X2Y1.Draw( lineArray );
      }
      else
      {
        renderInfo.WallLineZ2To3X2Y2.Draw( lineArray );
      }

      // Thickness adds the four segments joining the two x planes and the four outline segments on
      // the X1 side.
      if( Thickness > 0 )
      {
        renderInfo.WallLineX1To2Y3Z2.Draw( lineArray );
        renderInfo.WallLineX1To2Y3Z3.Draw( lineArray );
        renderInfo.WallLineX1To2Y1Z2.Draw( lineArray );
        renderInfo.WallLineX1To2Y1Z3.Draw( lineArray );
  
        renderInfo.WallLineY1To3X1Z2.Draw( lineArray );
        renderInfo.WallLineY1To3X1Z3.Draw( lineArray );
        renderInfo.WallLineZ2To3X1Y1.Draw( lineArray );
        renderInfo.WallLineZ2To3X1Y3.Draw( lineArray );
      }
      
      lineArray.RenderBorder();
    }//RenderBorders()

    #endregion
  }//LeftWall
}//Xceed.Chart.Core
