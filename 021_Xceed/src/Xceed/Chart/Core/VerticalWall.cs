/*
 * Draws the axis grid lines and stripes that lie on one upright chart wall (left, back, right or
 * front), choosing the wall by WallType2 and placing everything from the owner chart's
 * design-space bounds. The 3D methods draw through SceneGL and the 2D methods through SceneGDI.
 * Each method walks OwnerChart.Axes, skips special axes and axes of the wrong orientation, checks
 * the per-wall show settings, maps tick or stripe values to model coordinates through the axis,
 * and emits lines, bars or rectangles. The 3D grid-line methods share a WallsRenderInfo with the
 * wall-edge drawing: horizontal lines read its edge flags, and vertical lines clear them so that
 * an edge two walls share is drawn once.
 */
using System;
using System.Runtime.InteropServices;
using Xceed.Chart.Utilities;
using Xceed.Chart.GraphicsCore;

namespace Xceed.Chart.Core
{
    /// <summary>
    /// Upright wall type whose protected helpers draw the grid lines and stripes of the chart's
    /// axes onto this wall. Where a line or stripe goes depends on WallType2 and on the owner
    /// chart's design bounds.
    /// </summary>
    [Serializable]
    [ClassInterface( ClassInterfaceType.AutoDual )]
    public class VerticalWall : ChartWall
    {
        /// <summary>
        /// Does no setup of its own; the render methods read only inherited members such as
        /// OwnerChart, WallType2 and Thickness.
        /// </summary>
        [System.ComponentModel.EditorBrowsable( System.ComponentModel.EditorBrowsableState.Never)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public VerticalWall()
        {
        }

        /// <summary>
        /// Draws constant-Y grid lines for vertical axes across this wall in 3D. The switch fixes
        /// the X and Z of endpoints A and B so that only Y changes per tick. bMajor selects major
        /// or minor ticks and the matching style. w is only read here.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        protected void RenderHorizontalGridLines( SceneGL scene, ref WallsRenderInfo w, bool bMajor )
        {
            AxisCollection axes = OwnerChart.Axes;
            Axis axis;
            TypedArrayList trickValues;
            Vector A = new Vector();
            Vector B = new Vector();
            bool bDiscardFromMinX;
            bool bDiscardFromMaxX;

            // Left and Right walls run along Z at a fixed X, and Back and Front run along X at a
            // fixed Z; for example, Back gives A at (DesignMinX, DesignMinZ) and B at (DesignMaxX,
            // DesignMinZ) in X and Z.
            switch ( WallType2 )
            {
                case ChartWallType.Left:
                    A.x = OwnerChart.DesignMinX;
                    B.x = A.x;
                    A.z = OwnerChart.DesignMaxZ;
                    B.z = OwnerChart.DesignMinZ;
                    // Of the two WallsRenderInfo lines read in each case, the first is tested
                    // below against DesignMinY and the second against DesignMaxY; a discard flag
                    // is true when that line's bMustRender is false.
                    bDiscardFromMinX = !w.WallLineZ2To3X2Y2.bMustRender;
                    bDiscardFromMaxX = !w.WallLineZ2To3X2Y3.bMustRender;
                    break;

                case ChartWallType.Back:
                    A.x = OwnerChart.DesignMinX;
                    B.x = OwnerChart.DesignMaxX;
                    A.z = OwnerChart.DesignMinZ;
                    B.z = A.z;
                    bDiscardFromMinX = !w.WallLineX2To3Y2Z2.bMustRender;
                    bDiscardFromMaxX = !w.WallLineX2To3Y3Z2.bMustRender;
                    break;

                case ChartWallType.Right:
                    A.x = OwnerChart.DesignMaxX;
                    B.x = A.x;
                    A.z = OwnerChart.DesignMaxZ;
                    B.z = OwnerChart.DesignMinZ;
                    bDiscardFromMinX = !w.WallLineZ2To3X3Y2.bMustRender;
                    bDiscardFromMaxX = !w.WallLineZ2To3X3Y3.bMustRender;
                    break;

                case ChartWallType.Front:
                    A.x = OwnerChart.DesignMinX;
                    B.x = OwnerChart.DesignMaxX;
                    A.z = OwnerChart.DesignMaxZ;
                    B.z = A.z;
                    bDiscardFromMinX = !w.WallLineX2To3Y2Z3.bMustRender;
                    bDiscardFromMaxX = !w.WallLineX2To3Y3Z3.bMustRender;
                    break;
                
                // Any other wall type gets no horizontal grid lines from this method.
                default:
                    return;
            }

            for ( int i=0; i<axes.Count; i++ )
            {                
                axis = (Axis)axes[i];

                // Only vertical, non-special axes give constant-Y lines on an upright wall.
                if ( axis.IsSpecialAxis() || axis.OrientationValue != AxisOrientation.Vertical )
                    continue;

                // An axis is skipped when its lines of the chosen kind are hidden on this wall or
                // its style cannot render.
                if ( bMajor )
                {
                    if ( !axis.GetMajorShowAtWall( WallType2 ) )
                        continue;

                    if ( !axis.MajorGridLineStyle.CanRender() )
                        continue;

                    trickValues = axis.ActiveScale.MajorTickValues;

                    // Line properties are set once per axis, before that axis's lines are queued,
                    // so each axis's batch uses its own style.
                    scene.ActivateLineProperties( axis.MajorGridLineStyle );
                }
                else
                {
                    if ( !axis.GetMinorShowAtWall( WallType2 ) )
                        continue;

                    if ( !axis.MinorGridLineStyle.CanRender() )
                        continue;

                    trickValues = axis.ActiveScale.MinorTickValues;

                    scene.ActivateLineProperties( axis.MinorGridLineStyle );
                }

                // Lines added after this call go to the axis's interactivity state.
                scene.SetEventSink( axis.InteractivityState, 0 );

                float fCoord;
                for ( int j=0; j<trickValues.Count; j++ )
                {
                    // The tick value is converted to double and mapped to a model coordinate;
                    // coordinates outside the axis ruler are ignored.
                    fCoord = axis.GetValueCoordinate( ( CommonFunctions.ToDouble( trickValues[j] ) ) );

                    if ( axis.IsCoordinateInRuler( fCoord ) )
                    {
                        // A tick exactly at DesignMinY is drawn only when the first wall line's
                        // bMustRender is set, and a tick at DesignMaxY only when the second one's
                        // is; ticks strictly between are always drawn. Example: Back wall,
                        // DesignMinY 0, tick coordinate 0, WallLineX2To3Y2Z2.bMustRender false, so
                        // the line is skipped. The comparison uses exact float equality.
                        if ( ( fCoord != OwnerChart.DesignMinY ) || ( !bDiscardFromMinX ) )
                        {
                            if ( ( fCoord != OwnerChart.DesignMaxY ) || ( !bDiscardFromMaxX ) )
                            {
                                // Only Y changes per tick; X and Z keep the values the switch set.
                                A.y = fCoord;
                                B.y = fCoord;

                                scene.LineArray.AddLine( ref A, ref B );
                            }
                        }
                    }
                }

                // Runs once per axis after all its ticks are queued in scene.LineArray, and is
                // reached even when every tick was filtered out.
                scene.LineArray.RenderBorder();
            }
        }

        /// <summary>
        /// Draws grid lines that run from DesignMinY to DesignMaxY for each non-special axis that
        /// is not vertical. CalcVerticalGridLine places each tick's line in X and Z and may clear
        /// edge flags in w.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        protected void RenderVerticalGridLines( SceneGL scene, ref WallsRenderInfo w, bool bMajor )
        {
            AxisCollection axes = OwnerChart.Axes;
            Axis axis;
            TypedArrayList trickValues;
            Vector A = new Vector();
            Vector B = new Vector();

            // The Y extent is set once, so every line spans the full design height;
            // CalcVerticalGridLine rewrites only x and z.
            A.y = OwnerChart.DesignMinY;
            B.y = OwnerChart.DesignMaxY;

            for ( int i=0; i<axes.Count; i++ )
            {                
                axis = (Axis)axes[i];

                // Vertical axes are skipped, so any other orientation is accepted here.
                if ( axis.IsSpecialAxis() || axis.OrientationValue == AxisOrientation.Vertical )
                    continue;

                if ( bMajor )
                {
                    if ( !axis.GetMajorShowAtWall( WallType2 ) )
                        continue;

                    if ( !axis.MajorGridLineStyle.CanRender() )
                        continue;

                    trickValues = axis.ActiveScale.MajorTickValues;

                    scene.ActivateLineProperties( axis.MajorGridLineStyle );
                }
                else
                {
                    if ( !axis.GetMinorShowAtWall( WallType2 ) )
                        continue;
                    
                    if ( !axis.MinorGridLineStyle.CanRender() )
                        continue;

                    trickValues = axis.ActiveScale.MinorTickValues;

                    scene.ActivateLineProperties( axis.MinorGridLineStyle );
                }

                scene.SetEventSink( axis.InteractivityState, 0 );

                float fCoord;
                for ( int j=0; j<trickValues.Count; j++ )
                {
                    fCoord = axis.GetValueCoordinate( ( CommonFunctions.ToDouble( trickValues[j] ) ) );

                    if ( axis.IsCoordinateInRuler( fCoord ) )
                    {
                        // A false result means no line for this tick, either because of the wall
                        // type or because the tick sits on an edge whose flag is already cleared.
                        // w is passed by ref, so a flag cleared here stays cleared for later ticks
                        // and later axes.
                        if ( CalcVerticalGridLine( ref w, ref A, ref B, fCoord ) )
                        {
                            scene.LineArray.AddLine( ref A, ref B );
                        }
                    }
                }

                scene.LineArray.RenderBorder();
            }
        }

        /// <summary>
        /// Places a vertical grid line on this wall at fCoord and decides whether to draw it. Left
        /// and Right use fCoord as Z at a fixed X; Back and Front use it as X at a fixed Z. When
        /// fCoord equals a wall boundary, the line lies on a wall edge: it is drawn only if that
        /// edge's bMustRender is set, and the flag is then cleared. Left at DesignMinZ and Back at
        /// DesignMinX share WallLineY2To3X2Z2, so whichever wall is handled first with that w draws
        /// the line and the other returns false.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        protected bool CalcVerticalGridLine( ref WallsRenderInfo w, ref Vector A, ref Vector B, float fCoord )
        {
            switch ( WallType2 )
            {
                case ChartWallType.Left:
                    // Both boundaries use exact float equality; interior coordinates skip both
                    // branches and are always accepted.
                    if ( fCoord == OwnerChart.DesignMaxZ )
                    {
                        if ( w.WallLineY2To3X2Z3.bMustRender )
                        {
                            w.WallLineY2To3X2Z3.bMustRender = false;
                        }
                        else
                        {
                            return false;
                        }
                    }
                    else if ( fCoord == OwnerChart.DesignMinZ )
                    {
                        if ( w.WallLineY2To3X2Z2.bMustRender )
                        {
                            w.WallLineY2To3X2Z2.bMustRender = false;
                        }
                        else
                        {
                            return false;
                        }
                    }

                    // The Left wall lies at DesignMinX, and its line varies only in Z.
                    A.z = fCoord;
                    B.z = fCoord;
                    A.x = OwnerChart.DesignMinX;
                    B.x = A.x;
                    return true;

                case ChartWallType.Right:
                    if ( fCoord == OwnerChart.DesignMaxZ )
                    {
                        if ( w.WallLineY2To3X3Z3.bMustRender )
                        {
                            w.WallLineY2To3X3Z3.bMustRender = false;
                        }
                        else
                        {
                            return false;
                        }
                    }
                    else if ( fCoord == OwnerChart.DesignMinZ )
                    {
                        if ( w.WallLineY2To3X3Z2.bMustRender )
                        {
                            w.WallLineY2To3X3Z2.bMustRender = false;
                        }
                        else
                        {
                            return false;
                        }
                    }

                    A.z = fCoord;
                    B.z = fCoord;
                    // The Right wall lies at DesignMaxX.
                    A.x = OwnerChart.DesignMaxX;
                    B.x = A.x;
                    return true;

                case ChartWallType.Back:
                    if ( fCoord == OwnerChart.DesignMinX )
                    {
                        if ( w.WallLineY2To3X2Z2.bMustRender )
                        {
                            w.WallLineY2To3X2Z2.bMustRender = false;
                        }
                        else
                        {
                            return false;
                        }
                    }
                    else if ( fCoord == OwnerChart.DesignMaxX )
                    {
                        if ( w.WallLineY2To3X3Z2.bMustRender )
                        {
                            w.WallLineY2To3X3Z2.bMustRender = false;
                        }
                        else
                        {
                            return false;
                        }
                    }

                    // The Back wall lies at DesignMinZ, and its line varies only in X.
                    A.x = fCoord;
                    B.x = fCoord;
                    A.z = OwnerChart.DesignMinZ;
                    B.z = A.z;
                    return true;

                case ChartWallType.Front:
                    if ( fCoord == OwnerChart.DesignMinX )
                    {
                        if ( w.WallLineY2To3X2Z3.bMustRender )
                        {
                            w.WallLineY2To3X2Z3.bMustRender = false;
                        }
                        else
                        {
                            return false;
                        }
                    }
                    else if ( fCoord == OwnerChart.DesignMaxX )
                    {
                        if ( w.WallLineY2To3X3Z3.bMustRender )
                        {
                            w.WallLineY2To3X3Z3.bMustRender = false;
                        }
                        else
                        {
                            return false;
                        }
                    }

                    A.x = fCoord;
                    B.x = fCoord;
                    // The Front wall lies at DesignMaxZ.
                    A.z = OwnerChart.DesignMaxZ;
                    B.z = A.z;
                    return true;

                default:
                    // Any other wall type rejects the tick and leaves A and B unchanged.
                    return false;
            }
        }

        /// <summary>
        /// Draws the stripes of vertical axes as 3D bars on this wall. CalcHorizontalStripeXZ
        /// computes the bar's X and Z footprint once; per stripe, only its Y size and centre
        /// change.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        protected void RenderHorizontalStripes( SceneGL scene )
        {
          #region Setup Coords

            AxisCollection axes = OwnerChart.Axes;
            Axis axis;
            AxisStripe axisStripe;
            StripeBar bar = new StripeBar();

            // Init comes before CalcHorizontalStripeXZ, which sets only X and Z and leaves them as
            // Init set them for wall types it does not handle.
            bar.Init();
            CalcHorizontalStripeXZ( ref bar );

          #endregion // Setup Coords

            // The polygon offset is applied once, before any bar renders, and all stripes in this
            // call share it.
            scene.PolygonOffsetNF( fStripesPOFactor1, fStripesPOUnits1 );

            float fFrom, fTo;
            for ( int i=0; i<axes.Count; i++ )
            {
                axis = (Axis)axes[i];

                if ( axis.IsSpecialAxis() || axis.OrientationValue != AxisOrientation.Vertical )
                    continue;

                for ( int j=0; j<axis.StripeStore.Count; j++ )
                {
                    axisStripe = axis.StripeStore[j];

                    if ( !axisStripe.GetShowAtWall( WallType2 ) )
                        continue;

                    // Stripes hidden on this wall, or whose fill effect the scene cannot render,
                    // are skipped.
                    if ( !scene.CanRenderFE( axisStripe.FillEffect ) )
                        continue;

                    axis.GetStripeCoordinates( axisStripe, out fFrom, out fTo );

                  #region Render Stripe

                    // The bar is centred on the stripe span. From 2 and To 6 give Size.y 4 and
                    // Location.y 4, and Math.Abs makes the order of From and To irrelevant.
                    bar.Size.y = Math.Abs( fFrom - fTo );
                    bar.Location.y = ( fFrom + fTo) / 2;
                    
                    scene.ActivateFillEffect( axisStripe.FillEffect );
                    scene.SetEventSink( axisStripe.stripeInteractivity, 0 );
                    
                    bar.Render( scene );

                  #endregion // Render Stripe
                }
            }
        }

        /// <summary>
        /// Sets the X and Z size and centre of a stripe bar for this wall and leaves Y to the
        /// caller. Back and Front bars run along X from DesignWallsPadding to DesignWidth: width
        /// 100 and padding 10 give Size.x 90 and Location.x 55, so the bar covers 10 to 100.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        protected void CalcHorizontalStripeXZ( ref StripeBar bar )
        {
            switch ( WallType2 )
            {
                case ChartWallType.Back:
                    bar.Size.x = OwnerChart.DesignWidth - OwnerChart.DesignWallsPadding;
                    bar.Size.z = Thickness;
                    bar.Location.x = ( OwnerChart.DesignWidth + OwnerChart.DesignWallsPadding ) / 2;
                    // Depth 100 and Thickness 2 give z = -51, a slab from -52 to -50 just beyond
                    // the half-depth plane; Back takes negative Z and Front positive Z.
                    bar.Location.z = -( OwnerChart.DesignDepth + Thickness) / 2;
                    break;

                case ChartWallType.Front:
                    bar.Size.x = OwnerChart.DesignWidth - OwnerChart.DesignWallsPadding;
                    bar.Size.z = Thickness;
                    bar.Location.x = ( OwnerChart.DesignWidth + OwnerChart.DesignWallsPadding ) / 2;
                    bar.Location.z = ( OwnerChart.DesignDepth + Thickness) / 2;
                    break;
    
                case ChartWallType.Left:
                    // Left and Right bars are Thickness wide in X and span the full DesignDepth
                    // centred on z = 0. Their X centre is half of DesignSpanX plus Thickness,
                    // negative for Left.
                    bar.Size.x = Thickness;
                    bar.Size.z = OwnerChart.DesignDepth;
                    bar.Location.x = -( OwnerChart.DesignSpanX + Thickness) / 2;
                    bar.Location.z = 0;
                    break;
    
                case ChartWallType.Right:
                    bar.Size.x = Thickness;
                    bar.Size.z = OwnerChart.DesignDepth;
                    bar.Location.x = ( OwnerChart.DesignSpanX + Thickness) / 2;
                    bar.Location.z = 0;
                    break;
    
                // Other wall types leave the bar's X and Z unchanged.
                default:
                    break;
            }
        }

        /// <summary>
        /// Draws the stripes of non-vertical axes as bars spanning the wall's height. Each stripe's
        /// range lies along the wall's horizontal direction, so CalcVerticalStripeXYZ recomputes
        /// the whole bar for every stripe.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        protected void RenderVerticalStripes( SceneGL scene )
        {
          #region Setup Coords

            AxisCollection axes = OwnerChart.Axes;
            Axis axis;
            AxisStripe axisStripe;
            StripeBar bar = new StripeBar();

            // This method uses fixed offset constants rather than the fields the horizontal-stripe
            // method uses.
            scene.PolygonOffsetNF( 0.5f, 1 );

          #endregion // Setup Coords

            float fFrom, fTo;
            for ( int i=0; i<axes.Count; i++ )
            {
                axis = (Axis)axes[i];

                // Vertical axes are skipped, so any other orientation is accepted here.
                if ( axis.IsSpecialAxis() || axis.OrientationValue == AxisOrientation.Vertical )
                    continue;

                for ( int j=0; j<axis.StripeStore.Count; j++ )
                {
                    axisStripe = axis.StripeStore[j];

                    if ( !axisStripe.GetShowAtWall( WallType2 ) )
                        continue;

                    if ( !scene.CanRenderFE( axisStripe.FillEffect ) )
                        continue;

                    axis.GetStripeCoordinates( axisStripe, out fFrom, out fTo );

                    CalcVerticalStripeXYZ( ref bar, fFrom, fTo );
                    
                    scene.ActivateFillEffect( axisStripe.FillEffect );
                    scene.SetEventSink( axisStripe.stripeInteractivity, 0 );

                    bar.Render( scene );
                }
            }
        }

        /// <summary>
        /// Y spans DesignWallsBottom to DesignMaxY for every wall type. The stripe range goes onto
        /// X for Back and Front or onto Z for Left and Right, centred on its midpoint with an
        /// absolute size: fFrom 30 and fTo 10 on Back give Size.x 20 and Location.x 20. Each case
        /// sets rounded corners explicitly because the same bar is reused across stripes.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        protected void CalcVerticalStripeXYZ( ref StripeBar bar, float fFrom, float fTo )
        {
            // Example: DesignWallsBottom 0 and DesignMaxY 80 give Size.y 80 and Location.y 40.
            bar.Size.y = OwnerChart.DesignMaxY - OwnerChart.DesignWallsBottom;
            bar.Location.y = ( OwnerChart.DesignMaxY + OwnerChart.DesignWallsBottom ) / 2;

            switch ( WallType2 )
            {
                case ChartWallType.Back:
                    bar.Size.x = Math.Abs( fTo - fFrom );
                    bar.Size.z = Thickness;
                    bar.Location.x = ( fFrom + fTo) / 2;
                    bar.Location.z = -( OwnerChart.DesignDepth + Thickness) / 2;
                    bar.EnableRoundedCorners();
                    break;

                case ChartWallType.Front:
                    bar.Size.x = Math.Abs( fTo - fFrom );
                    bar.Size.z = Thickness;
                    bar.Location.x = ( fFrom + fTo) / 2;
                    bar.Location.z = ( OwnerChart.DesignDepth + Thickness) / 2;
                    bar.EnableRoundedCorners();
                    break;
    
                case ChartWallType.Left:
                    bar.Size.x = Thickness;
                    bar.Size.z = Math.Abs( fTo - fFrom );
                    bar.Location.x = -( OwnerChart.DesignSpanX + Thickness) / 2;
                    bar.Location.z = ( fFrom + fTo) / 2;
                    bar.DisableRoundedCorners();
                    break;
    
                case ChartWallType.Right:
                    bar.Size.x = Thickness;
                    bar.Size.z = Math.Abs( fTo - fFrom );
                    bar.Location.x = ( OwnerChart.DesignSpanX + Thickness) / 2;
                    bar.Location.z = ( fFrom + fTo) / 2;
                    bar.DisableRoundedCorners();
                    break;
    
                // For other wall types only Y is set, so X, Z and the rounded-corner setting carry
                // over from the previous stripe in the loop.
                default:
                    break;
            }
        }

        /// <summary>
        /// The 2D counterpart on SceneGDI, drawing a line across the full scaled X range at each
        /// tick's scaled Y. No wall-edge flags are used, so ticks on a boundary are drawn like any
        /// other. The wall type affects only the show-at-wall checks.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        protected void RenderHorizontalGridLines2D( SceneGDI scene, bool bMajor )
        {
            AxisCollection axes = OwnerChart.Axes;
            Axis axis;
            TypedArrayList trickValues;

            // The design X extent is scaled to scene coordinates once, and every line shares these
            // endpoints.
            float fX1 = scene.ModelScaleX( OwnerChart.DesignMinX );
            float fX2 = scene.ModelScaleX( OwnerChart.DesignMaxX );


            for ( int i=0; i<axes.Count; i++ )
            {                
                axis = (Axis)axes[i];

                if ( axis.IsSpecialAxis() || axis.OrientationValue != AxisOrientation.Vertical )
                    continue;

                if ( bMajor )
                {
                    if ( !axis.GetMajorShowAtWall( WallType2 ) )
                        continue;

                    if ( !axis.MajorGridLineStyle.CanRender() )
                        continue;

                    trickValues = axis.ActiveScale.MajorTickValues;

                    scene.ActivateLineProperties( axis.MajorGridLineStyle, 0 );
                }
                else
                {
                    if ( !axis.GetMinorShowAtWall( WallType2 ) )
                        continue;
                    
                    if ( !axis.MinorGridLineStyle.CanRender() )
                        continue;

                    trickValues = axis.ActiveScale.MinorTickValues;

                    scene.ActivateLineProperties( axis.MinorGridLineStyle, 0 );
                }

                scene.SetEventSink( axis.InteractivityState, 0 );

                float fCoord;
                for ( int j=0; j<trickValues.Count; j++ )
                {
                    fCoord = axis.GetValueCoordinate( ( CommonFunctions.ToDouble( trickValues[j] ) ) );

                    if ( axis.IsCoordinateInRuler( fCoord ) )
                    {
                        // The ruler test runs on the model coordinate; only an accepted coordinate
                        // is converted with ModelScaleY.
                        fCoord = scene.ModelScaleY( fCoord );
                        scene.Line.v1.X = fX1;
                        scene.Line.v1.Y = fCoord;
                        scene.Line.v2.X = fX2;
                        scene.Line.v2.Y = fCoord;

                        // Each line renders at once through scene.Line, with no batching as in the
                        // 3D path.
                        scene.Line.Render();
                    }
                }
            }
        }


        /// <summary>
        /// Mirrors the horizontal 2D method: it accepts only horizontal-orientation axes, uses
        /// fixed scaled Y endpoints from DesignMinY and DesignMaxY, and scales X per tick.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        protected void RenderVerticalGridLines2D( SceneGDI scene, bool bMajor )
        {
            AxisCollection axes = OwnerChart.Axes;
            Axis axis;
            TypedArrayList trickValues;

            float fY1 = scene.ModelScaleY( OwnerChart.DesignMinY );
            float fY2 = scene.ModelScaleY( OwnerChart.DesignMaxY );

            for ( int i=0; i<axes.Count; i++ )
            {
                axis = (Axis)axes[i];

                if ( axis.IsSpecialAxis() || axis.OrientationValue != AxisOrientation.Horizontal )
                    continue;

                if ( bMajor )
                {
                    if ( !axis.GetMajorShowAtWall( WallType2 ) )
                        continue;

                    if ( !axis.MajorGridLineStyle.CanRender() )
                        continue;

                    trickValues = axis.ActiveScale.MajorTickValues;

                    scene.ActivateLineProperties( axis.MajorGridLineStyle, 0 );
                }
                else
                {
                    if ( !axis.GetMinorShowAtWall( WallType2 ) )
                        continue;
                    
                    if ( !axis.MinorGridLineStyle.CanRender() )
                        continue;

                    trickValues = axis.ActiveScale.MinorTickValues;

                    scene.ActivateLineProperties( axis.MinorGridLineStyle, 0 );
                }

                scene.SetEventSink( axis.InteractivityState, 0 );

                float fCoord;
                for ( int j=0; j<trickValues.Count; j++ )
                {
                    fCoord = axis.GetValueCoordinate( ( CommonFunctions.ToDouble( trickValues[j] ) ) );

                    if ( axis.IsCoordinateInRuler( fCoord ) )
                    {
                        fCoord = scene.ModelScaleX( fCoord );
                        scene.Line.v1.X = fCoord;
                        scene.Line.v1.Y = fY1;
                        scene.Line.v2.X = fCoord;
                        scene.Line.v2.Y = fY2;

                        scene.Line.Render();
                    }
                }
            }
        }

        /// <summary>
        /// Fills the stripes of vertical axes as rectangles across the scaled X range of the design
        /// area. Unlike the 3D path, it does not call CanRenderFE first.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        protected void RenderHorizontalStripes2D( SceneGDI scene )
        {
            AxisCollection axes = OwnerChart.Axes;
            Axis axis;
            AxisStripe axisStripe;
            float fFrom, fTo;

            System.Drawing.RectangleF r = new System.Drawing.RectangleF();

            r.X = scene.ModelScaleX( OwnerChart.DesignMinX );
            r.Width = scene.ModelScaleX( OwnerChart.DesignMaxX ) - r.X;

            // Line properties are set to null once before any rectangle, and the rectangle renders
            // below rely on that state.
            scene.ActivateLineProperties( null, 0 );

            for ( int i=0; i<axes.Count; i++ )
            {
                axis = (Axis)axes[i];

                if ( axis.IsSpecialAxis() || axis.OrientationValue != AxisOrientation.Vertical )
                    continue;

                for ( int j=0; j<axis.StripeStore.Count; j++ )
                {
                    axisStripe = axis.StripeStore[j];

                    if ( !axisStripe.GetShowAtWall( WallType2 ) )
                        continue;

                    axis.GetStripeCoordinates( axisStripe, out fFrom, out fTo );

                    fFrom = scene.ModelScaleY( fFrom );
                    fTo = scene.ModelScaleY( fTo );
                    // Min and Abs keep the height non-negative whichever end maps higher: scaled
                    // values 120 and 40 give Y 40 and Height 80.
                    r.Y = Math.Min( fFrom, fTo );
                    r.Height = Math.Abs( fFrom - fTo);

                    scene.ActivateFillEffect( axisStripe.FillEffect );
                    scene.SetEventSink( axisStripe.stripeInteractivity, 0 );
                    // r's X and Width stay fixed across stripes; only Y and Height change before
                    // each render.
                    scene.Rectangle.m_Rect = r;
                    scene.Rectangle.Render();
                }
            }
        }

        /// <summary>
        /// Fills the stripes of horizontal axes as rectangles spanning the full scaled design
        /// height.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        protected void RenderVerticalStripes2D( SceneGDI scene )
        {
            AxisCollection axes = OwnerChart.Axes;
            Axis axis;
            AxisStripe axisStripe;
            float fFrom, fTo;

            System.Drawing.RectangleF r = new System.Drawing.RectangleF();

            // The top is scaled DesignMaxY and the height is scaled DesignMinY minus it, which is
            // positive only when ModelScaleY maps DesignMaxY below DesignMinY.
            r.Y = scene.ModelScaleY( OwnerChart.DesignMaxY );
            r.Height = scene.ModelScaleY( OwnerChart.DesignMinY ) - r.Y;

            scene.ActivateLineProperties( null, 0 );

            for ( int i=0; i<axes.Count; i++ )
            {
                axis = (Axis)axes[i];

                if ( axis.IsSpecialAxis() || axis.OrientationValue != AxisOrientation.Horizontal )
                    continue;

                for ( int j=0; j<axis.StripeStore.Count; j++ )
                {
                    axisStripe = axis.StripeStore[j];

                    if ( !axisStripe.GetShowAtWall( WallType2 ) )
                        continue;

                    axis.GetStripeCoordinates( axisStripe, out fFrom, out fTo );

                    fFrom = scene.ModelScaleX( fFrom );
                    fTo = scene.ModelScaleX( fTo );
                    // Min and Abs keep the width non-negative whichever end maps further left.
                    r.X = Math.Min( fFrom, fTo );
                    r.Width = Math.Abs( fFrom - fTo);

                    scene.ActivateFillEffect( axisStripe.FillEffect );
                    scene.SetEventSink( axisStripe.stripeInteractivity, 0 );
                    scene.Rectangle.m_Rect = r;
                    scene.Rectangle.Render();
                }
            }
        }
    }
}
