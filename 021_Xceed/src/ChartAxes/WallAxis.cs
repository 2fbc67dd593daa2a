/*
 * Lays out and draws a horizontal chart axis that spans the X range in view and sits along the
 * chart walls at one of three predefined edges. CalculateCenterAndDimensions turns the view range,
 * the position and any synchronised index or depth axis into OriginVector, which holds the centre,
 * and AuxiliaryVector, which holds the length and thickness. Every renderer, both the OpenGL
 * SceneGL ones and the GDI SceneGDI ones, reads those two vectors. They place each item with
 * GetValueCoordinate and skip anything that IsCoordinateInRuler rejects. The drawn geometry
 * therefore matches the current view only after CalculateCenterAndDimensions has run.
 */
using System;
using System.Drawing;
using System.Runtime.InteropServices;
using System.Runtime.CompilerServices;
using System.ComponentModel;
using System.ComponentModel.Design;

using Xceed.Chart.Utilities;
using Xceed.Chart.GraphicsCore;
using Xceed.Chart.Graphics2D;
using Xceed.Chart.Graphics2D.Shapes;
using Xceed.Chart.GraphicsGL;
using Xceed.Chart.Core;
using Xceed.Chart.Steps;

namespace ChartAxes
{
	[ClassInterface(ClassInterfaceType.AutoDual)]
    [Serializable]
    internal class WallAxis : Axis
    {
        [EditorBrowsable(EditorBrowsableState.Never)]
        [MethodImpl( MethodImplOptions.NoInlining )]
        public WallAxis() : base()
        {
            // The axis is laid out from the view's own range and runs horizontally, so its length
            // comes from X while its thickness comes from WidthValue.
            ScaleMode    = AxisScaleMode.Dimension;
            OrientationValue = AxisOrientation.Horizontal;

            // Three TickStep entries with counts 0, 1 and 4 are queued in SyncRequests.
            // CalculateCenterAndDimensions later reads them through FindIndexStep and
            // FindDepthStep and uses count as the id of the axis to follow.
            TickStep step = new TickStep();
            step.count = 0;
            SyncRequests.Add( step );

            step = new TickStep();
            step.count = 1;
            SyncRequests.Add( step );

            step = new TickStep();
            step.count = 4;
            SyncRequests.Add( step );
        }

        [MethodImpl( MethodImplOptions.NoInlining )]
        public override void CreateNonSerializedObjects()
        {
            base.CreateNonSerializedObjects();

            // Clearing first keeps the wall list at exactly these three entries, even when this
            // method runs again on an object that already holds walls.
            ChartWalls.Clear(); 

            // Back.
            ChartWalls.Add( ChartWallType.Back );
            
            // Front.
            ChartWalls.Add( ChartWallType.Front );
            
            // Bottom.
            ChartWalls.Add( ChartWallType.Floor );
        }

        [MethodImpl( MethodImplOptions.NoInlining )]
		internal override void CalculateCenterAndDimensions()
		{
            // A ruler that starts at 0 percent spans the whole view range, so the view's min and
            // max are used; otherwise the ruler's own stored values bound it. Example: with a view
            // range of 0 to 10 and a full ruler, AuxiliaryVector.x is 10 and OriginVector.x is 5.
            float beginValue = (RulerInstance.BeginPercent == 0)
								 ? OwnerChart.MinAxisValueInView
								 : RulerInstance.AngleOffset;
            float endValue = (RulerInstance.EndPercent == 100)
								 ? OwnerChart.MaxAxisValueInView
								 : RulerInstance.RadiusValue;

			AuxiliaryVector.x = endValue - beginValue;
            AuxiliaryVector.y = WidthValue;
            AuxiliaryVector.z = WidthValue;

            // OriginVector.x is the midpoint, so GetBeginVector and GetEndVector recover the two
            // ends as centre minus and plus half the length.
            OriginVector.x = beginValue + AuxiliaryVector.x / 2f;

			// Position the ticks
			switch( PredefinedPositionValue )
			{
                // FrontBottom takes the low index edge and the front depth, while the two top
                // positions take the high index edge. Any other position leaves y and z as they
                // were.
                case AxisPredefinedPosition.FrontBottom:
					OriginVector.y = OwnerChart.IndexBeginCoordinate;
					OriginVector.z = OwnerChart.ObjectBeginCoordinate;
					break;

				case AxisPredefinedPosition.BackTop:
					OriginVector.y = OwnerChart.IndexEndCoordinate;
					OriginVector.z = OwnerChart.ObjectEndCoordinate;
					break;

                case AxisPredefinedPosition.FrontTop:
                    OriginVector.y = OwnerChart.IndexEndCoordinate;
                    OriginVector.z = OwnerChart.ObjectBeginCoordinate;
                    break;
                
            }

            // A synchronised index axis overrides the predefined y. Its value is clamped into that
            // axis's scale first, so the axis never lands outside the other axis's range.
            TickStep step = SyncRequests.FindIndexStep();
			if( step != null )
			{
				Axis indexAxis = OwnerChart.Axis( step.count );
                double indexValue = step.interval;
                indexAxis.ClampToScaleRange( ref indexValue );
				OriginVector.y = indexAxis.GetValueCoordinate( indexValue ); 
			}

			// A synchronised depth axis overrides z in the same way.
			step = SyncRequests.FindDepthStep();
			if( step != null )
			{
				Axis depthAxis = OwnerChart.Axis( step.count );
				double depthValue = step.interval;
				depthAxis.ClampToScaleRange( ref depthValue );
				OriginVector.z = depthAxis.GetValueCoordinate( depthValue ); 
			}

            // The offset is added last, so it shifts the final y whether y came from a predefined
            // position or from a synchronised axis.
            OriginVector.y = OriginVector.y + PositionOffsetValue;
        }

        [MethodImpl( MethodImplOptions.NoInlining )]
        internal override Vector GetBeginVector()
        {
            // Vector is copied into a local and only x is changed, so y and z stay at the origin.
            // The same holds for GetEndVector.
            Vector vector = OriginVector;
            
            vector.x = vector.x - AuxiliaryVector.x / 2f;

            return vector;
        }

        [MethodImpl( MethodImplOptions.NoInlining )]
        internal override Vector GetEndVector()
        {
            Vector vector = OriginVector;

            vector.x = vector.x + AuxiliaryVector.x / 2f;

            return vector;
        }

		[MethodImpl( MethodImplOptions.NoInlining )]
		internal override bool GetTextOrigin( ref Vector origin, int index, double value, float offset )
		{
			// The label anchor sits at the value's x, the origin's y plus the caller's offset, and
			// half a unit in front of the axis centre in z.
			origin.x = GetValueCoordinate( value );

            origin.y = OriginVector.y + offset;
            origin.z = OriginVector.z + 0.5f;

			// Returning false tells the caller to skip a label whose value falls outside the
			// visible ruler.
			if( !IsCoordinateInRuler( origin.x ) )
				return false;

			// Staggering cycles labels through levels. Example: with three levels, index 4 goes to
			// level 4 % 3 = 1 and moves by one StaggerOffset. The shift is downward at the bottom
			// edge and upward at the top edges, so labels always move away from the plot.
			if( StaggerEnabled )
			{
                switch( PredefinedPositionValue )
				{
          		    case AxisPredefinedPosition.FrontBottom:
						origin.y -= StaggerOffset * ( index % StaggerLevelCount );
						return true;

					case AxisPredefinedPosition.FrontTop:
					case AxisPredefinedPosition.BackTop:
						origin.y += StaggerOffset * ( index % StaggerLevelCount );
						return true;
				}
			}

			return true;
		}

		[MethodImpl( MethodImplOptions.NoInlining )]
		protected override void RenderMajorTicks( SceneGL scene )
        {
            float coordinate;
            // For the Line style the axis has no thickness, so ticks start on the line itself;
            // otherwise they start at the surface of the volumetric bar.
            float halfWidth = ( AxisStyleValue == AxisStyle.Line )
                                 ? 0
                                 : WidthValue / 2f;

			// Setup the vertices.
			Vector innerBegin;
            innerBegin = new Vector();
			Vector innerEnd;
            innerEnd = new Vector();

			Vector outerBegin;
            outerBegin = new Vector();
			Vector outerEnd;
            outerEnd = new Vector();

			// All tick vertices share one z on the side of the bar nearer the front, and only x
			// changes per tick inside the loops.
			innerBegin.z = innerEnd.z = outerBegin.z = outerEnd.z = OriginVector.z + halfWidth;

			switch( PredefinedPositionValue )
			{
				// An unrecognised position draws no ticks at all.
				default:
				{
					return;
				}

                // At the bottom edge, inner ticks point up into the plot and outer ticks point
                // down. Example: origin y 0, width 4 and inner length 3 give inner ticks from y 2
                // to 5, while outer ticks start at -2. The top positions mirror this.
                case AxisPredefinedPosition.FrontBottom:
				{
					innerBegin.y = OriginVector.y + halfWidth;
					innerEnd.y = innerBegin.y + InnerTickLengthValue;
					outerBegin.y = OriginVector.y - halfWidth;
					outerEnd.y = outerBegin.y - OuterTickLengthValue;
					break;
				}
				
				case AxisPredefinedPosition.FrontTop:
				case AxisPredefinedPosition.BackTop:
				{
					innerBegin.y = OriginVector.y - halfWidth;
					innerEnd.y = innerBegin.y - InnerTickLengthValue;
					outerBegin.y = OriginVector.y + halfWidth;
					outerEnd.y = outerBegin.y + OuterTickLengthValue;
					break;
				}
			}

			// Each tick kind is drawn only if its line style can render and its length is
			// positive, so a zero length turns that kind off.
			if( InnerTickLineStyle.CanRender() && InnerTickLengthValue > 0 )
			{
				scene.ActivateLineProperties( InnerTickLineStyle );

				// Both loops map each major tick value separately and drop ticks outside the
				// ruler. The y and z already set are reused, so only x is written per tick.
				for( int i = 0; i < ActiveScale.MajorTickValues.Count; i++ )
				{
					coordinate = GetValueCoordinate( CommonFunctions.ToDouble( ActiveScale.MajorTickValues[i] ) );

					if( !IsCoordinateInRuler( coordinate ) )
						continue;

					innerBegin.x = coordinate;
					innerEnd.x = coordinate;
					scene.Line.v1 = innerBegin;
					scene.Line.v2 = innerEnd;
					scene.Line.RenderBorderOverlap();
				}
			}

			if( OuterTickLineStyle.CanRender() && OuterTickLengthValue > 0 ) 
			{
				scene.ActivateLineProperties( OuterTickLineStyle );

				for( int i = 0; i < ActiveScale.MajorTickValues.Count; i++ )
				{
					coordinate = GetValueCoordinate( CommonFunctions.ToDouble( ActiveScale.MajorTickValues[i] ) );

					if( !IsCoordinateInRuler( coordinate ) )
						continue;

					outerBegin.x = coordinate;
					outerEnd.x = coordinate;
					scene.Line.v1 = outerBegin;
					scene.Line.v2 = outerEnd;
					scene.Line.RenderBorderOverlap();
				}
			}
		}
        
		[MethodImpl( MethodImplOptions.NoInlining )]
		protected override void RenderMinorTicks( SceneGL scene )
        {
            // Minor ticks draw only in the outer direction and have a single segment per value.
            if( !CanRenderMinorTicks() )
                return;

            float coordinate;

			// Setup the vertices.
			float halfWidth = ( AxisStyleValue == AxisStyle.Line )
                                 ? 0
                                 : WidthValue / 2f;

			Vector tickBegin;
            tickBegin = new Vector();
			Vector tickEnd;
            tickEnd = new Vector();

            // Minor ticks sit on the side of the bar at OriginVector.z minus half the width.
            tickBegin.z = OriginVector.z - halfWidth;
			tickEnd.z = tickBegin.z;
            
			switch( PredefinedPositionValue )
			{
				default:
				{
					return;
				}

				case AxisPredefinedPosition.FrontBottom:
				{
					tickBegin.y = OriginVector.y - halfWidth;
					tickEnd.y = tickBegin.y - MinorTickLengthValue;
					break;
				}

				case AxisPredefinedPosition.FrontTop:
				case AxisPredefinedPosition.BackTop:
                {
                    tickBegin.y = OriginVector.y + halfWidth;
                    tickEnd.y = tickBegin.y + MinorTickLengthValue;
					break;
                }
			}

			scene.ActivateLineProperties( MinorTickLineStyle );
            for( int i = 0; i < ActiveScale.MinorTickValues.Count; i++ )
			{
				coordinate = GetValueCoordinate( CommonFunctions.ToDouble( ActiveScale.MinorTickValues[i] ) );

				if( !IsCoordinateInRuler( coordinate ) )
					continue;

				tickBegin.x = coordinate;
				tickEnd.x = coordinate;
				scene.Line.v1 = tickBegin;
				scene.Line.v2 = tickEnd;
				scene.Line.RenderBorderOverlap();
			}
		}
		
		[MethodImpl( MethodImplOptions.NoInlining )]
        protected override void RenderConstLinesBorders( SceneGL scene )
        {
			// Setup the vertices.
			Vector lineBegin;
            lineBegin = new Vector();
			Vector lineEnd;
            lineEnd = new Vector();

			// Const lines are filtered twice: first by format and scale membership, then by
			// whether the mapped x lies on the ruler.
			for( int i = 0; i < ConstLineStore.Count; i++ )
			{
				AxisConstLine constLine = ConstLineStore[i];
				if( !constLine.LineFormat.CanRender() || !IsValueInScale(constLine.LineValue) )
                    continue;

				lineBegin.x = lineEnd.x = GetValueCoordinate( constLine.LineValue );
				if( !IsCoordinateInRuler( lineBegin.x ) )
					continue;

				// SetConstLineExtent fills in the y span, and RenderConstLineStyle then draws
				// either a line or a plane outline.
				SetConstLineExtent( constLine, ref lineBegin, ref lineEnd );
                RenderConstLineStyle( scene, constLine, ref lineBegin, ref lineEnd );
            }

            // FlushArrays runs once, after every const line in the loop has been submitted.
            scene.FlushArrays();
        }

		[MethodImpl( MethodImplOptions.NoInlining )]
		protected override void RenderConstLinesPolygons( SceneGL scene )
        {
			// Setup the vertices.
			Vector lineBegin;
            lineBegin = new Vector();
			Vector lineEnd;
            lineEnd = new Vector();

			for( int i = 0; i < ConstLineStore.Count; i++ )
			{
				AxisConstLine constLine = ConstLineStore[i];
				// Only plane-style const lines have a fill, so Line-style entries and fills the
				// scene cannot render are skipped here.
				if( constLine.Style == ConstLineStyle.Line 
					|| !IsValueInScale(constLine.LineValue) 
					|| !scene.CanRenderFE( constLine.FillFormat ) )
                {
                    continue;
                }

				lineBegin.x = lineEnd.x = GetValueCoordinate( constLine.LineValue );
				
				if( !IsCoordinateInRuler( lineBegin.x ) )
					continue;

				SetConstLineExtent( constLine, ref lineBegin, ref lineEnd );
 				RenderConstLinePlane( scene, constLine, ref lineBegin, ref lineEnd );
			}

            scene.FlushArrays();
        }

		[MethodImpl( MethodImplOptions.NoInlining )]
		protected override void RenderCustomLabels( SceneGL scene )
        {
			float offsetX;
			float offsetY;
            double angle;
			AxisLabel label;

			Vector position;
            position = new Vector();

            // Each label is anchored at its value and then pushed by a polar offset. The angle is
            // in degrees and is converted to radians, then x moves by offset·cos and y by
            // offset·sin. Example: angle 90 and offset 10 move the label about 10 units in y and
            // almost none in x.
            for( int i = 0; i < LabelStore.Count; i++ )
			{
				label = LabelStore[i];
				if( label.text.Length == 0 || !IsValueInScale(label.value) )
                    continue;

				position.x = GetValueCoordinate( label.value );
				if( !IsCoordinateInRuler( position.x ) )
					continue;

				angle = CommonFunctions.Degree2Rad( (float) label.angle );

                offsetX = (float) System.Math.Cos( angle ) * label.offset;
                offsetY = (float) System.Math.Sin( angle ) * label.offset;
				position.x += offsetX;
				// The vector is reused across labels, but y and z are rewritten from the origin
				// each pass, so no earlier label's offset carries over.
				position.y = OriginVector.y + offsetY;
				position.z = OriginVector.z;
				label.TextProps.Render( scene, OwnerChart.View, position, label.text );
			}
		}

		[MethodImpl( MethodImplOptions.NoInlining )]
		protected override void RenderCustomLabelsLines( SceneGL scene )
        {
			float offsetX;
			float offsetY;
            double angle;
			AxisLabel label;
			// Each leader line runs from the label's value point on the axis to the same
			// polar-offset point that RenderCustomLabels uses. It writes straight into the scene's
			// shared line object.
			GLLine line = scene.Line;

			for( int i = 0; i < LabelStore.Count; i++ )
			{
				label = LabelStore[i];
				// A leader line is drawn only when the label would itself be drawn and its line
				// properties can render.
				if( !label.LineProps.CanRender() || label.text.Length == 0 || !IsValueInScale(label.value) )
                    continue;

				line.v1.x = GetValueCoordinate( label.value );
				if( !IsCoordinateInRuler( line.v1.x ) )
					continue;

				line.v1.y = OriginVector.y;
				line.v1.z = OriginVector.z;

				angle = CommonFunctions.Degree2Rad( (float) label.angle );

                offsetX = (float) System.Math.Cos( angle ) * label.offset;
                offsetY = (float) System.Math.Sin( angle ) * label.offset;
				line.v2.x = line.v1.x + offsetX;
				line.v2.y = line.v1.y + offsetY;
				line.v2.z = OriginVector.z;
                scene.ActivateLineProperties( label.LineProps );
				line.RenderBorder();
			}
		}

		[MethodImpl( MethodImplOptions.NoInlining )]
		protected override void RenderVolumetricAxis( SceneGL scene, GLAxisParallelPrimitive primitive, bool renderBorder )
		{
			Vector center = OriginVector;
			Vector dimensions = AuxiliaryVector;

			// The primitive is built around the local origin with x and y swapped, so its length
			// lies along y. The 90 degree rotation about z then turns that length onto the
			// horizontal axis, and the translation moves it to the axis centre.
			primitive.Center.SetXYZ( 0, 0, 0 );
			primitive.Dimensions.SetXYZ( dimensions.y, dimensions.x, dimensions.z );

			// The transform is pushed and popped around the draw so that the translation and
			// rotation do not leak into later rendering.
			scene.BeginTransform();
			scene.SetTranslationNF( center.x, center.y, center.z );
			scene.SetRotationNF( 90, 0, 0, 1 );

			if( renderBorder )
				primitive.RenderBorder();
			else
				primitive.Render();

			scene.EndTransform();
		}
			
		#region Private - OnDraw

		[MethodImpl( MethodImplOptions.NoInlining )]
		protected void SetConstLineExtent( AxisConstLine constLine, ref Vector begin, ref Vector end )
		{
            Axis rangeAxis;

            // Manage the width in Y.
            if( constLine.RangeEnabled )
			{
                rangeAxis = OwnerChart.Axis( constLine.RangeAxisId );
				if( rangeAxis is VerticalAxis )
				{
					double rangeValue = constLine.RangeBegin;
					rangeAxis.ClampToScaleRange( ref rangeValue ); 
					// Example: a range of 20 to 40 on a vertical axis scaled 0 to 30 is clamped to
					// 20 to 30, and those two values become begin.y and end.y.
					begin.y = rangeAxis.GetValueCoordinate( rangeValue );
					
					rangeValue = constLine.RangeEnd;
					rangeAxis.ClampToScaleRange( ref rangeValue ); 
					end.y = rangeAxis.GetValueCoordinate( rangeValue );

					// Only begin.y is also clamped to the range axis's ruler.
					rangeAxis.ClampToRuler( ref begin.y );
					return;  
				}
			}

            // Default.
            begin.y = OwnerChart.IndexBeginCoordinate;
            end.y = OwnerChart.IndexEndCoordinate; 
		}

		[MethodImpl( MethodImplOptions.NoInlining )]
        protected void RenderConstLineStyle( SceneGL scene, AxisConstLine constLine, ref Vector begin, ref Vector end )
		{
			// Activate the line properties.
			scene.ActivateLineProperties( constLine.LineFormat );

			switch( constLine.Style )
			{
				case ConstLineStyle.Line:
					// A Line-style const line is drawn at the axis depth, kept within the chart's
					// depth range as the comments below describe.
					float depth = OriginVector.z;

					// Coordinate manipulation to prevent it from being 'hidden' behind the back wall.
					if( depth < OwnerChart.MinDepth )
						depth = OwnerChart.MinDepth + 0.01f;

					// Coordinate manipulation to prevent it from being 'hidden' behind the front wall.
					else if( depth > OwnerChart.MaxDepth )
						depth = OwnerChart.MaxDepth;

					scene.Line.v1.SetXYZ( begin.x, begin.y, depth );
					scene.Line.v2.SetXYZ( end.x, end.y, depth );
					scene.Line.RenderBorder();
					break;

				// A Plane-style const line draws only the outline of a quad that spans the whole
				// chart depth from MaxDepth to MinDepth. Its fill comes from RenderConstLinePlane.
				case ConstLineStyle.Plane:
					scene.Quad2S.v1.SetXYZ( begin.x, begin.y, OwnerChart.MaxDepth );
					scene.Quad2S.v2.SetXYZ( begin.x, begin.y, OwnerChart.MinDepth );
					scene.Quad2S.v3.SetXYZ( end.x, end.y, OwnerChart.MinDepth );
					scene.Quad2S.v4.SetXYZ( end.x, end.y, OwnerChart.MaxDepth );
					scene.Quad2S.RenderBorder();
					break;
			}
		}

		[MethodImpl( MethodImplOptions.NoInlining )]
        protected void RenderConstLinePlane( SceneGL scene, AxisConstLine constLine, ref Vector begin, ref Vector end )
		{
			// Activate the fill effect.
			scene.ActivateFillEffect( constLine.FillFormat );

			// Activate the Offset.
			scene.ActivateOffsetNF( constLine.LineFormat ); 

			// The quad runs along the begin-to-end span at both depth limits, with vertices
			// ordered so each edge links neighbouring corners.
			GLQuad quad = scene.Quad2S;
			quad.v1.SetXYZ( begin.x, begin.y, OwnerChart.MaxDepth );
			quad.v2.SetXYZ( begin.x, begin.y, OwnerChart.MinDepth );
			quad.v3.SetXYZ( end.x, end.y, OwnerChart.MinDepth );
			quad.v4.SetXYZ( end.x, end.y, OwnerChart.MaxDepth );

			if( scene.CurrentTexture != null )
			{
				// The texture planes come from v1→v4 along the line span and v1→v2 along depth, so
				// a texture is stretched over the plane in those two directions.
				scene.CurrentTexture.SetTextureGenerationPlanes( 
														ref quad.v1, 
														ref quad.v4,
														ref quad.v2 );
			}

			quad.Render();
		}

		[MethodImpl( MethodImplOptions.NoInlining )]
		internal override void RenderMajorTicks2D( SceneGDI scene )
		{
			float coordinate;
			float innerBegin;
			float innerEnd;
			float outerBegin;
			float outerEnd;
			float halfWidth = ( AxisStyleValue == AxisStyle.Line )
                                 ? 0
                                : WidthValue / 2f;

			// The 2D path repeats the 3D tick geometry in model units. Because the y ends are the
			// same for every tick, they are scaled to screen once before the loops, and only x is
			// scaled per tick.
			switch( PredefinedPositionValue )
			{
				default:
				{
					return;
				}

                case AxisPredefinedPosition.FrontBottom:
				{
					innerBegin = OriginVector.y + halfWidth;
					innerEnd = innerBegin + InnerTickLengthValue;
					outerBegin = OriginVector.y - halfWidth;
					outerEnd = outerBegin - OuterTickLengthValue;
					break;
				}
				
				case AxisPredefinedPosition.FrontTop:
				case AxisPredefinedPosition.BackTop:
				{
					innerBegin = OriginVector.y - halfWidth;
					innerEnd = innerBegin - InnerTickLengthValue;
					outerBegin = OriginVector.y + halfWidth;
					outerEnd = outerBegin + OuterTickLengthValue;
					break;
				}
			}

			innerBegin = scene.ModelScaleY( innerBegin );
			innerEnd = scene.ModelScaleY( innerEnd );
			outerBegin = scene.ModelScaleY( outerBegin );
			outerEnd = scene.ModelScaleY( outerEnd );

			if( InnerTickLineStyle.CanRender() && InnerTickLengthValue > 0 ) 
			{
				scene.ActivateLineProperties( InnerTickLineStyle, 0 ); 

				for( int i = 0; i < ActiveScale.MajorTickValues.Count; i++ )
				{
					coordinate = GetValueCoordinate( CommonFunctions.ToDouble( ActiveScale.MajorTickValues[i] ) );

					if( !IsCoordinateInRuler( coordinate ) )
						continue;

					coordinate = scene.ModelScaleX( coordinate );
					scene.Line.v1.X = coordinate;
					scene.Line.v1.Y = innerBegin;
					scene.Line.v2.X = coordinate;
					scene.Line.v2.Y = innerEnd;
					scene.Line.Render();
				}
			}

			if( OuterTickLineStyle.CanRender() && OuterTickLengthValue > 0 ) 
			{
				scene.ActivateLineProperties( OuterTickLineStyle, 0 );

				for( int i = 0; i < ActiveScale.MajorTickValues.Count; i++ )
				{
					coordinate = GetValueCoordinate( CommonFunctions.ToDouble( ActiveScale.MajorTickValues[i] ) );

					if( !IsCoordinateInRuler( coordinate ) )
						continue;

					coordinate = scene.ModelScaleX( coordinate );
					scene.Line.v1.X = coordinate;
					scene.Line.v1.Y = outerBegin;
					scene.Line.v2.X = coordinate;
					scene.Line.v2.Y = outerEnd;
					scene.Line.Render();
				}
			}
		}

		[MethodImpl( MethodImplOptions.NoInlining )]
		internal override void RenderMinorTicks2D( SceneGDI scene )
		{
            if( !CanRenderMinorTicks() )
                return;

			float tickBegin;
			float tickEnd;
			float coordinate;
			float halfWidth = ( AxisStyleValue == AxisStyle.Line )
                                ? 0
                                : WidthValue / 2f;
            
			// As in 3D, minor ticks in 2D are drawn only outward from the axis at its fixed y.
			switch( PredefinedPositionValue )
			{
				default:
				{
					return;
				}

				case AxisPredefinedPosition.FrontBottom:
				{
					tickBegin = OriginVector.y - halfWidth;
					tickEnd = tickBegin - MinorTickLengthValue;
					break;
				}

				case AxisPredefinedPosition.FrontTop:
				case AxisPredefinedPosition.BackTop:
				{
					tickBegin = OriginVector.y + halfWidth;
					tickEnd = tickBegin + MinorTickLengthValue;
					break;
				}
			}

			tickBegin = scene.ModelScaleY( tickBegin );
			tickEnd = scene.ModelScaleY( tickEnd );

			scene.ActivateLineProperties( MinorTickLineStyle, 0 );
			for( int i = 0; i < ActiveScale.MinorTickValues.Count; i++ )
			{
				coordinate = GetValueCoordinate( CommonFunctions.ToDouble( ActiveScale.MinorTickValues[i] ) );

				if( !IsCoordinateInRuler( coordinate ) )
					continue;
				
				coordinate = scene.ModelScaleX( coordinate );
				scene.Line.v1.X = coordinate;
				scene.Line.v1.Y = tickBegin;
				scene.Line.v2.X = coordinate;
				scene.Line.v2.Y = tickEnd;
				scene.Line.Render();
			}
		}

		[MethodImpl( MethodImplOptions.NoInlining )]
		internal override void RenderConstLines2D( SceneGDI scene )
		{
			// Setup the vertices.
			Vector lineBegin;
            lineBegin = new Vector();
			Vector lineEnd;
            lineEnd = new Vector();

			for( int i = 0; i < ConstLineStore.Count; i++ )
			{
				AxisConstLine constLine = ConstLineStore[i];
				if( !constLine.LineFormat.CanRender() || !IsValueInScale(constLine.LineValue) )
                    continue;

				lineBegin.x = lineEnd.x = GetValueCoordinate( constLine.LineValue );
				if( !IsCoordinateInRuler( lineBegin.x ) )
					continue;

				// In 2D each const line is drawn as a plain line whatever its style. The same
				// extent rules decide its y span.
				SetConstLineExtent( constLine, ref lineBegin, ref lineEnd );

				scene.ActivateLineProperties( constLine.LineFormat, 0 );
				scene.Line.v1 = scene.ModelScale( lineBegin.x, lineBegin.y );
				scene.Line.v2 = scene.ModelScale( lineEnd.x, lineEnd.y );
				scene.Line.Render();
			}
		}

		[MethodImpl( MethodImplOptions.NoInlining )]
		internal override void RenderCustomLabels2D( SceneGDI scene )
		{
			float offsetX;
			float coordinate;
            float offsetY;
            double angle;
            AxisLabel label;

			// The view is fetched once and used to project every label position to the screen.
			ViewBase view = OwnerChart.View;

			for( int i = 0; i < LabelStore.Count; i++ )
			{
				label = LabelStore[i];
				if( label.text.Length == 0 || !IsValueInScale(label.value) )
                    continue;

				coordinate = GetValueCoordinate( label.value );
				
				if( !IsCoordinateInRuler( coordinate ) )
					continue;

				angle = CommonFunctions.Degree2Rad( (float) label.angle );

                offsetX = (float) System.Math.Cos( angle ) * label.offset;
                offsetY = (float) System.Math.Sin( angle ) * label.offset;
				coordinate += offsetX;
				// offsetY is reused as the label's absolute y, found by adding the origin to the
				// polar offset, before the x,y pair is projected.
				offsetY += OriginVector.y;
				label.TextProps.Render2D( scene, view.Project(coordinate, offsetY), label.text );
			}
		}

		[MethodImpl( MethodImplOptions.NoInlining )]
		internal override void RenderCustomLabelsLines2D( SceneGDI scene )
        {
			float offsetX;
			float offsetY;
            double angle;
			AxisLabel label;
		
			for( int i = 0; i < LabelStore.Count; i++ )
			{
				label = LabelStore[i];
				if( !label.LineProps.CanRender() ||
					label.text.Length == 0 || !IsValueInScale(label.value) )
                    continue;

				float coordinate = GetValueCoordinate( label.value );

				if( !IsCoordinateInRuler( coordinate ) )
					continue;

				angle = CommonFunctions.Degree2Rad( (float) label.angle );
			
                offsetX = (float) System.Math.Cos( angle ) * label.offset;
                offsetY = (float) System.Math.Sin( angle ) * label.offset;
                // The leader line is scaled from the model point on the axis to the polar-offset
                // label anchor, matching RenderCustomLabels2D.
                scene.Line.v1 = scene.ModelScale( coordinate, OriginVector.y );
                scene.Line.v2 = scene.ModelScale( coordinate + offsetX, OriginVector.y + offsetY );
                scene.ActivateLineProperties( label.LineProps, 0 );
				scene.Line.Render();
			}
		}

		[MethodImpl( MethodImplOptions.NoInlining )]
		internal override void RenderVolumetricAxis2D( SceneGDI scene, ShapeBase shape )
		{
			float halfWidth = WidthValue / 2f;
			
			// Calcul top & bottom
			float center = scene.ModelScaleY( OriginVector.y );
			float top = scene.ModelScaleY( OriginVector.y + halfWidth );
            float bottom = scene.ModelScaleY( OriginVector.y - halfWidth );
			// left is where the top face sits relative to the centre line on screen, so the
			// rectangle is placed relative to the axis centre line once the transform moves the
			// origin.
			float left = top - center;
            float width = System.Math.Abs( top - bottom );

			PointF beginPoint = scene.ModelScale( GetBeginVector() );
			PointF endPoint = scene.ModelScale( GetEndVector() );
			
            float length = System.Math.Abs( endPoint.X - beginPoint.X );

			// The rectangle spans y from -length to 0. After the transform moves to the begin
			// point and rotates 90 degrees, that span runs along screen x from the begin point
			// over the axis length, and width becomes its screen height.
			shape.m_Rect = new RectangleF( left, -length, width, length);
			// The saved GraphicsState is restored after drawing, so the translation and rotation
			// apply only to this shape.
			System.Drawing.Drawing2D.GraphicsState state = scene.BeginTransform();
			scene.TranslateTransform( beginPoint.X, beginPoint.Y );
			scene.RotateTransform( 90 );
			shape.Render();
			scene.EndTransform( state );
		}

		#endregion


        #region Internal Methods

		[MethodImpl( MethodImplOptions.NoInlining )]
		internal void GetCategoryRange( int category, ref float begin, ref float end )
		{
			// With an empty scale the chart's default range is used. Otherwise the category covers
			// half a unit either side of its value: category 2 maps the values 1.5 and 2.5.
			if( ActiveScale.GetTotal() == 0 )
			{
				begin = OwnerChart.DefaultRangeBegin;
				end = OwnerChart.DefaultRangeEnd;
			}
			else
			{
				begin = GetValueCoordinate( category - 0.5d );
				end = GetValueCoordinate( category + 0.5d );
			}

			// An inverted axis can map the lower value to the larger coordinate, so the two ends
			// are swapped to keep begin no greater than end.
			if( begin > end )
			{
				float temp = begin;
				begin = end;
				end = temp;
			}
		}

		#endregion

        #region Private Methods

		[MethodImpl( MethodImplOptions.NoInlining )]
		private void SmallestDistanceBetweenValue( ref TypedArrayList values, ref double begin, ref double end )
		{
			double bestBegin = begin;
			double bestEnd = end;
			double seriesBegin;
			double seriesEnd;
			double distance;
			// Only a series span that is positive and smaller than the best found so far replaces
			// the current pick, starting from a cap of 10. If no selected series qualifies, begin
			// and end come back unchanged.
			double smallestDistance = 10;

			SeriesCollection seriesCollection = OwnerChart.Series;
			SeriesBase series;

			int index = seriesCollection.FindFirstSelectedIndex();
			while( index != -1 )
			{
				// Each series starts from the caller's original begin and end, so one series'
				// inflation does not feed into the next.
				seriesBegin = begin;
				seriesEnd = end;
				series = seriesCollection[index];
				series.GetEqualMinMaxInflate( ref seriesBegin, ref seriesEnd );
				distance = seriesEnd - seriesBegin;

                if( distance > 0 && 
                    distance < smallestDistance )
                {
					bestBegin = seriesBegin;
                    bestEnd = seriesEnd;
					smallestDistance = distance;
				}

				index = seriesCollection.FindNextSelectedIndex( index );
            }

			begin = bestBegin;
            end = bestEnd;
        }

        #endregion

	}
}
