/*
 * Places and draws a vertical chart axis in both the 3D scene and the flat 2D scene.
 * CalculateCenterAndDimensions must run first. It sets OriginVector, the centre of the axis bar,
 * and AuxiliaryVector, the bar's size. Every later method reads those two vectors: the begin and
 * end points, the tick, label and constant-line renderers, and the volumetric bar. Y positions
 * always come from GetValueCoordinate and are filtered by IsValueInScale and IsCoordinateInRuler.
 * The X placement depends on PredefinedPositionValue: FrontLeft draws outward to the left,
 * FrontRight and BackRight draw to the right, and any other position draws no ticks.
 */
namespace Xceed.Chart.Core
{
	using System;
	using System.Drawing;
	using System.Drawing.Imaging;
	using System.ComponentModel;
	using System.Runtime.InteropServices;
	using System.Runtime.CompilerServices;
	using System.Security.Permissions;

	using Xceed.Chart.Utilities;
	using Xceed.Chart.GraphicsCore;
	using Xceed.Chart.GraphicsGL;
	using Xceed.Chart.Graphics2D;
	using Xceed.Chart.Graphics2D.Shapes;
	using Xceed.Chart.Steps;
	using ChartAxes;

	[Serializable]
	[ClassInterface( ClassInterfaceType.AutoDual )]
	public class VerticalAxis : Axis
		{
		#region Constructors

		//---------------------------------------------------------------------------
		[EditorBrowsable(EditorBrowsableState.Never), MethodImpl(MethodImplOptions.NoInlining)] //for internal use only
		public VerticalAxis() : base()
			{
			// The axis starts on a numeric scale with vertical orientation.
			this.ScaleMode = AxisScaleMode.Numeric;
			OrientationValue = AxisOrientation.Vertical;

			// Three sync requests are queued with count values 3, 2 and 4. Each request object is
			// reused by setting a new instance on the same local before the next Add.
			TickStep step = new TickStep();
			step.count = 3;
			SyncRequests.Add( step );

			step = new TickStep();
			step.count = 2;
			SyncRequests.Add( step );

			step = new TickStep();
			step.count = 4;
			SyncRequests.Add( step );
			}
		#endregion

		//---------------------------------------------------------------------------
		[MethodImpl(MethodImplOptions.NoInlining)] //for internal use only
		public override void CreateNonSerializedObjects()
			{
			// The plane list is cleared before refilling, so repeated calls keep exactly the four
			// walls instead of adding duplicates.
			base.CreateNonSerializedObjects();

			m_Planes.Clear();
			m_Planes.Add( ChartWallType.Left );
			m_Planes.Add( ChartWallType.Back );
			m_Planes.Add( ChartWallType.Right );
			m_Planes.Add( ChartWallType.Front );
			}

		//---------------------------------------------------------------------------
		[MethodImpl(MethodImplOptions.NoInlining)] //for internal use only
		internal override void CalculateCenterAndDimensions()
			{
			TickStep cpl;
			// When zoom is at its full range (min 0, max 100), the vertical extent is the chart
			// area's Y range. Otherwise the ruler's AngleOffset and RadiusValue bound the extent.
			float fMinScaleVolAxis = (RulerInstance.m_nZoomMin == 0) ? OwnerChart.m_fChartAreaYMin : RulerInstance.AngleOffset;
			float fMaxScaleVolAxis = (RulerInstance.m_nZoomMax == 100) ? OwnerChart.m_fChartAreaYMax : RulerInstance.RadiusValue;


			// AuxiliaryVector holds the bar's size: its width in X and Z, and the full vertical
			// span in Y. For example, a Y range of 0 to 100 gives a height of 100.
			AuxiliaryVector.x = WidthValue;
			AuxiliaryVector.y = (fMaxScaleVolAxis - fMinScaleVolAxis);
			AuxiliaryVector.z = WidthValue;
			
			// The centre sits halfway up the span. With the example above, y = 0 + 100 / 2 = 50.
			OriginVector.y = fMinScaleVolAxis + AuxiliaryVector.y / 2.0f;
			
			// Only these three positions set X and Z. Any other position keeps OriginVector's
			// previous X and Z.
			switch( PredefinedPositionValue )
				{
				case AxisPredefinedPosition.FrontLeft:
					OriginVector.x = OwnerChart.m_fChartAreaLeft;
					OriginVector.z = OwnerChart.m_fChartAreaFront;
					break;
				case AxisPredefinedPosition.BackRight:
					OriginVector.x = OwnerChart.m_fChartAreaRight;
					OriginVector.z = OwnerChart.m_fChartAreaBack;
					break;
				case AxisPredefinedPosition.FrontRight:
					OriginVector.x = OwnerChart.m_fChartAreaRight;
					OriginVector.z = OwnerChart.m_fChartAreaFront;
					break;
				}
			
			// A coupling request overrides the predefined X. The request's interval is clamped
			// into the other axis's scale and then converted to that axis's coordinate, so the bar
			// follows a value on a crossing axis.
			cpl = SyncRequests.GetCoupleAx2();
			if( cpl != null )
				{
				Axis  axJunction = OwnerChart.Axis(cpl.count);
				double dZoomedSegmentHalf = cpl.interval;
				axJunction.ClampToScaleRange( ref dZoomedSegmentHalf );
				OriginVector.x = axJunction.GetValueCoordinate( dZoomedSegmentHalf );
				}
			
			// A second coupling request sets Z the same way, from the axis it names.
			cpl = SyncRequests.GetCoupleAx3();
			if( cpl != null )
				{
				Axis  axJunction = OwnerChart.Axis(cpl.count);
				double dZoomedSegmentHalf = cpl.interval;
				axJunction.ClampToScaleRange( ref dZoomedSegmentHalf );
				OriginVector.z = axJunction.GetValueCoordinate( dZoomedSegmentHalf );
				}

			// The position offset is added after coupling, so it shifts the bar both in the
			// predefined case and in the coupled case.
			OriginVector.x += PositionOffsetValue;
			}

		#region Virtual functions

		//---------------------------------------------------------------------------
		[MethodImpl(MethodImplOptions.NoInlining)] //for internal use only
		internal override Vector GetBeginVector()
			{
			// The bottom point is the centre minus half the height. With centre 50 and height 100
			// this gives 0, the start of the Y range.
			Vector vec = OriginVector;
			vec.y -= AuxiliaryVector.y / 2.0f;
			return vec;
			}

		//---------------------------------------------------------------------------
		[MethodImpl(MethodImplOptions.NoInlining)] //for internal use only
		internal override Vector GetEndVector()
			{
			// The top point is the centre plus half the height. With the same numbers this gives
			// 100.
			Vector vec = OriginVector;
			vec.y += AuxiliaryVector.y / 2.0f;
			return vec;
			}

		//---------------------------------------------------------------------------
		[MethodImpl(MethodImplOptions.NoInlining)] //for internal use only
		internal override bool GetTextOrigin( ref Vector vecOrigin, int nIndex, double dValue, float fOffset)
			{
			// The text anchor sits fOffset to the right of the axis line, at the value's height,
			// and 0.5 in front of the axis plane.
			vecOrigin.x = OriginVector.x + fOffset;
			vecOrigin.y = GetValueCoordinate( dValue );
			vecOrigin.z = OriginVector.z + 0.5f;
			// Values that fall outside the ruler yield false, and the caller gets no usable
			// anchor.
			if( !IsCoordinateInRuler( vecOrigin.y ) )
				return false;

			// Staggering cycles labels through StaggerLevelCount rows that move away from the
			// axis. With 3 levels, index 4 gives 4 % 3 = 1, so the label shifts by one
			// m_fStaggerOffset: to the left for FrontLeft, to the right for the two right
			// positions.
			if( m_blUseStaggerCnt )
				{
				switch( PredefinedPositionValue )
					{
					case AxisPredefinedPosition.FrontLeft:
						vecOrigin.x -= m_fStaggerOffset * ( nIndex % StaggerLevelCount );
						break;
					case AxisPredefinedPosition.FrontRight:
					case AxisPredefinedPosition.BackRight:
						vecOrigin.x += m_fStaggerOffset * ( nIndex % StaggerLevelCount );
						break;
					}
				}

			return true;
			}

		//---------------------------------------------------------------------------
		[MethodImpl(MethodImplOptions.NoInlining)] //for internal use only
		protected override void RenderMajorTicks(SceneGL scene)
			{
			float fY;
			// A plain line axis has no thickness. A volumetric axis starts its ticks at half its
			// width, so the ticks begin at the bar's surface rather than at its centre.
			float fThick = (AxisStyleValue == AxisStyle.Line) ? 0.0f : WidthValue / 2.0f;

			Vector vecBeginTopLeft = new Vector();
			Vector vecEndTopLeft = new Vector();
			Vector vecBeginTopRight = new Vector();
			Vector vecEndTopRight = new Vector();

			// All ticks lie in the plane of the bar's front face, at OriginVector.z plus the half
			// thickness.
			vecBeginTopLeft.z = vecBeginTopRight.z = vecEndTopLeft.z = vecEndTopRight.z = OriginVector.z + fThick;

			// Inner ticks point toward the plot and outer ticks point away from it. The direction
			// flips between the left position and the two right positions. Any other position
			// returns without drawing.
			switch( PredefinedPositionValue )
				{
				case AxisPredefinedPosition.FrontLeft:
					vecBeginTopLeft.x   = OriginVector.x + fThick; 
					vecEndTopLeft.x     = vecBeginTopLeft.x + InnerTickLengthValue; 
					vecBeginTopRight.x  = OriginVector.x - fThick;
					vecEndTopRight.x    = vecBeginTopRight.x - OuterTickLengthValue;  
					break;
								
				case AxisPredefinedPosition.FrontRight:
				case AxisPredefinedPosition.BackRight:
					vecBeginTopLeft.x   = OriginVector.x - fThick; 
					vecEndTopLeft.x     = vecBeginTopLeft.x - InnerTickLengthValue;  
					vecBeginTopRight.x  = OriginVector.x + fThick;
					vecEndTopRight.x    = vecBeginTopRight.x + OuterTickLengthValue; 
					break;
				default:
					return;
				}
			
			// Each tick kind is drawn in its own loop, so its line style is activated once. The
			// kind is skipped when its style can't render or its length is zero or negative.
			if( InnerTickLineStyle.CanRender() && InnerTickLengthValue > 0.0f )
				{
				scene.ActivateLineProperties( InnerTickLineStyle );
				for( int i = 0; i < ActiveScale.MajorTickValues.Count; i ++ )
					{
					fY = GetValueCoordinate( CommonFunctions.ToDouble( ActiveScale.MajorTickValues[ i ] ) );
					// Ticks whose coordinate falls outside the ruler, for example outside the
					// zoomed window, are skipped.
					if( this.IsCoordinateInRuler( fY ) )
						{
						vecBeginTopLeft.y  = vecEndTopLeft.y = fY;
						scene.Line.v1 = vecBeginTopLeft;
						scene.Line.v2 = vecEndTopLeft;
						scene.Line.RenderBorderOverlap();
						}
					}
				}

			if( OuterTickLineStyle.CanRender() && OuterTickLengthValue > 0.0f )
				{
				scene.ActivateLineProperties( OuterTickLineStyle );
				for( int i = 0; i < ActiveScale.MajorTickValues.Count; i ++ )
					{
					fY = GetValueCoordinate( CommonFunctions.ToDouble( ActiveScale.MajorTickValues[ i ] ) );
					if( this.IsCoordinateInRuler( fY ) )
						{
						vecBeginTopRight.y       = vecEndTopRight.y = fY;
						scene.Line.v1 = vecBeginTopRight;
						scene.Line.v2 = vecEndTopRight;
						scene.Line.RenderBorderOverlap();
						}
					}
				}
			}

		//---------------------------------------------------------------------------
		[MethodImpl(MethodImplOptions.NoInlining)] //for internal use only
		protected override void RenderMinorTicks(SceneGL scene)
			{
			// Minor ticks are drawn only on the outer side of the axis, with the same
			// half-thickness start as the major outer ticks.
			if( !CanRenderMinorTicks() )
				return;

			float fY;
			float fThick = (AxisStyleValue == AxisStyle.Line) ? 0.0f : WidthValue / 2.0f;

			Vector vecBegin = new Vector();
			Vector vecEnd = new Vector();

			vecBegin.z = vecEnd.z = OriginVector.z + fThick;

			switch( PredefinedPositionValue )
				{
				case AxisPredefinedPosition.FrontLeft:
					vecBegin.x = OriginVector.x - fThick; 
					vecEnd.x = vecBegin.x - MinorTickLengthValue;  
					break;
				case AxisPredefinedPosition.FrontRight:
				case AxisPredefinedPosition.BackRight:
					vecBegin.x = OriginVector.x + fThick; 
					vecEnd.x = vecBegin.x + MinorTickLengthValue; 
					break;
				default:
					return;
				}
			
			scene.ActivateLineProperties( MinorTickLineStyle );
			for( int i = 0; i < ActiveScale.MinorTickValues.Count; i ++ )
				{
				fY = GetValueCoordinate( CommonFunctions.ToDouble( ActiveScale.MinorTickValues[ i ] ) );
				if( this.IsCoordinateInRuler( fY ) )
					{
					vecEnd.y   = vecBegin.y = fY;
					scene.Line.v1 = vecBegin;
					scene.Line.v2 = vecEnd;
					scene.Line.RenderBorderOverlap();
					}
				}
			}

		//---------------------------------------------------------------------------
		[MethodImpl(MethodImplOptions.NoInlining)] //for internal use only
		protected override void RenderConstLinesBorders(SceneGL scene)
			{
			Vector  vecBegin = new Vector();
			Vector  vecEnd = new Vector();
			
			// A constant line needs a renderable line format and a value in scale, and its
			// coordinate must also be inside the ruler. The X span then comes from CalcConstLineX.
			foreach( AxisConstLine cl in ConstLineStore )
				{
				if( cl.LineFormat.CanRender() && this.IsValueInScale( cl.LineValue ) )
					{
					vecBegin.y = vecEnd.y = this.GetValueCoordinate( cl.LineValue );
					if( this.IsCoordinateInRuler( vecBegin.y ) )
						{
						CalcConstLineX( cl, ref vecBegin, ref vecEnd );
						RenderConstLineBorders( scene, cl, ref vecBegin, ref vecEnd );
						}
					}
				}

			// FlushArrays is called once, after every constant line has been issued.
			scene.FlushArrays();
			}

		//---------------------------------------------------------------------------
		[MethodImpl(MethodImplOptions.NoInlining)] //for internal use only
		protected override void RenderConstLinesPolygons(SceneGL scene)
			{
			Vector  vecBegin = new Vector();
			Vector  vecEnd = new Vector();
			
			foreach( AxisConstLine cl in ConstLineStore )
				{
				// Line-style constant lines have no fill, so only the other styles reach the
				// polygon pass. The scene must also be able to render the fill effect.
				if( cl.Style != ConstLineStyle.Line && this.IsValueInScale( cl.LineValue ) &&
					scene.CanRenderFE( cl.FillFormat ) )
					{
					vecBegin.y = vecEnd.y = this.GetValueCoordinate( cl.LineValue );
					if( this.IsCoordinateInRuler( vecBegin.y ) )
						{
						CalcConstLineX( cl, ref vecBegin, ref vecEnd );
						RenderConstLinePolygons( scene, cl, ref vecBegin, ref vecEnd );
						}
					}
				}
			scene.FlushArrays();
			}

		//---------------------------------------------------------------------------
		[MethodImpl(MethodImplOptions.NoInlining)] //for internal use only
		protected override void RenderCustomLabels( SceneGL scene )
			{
			float fOffsetX, fOffsetY;
			double dAngle;
			
			AxisLabel cl;
			Vector vec = new Vector();
			
			for( int i = 0; i < LabelStore.Count; i ++ )
				{
				cl = LabelStore[ i ];
				
				// Labels with empty text, values outside the scale, or coordinates outside the
				// ruler are skipped.
				if( cl.text.Length == 0 )
					continue;

				if( !this.IsValueInScale( cl.value ) )
					continue;

				vec.y = this.GetValueCoordinate( cl.value );
				if( !this.IsCoordinateInRuler( vec.y ) )
						continue;
				
				// The offset is polar: cl.angle is in degrees and cl.offset is the distance from
				// the axis point. For example, angle 90 and offset 10 give roughly (0, 10), which
				// moves the label 10 units up.
				dAngle = CommonFunctions.Degree2Rad( (float)cl.angle );
				fOffsetX = ( float )Math.Cos( dAngle ) * cl.offset;
				fOffsetY = ( float )Math.Sin( dAngle ) * cl.offset;

				vec.x = OriginVector.x + fOffsetX;
				vec.y = vec.y + fOffsetY;
				// Unlike tick text, which sits 0.5 in front, custom labels lie in the axis plane
				// itself.
				vec.z = OriginVector.z;

				cl.TextProps.Render( scene, OwnerChart.ViewObj, vec, cl.text );
				}
			}

		//---------------------------------------------------------------------------
		[MethodImpl(MethodImplOptions.NoInlining)] //for internal use only
		protected override void RenderCustomLabelsLines( SceneGL scene )
			{
			float fOffsetX, fOffsetY;
			double dAngle;
			
			AxisLabel cl;
			// The scene's shared line primitive is reused for each label. Its endpoints are
			// overwritten on every iteration.
			GLLine line = scene.Line;
			
			for( int i = 0; i < LabelStore.Count; i ++ )
				{
				cl = LabelStore[ i ];
				
				// A connector is drawn only for labels with text and a renderable line style.
				if( !cl.LineProps.CanRender() || cl.text.Length == 0 )
					continue;

				if( !this.IsValueInScale( cl.value ) )
					continue;

				// The connector runs from the label value's point on the axis to the same polar
				// offset that RenderCustomLabels uses. Its end therefore meets the label anchor.
				line.v1.y = this.GetValueCoordinate( cl.value );
				if( !this.IsCoordinateInRuler( line.v1.y ) )
						continue;
				line.v1.x = OriginVector.x;
				line.v1.z = OriginVector.z ;
				dAngle = CommonFunctions.Degree2Rad( (float)cl.angle );
				fOffsetX = ( float )Math.Cos( dAngle ) * cl.offset;
				fOffsetY = ( float )Math.Sin( dAngle ) * cl.offset;

				line.v2.x = line.v1.x  + fOffsetX;
				line.v2.y = line.v1.y  + fOffsetY;
				line.v2.z = OriginVector.z ;
				scene.ActivateLineProperties( cl.LineProps );
				line.RenderBorder( );
				}
			}

		//---------------------------------------------------------------------------
		[MethodImpl(MethodImplOptions.NoInlining)] //for internal use only
		protected override void RenderVolumetricAxis( SceneGL scene, GLAxisParallelPrimitive prim, bool bBorders )
			{
			// The bar is a box centred on OriginVector and sized by AuxiliaryVector. Both values
			// come from CalculateCenterAndDimensions.
			prim.Center = OriginVector;
			prim.Dimensions = AuxiliaryVector;

			if( bBorders )
				prim.RenderBorder();
			else
				prim.Render();
			}

		#endregion

		#region Auxiliary functions

		//---------------------------------------------------------------------------
		[MethodImpl(MethodImplOptions.NoInlining)] //for internal use only
		protected void CalcConstLineX( AxisConstLine cl, ref Vector vecBegin, ref Vector vecEnd )
			{
			// A range-enabled line coupled to a WallAxis spans only from RangeBegin to RangeEnd
			// along that axis. Each end is clamped to the axis's scale, converted to a coordinate,
			// and then clamped to its ruler. For example, a RangeEnd above the scale maximum is
			// drawn at the maximum.
			if( cl.RangeEnabled )
				{
				Axis  axCoupled = OwnerChart.Axis( cl.RangeAxisId );
				if( axCoupled is WallAxis )
					{
					double dSegment = cl.RangeBegin;
					axCoupled.ClampToScaleRange( ref dSegment );
					vecBegin.x = axCoupled.GetValueCoordinate( dSegment );

					dSegment = cl.RangeEnd;
					axCoupled.ClampToScaleRange( ref dSegment );
					vecEnd.x = axCoupled.GetValueCoordinate( dSegment );
					axCoupled.ClampToRuler( ref vecBegin.x );
					axCoupled.ClampToRuler( ref vecEnd.x );
					}
				else //coupled with normal plane
					{
					// When the range axis is not a WallAxis, the range is ignored and the line
					// spans the whole chart-area width, just as a non-range line does.
					vecBegin.x = OwnerChart.ChartAreaCoordinatesMinX;
					vecEnd.x   = OwnerChart.ChartAreaCoordinatesMaxX;
					}
				}
			else
				{ //normal position spanning the entire plane
				vecBegin.x = OwnerChart.ChartAreaCoordinatesMinX;
				vecEnd.x   = OwnerChart.ChartAreaCoordinatesMaxX;
				}
			}

		//---------------------------------------------------------------------------
		[MethodImpl(MethodImplOptions.NoInlining)] //for internal use only
		protected void RenderConstLineBorders(
			SceneGL scene,
			AxisConstLine cl,
			ref Vector v1, ref Vector v2
			)
			{
			GLLine line = scene.Line;
			GLQuad quad = scene.Quad2S;
			scene.ActivateLineProperties( cl.LineFormat );
			// Only the Line and Plane styles draw borders. For any other style, only the line
			// properties are activated here.
			switch( cl.Style )
				{
				case ConstLineStyle.Line:

					float fZ = OriginVector.z;

					// The line's Z is forced into the depth range. A Z at or in front of the
					// nearest plane is moved 0.01 behind it, and a Z beyond the farthest plane is
					// set to the farthest plane.
					if( fZ <= OwnerChart.NearestPlaneCoordinate )
						fZ = OwnerChart.NearestPlaneCoordinate + 0.01f;
					else if( fZ > OwnerChart.FarthestPlaneCoordinate )
						fZ = OwnerChart.FarthestPlaneCoordinate;

					line.v1.SetXYZ( v1.x, v1.y, fZ );
					line.v2.SetXYZ( v2.x, v2.y, fZ );
					line.RenderBorder();
					break;

				case ConstLineStyle.Plane:

					// A plane constant line is a quad through the line that reaches from the
					// farthest to the nearest plane. Corners v1 and v4 share one end, and v2 and
					// v3 share the other.
					quad.v1.SetXYZ( v1.x, v1.y, OwnerChart.FarthestPlaneCoordinate );
					quad.v2.SetXYZ( v2.x, v2.y, OwnerChart.FarthestPlaneCoordinate );
					quad.v3.SetXYZ( v2.x, v2.y, OwnerChart.NearestPlaneCoordinate );
					quad.v4.SetXYZ( v1.x, v1.y, OwnerChart.NearestPlaneCoordinate );
					quad.RenderBorder();
					break;
				}
			}

		//---------------------------------------------------------------------------
		[MethodImpl(MethodImplOptions.NoInlining)] //for internal use only
		protected void RenderConstLinePolygons(
			SceneGL scene,
			AxisConstLine cl,
			ref Vector v1, ref Vector v2
			)
			{
			scene.ActivateFillEffect( cl.FillFormat );
			// The same far-to-near quad as the border pass is filled here. The offset is activated
			// with the line format, which sets this fill apart from its outline.
			scene.ActivateOffsetNF( cl.LineFormat );
			GLQuad quad = scene.Quad2S;
			quad.v1.SetXYZ( v1.x, v1.y, OwnerChart.FarthestPlaneCoordinate);
			quad.v2.SetXYZ( v2.x, v2.y, OwnerChart.FarthestPlaneCoordinate);
			quad.v3.SetXYZ( v2.x, v2.y, OwnerChart.NearestPlaneCoordinate );
			quad.v4.SetXYZ( v1.x, v1.y, OwnerChart.NearestPlaneCoordinate );
			// When a texture is active, the texture generation planes are built from corner v1 and
			// its two neighbouring corners, v4 and v2.
			if( scene.CurrentTexture != null )
				scene.CurrentTexture.SetTextureGenerationPlanes( ref quad.v1, ref quad.v4, ref quad.v2 );

			quad.Render( );
			}

		#endregion

		#region Planar Axis

		//---------------------------------------------------------------------------
		[MethodImpl(MethodImplOptions.NoInlining)]//for internal use only
		internal override void RenderMajorTicks2D( SceneGDI scene )
			{
			float fX1, fX2, fX3, fX4, fY;
			
			// The 2D version uses the same thickness and direction rules as RenderMajorTicks. The
			// X ends are computed in model space first.
			float fThick = (AxisStyleValue == AxisStyle.Line) ? 0.0f : WidthValue / 2.0f;

			switch( PredefinedPositionValue )
				{
				case AxisPredefinedPosition.FrontLeft:
					fX1 = OriginVector.x + fThick;
					fX2 = fX1 + InnerTickLengthValue;

					fX3 = OriginVector.x - fThick;
					fX4 = fX3 - OuterTickLengthValue;
					break;

				case AxisPredefinedPosition.FrontRight:
				case AxisPredefinedPosition.BackRight:
					fX1 = OriginVector.x - fThick;
					fX2 = fX1 - InnerTickLengthValue;
					
					fX3 = OriginVector.x + fThick;
					fX4 = fX3 + OuterTickLengthValue;
					break;

				default:
					return;
				}

			if( InnerTickLineStyle.CanRender() && InnerTickLengthValue > 0.0f )
				{
				scene.ActivateLineProperties( InnerTickLineStyle, 0 );
				// Tick X ends are the same for every tick, so they are converted to device space
				// once, before the loop. Only Y is converted per tick.
				fX1 = scene.ModelScaleX( fX1 );
				fX2 = scene.ModelScaleX( fX2 );
				
				for( int i = 0; i < ActiveScale.MajorTickValues.Count; i ++ )
					{
					fY = GetValueCoordinate( CommonFunctions.ToDouble( ActiveScale.MajorTickValues[ i ] ) );

					if( IsCoordinateInRuler( fY ) )
						{
						fY = scene.ModelScaleY( fY );
						scene.Line.v1.X = fX1;
						scene.Line.v1.Y = fY;
						scene.Line.v2.X = fX2;
						scene.Line.v2.Y = fY;
						scene.Line.Render();
						}
					}
				}

			if( OuterTickLineStyle.CanRender() && OuterTickLengthValue > 0.0f )
				{
				scene.ActivateLineProperties( OuterTickLineStyle, 0 );
				
				fX3 = scene.ModelScaleX( fX3 );
				fX4 = scene.ModelScaleX( fX4 );

				for( int i = 0; i < ActiveScale.MajorTickValues.Count; i ++ )
					{
					fY = GetValueCoordinate( CommonFunctions.ToDouble( ActiveScale.MajorTickValues[ i ] ) );
					if( IsCoordinateInRuler( fY ) )
						{
						fY = scene.ModelScaleY( fY );
						scene.Line.v1.X = fX3;
						scene.Line.v1.Y = fY;
						scene.Line.v2.X = fX4;
						scene.Line.v2.Y = fY;
						scene.Line.Render();
						}
					}
				}
			}

		//---------------------------------------------------------------------------
		[MethodImpl(MethodImplOptions.NoInlining)]//for internal use only
		internal override void RenderMinorTicks2D( SceneGDI scene )
			{
			if( !CanRenderMinorTicks() )
				return;

			float fX1, fX2, fY;

			// As in 3D, minor ticks are drawn only on the outer side of the axis.
			float fThick = (AxisStyleValue == AxisStyle.Line) ? 0.0f : WidthValue / 2.0f;

			switch( PredefinedPositionValue )
				{
				case AxisPredefinedPosition.FrontLeft:
					fX1 = OriginVector.x - fThick;
					fX2 = fX1 - MinorTickLengthValue;
					break;

				case AxisPredefinedPosition.FrontRight:
				case AxisPredefinedPosition.BackRight:
					fX1 = OriginVector.x + fThick;
					fX2 = fX1 + MinorTickLengthValue;
					break;

				default:
					return;
				}
			// Both X ends are converted once, since they don't change between minor ticks.
			fX1 = scene.ModelScaleX( fX1 );
			fX2 = scene.ModelScaleX( fX2 );

			scene.ActivateLineProperties( MinorTickLineStyle, 0 );
			for( int i = 0; i < ActiveScale.MinorTickValues.Count; i ++ )
				{
				fY = GetValueCoordinate( CommonFunctions.ToDouble( ActiveScale.MinorTickValues[ i ] ) );
				
				if( IsCoordinateInRuler( fY ) )
					{
					fY = scene.ModelScaleY( fY );
					scene.Line.v1.X = fX1;
					scene.Line.v1.Y = fY;
					scene.Line.v2.X = fX2;
					scene.Line.v2.Y = fY;
					scene.Line.Render();
					}
				}
			}

		//---------------------------------------------------------------------------
		[MethodImpl(MethodImplOptions.NoInlining)]//for internal use only
		internal override void RenderConstLines2D( SceneGDI scene )
			{
			Vector  vecBegin = new Vector();
			Vector  vecEnd = new Vector();

			foreach( AxisConstLine cl in ConstLineStore )
				{
				// The 2D pass draws every qualifying constant line as a single segment whatever
				// its style. Its span still comes from CalcConstLineX.
				if( cl.LineFormat.CanRender() && IsValueInScale( cl.LineValue ) )
					{
					vecBegin.y = vecEnd.y = GetValueCoordinate( cl.LineValue );
					if( IsCoordinateInRuler( vecBegin.y ) )
						{
						CalcConstLineX( cl, ref vecBegin, ref vecEnd );

						scene.ActivateLineProperties( cl.LineFormat, 0 );
						scene.Line.v1 = scene.ModelScale( vecBegin.x, vecBegin.y );
						scene.Line.v2 = scene.ModelScale( vecEnd.x,   vecEnd.y );
						scene.Line.Render();
						}
					}
				}
			}

		//---------------------------------------------------------------------------
		[MethodImpl(MethodImplOptions.NoInlining)]//for internal use only
		internal override void RenderCustomLabels2D(SceneGDI scene)
			{
			float fOffsetX, fOffsetY;
			double dAngle;
			AxisLabel cl;
			ViewBase vb = OwnerChart.ViewObj;

			for( int i = 0; i < LabelStore.Count; i ++ )
				{
				cl = LabelStore[ i ];

				if( cl.text.Length == 0 )
					continue;

				if( !this.IsValueInScale( cl.value ) )
					continue;

				// fOffsetY first holds the value's coordinate on the axis, and the polar offset is
				// then added to it. The resulting model point is projected by the chart's view
				// before the text is drawn.
				fOffsetY = this.GetValueCoordinate( cl.value );
				if( !this.IsCoordinateInRuler( fOffsetY ) )
						continue;

				dAngle = CommonFunctions.Degree2Rad( (float)cl.angle );
				fOffsetX = ( float )Math.Cos( dAngle ) * cl.offset + OriginVector.x;
				fOffsetY = ( float )Math.Sin( dAngle ) * cl.offset + fOffsetY;

				cl.TextProps.Render2D( scene, vb.Project( fOffsetX, fOffsetY ), cl.text );
				}
			}

		//---------------------------------------------------------------------------
		[MethodImpl(MethodImplOptions.NoInlining)]//for internal use only
		internal override void RenderCustomLabelsLines2D(SceneGDI scene)
			{
			for( int i = 0; i < LabelStore.Count; i ++ )
				{
				float fOffsetX, fOffsetY;
				double dAngle;
				float  fy;

				AxisLabel cl = LabelStore[ i ];

				if( !cl.LineProps.CanRender() || cl.text.Length == 0 )
					continue;

				if( !this.IsValueInScale( cl.value ) )
					continue;

				// The 2D connector uses the same polar offset as the 2D label. Both ends are
				// model-scaled, so the connector meets the label anchor.
				fy = this.GetValueCoordinate( cl.value );
				if( !this.IsCoordinateInRuler( fy ) )
						continue;

				dAngle   = CommonFunctions.Degree2Rad( (float)cl.angle );
				fOffsetX = (float) Math.Cos( dAngle ) * cl.offset;
				fOffsetY = (float) Math.Sin( dAngle ) * cl.offset;

				scene.Line.v1 = scene.ModelScale( OriginVector.x, fy );
				scene.Line.v2 = scene.ModelScale( OriginVector.x + fOffsetX, fy + fOffsetY );
				scene.ActivateLineProperties( cl.LineProps, 0 );
				scene.Line.Render( );
				}
			}
			
		//---------------------------------------------------------------------------
		[MethodImpl(MethodImplOptions.NoInlining)]//for internal use only
		internal override void RenderVolumetricAxis2D(SceneGDI scene, ShapeBase shape)
			{
			// Unlike the ticks, the 2D bar always uses half of WidthValue, whatever the axis
			// style.
			float fThick = WidthValue / 2.0f;

			float fX = scene.ModelScaleX( OriginVector.x - fThick );
			float fWidth = scene.ModelScaleX( OriginVector.x + fThick ); 
			float fHeight = 0;
			float fY = 0;

			// Math.Abs keeps the width non-negative whichever way the model-to-device scaling
			// runs. The height is kept non-negative the same way.
			fWidth  = Math.Abs( fWidth  - fX );
			float fBegin = scene.ModelScaleY( this.GetBeginVector().y );
			float fEnd = scene.ModelScaleY( this.GetEndVector().y );
			fHeight = Math.Abs( fEnd  - fBegin );
			// The rectangle's Y is the scaled end (top) point of the axis. The height then reaches
			// from there to the scaled begin point.
			fY = fEnd;
			
			shape.m_Rect = new RectangleF( fX, fY, fWidth, fHeight );
			shape.Render( );
			}
		#endregion
		}
	}
