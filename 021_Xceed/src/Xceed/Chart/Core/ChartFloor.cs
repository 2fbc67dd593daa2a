/*
 * Draws the chart floor as a slab in an OpenGL scene, in two passes. In the polygon pass it draws
 * the fill, the stripes of horizontal axes and the stripe separators of the depth axis. In the
 * line pass it draws the border edges, then grid lines for every horizontal axis and for the depth
 * axis. The line pass shares a WallsRenderInfo with the caller: a grid line that lands exactly on
 * a ruler edge is drawn only while that edge's bMustRender flag is set, and drawing it clears the
 * flag. Later lines on the same edge, such as a minor line after a major one, are then skipped.
 */
#region using directives

using System;
using System.Runtime.InteropServices;
using System.ComponentModel;
using Xceed.Chart.Graphics2D;
using Xceed.Chart.GraphicsCore;
using Xceed.Chart.GraphicsGL;
using Xceed.Chart.UIControls;
using System.Windows.Forms;
using Xceed.Chart.Utilities;

#endregion

namespace Xceed.Chart.Core
{
  [ClassInterface( ClassInterfaceType.AutoDual )]
  [Serializable]
  public class ChartFloor : ChartWall
  {
    [EditorBrowsable( EditorBrowsableState.Never )]
    public ChartFloor()
    {
      // Marks this wall as the floor, so the inherited wall code and the wall lookups on the owner
      // chart treat it as the Floor wall type.
      WallType2 = ChartWallType.Floor;
    }
    
    #region Rendering
    
    /// <summary>
    /// Does nothing when the floor is hidden. Otherwise it draws the fill first, then the stripes
    /// and the separators.
    /// </summary>
    internal override void RenderPolygons( SceneGL scene, RenderPass rm )
    {
      if( !IsVisible2 )
      {
        return;
      }

      RenderFloorFillEffect( scene );
      RenderStripes( scene );
      RenderStripeSeparators( scene );
    }
    
    /// <summary>
    /// Draws the border first, then major and minor grid lines. The border has no visibility check
    /// of its own beyond the one inside RenderBorder, and the grid lines have none, so they still
    /// draw when the floor is hidden.
    /// </summary>
    internal override void RenderLines( SceneGL scene, ref WallsRenderInfo wri )
    {
      RenderBorder( scene, ref wri );

      RenderAxisMajorTicks( scene, ref wri, true );
      RenderAxisMajorTicks( scene, ref wri, false );
      RenderDepthAxisMajorTicks( scene, ref wri, true );
      RenderDepthAxisMajorTicks( scene, ref wri, false );
    }
    
    private void RenderFloorFillEffect( SceneGL scene )
    {
      if( !scene.CanRenderFE( FillSettings ) )
      {
        return;
      }

      scene.ActivateFillEffect( FillSettings );
      scene.SetEventSink( InteractivitySettings, 0 );

      GLQuad backgroundQuad = scene.Quad;

      // Each side face is drawn only when the wall beside it is hidden or transparent.
      ChartWall xMinWall = OwnerChart.Wall( ChartWallType.Back );
      ChartWall xMaxWall = OwnerChart.Wall( ChartWallType.Front );
      ChartWall zMinWall = OwnerChart.Wall( ChartWallType.Left );
      ChartWall zMaxWall = OwnerChart.Wall( ChartWallType.Right );
      
      float x1 = OwnerChart.RulerXMin;
      float x2 = OwnerChart.RulerXMax;
      float y1 = OwnerChart.RulerYMin;
      float y2 = OwnerChart.RulerYMax;
      float z1 = OwnerChart.RulerZMin;
      float z2 = OwnerChart.RulerZMax;

      // Spans the texture over the floor's x-z extent, from the corner (x1, z2) towards z1 along
      // one texture axis and towards x2 along the other.
      if( scene.CurrentTexture != null )
      {
        Vector vOrigin = new Vector( x1, 0, z2 );
        Vector vPointX = new Vector( x1, 0, z1 );
        Vector vPointY = new Vector( x2, 0, z2 );
        
        scene.CurrentTexture.SetTextureGenerationPlanes( ref vOrigin, ref vPointX, ref vPointY );
      }

      backgroundQuad.FloorSpecialRender( x1, x2, z1, z2, y1, y2 );

      // The top face at y2 is drawn when the slab has thickness or its fill is opaque. A
      // zero-thickness transparent floor gets only FloorSpecialRender.
      if( ( Thickness > 0 ) || !FillSettings.IsTransparent() )
      {
        SetTopBottomTextureFace( scene );
        scene.PolygonOffsetNF( 0.5f, 1 );
        backgroundQuad.v1.SetXYZ( x2, y2, z2 );
        backgroundQuad.v2.SetXYZ( x1, y2, z2 );
        backgroundQuad.v3.SetXYZ( x1, y2, z1 );
        backgroundQuad.v4.SetXYZ( x2, y2, z1 );
        backgroundQuad.Render();
      }
      // The side faces use polygon offset (1, 2), while the top face above used (0.5, 1).
      scene.PolygonOffsetNF( 1, 2 );
      if( Thickness > 0 )
      {
        // Faces at z2 and z1 use the front/back texture mapping, and their visibility depends on
        // the Front and Back walls respectively.
        SetFrontBackTextureFace( scene );
        if( ( !xMaxWall.IsVisible2 ) || ( xMaxWall.FillEffect.IsTransparent() ) )
        {
          backgroundQuad.v1.SetXYZ( x1, y2, z2 );
          backgroundQuad.v2.SetXYZ( x2, y2, z2 );
          backgroundQuad.v3.SetXYZ( x2, y1, z2 );
          backgroundQuad.v4.SetXYZ( x1, y1, z2 );
          backgroundQuad.Render();
        }
        if( ( !xMinWall.IsVisible2 ) || ( xMinWall.FillEffect.IsTransparent() ) )
        {
          backgroundQuad.v1.SetXYZ( x2, y2, z1 );
          backgroundQuad.v2.SetXYZ( x1, y2, z1 );
          backgroundQuad.v3.SetXYZ( x1, y1, z1 );
          backgroundQuad.v4.SetXYZ( x2, y1, z1 );
          backgroundQuad.Render();
        }
        // Faces at x1 and x2 use the left/right texture mapping, and their visibility depends on
        // the Left and Right walls.
        SetLeftRightTextureFace( scene );	
        if( ( !zMinWall.IsVisible2 ) || ( zMinWall.FillEffect.IsTransparent() ) )
        {
          backgroundQuad.v1.SetXYZ( x1, y2, z1 );
          backgroundQuad.v2.SetXYZ( x1, y2, z2 );
          backgroundQuad.v3.SetXYZ( x1, y1, z2 );
          backgroundQuad.v4.SetXYZ( x1, y1, z1 );
          backgroundQuad.Render();
        }
        if( ( !zMaxWall.IsVisible2 ) || ( zMaxWall.FillEffect.IsTransparent() ) )
        {
          backgroundQuad.v1.SetXYZ( x2, y2, z2 );
          backgroundQuad.v2.SetXYZ( x2, y2, z1 );
          backgroundQuad.v3.SetXYZ( x2, y1, z1 );
          backgroundQuad.v4.SetXYZ( x2, y1, z2 );
          backgroundQuad.Render();
        }
      }
    }

    private void RenderBorder( SceneGL scene, ref WallsRenderInfo wri )
    {
      if( !IsVisible2 )
      {
        return;
      }

      if( !LineSettings.CanRender() )
      {
        return;
      }

      scene.ActivateLineProperties( LineSettings );
      scene.SetEventSink( InteractivitySettings, 0 );

      GLLineArray lineArray = scene.LineArray;

      // The four top edges at Y2 are always queued. The four vertical edges and the four bottom
      // edges at Y1 are added only when the slab has thickness. RenderBorder then draws everything
      // queued in the line array.
      wri.WallLineX2To3Y2Z2.Draw( lineArray );
      wri.WallLineX2To3Y2Z3.Draw( lineArray );
      wri.WallLineZ2To3X2Y2.Draw( lineArray );
      wri.WallLineZ2To3X3Y2.Draw( lineArray );
      if( Thickness > 0 )
      {
        wri.WallLineY1To2X3Z2.Draw( lineArray );
        wri.WallLineY1To2X2Z2.Draw( lineArray );
        wri.WallLineY1To2X2Z3.Draw( lineArray );
        wri.WallLineY1To2X3Z3.Draw( lineArray );
        wri.WallLineX2To3Y1Z2.Draw( lineArray );
        wri.WallLineX2To3Y1Z3.Draw( lineArray );
        wri.WallLineZ2To3X2Y1.Draw( lineArray );
        wri.WallLineZ2To3X3Y1.Draw( lineArray );
      }
      lineArray.RenderBorder();
    }
    
    /// <summary>
    /// bRenderMajorTicks picks either major ticks with the major grid style or minor ticks with the
    /// minor style. Each tick of each horizontal axis becomes a line across the full depth, from
    /// RulerZMax to RulerZMin at height RulerYMin. An axis is skipped when it is not shown at the
    /// floor or its style cannot render.
    /// </summary>
    private void RenderAxisMajorTicks( SceneGL scene, ref WallsRenderInfo wri, bool bRenderMajorTicks )
    {
      Vector vectorBegin = new Vector(); 
      Vector vectorEnd = new Vector();

      vectorBegin.y = OwnerChart.RulerYMin;
      vectorEnd.y = vectorBegin.y;

      vectorBegin.z = OwnerChart.RulerZMax;
      vectorEnd.z = OwnerChart.RulerZMin;
      
      foreach( Axis ax in OwnerChart.AxisArray )
      {
        if( ax.OrientationValue != AxisOrientation.Horizontal )
        {
          continue;
        }
        
        TypedArrayList lineCoordinatesArray;
        
        if( bRenderMajorTicks )
        {
          if( ( !ax.GetMajorShowAtWall( ChartWallType.Floor ) ) || ( !ax.MajorGridLineStyle.CanRender() ) )
          {
            continue;
          }
          lineCoordinatesArray = ax.ActiveScale.m_MainTicks;
          scene.ActivateLineProperties( ax.MajorGridLineStyle );
        }
        else
        {
          if( ( !ax.GetMinorShowAtWall( ChartWallType.Floor ) ) || ( !ax.MinorGridLineStyle.CanRender() ) )
          {
            continue;
          }
          lineCoordinatesArray = ax.ActiveScale.m_SmallTicks;
          scene.ActivateLineProperties( ax.MinorGridLineStyle );
        }
        
        scene.SetEventSink( ax.InteractivityState, 0 );

        for( int n=0; n<lineCoordinatesArray.Count; n++ )
        {
          float xValue = ax.GetValueCoordinate( CommonFunctions.ToDouble( lineCoordinatesArray[n] ) );
          
          // Ticks whose coordinate falls outside the ruler are dropped. For example, with a ruler
          // from 0 to 10 and ticks at 0, 5, 10 and 15, the tick at 15 is skipped, and the ticks at
          // 0 and 10 go through the edge-flag checks below.
          if( ax.IsCoordinateInRuler( xValue ) )
          {
            // The exact float comparison means only a tick landing precisely on the ruler minimum
            // or maximum shares the border edge flag.
            if( xValue == OwnerChart.RulerXMin )
            {
              if( !wri.WallLineZ2To3X2Y2.bMustRender )
              {
                continue;
              }
              wri.WallLineZ2To3X2Y2.bMustRender = false;
            }
            else if( xValue == OwnerChart.RulerXMax )
            {
              if( !wri.WallLineZ2To3X3Y2.bMustRender )
              {
                continue;
              }
              wri.WallLineZ2To3X3Y2.bMustRender = false;
            }
                        
            vectorBegin.x = xValue;
            vectorEnd.x = xValue;

            scene.LineArray.AddLine( ref vectorBegin, ref vectorEnd );
          }
        }
        // The lines are drawn once per axis, so each axis uses its own line style.
        scene.LineArray.RenderBorder();
      }
    }
    
    /// <summary>
    /// Works like RenderAxisMajorTicks, but only for the depth axis. Each tick becomes a line
    /// across the full width, from RulerXMin to RulerXMax at height RulerYMin. Ticks on RulerZMax
    /// and RulerZMin are checked against the X2To3 edges at Z3 and Z2.
    /// </summary>
    private void RenderDepthAxisMajorTicks( SceneGL scene, ref WallsRenderInfo wri, bool bRenderMajorTicks )
    {
      Vector vectorBegin = new Vector();
      Vector vectorEnd = new Vector();

      vectorBegin.x = OwnerChart.RulerXMin;
      vectorBegin.y = OwnerChart.RulerYMin;
      
      vectorEnd.x = OwnerChart.RulerXMax;
      vectorEnd.y = vectorBegin.y;
      
      Axis ax = OwnerChart.Axis( StandardAxis.Depth );
      TypedArrayList lineCoordinatesArray;

      if( bRenderMajorTicks )
      {
        if( (!ax.GetMajorShowAtWall( ChartWallType.Floor )) || ( !ax.MajorGridLineStyle.CanRender() ) )
        {
          return;
        }
        lineCoordinatesArray = ax.ActiveScale.m_MainTicks;
        scene.ActivateLineProperties( ax.MajorGridLineStyle );
      }
      else
      {
        if( (!ax.GetMinorShowAtWall( ChartWallType.Floor )) || ( !ax.MinorGridLineStyle.CanRender() ) )
        {
          return;
        }
        lineCoordinatesArray = ax.ActiveScale.m_SmallTicks;
        scene.ActivateLineProperties( ax.MinorGridLineStyle );
      }
        
      scene.SetEventSink( ax.InteractivityState, 0 );

      for( int n=0; n<lineCoordinatesArray.Count; n++ )
      {
        float zValue = ax.GetValueCoordinate( CommonFunctions.ToDouble( lineCoordinatesArray[n] ) );
          
        if( ax.IsCoordinateInRuler( zValue ) )
        {
          if( zValue == OwnerChart.RulerZMax )
          {
            if( !wri.WallLineX2To3Y2Z3.bMustRender )
            {
              continue;
            }
            wri.WallLineX2To3Y2Z3.bMustRender = false;
          }
          else if( zValue == OwnerChart.RulerZMin )
          {
            if( !wri.WallLineX2To3Y2Z2.bMustRender )
            {
              continue;
            }
            wri.WallLineX2To3Y2Z2.bMustRender = false;
          }

          vectorBegin.z = zValue;
          vectorEnd.z = zValue;

          scene.LineArray.AddLine( ref vectorBegin, ref vectorEnd );
        }
      }
      scene.LineArray.RenderBorder();
    }

    /// <summary>
    /// Uses one bar for every stripe: its height is Thickness and its depth is the full ruler
    /// depth. Only its x size and x center change for each stripe before RenderOptimized.
    /// </summary>
    private void RenderStripes( SceneGL scene )
    {
      scene.PolygonOffsetNF( fStripesPOFactor1, fStripesPOUnits1 );

      StripeBar stripeBar = new StripeBar();
      stripeBar.cvSize.y = Thickness;
      stripeBar.cvSize.z = OwnerChart.RulerZDepth;
      // For example, with RulerYDepth 100 and Thickness 4, the bar is centered at y = -52.
      stripeBar.cvCenter.y = -( OwnerChart.RulerYDepth + Thickness ) / 2f;
      stripeBar.cvCenter.z = 0;

      stripeBar.PrepareVertexData();
      
      foreach( Axis ax in OwnerChart.AxisArray )
      {
        if( ax.OrientationValue != AxisOrientation.Horizontal )
        {
          continue;
        }
        foreach( AxisStripe stripe in ax.StripeStore )
        {
          if( ( stripe.GetShowAtWall( ChartWallType.Floor ) ) && ( scene.CanRenderFE( stripe.m_FillEffect ) ) )
          {
            scene.SetEventSink( stripe.stripeInteractivity, 0 );
            float f1;
            float f2;
            ax.GetStripeCoordinates( stripe, out f1, out f2 );
            // Abs keeps the width positive when f2 is less than f1. For example, f1 = 30 and f2 =
            // 10 give a width of 20 centered at 20.
            stripeBar.cvSize.x = Math.Abs( f2 - f1 );
            stripeBar.cvCenter.x = (f2 + f1) / 2;
            scene.ActivateFillEffect( stripe.m_FillEffect );
            stripeBar.RenderOptimized( scene );
           }
        }
      }
    }

    /// <summary>
    /// Works like RenderStripes for the depth-axis stripes. The bar's x size is
    /// StripeSeparatorDepth, and each stripe sets the z size and z center from its coordinates.
    /// </summary>
    private void RenderStripeSeparators( SceneGL scene )
    {
      scene.PolygonOffsetNF( 0.5f, 1 );

      StripeBar stripeBar = new StripeBar();
      stripeBar.cvSize.x = OwnerChart.StripeSeparatorDepth;
      stripeBar.cvSize.y = Thickness;
      stripeBar.cvCenter.x = 0;
      stripeBar.cvCenter.y = -( OwnerChart.RulerYDepth + Thickness )/2f;

      stripeBar.PrepareVertexDataSeparator();
      
      Axis ax = OwnerChart.Axis(StandardAxis.Depth);
      
      foreach( AxisStripe stripe in ax.StripeStore )
      {
        if( ( stripe.GetShowAtWall( ChartWallType.Floor ) ) && ( scene.CanRenderFE(stripe.m_FillEffect ) ) )
        {
          float f1;
          float f2;
          ax.GetStripeCoordinates( stripe, out f1, out f2 );
          stripeBar.cvSize.z = Math.Abs( f2 - f1 );
          stripeBar.cvCenter.z = (f2 + f1) / 2;
          scene.ActivateFillEffect( stripe.m_FillEffect );
          scene.SetEventSink( stripe.stripeInteractivity, 0 );
          stripeBar.RenderOptimized( scene );
        }
      }
    }

    #endregion Rendering
  }
}
