/*
 * Places and draws an axis that runs along the depth (z) direction of a 3D OpenGL chart, and
 * defines a cloneable settings object for empty data points. CalculateCenterAndDimensions derives
 * OriginVector and AuxiliaryVector from the ruler, the owner chart's coordinates, the predefined
 * position and any sync requests. The endpoint, tick, label, const-line and volumetric methods
 * read those two vectors, so the calculation has to run before them. Each render loop maps a scale
 * value to z with GetValueCoordinate and skips anything IsCoordinateInRuler rejects.
 */
using DepthAxisCharts;
using System;
using System.Data;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using System.ComponentModel;
using System.Drawing.Design;
using Xceed.Chart.Core;
using Xceed.Chart.Graphics2D;
using Xceed.Chart.GraphicsCore;
using Xceed.Chart.GraphicsGL;
using Xceed.Chart.Steps;
using Xceed.Chart.Utilities;
using System.Text;

#pragma warning disable 1591
namespace DepthAxisCharts
{
	/// <summary>
	/// Axis whose values map to the z coordinate. Its origin x and y come from chart edges or from
	/// other axes, so its ticks and labels lie in planes of constant z.
	/// </summary>
	[Serializable]
	[ClassInterface(ClassInterfaceType.AutoDual)]
	internal class DepthAxis : Axis
	{
		[MethodImpl(MethodImplOptions.NoInlining), EditorBrowsable(EditorBrowsableState.Never)]
		public DepthAxis() : base()
		{
		this.ScaleMode = AxisScaleMode.Dimension;
		this.OrientationValue = AxisOrientation.Depth;
		// Four TickStep entries are registered with count 0, 1, 3 and 2 in that order.
		// CalculateCenterAndDimensions later takes a vertical and a horizontal request from this
		// list and passes the request's count to OwnerChart.Axis as an axis index.
		TickStep step = new TickStep();
		step.count = 0;
		SyncRequests.Add(step);
		step = new TickStep();
		step.count = 1;
		SyncRequests.Add(step);
		step = new TickStep();
		step.count = 3;
		SyncRequests.Add(step);
		step = new TickStep();
		step.count = 2;
		SyncRequests.Add(step);
		}
		
		[MethodImpl(MethodImplOptions.NoInlining)]
		public override void CreateNonSerializedObjects()
		{
		// The wall list is cleared before adding, so repeated calls end with the same three walls
		// (left, right and floor) and no duplicates.
		base.CreateNonSerializedObjects();
		
		this.AxisWalls.Clear();
		this.AxisWalls.Add(ChartWallType.Left);
		this.AxisWalls.Add(ChartWallType.Right);
		this.AxisWalls.Add(ChartWallType.Floor);
		
		}
		
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal override void CalculateCenterAndDimensions()
		{
		TickStep request;
		// A ruler starting at 0 percent begins at the chart's front depth coordinate, otherwise at
		// RulerInstance.AngleOffset. Likewise an end of 100 percent uses the back depth
		// coordinate, otherwise RulerInstance.RadiusValue.
		float beginCoordinate = (this.RulerInstance.BeginPercent == 0d ? this.OwnerChart.FrontDepthCoordinate : this.RulerInstance.AngleOffset);
		float endCoordinate = (this.RulerInstance.EndPercent == 100d ? this.OwnerChart.BackDepthCoordinate : this.RulerInstance.RadiusValue);
		
		// AuxiliaryVector holds the axis box size. Its x and y are the axis width and its z is the
		// signed depth span, e.g. begin 0 and end -100 give z = 100.
		this.AuxiliaryVector.x = this.WidthValue;
		this.AuxiliaryVector.y = this.WidthValue;
		this.AuxiliaryVector.z = beginCoordinate - endCoordinate;
		
		// Sets the midpoint of the span. With begin 0 and span 100 it is 0 - 50 = -50, halfway to
		// the end at -100.
		this.OriginVector.z = beginCoordinate - this.AuxiliaryVector.z/2;
		
		// Positions other than these three leave x and y unchanged here.
		switch (this.PredefinedPositionValue)
		{
			case AxisPredefinedPosition.BottomRight:
				this.OriginVector.x = this.OwnerChart.RightCoordinate;
				this.OriginVector.y = this.OwnerChart.BottomCoordinate;
				break;
			
			case AxisPredefinedPosition.TopRight:
				this.OriginVector.x = this.OwnerChart.RightCoordinate;
				this.OriginVector.y = this.OwnerChart.TopCoordinate;
				break;

			case AxisPredefinedPosition.TopLeft:
				this.OriginVector.x = this.OwnerChart.LeftCoordinate;
				this.OriginVector.y = this.OwnerChart.TopCoordinate;
				break;
		}
		// A vertical request overrides y. Its interval is clamped to the referenced axis's scale
		// range and then mapped to that axis's coordinate, so the depth axis passes through the
		// other axis at that value.
		request = SyncRequests.GetVerticalRequest();
		if (request != null)
		{
			Axis axis = this.OwnerChart.Axis(request.count);
			double value = request.interval;
			axis.ClampToScaleRange(ref value);
			this.OriginVector.y = axis.GetValueCoordinate(value);//y
		}

		// A horizontal request works the same way but overrides x.
		request = SyncRequests.GetHorizontalRequest();
		if (request != null)
		{
			Axis axis = this.OwnerChart.Axis(request.count);
			double value = request.interval;
			axis.ClampToScaleRange(ref value);
			this.OriginVector.x = axis.GetValueCoordinate(value);//x
		}
		
		// The offset is added after the sync step, so it shifts y whether y came from a chart edge
		// or from another axis.
		this.OriginVector.y += this.PositionOffsetValue;
		}
		
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal override Vector GetBeginVector()
		{
		// Adding half the span to the midpoint recovers the begin coordinate: in the example
		// above, -50 + 50 = 0.
		Vector vector = this.OriginVector;
		vector.z = vector.z + this.AuxiliaryVector.z/2f;
		return vector;
		}
		
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal override Vector GetEndVector()
		{
		// Subtracting half the span gives the end coordinate: -50 - 50 = -100 in the same example.
		Vector vector = this.OriginVector;
		vector.z = vector.z - this.AuxiliaryVector.z/2f;
		return vector;
		}
		
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal override Vector GetDirectionVector()
		{
		Vector direction = new Vector();
		
		// Both endpoints share x and y, so the direction has only a z component, equal in size to
		// the span.
		Vector b1 = GetBeginVector();
		Vector b2 = GetEndVector();
		direction.Subtract(ref b1, ref b2);
		
		return (direction);
		}
		
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal override bool GetTextOrigin(ref Vector origin, int index, double value, float offset)
		{
		// Text sits at the origin's x, shifted in y by the caller's offset, at the z of the value.
		// A false result tells the caller to skip a label whose z falls outside the ruler.
		origin.x = this.OriginVector.x;
		origin.y = this.OriginVector.y+offset;
		origin.z = this.GetValueCoordinate(value);
		
		if (IsCoordinateInRuler(origin.z) == false)
		{ return false; }

		// With staggering on, labels cycle through StaggerLevelCount rows spaced StaggerDistance
		// apart. With three levels, indices 0, 1, 2, 3 move 0, 1, 2, 0 steps. The bottom position
		// steps down (toward lower y) and the top positions step up.
		if (this.StaggerEnabled == false)
		{ return (true); }
		switch (this.PredefinedPositionValue)
		{
			case AxisPredefinedPosition.BottomRight:
				origin.y -= this.StaggerDistance * (index % this.StaggerLevelCount);
				break;

			case AxisPredefinedPosition.TopRight:
			case AxisPredefinedPosition.TopLeft:
				origin.y += (this.StaggerDistance * (index % this.StaggerLevelCount));
				break;
		}
		
		return (true);
		}
		
		[MethodImpl(MethodImplOptions.NoInlining)]
		protected override void RenderMajorTicks(SceneGL scene)
		{
		// The AfterValue style starts ticks at the origin line itself. Other styles start them
		// from the axis box surface, half a width away. The two enums are compared by integer
		// value.
		float off, halfWidth = ((int)this.AxisStyleValue  == (int)AxisPositionValueType.AfterValue ? 0 : this.WidthValue/2f);
		
		// The inner tick runs from v1 to innerEnd and the outer tick from v2 to v2a. All four
		// share x, and z is filled per tick value in the loops.
		Vector v1 = new Vector(), innerEnd = new Vector(), v2 = new Vector(), v2a = new Vector();
		
		v1.x = this.OriginVector.x + halfWidth;
		innerEnd.x = v1.x;
		
		v2.x = v1.x;
		v2a.x = v1.x;
		// Any position not listed returns without drawing. At the bottom, the inner tick rises
		// from the top face and the outer tick drops from the bottom face. At the top positions
		// both directions are reversed.
		switch (this.PredefinedPositionValue)
		{
			default:
				return;
			
			case AxisPredefinedPosition.BottomRight:

				v1.y = this.OriginVector.y + halfWidth;
				innerEnd.y  = v1.y + this.InnerTickLengthValue;
				
				v2.y = this.OriginVector.y-halfWidth;
				v2a.y = v2.y-this.OuterTickLengthValue;
				break;

			case AxisPredefinedPosition.TopRight:
			case AxisPredefinedPosition.TopLeft:
				v1.y = this.OriginVector.y - halfWidth;
				innerEnd.y  = v1.y - this.InnerTickLengthValue;
				
				v2.y = this.OriginVector.y + halfWidth;
				v2a.y = v2.y + this.OuterTickLengthValue;
				break;			
		}
		
		// Each pass needs both a renderable style and a positive length. A tick is drawn only when
		// its value maps inside the ruler.
		if (this.InnerTickLineStyle.CanRender() && this.InnerTickLengthValue > 0)
		{
			scene.ActivateLineProperties(this.InnerTickLineStyle);
			
			for (int i = 0; i < this.ActiveScale.MajorTickValues.Count; i++)
			{	
				off = GetValueCoordinate(CommonFunctions.ToDouble(this.ActiveScale.MajorTickValues[i]));
				if (IsCoordinateInRuler(off))
				{
					v1.z = off;
					innerEnd.z = off;
				
					scene.Line.v1 = v1;
					scene.Line.v2 = innerEnd;
					scene.Line.RenderBorderOverlap();				
				}
			}
		}
		
		if (this.OuterTickLineStyle.CanRender() && this.OuterTickLengthValue > 0)
		{
			scene.ActivateLineProperties(this.OuterTickLineStyle);
			
			for (int i = 0; i < this.ActiveScale.MajorTickValues.Count; i++)
			{	
				
				off = GetValueCoordinate(CommonFunctions.ToDouble(this.ActiveScale.MajorTickValues[i]));
				
				if (IsCoordinateInRuler(off))
				{
					v2.z = off;
					v2a.z = off;
				
					scene.Line.v1 = v2;
					scene.Line.v2 = v2a;
					scene.Line.RenderBorderOverlap();
				}
			}
		}
		}
		
		[MethodImpl(MethodImplOptions.NoInlining)]
		protected override void RenderMinorTicks(SceneGL scene)
		{
		if (this.CanRenderMinorTicks() == false)
		{ return; }
		float off, halfWidth = ((int)this.AxisStyleValue  == (int)AxisPositionValueType.AfterValue ? 0 : this.WidthValue/2f);
		
		Vector v1 = new Vector(), v2 = new Vector();
		
		v1.x = this.OriginVector.x + halfWidth;
		v2.x = v1.x;
		
		// Minor ticks go only on the outer side, mirroring the outer major ticks: below the axis
		// at the bottom and above it at the top positions.
		switch (this.PredefinedPositionValue)
		{
			default:
				return;
			
			case AxisPredefinedPosition.BottomRight:

				v1.y = this.OriginVector.y - halfWidth;
				v2.y  = v1.y - this.MinorTickLengthValue;
				break;

			case AxisPredefinedPosition.TopRight:
			case AxisPredefinedPosition.TopLeft:
				v1.y = this.OriginVector.y + halfWidth;
				v2.y  = v1.y + this.MinorTickLengthValue;
				break;			
		}
		
		scene.ActivateLineProperties(this.MinorTickLineStyle);
		
		for (int i = 0; i < this.ActiveScale.MinorTickValues.Count; i++)
		{	
			
			off = GetValueCoordinate(CommonFunctions.ToDouble(this.ActiveScale.MinorTickValues[i]));
			if (IsCoordinateInRuler(off))
			{
				v1.z = off;
				v2.z = off;
				
				scene.Line.v1 = v1;
				scene.Line.v2 = v2;
				scene.Line.RenderBorderOverlap();
				
			}
		}
		}
		
		[MethodImpl(MethodImplOptions.NoInlining)]
		protected override void RenderConstLinesBorders(SceneGL scene)
		{
		Vector v1, v2;
		v1 = new Vector();
		v2 = new Vector();
		// Const lines sit at the axis's x. Each one whose value is in scale and maps inside the
		// ruler gets a y span from ComputeConstLineSpan and is drawn at that z. FlushArrays runs
		// once, after the loop.
		v1.x = v2.x = this.OriginVector.x;
		for (int i = 0; i < this.ConstLineStore.Count; i++)
		{
			AxisConstLine constLine = this.ConstLineStore[i];
			if (constLine.LineFormat.CanRender() && IsValueInScale(constLine.LineValue))
			{
				v1.z = v2.z = this.GetValueCoordinate(constLine.LineValue);
				if (this.IsCoordinateInRuler(v1.z) == true)
				{
					ComputeConstLineSpan(constLine, 		ref v1, ref v2);
					RenderConstLineBorder(scene, constLine, ref v1, ref v2);			
				}
			}
		}
		
		scene.FlushArrays();
		}
		
		[MethodImpl(MethodImplOptions.NoInlining)]
		protected override void RenderConstLinesPolygons(SceneGL scene)
		{
		Vector v1, v2;
		v1 = new Vector();
		v2 = new Vector();
		v1.x = v2.x = this.OriginVector.x;
		for (int i = 0; i < this.ConstLineStore.Count; i++)
		{
			AxisConstLine constLine = this.ConstLineStore[i];
			// Only Plane-style lines with a fill the scene can render get filled quads here.
			// RenderConstLinesBorders draws the outlines for both the Line and Plane styles.
			if (constLine.Style == ConstLineStyle.Plane && IsValueInScale(constLine.LineValue) && scene.CanRenderFE(constLine.FillFormat))
			{
				v1.z = v2.z = this.GetValueCoordinate(constLine.LineValue);
				if (this.IsCoordinateInRuler(v1.z) == true)
				{
					ComputeConstLineSpan(constLine, 		ref v1, ref v2);
					RenderConstLinePlane(scene, constLine, ref v1, ref v2);			
				}
			}
		}
		
		scene.FlushArrays();
		}
		
		[MethodImpl(MethodImplOptions.NoInlining)]
		protected override void RenderCustomLabels(SceneGL scene)
		{
		float cos, sin;
		double angle;
		AxisLabel label;
		Vector pos = new Vector();
		for(int i=0; i<this.LabelStore.Count; i++)
		{
			label = this.LabelStore[i];
			
			// Labels with empty text, or with a position outside the scale or the ruler, are
			// skipped.
			if (label.text.Length == 0 || IsValueInScale(label.position) == false)
			{ continue; }
			
			pos.z = GetValueCoordinate(label.position);
			
			if (IsCoordinateInRuler(pos.z) == false)
			{ continue; }
			
			
			// The offset is projected along the label angle in the x-y plane. An angle of 90 with
			// offset 10 gives cos ≈ 0 and sin = 10, putting the text 10 units above the origin at
			// the label's z.
			angle = CommonFunctions.Degree2Rad((float)label.angle);
			cos = (float)Math.Cos(angle)*label.offset;
			sin = (float)Math.Sin(angle)*label.offset;
			
			pos.x = this.OriginVector.x + cos;
			pos.y = this.OriginVector.y + sin;
			
		
			label.TextProps.Render(scene, this.OwnerChart.RenderView, pos, label.text);
		}
		}
		
		[MethodImpl(MethodImplOptions.NoInlining)]
		protected override void RenderCustomLabelsLines(SceneGL scene)
		{
		float cos, sin;
		double angle;
		AxisLabel label;
		// Reuses the scene's shared line object. Each connector runs from the axis origin, at the
		// label's z, to the same point where RenderCustomLabels places the text.
		GLLine line = scene.Line;
		for(int i=0; i<this.LabelStore.Count; i++)
		{
			label = this.LabelStore[i];
			
			if (label.LineProps.CanRender() == false || label.text.Length == 0 ||IsValueInScale(label.position) == false)
			{ continue; }
			
			
			line.v1.z = this.GetValueCoordinate(label.position);
			
			if (IsCoordinateInRuler(line.v1.z) == false)
			{ continue; }
				
			line.v1.x = this.OriginVector.x;
			line.v1.y = this.OriginVector.y;
			
			angle = CommonFunctions.Degree2Rad((float)label.angle);
			cos = (float)Math.Cos(angle)*label.offset;
			sin = (float)Math.Sin(angle)*label.offset;
				
			line.v2.x = line.v1.x+cos;
			line.v2.y = line.v1.y+sin;
			line.v2.z = line.v1.z;
				
			scene.ActivateLineProperties(label.LineProps);
			line.RenderBorder();			
		}
		}
		
		[MethodImpl(MethodImplOptions.NoInlining)]
		protected override void RenderVolumetricAxis(SceneGL scene, GLAxisParallelPrimitive primitive, bool renderBorder)
		{
		Vector v1 = this.OriginVector;
		Vector d1=this.AuxiliaryVector;
		primitive.Center.SetXYZ(0,0,0);
		// The primitive is centered at zero and sized in x, z, y order. After translating to the
		// origin, the 90 degree turn about the x axis moves that middle extent onto z, so the
		// box's depth equals the span. The transform is pushed and popped around the draw.
		primitive.Dimensions.SetXYZ(d1.x, d1.z, d1.y);
		
		scene.BeginTransform();
		
		scene.SetTranslationNF(v1.x, v1.y, v1.z);
		scene.SetRotationNF(90, 1, 0, 0);
		if (renderBorder)
		{ ((GLPrimitive)primitive).RenderBorder(); }
		else
		{ ((GLPrimitive)primitive).Render(); }
		scene.EndTransform();
		}
		
		[MethodImpl(MethodImplOptions.NoInlining)]
		protected void ComputeConstLineSpan(AxisConstLine constLine, ref Vector v1, ref  Vector v2)
		{
		// A range applies only when it is enabled and the referenced axis is a VerticalAxis. Both
		// ends are clamped to that axis's scale, mapped through its ruler, then clamped to the
		// ruler. Every other case spans from the floor coordinate to the top coordinate.
		if (constLine.RangeEnabled)
		{
			Axis axis = this.OwnerChart.Axis(constLine.RangeAxisId);
		
			if (axis is VerticalAxis)
			{
				double value = constLine.RangeBegin;
				axis.ClampToScaleRange(ref value);
				
				v1.y = axis.RulerInstance.MapValue(value);
				value = constLine.RangeEnd;
				axis.ClampToScaleRange(ref value);
				v2.y = axis.RulerInstance.MapValue(value);
		
				axis.ClampToRuler(ref v1.y);
				axis.ClampToRuler(ref v2.y);
		
				return;
			}
		}
		
		v1.y = this.OwnerChart.FloorCoordinate;
		v2.y = this.OwnerChart.TopCoordinate;
		}
		
		[MethodImpl(MethodImplOptions.NoInlining)]
		protected void RenderConstLineBorder(SceneGL scene, AxisConstLine constLine, ref Vector v1, ref  Vector v2)
		{
		scene.ActivateLineProperties(constLine.LineFormat);
		switch (constLine.Style)
		{
			default:
				return;

			case ConstLineStyle.Line:
				// The Line style clamps the origin's x into the chart's x range and draws there.
				// The Plane style outlines a quad across the full x range. Other styles return
				// after the line properties were already activated.
				float x = this.OriginVector.x;
				if (x < this.OwnerChart.MinXCoordinate)
				{ x = this.OwnerChart.MinXCoordinate; }
				else if (x > this.OwnerChart.MaxXCoordinate)
				{ x = this.OwnerChart.MaxXCoordinate; }

				scene.Line.v1.SetXYZ(x, v1.y, v1.z);
				scene.Line.v2.SetXYZ(x, v2.y, v2.z);
				
				scene.Line.RenderBorder();
				break;

			case ConstLineStyle.Plane:
				scene.Quad2S.v1.SetXYZ(this.OwnerChart.MinXCoordinate, v1.y, v1.z);
				scene.Quad2S.v2.SetXYZ(this.OwnerChart.MaxXCoordinate, v1.y, v1.z);
				scene.Quad2S.v3.SetXYZ(this.OwnerChart.MaxXCoordinate, v2.y, v2.z);
				scene.Quad2S.v4.SetXYZ(this.OwnerChart.MinXCoordinate, v2.y, v2.z);
				scene.Quad2S.RenderBorder();

				break;
		}
		}
		
		[MethodImpl(MethodImplOptions.NoInlining)]
		protected void RenderConstLinePlane(SceneGL scene, AxisConstLine constLine, ref Vector v1, ref  Vector v2)
		{
		// The quad corners run min-x low, max-x low, max-x high, min-x high. When a texture is
		// active, its generation planes are set from v1, v4 and v2 before the quad is rendered.
		scene.ActivateFillEffect(constLine.FillFormat);
		scene.ActivateOffsetNF(constLine.LineFormat);
		GLQuad quad = scene.Quad2S;
		quad.v1.SetXYZ(this.OwnerChart.MinXCoordinate, v1.y, v1.z);
		quad.v2.SetXYZ(this.OwnerChart.MaxXCoordinate, v1.y, v1.z);
		quad.v3.SetXYZ(this.OwnerChart.MaxXCoordinate, v2.y, v2.z);
		quad.v4.SetXYZ(this.OwnerChart.MinXCoordinate, v2.y, v2.z);
		
		if (scene.CurrentTexture != null)
		{
			scene.CurrentTexture.SetTextureGenerationPlanes(ref quad.v1, ref quad.v4, ref quad.v2);
		}

		quad.Render();
		}
		
		
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal override void Render2D(SceneGDI scene, RenderPass renderPass)
		{
		}
		
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal void GetBarRange(int barIndex, ref float begin, ref float end)
		{
		// With a zero scale total, the bar takes the chart's whole depth range. Otherwise bar n
		// spans values n - 0.5 to n + 0.5, e.g. index 2 covers 1.5 to 2.5. The swap below always
		// leaves begin as the larger coordinate.
		if (this.ActiveScale.GetTotal() == 0)
		{
			begin = this.OwnerChart.DepthRangeStart;
			end = this.OwnerChart.DepthRangeEnd;
		}
		else
		{
			begin = GetValueCoordinate(barIndex-0.5);
			end = GetValueCoordinate(barIndex+0.5);
		}
		
		if (begin < end)
		{
			float temp = begin;
			begin = end;
			end = temp;
		}
		}
		
		[MethodImpl(MethodImplOptions.NoInlining)]
		private void FindTightestSeriesRange(ref double min, ref double max)
		{
			// Each selected series inflates its own copy of the incoming min and max. The series
			// with the smallest positive span below 10 wins, e.g. spans of 4 and 2 pick the 2-wide
			// range. If none qualifies, min and max come back unchanged.
			double bestMin = min, bestMax = max;

			double seriesMin, seriesMax, seriesRange;
			double minRange = 10;
			SeriesCollection collection = this.OwnerChart.Series;

			int index = collection.FindFirstSelectedIndex();

			while (index != -1)
			{
				seriesMin = min;
				seriesMax = max;
				collection[index].GetEqualMinMaxInflate(ref seriesMin, ref seriesMax);
				
				seriesRange = seriesMax - seriesMin;
				if (seriesRange > 0.0 && seriesRange < minRange)
				{
					bestMin = seriesMin;
					bestMax = seriesMax;
					minRange = seriesRange;
				}
				
				index = collection.FindNextSelectedIndex(index);
			}

			min = bestMin;
			max = bestMax;
		}
	}
}

namespace Xceed.Chart.Core
{ 
    /// <summary>
    /// Settings for how empty data points are treated, shown as an expandable object in property
    /// grids. The defaults are Skip mode, a custom value of 0 and a text from the localized string
    /// table.
    /// </summary>
    [Serializable]
	[ClassInterface(ClassInterfaceType.AutoDual)]
	[TypeConverter(typeof(System.ComponentModel.ExpandableObjectConverter))]
	public class EmptyDataPoints: ICloneable
	{
	
		internal EmptyDataPointsValueMode valueMode;
		internal double customValue;
		internal string textValue;
		
		[MethodImpl(MethodImplOptions.NoInlining), EditorBrowsable(EditorBrowsableState.Never)]
		public EmptyDataPoints()
		{
		this.valueMode = EmptyDataPointsValueMode.Skip;
		this.customValue = 0.0;
		this.textValue = Localization.StringTable.GetString(21202);

		}
		
		#region ICloneable implementation

		[MethodImpl(MethodImplOptions.NoInlining)]
		public object Clone()
		{
		// The copy comes from ReflectorReplicator.Replicate and is cast back to EmptyDataPoints,
		// so a result of any other type would throw InvalidCastException.
		Xceed.Chart.Utilities.ReflectorReplicator replicator = new Xceed.Chart.Utilities.ReflectorReplicator();
		return (EmptyDataPoints)replicator.Replicate(this);
		}
			
		#endregion ICloneable implementation

		/// <summary>
		/// This DefaultValue matches the constructor's initial Skip mode, so property grids show
		/// Skip as the unmodified value.
		/// </summary>
		[Category("General")]
		[Description("Controls the way in which the data points are treated")]
		[DefaultValue(EmptyDataPointsValueMode.Skip)]
		public EmptyDataPointsValueMode ValueMode
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
		 	get
			{
				return this.valueMode;
			}
			
			[MethodImpl(MethodImplOptions.NoInlining)]
		 	set
			{
				this.valueMode = value;
			}
		}
		
		/// <summary>
		/// The setter stores any double without checks. DefaultValue 0.0 matches the constructor,
		/// so a designer treats 0 as unchanged.
		/// </summary>
		[Category("General")]
		[Description("Defines the custom value assigned to empty data points when the ValueMode is set to CustomValue")]
		[DefaultValue(0.0)]
		public double CustomValue
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
		 	get
			{
				return this.customValue;
			}
			
			[MethodImpl(MethodImplOptions.NoInlining)]
		 	set
			{
				this.customValue = value;
			}
		}
	}

}
#pragma warning restore 1591
