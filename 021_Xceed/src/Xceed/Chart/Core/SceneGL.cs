/*
 * Renders the chart control through the GL device and maps bar and point styles to the device's 3D
 * primitives. RenderPrimitive chooses, from the current render pass, whether a primitive is filled
 * or outlined, and so lets chart code draw the same primitive in each pass. OnRender mixes 2D
 * blocks with the 3D chart drawing. It reaches the owning control through the parent set by
 * rebinding. A legend-refresh flag is set by the constructor and by Refresh and cleared after the
 * legend items are rebuilt.
 */
using System;
using System.ComponentModel;
using System.Xml.Serialization;
using Xceed.Chart.GraphicsCore;
using Xceed.Chart.GraphicsGL;
using Xceed.Chart.Standard;
using Xceed.Chart.Utilities;

namespace Xceed.Chart.Core
{
	[EditorBrowsable(EditorBrowsableState.Never)]
	public class SceneGL : GLDevice, IRebindable
  {
    internal const float OffsetSmall=  0.1f;
    internal const float OffsetLarge= 0.5f;

    #region neverserialized
    [NonSerialized]
    protected IRebindableParent m_Parent=null;
		#endregion

    private bool m_bUpdateAutoLegendItems;
    internal GLSegmentPrimitive Segment;
    internal GLAxisParallelPrimitive AxisParallelPrimitive;

    /// <summary>
    /// The constructor calls the virtual CreateNonSerializedObjects, so an override in a derived
    /// class runs before that derived class's constructor body.
    /// </summary>
    internal SceneGL()
    {
      m_bUpdateAutoLegendItems=true;
      CreateNonSerializedObjects();
    }

    #region SCRIPTING
    [EditorBrowsable(EditorBrowsableState.Never)]
    public virtual void UpdateBackpointers(IRebindableParent parent)
    {
      m_Parent=parent;
      ReflectorReplicator reflector=new ReflectorReplicator();
      reflector.UpdateBackpointers(this,parent);
    }
    [EditorBrowsable(EditorBrowsableState.Never)]
    public virtual void ClearBackpointers()
    {
      ReflectorReplicator reflector=new ReflectorReplicator();
      reflector.ClearBackpointers(this);
    }

    [EditorBrowsable(EditorBrowsableState.Never)]
    public virtual void CreateNonSerializedObjects()
    {
    }
    [EditorBrowsable(EditorBrowsableState.Never)]
    public virtual IRebindableParent GetParent()
    {
      return m_Parent;
    }
    [EditorBrowsable(EditorBrowsableState.Never)]
    public virtual void SetParent(IRebindableParent parent)
    {
      m_Parent=parent;
    } 
    #endregion

    /// <summary>
    /// This returns the z component of the cross product (B−A)×(C−A) in x and y: for A(0,0),
    /// B(1,0), C(0,1) it gives 1·1 − 0·0 = 1, and it is 0 when the three points are collinear.
    /// </summary>
    internal static float Orientation(Vector A,Vector B,Vector C)
    {
      return (C.y-A.y)*(B.x-A.x)-(B.y-A.y)*(C.x-A.x);
    }

    internal GLAxisParallelPrimitive GetBarPrimitive(BarStyle style)
    {
      switch (style)
      {
        case BarStyle.Bar: return Bar;
        case BarStyle.Cylinder: return Cylinder;
        case BarStyle.Cone: return Cone;
        case BarStyle.InvertedCone: return InvertedCone;
        case BarStyle.Pyramid: return Pyramid;
        case BarStyle.InvertedPyramid: return InvertedPyramid;
        // Ellipsoid bars use the Sphere primitive, and any unlisted style falls back to Bar.
        case BarStyle.Ellipsoid: return Sphere;
        case BarStyle.SmoothEdgeBar: return SmoothEdgeBar;
        case BarStyle.CutEdgeBar: return CutEdgeBar;
        default:
          return Bar;
      }
    }
    internal GLAxisParallelPrimitive GetPointPrimitive(PointStyle style)
    {
      switch (style)
      {
        case PointStyle.Bar: return Bar;
        case PointStyle.Cylinder: return Cylinder;
        case PointStyle.Cone: return Cone;
        case PointStyle.InvertedCone: return InvertedCone;
        case PointStyle.Pyramid: return Pyramid;
        case PointStyle.InvertedPyramid: return InvertedPyramid;
        case PointStyle.Sphere: return Sphere;
        // Unlike the bar mapping, points keep Sphere and Ellipse as separate primitives.
        case PointStyle.Ellipse: return Ellipse;
        case PointStyle.Cross: return Cross;
        case PointStyle.DiagonalCross: return DiagonalCross;
        case PointStyle.Star: return Star;
        default:
          return Bar;
      }
    }
    /// <summary>
    /// The Texture and FillEffect passes fill the primitive and the LineProperties pass draws only
    /// its border; any other pass draws nothing.
    /// </summary>
    internal void RenderPrimitive( GLPrimitive primitive, FillEffect fe, LineProperties lp)
    {
      switch(CurrentPass)
      {
        case RenderPass.Texture:
        case RenderPass.FillEffect: 
          ActivateFillEffect (fe);
          // The line settings set the fill offset before the surface is drawn.
          ActivateOffsetNF (lp);
          primitive.Render(); 
          break;
        case RenderPass.LineProperties:
          ActivateLineProperties (lp);
          primitive.RenderBorder();
          break;
      }
    }

    protected ChartControlBase GetControl()
    {
      return (ChartControlBase)m_Parent.ConvertTo(typeof(ChartControlBase));
    }

    public override void Refresh()
    {
      m_bUpdateAutoLegendItems=true;
      base.Refresh ();
    }

    /// <summary>
    /// The 2D blocks are opened and closed in pairs around the overlay steps. The chart backgrounds
    /// and data are drawn between the pairs, outside 2D mode.
    /// </summary>
    public override void OnRender()
    {
      ChartControlBase control=GetControl();

      Camera.Activate(null,false,false);
      control.m_BackFx.Render(this);

      Activate2DRendering();

      Camera.Activate(null,false,true);
      control.m_SpecialEffects.Render(this,false);
      Deactivate2DRendering();

      foreach (Chart chart in control.m_Charts)
        chart.Render_2D_3D_Backgrounds(this);

      foreach (Chart chart in control.m_Charts)
        chart.Render_2D_3D_Data(this);

      Activate2DRendering();
      Camera.Activate(null,false,true);

      // The legend items are rebuilt at most once per Refresh, inside the second 2D block.
      if (m_bUpdateAutoLegendItems)
      {
        control.m_CFx.ResetAutoItems();
        foreach (Chart chart in control.m_Charts)
          chart.AddLegendItems();
        m_bUpdateAutoLegendItems=false;
      }
      control.m_CFx.Render(this);

      control.m_SpecialEffects.Render(this,true);

      control.m_2DFx.Render(this);

      // The interactivity overlay is drawn within this 2D block only for surfaces that are not
      // bitmaps.
      if (IsBitmapRenderSurface()==false)
        RenderOverlay();

      Camera.Activate(null,false,false);
      control.m_BackFx.RenderFrameForeground(this);
      Deactivate2DRendering();
    }
    /// <summary>
    /// This method does not activate a camera or a 2D mode itself, so it depends on the state left
    /// by its caller, which inside OnRender is the second 2D block.
    /// </summary>
    public override void RenderOverlay()
    {
      foreach (InteractivityOperation io in m_InteractivityOperations)
        io.Render(this);
    }
  }
}
