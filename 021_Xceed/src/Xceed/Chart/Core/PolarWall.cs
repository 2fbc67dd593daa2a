/*
 * Draws the circular wall of a polar chart, both as 3D geometry through a SceneGL scene and as 2D
 * drawing through a SceneGDI scene. Each entry point takes a render pass and picks the parts to
 * draw. In 3D the filled disc is drawn in the Main and Transparent passes, and the rim and radial
 * grid lines in the Outline pass. In 2D all parts are drawn in the Main pass. Sizes and angles
 * come from the polar axis fetched from the owner chart, and every shape is drawn by setting up
 * the scene's shared Ellipse or Line just before rendering it.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using System.Drawing.Design;
using System.Runtime.CompilerServices;
using Xceed.Chart.GraphicsCore;
using Xceed.Chart.GraphicsGL;
using Xceed.Chart.Core;

using Xceed.Chart.Graphics2D;
using Xceed.Chart.Graphics2D.Shapes;

namespace Xceed.Chart.Core
{
[Serializable]
[System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.AutoDual)]
public class PolarWall : ChartWall
{

[MethodImpl(MethodImplOptions.NoInlining)]
[ EditorBrowsable( EditorBrowsableState.Never )]
public PolarWall()
{
	WallType2 = ChartWallType.Polar;
	LineSettings.Width = 0;

}

[MethodImpl(MethodImplOptions.NoInlining)]
internal  void RenderForPass( SceneGL scene , RenderPass p)
{
	RenderPass pass = p;
	switch(pass)
	{
	    // Any other pass draws nothing for the wall.
	    default: return;
        case RenderPass.Main:
        case RenderPass.Transparent:
           RenderWallPlane(scene);
           return;
        case RenderPass.Outline:
           RenderWallBorder(scene);
           RenderRadialLines(scene);
           return;
	}
}

[MethodImpl(MethodImplOptions.NoInlining)]
protected void RenderWallPlane( SceneGL  scene )
{
	if( !IsVisible2 )  return;
	if( !scene.CanRenderFE( FillSettings ) )  return;

	PolarAxis axis = (PolarAxis)OwnerChart.Axes.GetAxis( 6 );
	scene.SetEventSink( InteractivitySettings , 0 );
	scene.ActivateFillEffect( FillSettings );
	scene.PolygonOffsetNF(fWallsPOFactor,fWallsPOUnits);

	scene.Ellipse.Center.SetXYZ( 0f , 0f , 0f );
	// The dimensions are twice the axis CenterX and CenterY around the origin, so CenterX 40 gives
	// a disc 80 across.
	scene.Ellipse.Dimensions.SetXYZ( axis.CenterX * 2 , axis.CenterY * 2 , 0f  );
	scene.Ellipse.Render();
}

[MethodImpl(MethodImplOptions.NoInlining)]
protected void RenderWallBorder( SceneGL  scene )
{
	if( !IsVisible2 )  return;
	if( !LineSettings.CanRender() )  return;

	PolarAxis axis = (PolarAxis)OwnerChart.Axes.GetAxis( 6 );
	scene.SetEventSink( InteractivitySettings , 0 );
	scene.ActivateLineProperties( LineSettings );

	scene.Ellipse.Center.SetXYZ( 0f , 0f , 0f );
	// The same ellipse as the fill is used, but only its border is drawn, with the wall's line
	// settings.
	scene.Ellipse.Dimensions.SetXYZ( axis.CenterX * 2 , axis.CenterY * 2, 0f  );
	scene.Ellipse.RenderBorder();
}


[MethodImpl(MethodImplOptions.NoInlining)]
protected void RenderRadialLines( SceneGL  scene )
{
	PolarAxis   axis = (PolarAxis)OwnerChart.Axes.GetAxis( 6 );


	// The spokes follow the axis's major grid line style rather than the wall's settings, so wall
	// visibility does not hide them.
	if( !axis.MajorGridLineStyle.CanRender() )  return;
	scene.SetEventSink( axis.InteractivityState , 0 );

	scene.ActivateLineProperties( axis.MajorGridLineStyle);

	scene.Line.v1.SetXYZ( 0,0,0);

	// The loop covers one full turn without repeating the start. FirstTick 0 with step 45 gives 0,
	// 45, up to 315: eight spokes.
	for( float tick = axis.FirstTick ; tick < axis.FirstTick + 360 ; tick  += axis.AngleStepValue    )
	{
		// Only the end point changes, so every spoke starts from the origin set above.
		scene.Line.v2 = axis.GetAnglePosition( tick , 0  );
		scene.Line.RenderBorder();
	}
}


/////////////////////// 2D


[MethodImpl(MethodImplOptions.NoInlining)]
internal  void RenderForGdi( SceneGDI scene , RenderPass p)
{
	if( p != RenderPass.Main ) return;
	// This one rectangle, mapped from the chart's min and max bounds, frames both the fill and the
	// outline below.
	RectangleF rect =  scene.MapNormRectPoints( OwnerChart.MinX , OwnerChart.MaxX , OwnerChart.MinY , OwnerChart.MaxY );

	if( IsVisible2 )
	{
		scene.SetEventSink( InteractivitySettings , 0 );
		scene.ActivateFillEffect( FillSettings);
		// The fill is drawn with no line, then the spokes, then the outline with no fill, so the
		// border is painted over the spoke ends.
		scene.ActivateLineProperties( null , 0 );
		scene.Ellipse.m_Rect = rect;
		scene.Ellipse.Render();
	}

	RenderRadialLines2D( scene );

	if( IsVisible2 )
	{
		scene.ActivateFillEffect( null );
		scene.ActivateLineProperties( LineSettings , 0 );
		scene.Ellipse.m_Rect = rect;
		scene.Ellipse.Render();
	}


}

[MethodImpl(MethodImplOptions.NoInlining)]
protected void RenderRadialLines2D( SceneGDI  scene )
{
	PolarAxis   axis = (PolarAxis)OwnerChart.Axes.GetAxis( 6 );

	if( !axis.MajorGridLineStyle.CanRender() )  return;
	scene.SetEventSink( axis.InteractivityState , 0 );

	scene.ActivateLineProperties( axis.MajorGridLineStyle , 0 );

	scene.Line.v1.X = 0;
	scene.Line.v1.Y = 0;


	for( float tick = axis.FirstTick ; tick < axis.FirstTick + 360 ; tick  += axis.AngleStepValue    )
	{
		Vector pos  = axis.GetAnglePosition( tick , 0  );
		// Axis positions are in model units and are scaled into scene coordinates for the 2D line.
		scene.Line.v2.X = scene.ModelScaleX(pos.x);
		scene.Line.v2.Y = scene.ModelScaleY(pos.y);
		scene.Line.Render();
	}
}

}

}
