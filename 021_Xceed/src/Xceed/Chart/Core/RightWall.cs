/*
 * Draws the right chart wall in the GL scene as a slab that may have thickness. A fill pass draws
 * quads for its faces and then its stripes. A line pass draws its outline edges and then its grid
 * lines. Both passes read the chart's view bounds and the floor wall's effective width, and the
 * floor's width decides whether faces and edges also cover the span down to the floor level y0.
 * The wall's own Thickness decides whether the outer face, the end caps and the front and back
 * faces are drawn.
 */
using System;
using System.ComponentModel;
using Xceed.Chart.GraphicsCore;
using Xceed.Chart.GraphicsGL;
using Xceed.Chart.Utilities;
using Xceed.Chart.Standard;

namespace Xceed.Chart.Core
{
  [Serializable]
  [System.Runtime.InteropServices.ClassInterface( System.Runtime.InteropServices.ClassInterfaceType.AutoDual )]
  [EditorBrowsable(EditorBrowsableState.Never)]
  public class RightWall : VerticalWall
  {
    [EditorBrowsable(EditorBrowsableState.Never)]
    public RightWall()
    {
      // The wall starts hidden, so RenderPolygons and the outline drawn by RenderLineProperties
      // draw nothing until IsVisible2 is set true.
      WallType2=ChartWallType.Right;
      IsVisible2=false;
    }

    internal override void RenderPolygons(SceneGL scene,RenderPass rm)
    {
      if (IsVisible2==false)
        return;

      RenderFillEffect(scene);
      RenderHorizontalStripes(scene);
      RenderVerticalStripes(scene);
    }
    /// <summary>
    /// Unlike RenderPolygons, this method does not check IsVisible2; only the outline step checks
    /// it, and the grid-line calls run every time, once with true and once with false.
    /// </summary>
    internal override void RenderLines(SceneGL scene,ref WallsRenderInfo w)
    {
      RenderLineProperties(scene,ref w);
      RenderHorizontalGridLines(scene,ref w,true);
      RenderHorizontalGridLines(scene,ref w,false);
      RenderVerticalGridLines(scene,ref w,true);
      RenderVerticalGridLines(scene,ref w,false);
    }

    private void RenderFillEffect(SceneGL scene)
    {
      if (scene.CanRenderFE(FillSettings)==false)
        return;

      scene.ActivateFillEffect(FillSettings);
      scene.SetEventSink(InteractivitySettings,0);
      scene.PolygonOffsetNF(1,2);
      // One shared quad is reused, so each face overwrites all four vertices before its Render
      // call.
      GLQuad q=scene.Quad;

      ChartWall back_wall=OwnerChart.Wall(ChartWallType.Back);
      ChartWall front_wall=OwnerChart.Wall(ChartWallType.Front);
      ChartWall floor_wall=OwnerChart.Wall(ChartWallType.Floor);

      float floor_thk=floor_wall.GetEffectiveWidth();
      float xl=OwnerChart.m_fViewLeft;
      float xr=OwnerChart.m_fViewRight;
      float yt=OwnerChart.m_fViewTop;
      float yb=OwnerChart.m_fViewBottom;
      float zf=OwnerChart.m_fViewFront;
      float zb=OwnerChart.m_fViewBack;
      // y0 is the floor level; when floor_thk > 0 the side faces gain an extra strip between y0
      // and yt.
      float y0=OwnerChart.m_fFloorY;

      SetLeftRightTextureFace(scene);

      q.v1.SetXYZ(xl,yt,zb);
      q.v2.SetXYZ(xl,yt,zf);
      q.v3.SetXYZ(xl,yb,zf);
      q.v4.SetXYZ(xl,yb,zb);
      q.Render();
      // The strip on the xl face is added only when the floor has width and the floor's fill is
      // transparent.
      if (floor_thk>0 && floor_wall.FillEffect.IsTransparent())
      {
        q.v1.SetXYZ(xl,y0,zb);
        q.v2.SetXYZ(xl,y0,zf);
        q.v3.SetXYZ(xl,yt,zf);
        q.v4.SetXYZ(xl,yt,zb);
        q.Render();
      }
      // The xr face is drawn for a thick wall or an opaque fill, with its vertices in the reverse
      // z order of the xl face; its floor strip depends only on the floor's width and not on the
      // floor's transparency.
      if (Thickness>0 || FillSettings.IsTransparent()==false)
      {
        q.v1.SetXYZ(xr,yt,zf);
        q.v2.SetXYZ(xr,yt,zb);
        q.v3.SetXYZ(xr,yb,zb);
        q.v4.SetXYZ(xr,yb,zf);
        q.Render();
        if (floor_thk>0)
        {
          q.v1.SetXYZ(xr,y0,zf);
          q.v2.SetXYZ(xr,y0,zb);
          q.v3.SetXYZ(xr,yt,zb);
          q.v4.SetXYZ(xr,yt,zf);
          q.Render();
        }
      }

      // Only a thick wall gets end caps, which are the planes y = yb and y = y0 between xl and xr.
      if (Thickness>0)
      {
        SetTopBottomTextureFace(scene);

        q.v1.SetXYZ(xl,yb,zf);
        q.v2.SetXYZ(xr,yb,zf);
        q.v3.SetXYZ(xr,yb,zb);
        q.v4.SetXYZ(xl,yb,zb);
        q.Render();
        q.v1.SetXYZ(xr,y0,zf);
        q.v2.SetXYZ(xl,y0,zf);
        q.v3.SetXYZ(xl,y0,zb);
        q.v4.SetXYZ(xr,y0,zb);
        q.Render();

        SetFrontBackTextureFace(scene);
          
        // A front or back face is drawn only when that neighbouring wall is hidden or has a
        // transparent fill.
        if (front_wall.IsVisible2==false || front_wall.FillEffect.IsTransparent())
        {
          q.v1.SetXYZ(xl,yt,zf);
          q.v2.SetXYZ(xr,yt,zf);
          q.v3.SetXYZ(xr,yb,zf);
          q.v4.SetXYZ(xl,yb,zf);
          q.Render();
          if (floor_thk>0)
          {
            q.v1.SetXYZ(xl,y0,zf);
            q.v2.SetXYZ(xr,y0,zf);
            q.v3.SetXYZ(xr,yt,zf);
            q.v4.SetXYZ(xl,yt,zf);
            q.Render();
          }
        }
        if (back_wall.IsVisible2==false || back_wall.FillEffect.IsTransparent())
        {
          q.v1.SetXYZ(xr,yt,zb);
          q.v2.SetXYZ(xl,yt,zb);
          q.v3.SetXYZ(xl,yb,zb);
          q.v4.SetXYZ(xr,yb,zb);
          q.Render();
          if (floor_thk>0)
          {
            q.v1.SetXYZ(xr,y0,zb);
            q.v2.SetXYZ(xl,y0,zb);
            q.v3.SetXYZ(xl,yt,zb);
            q.v4.SetXYZ(xr,yt,zb);
            q.Render();
          }
        }
      }
    }
    private void RenderLineProperties(SceneGL scene,ref WallsRenderInfo w)
    {
      if (IsVisible2==false)
        return;
      if (LineSettings.CanRender()==false)
        return;

      float floor_thk=OwnerChart.Wall(ChartWallType.Floor).GetEffectiveWidth();

      scene.ActivateLineProperties(LineSettings);
      scene.SetEventSink(InteractivitySettings,0);
      GLLineArray arr=scene.LineArray;

      w.WallLineZ2To3X3Y3.Draw(arr);
      w.WallLineY2To3X3Z3.Draw(arr);
      w.WallLineY2To3X3Z2.Draw(arr);
      // With a floor that has width, the lower edges run down to Y1; otherwise a single Z edge at
      // Y2 closes the face.
      if (floor_thk>0)
      {
        w.WallLineY1To2X3Z2.Draw(arr);
        w.WallLineY1To2X3Z3.Draw(arr);
        w.WallLineZ2To3X3Y1.Draw(arr);
      }
      else
      {
        w.WallLineZ2To3X3Y2.Draw(arr);
      }
      // A thick wall adds the eight edges that join X3 to X4 or lie on the X4 face.
      if (Thickness>0)
      {
        w.WallLineX3To4Y3Z2.Draw(arr);
        w.WallLineX3To4Y3Z3.Draw(arr);
        w.WallLineX3To4Y1Z2.Draw(arr);
        w.WallLineX3To4Y1Z3.Draw(arr);
        w.WallLineY1To3X4Z2.Draw(arr);
        w.WallLineY1To3X4Z3.Draw(arr);
        w.WallLineZ2To3X4Y1.Draw(arr);
        w.WallLineZ2To3X4Y3.Draw(arr);
      }
      // RenderBorder is called once, after every edge for this wall has been passed to the shared
      // line array.
      arr.RenderBorder();
    }
  }
}
