/*
 * Models one chart legend as a header, a data block and a footer stacked vertically on a
 * backplane. Alignment and percentage margins place it on the rendering surface. Render2D (GDI)
 * and Render (GL) follow the same steps: MeasureComponents sizes and stacks the parts, the width
 * is rounded up to even, GetOriginPoint finds the top-left corner, and then the backplane and
 * parts are drawn there. The part list is not serialized and is rebuilt whenever the header,
 * footer or data is replaced. Parent and OwnerCollection back pointers drive type conversion and
 * the event and object descriptions.
 */
namespace Xceed.Chart.Core
{
  using System;
  using System.Drawing;
  using System.Runtime.InteropServices;
  using System.Collections;
  using System.ComponentModel;
  using System.Drawing.Design;
  using System.Text;
  using System.Windows.Forms;

  using Xceed.Chart.GraphicsCore;
  using Xceed.Chart.Graphics2D;
  using Xceed.Chart.GraphicsGL;
  using Xceed.Chart.Standard;
  using Xceed.Chart.UIControls;
  using Xceed.Chart.Utilities;

  [ClassInterface(ClassInterfaceType.AutoDual)]
  [Serializable]
  public class Legend : IRebindable, ICloneable, IRebindableParent, IUserControlSupport, IInteractivityCallback
  {

    #region Constructors

    /// <summary>
    /// Field initializers have already created the header, data and footer, so
    /// CreateNonSerializedObjects can put them into the component list here.
    /// </summary>
    public Legend()
    {
      m_Backplane = new Backplane();
      m_Backplane.Inflate = new SizeF(0, 0);
      CreateNonSerializedObjects();
    }

    #endregion

    #region Public Specific Methods

    /// <summary>
    /// Returns an empty string for a legend that is not in a collection. Otherwise it joins three
    /// localized pieces and formats the legend's position in OwnerCollection into the middle one.
    /// </summary>
    [EditorBrowsable(EditorBrowsableState.Never)]
    public string GetEventDescription(int nID)
    {
      if (OwnerCollection == null)
        return "";

      StringBuilder sb = new StringBuilder();

      sb.Append(LocalizableResources.CHART_LEGEND_EVENT_DESCRIPTION);
      // LastIndexOf reports the later slot if the same legend was added twice.
      sb.AppendFormat(LocalizableResources.CHART_LEGEND_EVENT_DESCRIPTION_INDEX, OwnerCollection.LastIndexOf(this));
      sb.Append(LocalizableResources.CHART_LEGEND_EVENT_DESCRIPTION_EX);
      return sb.ToString();
    }

    [EditorBrowsable(EditorBrowsableState.Never)]
    public ChartElement GetChartElement()
    {
      return ChartElement.Legend;
    }

    /// <summary>
    /// Fills the description in place with this legend, the Legend element kind and a one-entry
    /// index path holding its position in OwnerCollection. OwnerCollection must already be set by
    /// UpdateBackpointers.
    /// </summary>
    [EditorBrowsable(EditorBrowsableState.Never)]
    public void GetObjectDescription(int nID, ref ObjectDescription objectDescription)
    {
      objectDescription.m_Object = this;
      objectDescription.m_nChartElement = ChartElement.Legend;
      objectDescription.m_arrIndices = new int[1];
      objectDescription.m_arrIndices[0] = OwnerCollection.LastIndexOf(this);
    }

    /// <summary>
    /// Records the parent and finds OwnerCollection by asking the parent chain to convert to
    /// LegendCollection; a null parent clears it. ReflectorReplicator is then given this legend
    /// both as the object and as the new parent for its fields.
    /// </summary>
    [EditorBrowsable(EditorBrowsableState.Never)]
    public virtual void UpdateBackpointers(IRebindableParent parent)
    {
      Parent = parent;
      OwnerCollection = (Parent != null) ? (LegendCollection)Parent.ConvertTo(typeof(LegendCollection)) : null;
      ReflectorReplicator reflector = new ReflectorReplicator();
      reflector.UpdateBackpointers(this, this);
    }

    /// <summary>
    /// Detaches the legend from its parent and its collection, then lets ReflectorReplicator clear
    /// the back pointers of the fields it reaches.
    /// </summary>
    [EditorBrowsable(EditorBrowsableState.Never)]
    public virtual void ClearBackpointers()
    {
      Parent = null;
      OwnerCollection = null;
      ReflectorReplicator reflector = new ReflectorReplicator();
      reflector.ClearBackpointers(this);
    }

    /// <summary>
    /// UpdateInternalReferences runs after the reflector, so the component list is recreated from
    /// the current header, data and footer. The constructor also calls this.
    /// </summary>
    [EditorBrowsable(EditorBrowsableState.Never)]
    public virtual void CreateNonSerializedObjects()
    {
      ReflectorReplicator reflector = new ReflectorReplicator();
      reflector.CreateNonSerializedObjects(this);
      UpdateInternalReferences();
    }

    [EditorBrowsable(EditorBrowsableState.Never)]
    public virtual IRebindableParent GetParent()
    {
      return Parent;
    }

    [EditorBrowsable(EditorBrowsableState.Never)]
    public virtual void SetParent(IRebindableParent parent)
    {
      Parent = parent;
    }

    /// <summary>
    /// True when the legend itself is of the requested type; otherwise the question goes to the
    /// parent chain. A legend with no parent answers only for its own type.
    /// </summary>
    [EditorBrowsable(EditorBrowsableState.Never)]
    public virtual bool CanConvertTo(Type parentType)
    {
      if (parentType.IsInstanceOfType(this))
        return true;

      if ((Parent != null) && Parent.CanConvertTo(parentType))
        return true;

      return false;
    }

    /// <summary>
    /// Mirrors CanConvertTo: it returns this legend, the parent's conversion, or null when neither
    /// applies.
    /// </summary>
    [EditorBrowsable(EditorBrowsableState.Never)]
    public virtual object ConvertTo(Type parentType)
    {
      if (parentType.IsInstanceOfType(this))
        return this;

      if ((Parent != null) && Parent.CanConvertTo(parentType))
        return Parent.ConvertTo(parentType);

      return null;
    }

    /// <summary>
    /// Stacks the components vertically. Each one is scaled, measured and shifted down by the
    /// height gathered so far; the result is the widest width and the sum of the heights. Example:
    /// header 80x20, data 120x60 and footer 90x15 get offsets 0, 20 and 80, for a size of 120x95.
    /// </summary>
    internal Size MeasureComponents(GraphicsDeviceBase graphicsDevice)
    {
      Size maxSize = new Size(0, 0);

      foreach (LegendComponent component in m_LegendComponents)
      {
        component.Scale2DObjectProperties(graphicsDevice);
        component.MeasureItem(graphicsDevice);
        component.Offset(new Size(0, maxSize.Height));

        if (maxSize.Width < component.GetItemBounds().Width)
        {
          Rectangle position = component.GetItemBounds();
          maxSize.Width = position.Width;
        }

        maxSize.Height = maxSize.Height + component.GetItemBounds().Height;
      }

      // A second pass gives every component the common width so the blocks line up on the
      // backplane.
      foreach (LegendComponent component in m_LegendComponents)
      {
        component.SetWidth(maxSize.Width);
      }

      return maxSize;
    }

    /// <summary>
    /// Draws nothing when Mode is None or when the components measure to 0x0.
    /// </summary>
    internal void Render2D(GraphicsDeviceGDI graphicsDevice)
    {
      if (m_nMode == LegendMode.None)
        return;

      Size requiredSize = MeasureComponents(graphicsDevice);
      if (requiredSize.IsEmpty)
        return;

      // Rounds an odd width up to the next even number: 121 becomes (121/2)*2+2 = 122. Even widths
      // are kept.
      if (requiredSize.Width % 2 != 0)
        requiredSize.Width = ((requiredSize.Width / 2) * 2) + 2;

      Point ptOrigin = new Point(0, 0);

      // m_rcItem gets the final size before GetOriginPoint runs, because that method reads the
      // width and height to apply the alignment. The position is filled in afterwards.
      m_rcItem = new Rectangle(0, 0, requiredSize.Width, requiredSize.Height);
      ptOrigin = this.GetOriginPoint(graphicsDevice.CameraSurfaceDimensions);
      m_rcItem = new Rectangle(ptOrigin.X, ptOrigin.Y, requiredSize.Width, requiredSize.Height);

      // The event sink is set before the backplane and components are drawn, so they are all drawn
      // with this legend's Interactivity in place.
      graphicsDevice.SetEventSink(InteractivityHandler, 0);

      m_Backplane.Render2D(graphicsDevice, m_rcItem);

      // Components still hold the stacked offsets from MeasureComponents; adding the origin moves
      // them into surface coordinates.
      foreach (LegendComponent component in m_LegendComponents)
      {
        component.Offset(new Size(ptOrigin.X, ptOrigin.Y));
        component.Render2D(graphicsDevice, this);
      }
    }

    /// <summary>
    /// Uses the same layout steps as Render2D on the GL device. FlushArrays runs after the
    /// backplane and again after the components, so the backplane is flushed before the components
    /// are drawn.
    /// </summary>
    internal void Render(GLDevice graphicsDevice)
    {
      if (m_nMode == LegendMode.None)
        return;

      Size requiredSize = MeasureComponents(graphicsDevice);
      if (requiredSize.IsEmpty)
        return;

      if (requiredSize.Width % 2 != 0)
        requiredSize.Width = ((requiredSize.Width / 2) * 2) + 2;

      Point ptOrigin = new Point(0, 0);

      m_rcItem = new Rectangle(0, 0, requiredSize.Width, requiredSize.Height);
      ptOrigin = this.GetOriginPoint(graphicsDevice.CameraSurfaceDimensions);
      m_rcItem = new Rectangle(ptOrigin.X, ptOrigin.Y, requiredSize.Width, requiredSize.Height);

      graphicsDevice.SetEventSink(InteractivityHandler, 0);

      m_Backplane.Render(graphicsDevice, m_rcItem, 0.0f);
      graphicsDevice.FlushArrays();

      foreach (LegendComponent component in m_LegendComponents)
      {
        component.Offset(new Size(ptOrigin.X, ptOrigin.Y));
        component.Render(graphicsDevice, this);
      }
      graphicsDevice.FlushArrays();
    }

    #endregion

    #region ICloneable Members

    /// <summary>
    /// In Automatic mode the data items are swapped for an empty collection while replicating, so
    /// the copy does not carry them. The originals are then put back, and the copy is attached to
    /// this legend's parent.
    /// </summary>
    public object Clone()
    {
      ReflectorReplicator reflector = new ReflectorReplicator();

      LegendDataItemCollection oldItems = null;

      if (this.Mode == LegendMode.Automatic)
      {
        oldItems = m_LegendData.DataItems;
        m_LegendData.DataItems = new LegendDataItemCollection();
      }

      Legend newObject = (Legend)reflector.Replicate(this);

      if (this.Mode == LegendMode.Automatic)
      {
        m_LegendData.DataItems = oldItems;
      }

      newObject.UpdateBackpointers(this.Parent);
      return newObject;
    }

    #endregion

    #region IUserControlSupport Members

    public UserControlBase GetUserControl()
    {
      return new LegendUserControl();
    }

    #endregion

    #region Public Specific Properties

    /// <summary>
    /// Changing to a different mode clears the data block's items; setting the same mode keeps
    /// them.
    /// </summary>
    [Category("Content")]
    [Description("Controls the mode of the legend")]
    [DefaultValue(LegendMode.Automatic)]
    public LegendMode Mode
    {
      get
      {
        return m_nMode;
      }
      set
      {
        if (m_nMode != value)
        {
          m_LegendData.Items.Clear();
        }

        m_nMode = value;
      }
    }

    [Category("Position")]
    [Description("The horizontal align of the legend relative to the horizontal margin")]
    [DefaultValue(GraphicsCore.HorzAlign.Right)]
    public GraphicsCore.HorzAlign HorzAlign
    {
      get
      {
        return m_nHorzAlign;
      }
      set
      {
        m_nHorzAlign = value;
      }
    }

    [Category("Position")]
    [Description("The vertical align of the legend relative to the vertical margin")]
    [DefaultValue(GraphicsCore.VertAlign.Top)]
    public GraphicsCore.VertAlign VertAlign
    {
      get
      {
        return m_nVertAlign;
      }
      set
      {
        m_nVertAlign = value;
      }
    }

    /// <summary>
    /// Not range-checked here. In GetOriginPoint, 0 puts the anchor at the left edge and 100 at the
    /// last pixel column, (width-1)*100/100.
    /// </summary>
    [Category("Position")]
    [Description("The horizontal margin of the legend in percents of the control view area width")]
    [DefaultValue(98)]
    public int HorizontalMargin
    {
      get
      {
        return m_nHorizontalMargin;
      }
      set
      {
        m_nHorizontalMargin = value;
      }
    }

    [Category("Position")]
    [Description("The vertical margin of the legend in percents of the control view area height")]
    [DefaultValue(3)]
    public int VerticalMargin
    {
      get
      {
        return m_nVerticalMargin;
      }
      set
      {
        m_nVerticalMargin = value;
      }
    }

    [Category("Content")]
    [Description("The header of the legend")]
    public LegendText Header
    {
      get
      {
        return m_Header;
      }
      // Replacing the header, the footer or the data rebuilds the component list, so rendering
      // uses the new object rather than the old one.
      set
      {
        m_Header = value;
        this.UpdateInternalReferences();
      }
    }

    [Category("Content")]
    [Description("The footer of the legend")]
    public LegendText Footer
    {
      get
      {
        return m_Footer;
      }
      set
      {
        m_Footer = value;
        this.UpdateInternalReferences();
      }
    }

    [Category("Appearance")]
    [Description("The backplane applied on the legend")]
    public Backplane Backplane
    {
      get
      {
        return m_Backplane;
      }
      // The backplane is drawn separately and is not in the component list, so no rebuild is
      // needed.
      set
      {
        m_Backplane = value;
      }
    }

    [Category("Content")]
    [Description("The legend data when the legend operates in Custom mode")]
    public LegendData Data
    {
      get
      {
        return m_LegendData;
      }
      set
      {
        m_LegendData = value;
        this.UpdateInternalReferences();
      }
    }

    [Category("Attributes")]
    [Description("Gives you access to the Interactivity object associated with the legend")]
    public Interactivity Interactivity
    {
      get
      {
        return InteractivityHandler;
      }
      set
      {
        InteractivityHandler = value;
      }
    }

    #endregion

    #region Public Specific Methods

    /// <summary>
    /// Each preset pairs an alignment with margins that put the anchor near the matching edge: 2 or
    /// 98 percent across, 3 or 97 down, and 50 for centred. Top and Bottom use ColsOnly; the others
    /// use RowsOnly. Example: Bottom centres the legend at 50 percent and puts its bottom edge at
    /// 97 percent of the height. Values not listed leave the legend unchanged.
    /// </summary>
    public void SetPredefinedLegendStyle(PredefinedLegendStyle style)
    {
      switch (style)
      {
        case (PredefinedLegendStyle.Top):
          m_nHorzAlign = Xceed.Chart.GraphicsCore.HorzAlign.Center;
          m_nVertAlign = VertAlign.Top;
          m_nHorizontalMargin = 50;
          m_nVerticalMargin = 3;
          this.Data.ExpandMode = LegendExpandMode.ColsOnly;
          break;
        case (PredefinedLegendStyle.Bottom):
          m_nHorzAlign = Xceed.Chart.GraphicsCore.HorzAlign.Center;
          m_nVertAlign = VertAlign.Bottom;
          m_nHorizontalMargin = 50;
          m_nVerticalMargin = 97;
          this.Data.ExpandMode = LegendExpandMode.ColsOnly;
          break;
        case (PredefinedLegendStyle.Left):
          m_nHorzAlign = Xceed.Chart.GraphicsCore.HorzAlign.Left;
          m_nVertAlign = VertAlign.Center;
          m_nHorizontalMargin = 2;
          m_nVerticalMargin = 50;
          this.Data.ExpandMode = LegendExpandMode.RowsOnly;
          break;
        case (PredefinedLegendStyle.Right):
          m_nHorzAlign = Xceed.Chart.GraphicsCore.HorzAlign.Right;
          m_nVertAlign = VertAlign.Center;
          m_nHorizontalMargin = 98;
          m_nVerticalMargin = 50;
          this.Data.ExpandMode = LegendExpandMode.RowsOnly;
          break;
        case (PredefinedLegendStyle.TopRight):
          m_nHorzAlign = Xceed.Chart.GraphicsCore.HorzAlign.Right;
          m_nVertAlign = VertAlign.Top;
          m_nHorizontalMargin = 98;
          m_nVerticalMargin = 3;
          this.Data.ExpandMode = LegendExpandMode.RowsOnly;
          break;
        case (PredefinedLegendStyle.TopLeft):
          m_nHorzAlign = Xceed.Chart.GraphicsCore.HorzAlign.Left;
          m_nVertAlign = VertAlign.Top;
          m_nHorizontalMargin = 2;
          m_nVerticalMargin = 3;
          this.Data.ExpandMode = LegendExpandMode.RowsOnly;
          break;
        case (PredefinedLegendStyle.BottomRight):
          m_nHorzAlign = Xceed.Chart.GraphicsCore.HorzAlign.Right;
          m_nVertAlign = VertAlign.Bottom;
          m_nHorizontalMargin = 98;
          m_nVerticalMargin = 97;
          this.Data.ExpandMode = LegendExpandMode.RowsOnly;
          break;
        case (PredefinedLegendStyle.BottomLeft):
          m_nHorzAlign = Xceed.Chart.GraphicsCore.HorzAlign.Left;
          m_nVertAlign = VertAlign.Bottom;
          m_nHorizontalMargin = 2;
          m_nVerticalMargin = 97;
          this.Data.ExpandMode = LegendExpandMode.RowsOnly;
          break;
        default:
          return;
      }
    }

    #endregion

    #region Private Members

    /// <summary>
    /// Sets the stacking and drawing order to header, data, footer; clearing first keeps repeated
    /// calls from adding duplicates. The list is created on demand because the field is not
    /// serialized and is null after deserialization.
    /// </summary>
    private void UpdateInternalReferences()
    {
      if (m_LegendComponents == null)
        m_LegendComponents = new ArrayList();

      m_LegendComponents.Clear();
      m_LegendComponents.Add(m_Header);
      m_LegendComponents.Add(m_LegendData);
      m_LegendComponents.Add(m_Footer);
    }

    #endregion

    #region Private Specific Properties

    /// <summary>
    /// The legend's surface rectangle from the latest render; it stays 0x0 at the origin until a
    /// render lays out a non-empty legend.
    /// </summary>
    [EditorBrowsable(EditorBrowsableState.Never)]
    internal Rectangle ItemRectangle
    {
      get
      {
        return m_rcItem;
      }
    }

    #endregion

    #region Protected Specific Methods

    /// <summary>
    /// Turns the alignment and margins into the legend's top-left corner. The margins place an
    /// anchor at a percentage of (surface size - 1), and the alignment shifts the rectangle so its
    /// matching edge or centre sits on that anchor. m_rcItem must already hold the legend size.
    /// Example: a 401x301 surface, Right/Top, margins 98 and 3, and a 120x95 legend give an anchor
    /// of (392, 9) and an origin of (272, 9).
    /// </summary>
    [EditorBrowsable(EditorBrowsableState.Never)]
    protected Point GetOriginPoint(Size szSurfaceDimensions)
    {
      int nAlignX;
      int nAlignY;

      switch (m_nVertAlign)
      {
        case (VertAlign.Center):
          {
            nAlignY = -(m_rcItem.Height / 2);
            break;
          }
        case (VertAlign.Top):
          {
            nAlignY = 0;
            break;
          }
        case (VertAlign.Bottom):
          {
            nAlignY = -m_rcItem.Height;
            break;
          }
        default:
          {
            nAlignY = 0;
            break;
          }
      }

      switch (m_nHorzAlign)
      {
        case (Xceed.Chart.GraphicsCore.HorzAlign.Center):
          {
            nAlignX = -(m_rcItem.Width / 2);
            break;
          }
        case (Xceed.Chart.GraphicsCore.HorzAlign.Left):
          {
            nAlignX = 0;
            break;
          }
        case (Xceed.Chart.GraphicsCore.HorzAlign.Right):
          {
            nAlignX = -m_rcItem.Width;
            break;
          }
        default:
          {
            nAlignX = 0;
            break;
          }
      }

      nAlignX += (((szSurfaceDimensions.Width - 1) * m_nHorizontalMargin) / 100);
      nAlignY += (((szSurfaceDimensions.Height - 1) * m_nVerticalMargin) / 100);

      return new Point(nAlignX, nAlignY);
    }

    #endregion

    #region Protected Members

    protected int m_nRowCount = 10;
    protected int m_nColCount = 10;
    protected int m_nHorizontalMargin = 98;
    protected int m_nVerticalMargin = 3;

    protected LegendMode m_nMode = LegendMode.Automatic;
    protected GraphicsCore.HorzAlign m_nHorzAlign = GraphicsCore.HorzAlign.Right;
    protected GraphicsCore.VertAlign m_nVertAlign = GraphicsCore.VertAlign.Top;
    internal Interactivity InteractivityHandler = new Interactivity();

    protected LegendText m_Header = new LegendText();
    protected LegendText m_Footer = new LegendText();
    protected LegendData m_LegendData = new LegendData();

    protected Backplane m_Backplane;

    /// <summary>
    /// Header, data and footer in drawing order; rebuilt by UpdateInternalReferences rather than
    /// serialized.
    /// </summary>
    [NonSerialized]
    [ChildField]
    protected ArrayList m_LegendComponents;

    [NonSerialized]
    protected Rectangle m_rcItem = new Rectangle(0, 0, 0, 0);

    /// <summary>
    /// Set by UpdateBackpointers and cleared by ClearBackpointers. Because it is not serialized, it
    /// has to be restored after deserialization; Clone restores it for copies.
    /// </summary>
    [NonSerialized]
    internal LegendCollection OwnerCollection;

    [NonSerialized]
    internal IRebindableParent Parent;

    #endregion

  }
}
