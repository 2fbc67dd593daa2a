/*
 * Renders the whole chart control through the 2D GDI scene. OnRender reaches the owning control
 * through the parent that was set by rebinding, and then draws in a fixed order: the background,
 * the special effects, every chart's background, every chart's data, the legend, the foreground
 * effects and the frame. The legend's automatic items are rebuilt only when a flag is set; the
 * constructor and Refresh set it, and OnRender clears it.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Imaging;
using System.Drawing.Drawing2D;
using System.Xml.Serialization;
using Xceed.Chart.Graphics2D;
using Xceed.Chart.Graphics2D.Shapes;
using Xceed.Chart.GraphicsCore;
using Xceed.Chart.Utilities;
using Xceed.Chart.Standard;



namespace Xceed.Chart.Core
{
  [EditorBrowsable(EditorBrowsableState.Never)]
  public class SceneGDI : ChartSceneBaseGDI, IRebindable
  {
    /// <summary>
    /// This flag stays true until OnRender has rebuilt the automatic legend items, so a render
    /// without a Refresh in between reuses the existing legend items.
    /// </summary>
    protected bool m_bUpdateAutoLegendItems;

    #region neverserialized
    /// <summary>
    /// This field is not serialized, so after deserialization it stays null until
    /// UpdateBackpointers or SetParent is called, and GetControl cannot work before then.
    /// </summary>
    [NonSerialized]
    protected IRebindableParent m_Parent=null;
    #endregion

    internal SceneGDI() : base()
    {
      m_bUpdateAutoLegendItems=true;
    }

    #region SCRIPTING

    [EditorBrowsable(EditorBrowsableState.Never)]
    public void UpdateBackpointers(IRebindableParent parent)
    {
      m_Parent=parent;
      ReflectorReplicator reflector=new ReflectorReplicator();
      reflector.UpdateBackpointers(this,parent);
    }
    [EditorBrowsable(EditorBrowsableState.Never)]
    public void ClearBackpointers()
    {
      ReflectorReplicator reflector=new ReflectorReplicator();
      reflector.ClearBackpointers(this);
    }

    [EditorBrowsable(EditorBrowsableState.Never)]
    public void CreateNonSerializedObjects()
    {
    }
    [EditorBrowsable(EditorBrowsableState.Never)]
    public IRebindableParent GetParent()
    {
      return m_Parent;
    }
    [EditorBrowsable(EditorBrowsableState.Never)]
    public void SetParent(IRebindableParent parent)
    {
      m_Parent=parent;
    } 
    #endregion

    /// <summary>
    /// Values not listed here, like Bar and Cylinder, map to Rectangle.
    /// </summary>
    internal ShapeBase GetBarShape(BarStyle style)
    {
      switch (style)
      {
        default:
        case BarStyle.Bar:
        case BarStyle.Cylinder:
          return Rectangle;
        case BarStyle.Cone:
        case BarStyle.Pyramid:
          return Triangle;
        case BarStyle.InvertedCone:
        case BarStyle.InvertedPyramid:
          return InvertedTriangle;
        case BarStyle.Ellipsoid:
          return Ellipse;
        case BarStyle.SmoothEdgeBar:
          return SmoothEdgeBar;
        case BarStyle.CutEdgeBar:
          return CutEdgeBar;
      }
    }
    /// <summary>
    /// A shape is always assigned, but the method returns true only for Bar, Cylinder, Cross and
    /// unlisted styles; every other style returns false.
    /// </summary>
    internal bool TryGetPointShape(PointStyle style,out ShapeBase shape)
    {
      switch (style)
      {
        default:
        case PointStyle.Bar:
        case PointStyle.Cylinder:
          shape=Rectangle;
          return true;
        case PointStyle.Cone:
        case PointStyle.Pyramid:
          shape=Triangle;
          return false;
        case PointStyle.InvertedCone:
        case PointStyle.InvertedPyramid:
          shape=InvertedTriangle;
          return false;
        case PointStyle.Sphere:
        case PointStyle.Ellipse:
          shape=Ellipse;
          return false;
        case PointStyle.Cross:
          shape=Cross;
          return true;
        case PointStyle.DiagonalCross:
          shape=DiagonalCross;
          return false;
        case PointStyle.Star:
          shape=Pentagram;
          return false;
      }
    }

    /// <summary>
    /// This needs m_Parent to be set and able to convert to ChartControlBase.
    /// </summary>
    protected ChartControlBase GetControl()
    {
      return (ChartControlBase)m_Parent.ConvertTo(typeof(ChartControlBase));
    }

    public override void Refresh()
    {
      // Refresh marks the legend items as stale, so the next OnRender rebuilds them.
      m_bUpdateAutoLegendItems=true;
      base.Refresh ();
    }

    public override void OnRender()
    {
      ChartControlBase control=GetControl();

      // The camera is switched with false for the control background and then with true for the
      // special effects that follow.
      Camera.Activate(null,false);
      control.m_BackFx.Render(this);
      Camera.Activate(null,true);

      control.m_SpecialEffects.Render(this,false);

      // The antialiasing setting is applied before any chart draws its background.
      SmoothingMode=m_bEnableAntialiasing?SmoothingMode.AntiAlias:SmoothingMode.None;
      // Every chart draws its background before any chart draws its data, so data is drawn after
      // all of the backgrounds.
      foreach (Chart chart in control.m_Charts)
        chart.Render_Backgrounds(this);

      Camera.Activate(null,false);
      foreach (Chart chart in control.m_Charts)
        chart.Render_Data(this);


      Camera.Activate(null,true);

      // The automatic legend items are cleared and then collected again from each chart, so charts
      // added or changed since the last Refresh show up in the legend.
      if (m_bUpdateAutoLegendItems)
      {
        control.m_CFx.ResetAutoItems();
        foreach (Chart chart in control.m_Charts)
          chart.AddLegendItems();
        m_bUpdateAutoLegendItems=false;
      }
      control.m_CFx.Render(this);

      control.m_SpecialEffects.Render(this,true);

      control.m_2DFx.Render2D(this);

      Camera.Activate(null,false);
      control.m_BackFx.RenderFrameForeground(this);
    }
    /// <summary>
    /// The interactivity operations are drawn after switching the camera with false, in the order
    /// of the list.
    /// </summary>
    public override void RenderOverlay()
    {
      Camera.Activate(null,false);
      foreach (InteractivityOperation io in m_InteractivityOperations)
        io.Render(this);
    }
  }
}
