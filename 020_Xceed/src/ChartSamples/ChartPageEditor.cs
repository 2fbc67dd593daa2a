/*
 * Lets the user pick a chart category and one of its variants, then rebuilds the first chart of a
 * host-supplied chart control as a sample of that choice. Three tables share one index per
 * category: the icon list, the category entries and the per-category arrays of variant entries.
 * The ChartKind value cast from that index picks the builder method. Choosing a render device in
 * the combo box refilters both lists through each entry's IsVisibleOn answer for that device. That
 * change then cascades through the category list view into the owner-drawn variant list box, and
 * from there into UpdateChartFromPage. SetChartControl must be called before any selection fires,
 * because every variant change clears and rebuilds the chart and then asks the host to update its
 * buttons.
 */
using System;
using System.Collections;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

using Xceed.Chart.Core;
using Xceed.Chart.GraphicsCore;
using Xceed.Chart.Utilities;

using Xceed.Chart.Standard;

using ChartBinding;
using ChartData;
using Charting.Legend;

namespace ChartSamples
{

  /// <summary>
  /// AutoDual makes COM interop generate a dual class interface that exposes the public members of
  /// this control to COM clients.
  /// </summary>
  [System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.AutoDual)]
  internal class ChartPageEditor : UserControl, IChartPanel
  {
    /// <summary>
    /// Notified through UpdateButtons after every variant change, so it has to be non-null before
    /// the variant list box first gets a selection; the constructor sets it before anything else.
    /// </summary>
    public ChartHost Host;
    /// <summary>
    /// Assigned only in SetChartControl and dereferenced by UpdateChartFromPage, so SetChartControl
    /// has to run before the first selection cascade reaches a rebuild.
    /// </summary>
    private ChartControlBase m_chartControl;

    /// <summary>
    /// Starts as GDI, which matches combo index 0. OnRenderDeviceChanged rewrites it, and
    /// UpdateChartFromPage copies it onto the chart settings on every rebuild. It also decides
    /// which categories and variants are listed and which marker shape the polar and radar builders
    /// use.
    /// </summary>
    private RenderDevice m_renderDevice = RenderDevice.GDI;
    // True while the host animates the chart
    bool m_animate;
    /// <summary>
    /// One entry per category in the shared order; a category's position here doubles as its icon
    /// index and as the Tag stored on its list-view row.
    /// </summary>
    private System.Collections.ArrayList m_chartCategories;
    // Configurations available in this page
    private System.Collections.ArrayList m_chartTypesDefinition;
    /// <summary>
    /// Filled in the same order as the categories, so a list-view row created with image index i
    /// shows the icon of category i.
    /// </summary>
    private System.Windows.Forms.ImageList m_ilChartType;
    // Category selected before a click that missed every item (-1 when an item was hit)
    private int m_categoryBeforeMissedClick;
    /// <summary>
    /// Owner-drawn list of the visible variants of the selected category; its Tag holds the variant
    /// last chosen, which RefreshConfigurationCombo tries to reselect when it refills the list.
    /// </summary>
    private System.Windows.Forms.ListBox m_lbChartType;
    /// <summary>
    /// One row per category visible on the current device. Each row's Tag is the category's
    /// position in the shared order, which differs from the row's own Index once an earlier
    /// category is hidden.
    /// </summary>
    private System.Windows.Forms.ListView m_lvChartTypes;
    private System.Windows.Forms.Label m_label1;
    private System.Windows.Forms.Label m_label2;
    /// <summary>
    /// In OnRenderDeviceChanged, index 0 selects RenderDevice.GDI and any other index selects
    /// RenderDevice.OpenGL.
    /// </summary>
    private System.Windows.Forms.ComboBox m_cbRenderDevice;

    // A non-visual component container
    private System.ComponentModel.Container components = null ;

    #region " Component designer methods and function "
    /// <summary>
    /// Create a new instance of the ChartPageEditor class.
    /// </summary>
    public ChartPageEditor(ChartHost host)
    {
      Host = host;

      // Required by the Windows Form Designer
      InitializeComponent() ;

      // Owner drawing is what makes DrawItem fire, which lets ListItemDrawing color the
      // device-specific variants with their own brushes.
      this.m_lbChartType.DrawMode = DrawMode.OwnerDrawFixed;

      // The variant arrays are built first. Nothing is listed yet: the category list view stays
      // empty until the render-device combo gets a selection and OnRenderDeviceChanged calls
      // UpdateCategories.
      InitializeList();
      // This call also fills m_chartCategories. Its order must match m_chartTypesDefinition, the
      // image list and the ChartKind values, since one index selects all four.
      InitializeChartTypesView();
    }

    /// <summary>
    /// Dispose the object.
    /// </summary>
    /// <param name="disposing"></param>
    protected override void
    Dispose( bool disposing )
    {
      if ( disposing )
      {
        if ( components != null )
        {
          components.Dispose();
        }
      }
      // When disposing is true, the base UserControl also disposes the child controls that
      // InitializeComponent added to Controls.
      base.Dispose( disposing ) ;
    }

    /// <summary>
    /// Required method for Designer support
    /// </summary>
    private void InitializeComponent()
    {
      this.m_lbChartType = new System.Windows.Forms.ListBox();
      this.m_label1 = new System.Windows.Forms.Label();
      this.m_label2 = new System.Windows.Forms.Label();
      this.m_lvChartTypes = new System.Windows.Forms.ListView();
      this.m_cbRenderDevice = new System.Windows.Forms.ComboBox();
      this.SuspendLayout();
      // 
      // m_lbChartType
      // 
      this.m_lbChartType.Location = new System.Drawing.Point(153, 52);
      this.m_lbChartType.Name = "m_lbChartType";
      this.m_lbChartType.Size = new System.Drawing.Size(188, 251);
      this.m_lbChartType.TabIndex = 3;
      this.m_lbChartType.DrawItem += new System.Windows.Forms.DrawItemEventHandler(this.ListItemDrawing);
      this.m_lbChartType.SelectedIndexChanged += new System.EventHandler(this.ChartTypeChanged);
      // 
      // m_label1
      // 
      this.m_label1.Location = new System.Drawing.Point(153, 34);
      this.m_label1.Name = "m_label1";
      this.m_label1.Size = new System.Drawing.Size(184, 16);
      this.m_label1.TabIndex = 2;
      this.m_label1.Text = "Chart Type &Specifics:";
      // 
      // m_label2
      // 
      this.m_label2.Location = new System.Drawing.Point(3, 34);
      this.m_label2.Name = "m_label2";
      this.m_label2.Size = new System.Drawing.Size(144, 15);
      this.m_label2.TabIndex = 0;
      this.m_label2.Text = "Chart Type &Category:";
      // 
      // m_lvChartTypes
      // 
      this.m_lvChartTypes.FullRowSelect = true;
      this.m_lvChartTypes.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None;
      this.m_lvChartTypes.HideSelection = false;
      this.m_lvChartTypes.Location = new System.Drawing.Point(2, 52);
      this.m_lvChartTypes.MultiSelect = false;
      this.m_lvChartTypes.Name = "m_lvChartTypes";
      this.m_lvChartTypes.Size = new System.Drawing.Size(148, 251);
      this.m_lvChartTypes.TabIndex = 1;
      this.m_lvChartTypes.View = System.Windows.Forms.View.Details;
      this.m_lvChartTypes.MouseDown += new System.Windows.Forms.MouseEventHandler(this.ChartTypes_MouseDown);
      this.m_lvChartTypes.SelectedIndexChanged += new System.EventHandler(this.ChartTypesList_SelectedIndexChanged);
      // 
      // m_cbRenderDevice
      // 
      this.m_cbRenderDevice.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
      this.m_cbRenderDevice.Items.AddRange(new object[] {
                                                          "Direct3D (Software emulated renderer)",
                                                          "OpenGL (hardware accelerated renderer)"});
      this.m_cbRenderDevice.Location = new System.Drawing.Point(2, 6);
      this.m_cbRenderDevice.Name = "m_cbRenderDevice";
      this.m_cbRenderDevice.Size = new System.Drawing.Size(121, 21);
      this.m_cbRenderDevice.TabIndex = 0;
      this.m_cbRenderDevice.SelectedIndexChanged += new System.EventHandler(this.OnRenderDeviceChanged);
      // 
      // ChartPageEditor
      // 
      this.Controls.Add(this.m_cbRenderDevice);
      this.Controls.Add(this.m_lbChartType);
      this.Controls.Add(this.m_label1);
      this.Controls.Add(this.m_label2);
      this.Controls.Add(this.m_lvChartTypes);
      this.Name = "AdvChartTypePage";
      this.Size = new System.Drawing.Size(364, 317);
      this.ResumeLayout(false);
    }
    #endregion

    #region [IChartPanel Members]
    /// <summary>
    /// Only stores the two values; nothing is redrawn until the next UpdateChartFromPage, which
    /// reads both of them.
    /// </summary>
    public void
    SetChartControl( ChartControlBase parentChartControl, bool animate )
    {
      m_chartControl = parentChartControl;
      m_animate = animate;
    }

    public void
    UpdateChartFromPage()
    {
      // The control is cleared before the builder runs, so each builder adds its series and
      // settings to a freshly cleared control.
      m_chartControl.Clear();

      // To keep consistancy during animation
      m_chartControl.Settings.RenderDevice = m_renderDevice;

      // While animating, 2D objects are drawn at half scale.
      if (this.m_animate)
        m_chartControl.Settings.Scale2DObjects = 0.5f;

      // Every builder works on the first chart of the control.
      Xceed.Chart.Core.Chart chart = m_chartControl.Charts.GetAt(0);
      LegendEntry chartTypeMode = (LegendEntry)m_lbChartType.SelectedItem;
      // Tag is the category position, not the row, so it still indexes the variant tables when
      // earlier categories are hidden from the list view; for example, with one earlier category
      // hidden, the row carrying Tag 12 is row 11.
      int category = (int)this.GetSelectedItem().Tag;
      // The position comes from the full variant array, hidden entries included, and not from the
      // filtered list box. For example, picking "Markers Area 3D" always yields 4 for radar,
      // however many radar entries the list box currently shows, so the builders' case numbers
      // stay valid.
      int pos = this.GetIndex((System.Array)m_chartTypesDefinition[category], chartTypeMode);

      // The cast holds because the category order matches the ChartKind values (see the
      // constructor). A value with no case returns at default, leaving the chart cleared and
      // skipping the refresh.
      switch ((ChartKind) category)
      {
        case ChartKind.T2DBAR:
          // Only the bar builder converts the position to an enum, so the bar variant drawn
          // depends on BarVariant's numeric values. The other builders switch on the raw position,
          // and their case numbers are positions in the matching array built in InitializeList.
          Create2DBarChart((BarVariant)pos, chart);
          break;
        case ChartKind.T2DLINE:
          Create2DLineChart(pos, chart);
          break;
        case ChartKind.T2DAREA:
          Create2DAreaChart(pos, chart);
          break;
        case ChartKind.T2DPIE:
          Create2DPieChart(pos, chart);
          break;
        case ChartKind.T2DSCATTER:
          Create2DScatterChart(pos, chart);
          break;
        case ChartKind.T2DBUBBLE:
          Create2DBubbleChart(pos, chart);
          break;
        case ChartKind.T2DSTOCK:
          Create2DStockChart(pos, chart);
          break;
        case ChartKind.T2DFLOATBAR:
          Create2DFloatBarChart(pos, chart);
          break;
        case ChartKind.T2DPOLAR:
          Create2DPolarChart(pos, chart);
          break;
        case ChartKind.T2DRADAR:
          Create2DRadarChart(pos, chart);
          break;
        case ChartKind.SURFACE:
          CreateSurfaceChart(pos, chart);
          break;
        case ChartKind.TRIANGULATIONSURFACE:
          CreateTriangulationChart(pos, chart);
          break;
        case ChartKind.SHAPE:
          Create3DShapeChart(pos, chart);
          break;
        case ChartKind.T2DHIGHLOW:
          Create2DHighLowChart(pos, chart);
          break;
        default:
          return;
      }

      // An explicit Refresh is requested only in animation mode.
      if (this.m_animate)
        m_chartControl.Refresh();
    }

    public void
    UpdatePageFromChart()
    {
      // Selecting index 0 chooses GDI. When this changes the selection, as on the first call when
      // the combo starts with none, it raises SelectedIndexChanged. That runs
      // OnRenderDeviceChanged and the whole cascade down to a chart rebuild, so SetChartControl
      // must already have been called.
      m_cbRenderDevice.SelectedIndex = 0;
    }
    #endregion

    #region [ChartPageEditor members]
    private void
    InitializeChartTypesView()
    {
      // Setup the columns in the chart type list view
      ColumnHeader columnHeader = new ColumnHeader();
      // Leaves 4 pixels for the border: the 148-pixel-wide view gets a 144-pixel column, and with
      // the header hidden each row shows its icon and name across that width.
      columnHeader.Width = m_lvChartTypes.Width - 4;
      m_lvChartTypes.Columns.Add(columnHeader);

      // Load the icons from the emedded resources
      System.Resources.ResourceManager rm = new System.Resources.ResourceManager( "Xceed.Chart.Samples.ChartDesigner.GlobalResources", this.GetType().Assembly );

      // The image list is built here in code. Its order has to match the category entries below,
      // because UpdateCategories passes a category's position as the image index.
      this.m_ilChartType = new System.Windows.Forms.ImageList();
      this.m_ilChartType.Images.Add( (System.Drawing.Icon)rm.GetObject( "Chart2DBar" ));
      this.m_ilChartType.Images.Add( (System.Drawing.Icon)rm.GetObject( "Chart2DLine" ) );
      this.m_ilChartType.Images.Add( (System.Drawing.Icon)rm.GetObject( "Chart2DArea" ) );
      this.m_ilChartType.Images.Add( (System.Drawing.Icon)rm.GetObject( "Chart2DPie" ) );
      this.m_ilChartType.Images.Add( (System.Drawing.Icon)rm.GetObject( "Chart2DScatter" ) );
      this.m_ilChartType.Images.Add( (System.Drawing.Icon)rm.GetObject( "Chart2DBubble" ));
      this.m_ilChartType.Images.Add( (System.Drawing.Icon)rm.GetObject( "Chart2DStock" ) );
      this.m_ilChartType.Images.Add( (System.Drawing.Icon)rm.GetObject( "Chart2DFloatBar" ) );
      this.m_ilChartType.Images.Add( (System.Drawing.Icon)rm.GetObject( "Chart2DPolar" ) );
      this.m_ilChartType.Images.Add( (System.Drawing.Icon)rm.GetObject( "Chart2DRadar" ) );
      this.m_ilChartType.Images.Add( (System.Drawing.Icon)rm.GetObject( "Chart3DSurface" ));
      this.m_ilChartType.Images.Add( (System.Drawing.Icon)rm.GetObject( "Chart3DTriangularSurface" ) );
      this.m_ilChartType.Images.Add( (System.Drawing.Icon)rm.GetObject( "Chart3DShape" ) );
      this.m_ilChartType.Images.Add((System.Drawing.Icon)rm.GetObject("Chart2DHighLow"));

      // The small image list is used because the view is in Details mode.
      this.m_lvChartTypes.SmallImageList = this.m_ilChartType;

      // Initialize the chart types categories
      this.m_chartCategories = new System.Collections.ArrayList();
      // These are the same fourteen categories, in the same order, as the variant arrays added at
      // the end of InitializeList. LegendEntry's IsVisibleOn later decides, per render device,
      // whether each category is listed.
      this.m_chartCategories.Add( new LegendEntry( "2D Bar", true, true ) );
      this.m_chartCategories.Add( new LegendEntry( "2D Line", true, true ) );
      this.m_chartCategories.Add( new LegendEntry( "2D Area", true, true ) );
      this.m_chartCategories.Add( new LegendEntry( "2D Pie", true, true ) );
      this.m_chartCategories.Add( new LegendEntry( "2D Scatter", true, true ) );
      this.m_chartCategories.Add( new LegendEntry( "2D Bubble", true, true ) );
      this.m_chartCategories.Add( new LegendEntry( "2D Stock", true, true ) );
      this.m_chartCategories.Add( new LegendEntry( "2D Floating Bars", true, true ) );
      this.m_chartCategories.Add( new LegendEntry( "2D Polar", true, true ) );
      this.m_chartCategories.Add( new LegendEntry( "2D Radar", true, true ) );
      this.m_chartCategories.Add( new LegendEntry( "Surface", true, false ) );
      this.m_chartCategories.Add( new LegendEntry( "TriangulationSurface", true, false ) );
      this.m_chartCategories.Add( new LegendEntry( "3D Shape", true, true ) );
      this.m_chartCategories.Add( new LegendEntry( "2D High-Low", true, true ) );

    }

    private void
    InitializeList()
    {
      // Each category gets its own array of variant entries. A variant's position in its array is
      // the pos value its builder switches on, so inserting or reordering entries changes which
      // case draws it.
      this.m_chartTypesDefinition = new System.Collections.ArrayList();

      //Bars
      LegendEntry[] arrBar =
        {
          new LegendEntry( "Regular", true, true ),
          new LegendEntry( "Regular Colored", true, true ),
          new LegendEntry( "SideBySide", true, true ),
          new LegendEntry( "Stacked", true, true ),
          new LegendEntry( "Stacked 100%", true, true ),
          new LegendEntry( "Regular 3D Bar", true, true ),
          new LegendEntry( "SideBySide Horizontal", true, true ),
          new LegendEntry( "Stacked Horizontal", true, true ),
          new LegendEntry( "Stacked 100% Horizontal", true, true ),
          new LegendEntry( "Stacked Negative", true, true ),
          new LegendEntry( "Multi-Series 3D", true, false ),
          new LegendEntry( "Smooth Edge", true, true ),
          new LegendEntry( "Cone", true, true ),
          new LegendEntry( "Cylinder", true, false )
        };

      //LineModes
      LegendEntry[] arrLine =
        { 
          new LegendEntry( "Regular", true, true ),
          new LegendEntry( "Multi-Curve", true, true ),
          new LegendEntry( "Multi-Step", true, true ),
          new LegendEntry( "Multi-Y-Step", true, true ),
          new LegendEntry( "Regular 3D", true, true ),
          new LegendEntry( "Multi-Curve 3D", true, true ),
          new LegendEntry( "Multi-Step-Curve 3D", true, true ),
          new LegendEntry( "Multi-Y-Step 3D", true, true ),
          new LegendEntry( "Sticks", true, true ),
          new LegendEntry( "Markers Only", true, false )
        };

      //Areas
      LegendEntry[] arrArea =
        { 
          new LegendEntry( "Regular", true, true ),
          new LegendEntry( "Multi-Area", true, true ),
          new LegendEntry( "Multi-Area-Line", true, true ),
          new LegendEntry( "Regular 3D Area", true, false )
        };

      //Pies
      LegendEntry[] arrPies =
        { 
          new LegendEntry( "Exploded", true, true ),
          new LegendEntry( "3D", true, true ),
          new LegendEntry( "Annular", true, true ),
          new LegendEntry( "Many Levels", true, false )
        };

      //Scatter
      LegendEntry[] arrScatter =
        {
          new LegendEntry( "Regular", true, true ),
          new LegendEntry( "Colored", true, true ),
          new LegendEntry( "XY", true, true ),
          new LegendEntry( "XYZ", true, false )
        };

      //Bubbles
      LegendEntry[] arrBubble =
        {
          new LegendEntry( "Regular", true, true ),
          new LegendEntry( "Colored", true, true ),
          new LegendEntry( "XY", true, true )
        };

      //Stock
      LegendEntry[] arrStock =
        {
          new LegendEntry( "High-Low-Open-Close", true, true ),
          new LegendEntry( "Candlestick No Open", true, true ),
          new LegendEntry( "Candlestick", true, true ),
          new LegendEntry( "Irregular Spacing", true, true ),
          new LegendEntry( "Candlestick Irregular Spacing", true, true )
        };

      //Floating bars
      LegendEntry[] arrFloatBar =
        {
          new LegendEntry( "Regular", true, true ),
          new LegendEntry( "Horizontal", true, true ),
          new LegendEntry( "Dates", true, true )
        };

      //Polar
      LegendEntry[] arrPolar =
        {
          new LegendEntry( "Line", false, true ),
          new LegendEntry( "Line Markers", true, true ),
          new LegendEntry( "Area", false, true ),
          new LegendEntry( "Area Markers", true, true )
        };

      //Radar
      LegendEntry[] arrRadar =
        {
          new LegendEntry( "Line", false, true ),
          new LegendEntry( "Markers", true, true ),
          new LegendEntry( "Area", false, true ),
          new LegendEntry( "Markers Area", true, true ),
          new LegendEntry( "Markers Area 3D", true, false )
        };

      // Surface and triangulation use separate arrays with matching texts. Distinct objects matter
      // because variants are matched by reference, so an entry remembered from one category can
      // never match an entry of another.
      LegendEntry[] arrSurface =
                                   {
                                     new LegendEntry("Simple", true, false),
                                     new LegendEntry("Smooth", true, false),
                                     new LegendEntry("Flat mode", true, false),
                                     new LegendEntry("Wireframe", true, false)
                                   };
      LegendEntry[] arrMesh =
                                   {
                                     new LegendEntry("Simple", true, false),
                                     new LegendEntry("Smooth", true, false),
                                     new LegendEntry("Flat mode", true, false),
                                     new LegendEntry("Wireframe", true, false)
                                   };
      // The three shape entries map to cases 0, 1 and 2 of Create3DShapeChart.
      LegendEntry[] arrShape =
                                 {
                                   new LegendEntry("Square", true, true),
                                   new LegendEntry("3D Box", true, false),
                                   new LegendEntry("3D Sphere", true, false)
                                 };

      //High-Low
      LegendEntry[] arrHighLow =
        {
          new LegendEntry( "Regular", true, true ),
          new LegendEntry( "With X Values", true, true )
        };

      // The order of these Add calls defines the category index. It must follow the category
      // entries, the icon list and the ChartKind values.
      this.m_chartTypesDefinition.Add(arrBar);
      this.m_chartTypesDefinition.Add(arrLine);
      this.m_chartTypesDefinition.Add(arrArea);
      this.m_chartTypesDefinition.Add(arrPies);
      this.m_chartTypesDefinition.Add(arrScatter);
      this.m_chartTypesDefinition.Add(arrBubble);
      this.m_chartTypesDefinition.Add(arrStock);
      this.m_chartTypesDefinition.Add(arrFloatBar);
      this.m_chartTypesDefinition.Add(arrPolar);
      this.m_chartTypesDefinition.Add(arrRadar);
      this.m_chartTypesDefinition.Add(arrSurface);
      this.m_chartTypesDefinition.Add(arrMesh);
      this.m_chartTypesDefinition.Add(arrShape);
      this.m_chartTypesDefinition.Add(arrHighLow);
    }

    private void
    UpdateCategories()
    {
      // The current category is read before the rows are cleared so it can be reselected
      // afterwards; with no selection GetCurrentCategory yields 0, the first category.
      ChartKind definition = this.GetCurrentCategory();
      // Clearing drops the selection, so the previous choice survives only through definition.
      this.m_lvChartTypes.Items.Clear();

      // Add the items back from the array
      for(int i=0; i<this.m_chartCategories.Count; i++)
      {
        LegendEntry mode = (LegendEntry)this.m_chartCategories[i];

        // Hidden categories are skipped while i keeps counting, so the image index and Tag of
        // every added row still equal the category's position in the shared tables.
        if ( mode.IsVisibleOn(this.m_renderDevice) )
        {
          ListViewItem item = new ListViewItem(mode.Name, i );
          item.Tag = i;

          // Device-specific categories get their own text color, in the same way ListItemDrawing
          // colors device-specific variants.
          if ( mode.IsDeviceSpecific() )
            item.ForeColor = mode.GetColor();

          this.m_lvChartTypes.Items.Add(item);
        }
      }

      // Falls back to the first row when the remembered category is not listed for the new device.
      this.SelectListItem( definition );
    }

    /// <summary>
    /// Populate the chart type list with all chart types of a category
    /// </summary>
    private void
    RefreshConfigurationCombo(ChartKind e)
    {
      // Enum Selected Index
      System.Array arrCb= (System.Array)this.m_chartTypesDefinition[(int)e];

      // Clearing resets SelectedIndex to -1. When visible entries exist, the assignment at the end
      // therefore always changes the index and raises SelectedIndexChanged, which runs
      // ChartTypeChanged and rebuilds the chart.
      this.m_lbChartType.Items.Clear();
      // Defaults to the first visible variant when the remembered entry is hidden or belongs to
      // another category.
      int index = 0;
      int row = 0;

      foreach (LegendEntry mode in arrCb)
      {
        if ( mode.IsVisibleOn(m_renderDevice))
        {
          row = this.m_lbChartType.Items.Add(mode);

          // Tag is set from the list box selection in ChartTypeChanged. Because entries are
          // compared by reference, only an entry of this same array can be reselected; a Tag
          // holding another category's entry matches nothing here.
          if (ReferenceEquals(mode, m_lbChartType.Tag))
            index = row;
        }
      }

      // Triggers ChartTypeChanged through SelectedIndexChanged, which stores the new Tag, rebuilds
      // the chart and updates the host's buttons.
      this.m_lbChartType.SelectedIndex = index;
    }

#region [Selection from list view]
    private void SelectListItem( ChartKind definitionToDisplay )
    {
      // Row 0 is the fallback when no row carries the wanted category. After the loop, that row is
      // selected and the change handler is called directly, so the variant list is refilled for
      // the chosen row.
      int selectedIndex = 0;

      // look for the index of the item associated with defintionToDisplay
      for( int i = 0; i < this.m_lvChartTypes.Items.Count; i++ )
      {
        // Tag holds a boxed int; C# allows this unboxing to ChartKind only when ChartKind's
        // underlying type is int.
        if( ( ChartKind ) this.m_lvChartTypes.Items[ i ].Tag == definitionToDisplay )
        {
          selectedIndex = i;
          break;
        }
      }

      // select the item associated with the configuration previously selected
      this.m_lvChartTypes.Items[ selectedIndex ].Selected = true;
      // refresh ...
      ChartTypesList_SelectedIndexChanged( null, null );
    }

    /// <summary>
    /// Returns the first selected row found by a linear scan, or null when no row is selected;
    /// MultiSelect is off, so at most one row is selected.
    /// </summary>
    private ListViewItem GetSelectedItem()
    {
      foreach (ListViewItem item in this.m_lvChartTypes.Items )
      {
        if ( item.Selected )
          return item;
      }
      return null;
    }

    private ChartKind GetCurrentCategory()
    {
      ListViewItem item = this.GetSelectedItem();

      // 0 cast to ChartKind is the first category in the shared order, so an empty selection
      // behaves like the first category.
      if ( item == null )
        return 0;
      
      return (ChartKind)item.Tag;
    }

    private int GetItemIndex()
    {
      ListViewItem item = this.GetSelectedItem();

      if ( item == null )
        return -1;

      // Returns the row position in the list view, not the category position held in Tag.
      return item.Index;
    }
#endregion

    /// <summary>
    /// Return the index of the specified entry in the specified Array
    /// </summary>
    private int GetIndex(System.Array confArray, LegendEntry chartTypeMode)
    {
      // Walks the whole array, including entries hidden on the current device, and compares by
      // reference. Two entries with the same text in different categories therefore never match;
      // when nothing matches, position 0 is used.
      for ( int elementPos = 0; elementPos < confArray.GetLength( 0 ); elementPos++ )
      {
        LegendEntry currentConfig = (LegendEntry) confArray.GetValue( elementPos );
        
        if( ReferenceEquals( currentConfig, chartTypeMode ))
          return elementPos;
      }

      // Else return first element (default)
      return 0;
    }
#endregion

#region [Event handlers]
    /// <summary>
    /// Change the list of chart types
    /// </summary>
    private void ChartTypesList_SelectedIndexChanged(object sender, System.EventArgs e)
    {
      // -1 means the list view has no selected row. In that case the row recorded by
      // ChartTypes_MouseDown is selected again, which sets a selection on the list view once more.
      int index = this.GetItemIndex();
      if (index == -1)
      {
        // The stored value is a row position from GetItemIndex, so it indexes Items directly. It
        // is 0 until the first mouse press, because the field has no initializer, and -1 after a
        // press on a row, which turns the restore off.
        if (this.m_categoryBeforeMissedClick != -1)
          this.m_lvChartTypes.Items[ this.m_categoryBeforeMissedClick ].Selected = true;
      }
      else
      {
        ListViewItem item = m_lvChartTypes.Items[ index ];
        // Only a real selection refills the variant list, and that refill in turn rebuilds the
        // chart.
        RefreshConfigurationCombo( (ChartKind)item.Tag );
      }
    }

    /// <summary>
    /// Remember the selected category when a click misses every item, so that it can be restored
    /// </summary>
    private void ChartTypes_MouseDown(object sender, System.Windows.Forms.MouseEventArgs e)
    {
      // GetItemAt returns null when the press lands outside every row. The row selected at that
      // moment is stored so the selection handler can restore it.
      if (this.m_lvChartTypes.GetItemAt(e.X, e.Y) == null)
      {
        this.m_categoryBeforeMissedClick = this.GetItemIndex();
        return;
      }

      // A press on a row records -1, so the next empty selection is not restored.
      this.m_categoryBeforeMissedClick = -1;
    }

#region [Changes in chart type selectors]

    private void ChartTypeChanged(object sender, System.EventArgs e)
    {
      LegendEntry current = (LegendEntry)this.m_lbChartType.SelectedItem;
      // Stored so that RefreshConfigurationCombo can reselect this variant when the list is
      // refilled for the same category, for example after a render-device change.
      this.m_lbChartType.Tag = current;
      // The chart is rebuilt first, and only then does the host update its buttons.
      this.UpdateChartFromPage();
      this.Host.UpdateButtons();
    }

    private void
    OnRenderDeviceChanged(object sender, System.EventArgs e)
    {
      // Any index other than 0 selects OpenGL.
      if (this.m_cbRenderDevice.SelectedIndex == 0)
        m_renderDevice = RenderDevice.GDI;
      else
        m_renderDevice = RenderDevice.OpenGL;

      // Refilters the categories for the new device. Through the selection cascade, this also
      // refilters the variants and rebuilds the chart.
      this.UpdateCategories();
    }

#endregion
#endregion

#region [List Item Drawing]
    private void ListItemDrawing(object sender, System.Windows.Forms.DrawItemEventArgs e)
    {
      // DrawItem can be raised with index -1, which has no entry to draw.
      if ( e.Index == -1 )
        return;

      LegendEntry current = (LegendEntry)this.m_lbChartType.Items[ e.Index ];
      System.Drawing.Brush textbrush = System.Drawing.Brushes.Black;

      // A selected item is always drawn with the system highlight text brush, even when it is
      // device-specific; other device-specific items use their own brush, and the rest are drawn
      // in black.
      if (( e.State & System.Windows.Forms.DrawItemState.Selected) == System.Windows.Forms.DrawItemState.Selected)
      {
        textbrush = System.Drawing.SystemBrushes.HighlightText;
      }
      else if (current.IsDeviceSpecific())
      {
        textbrush = current.GetBrush();
      }

      // The background is drawn first and the focus rectangle last, so the focus cue sits on top
      // of the text.
      e.DrawBackground();
      e.Graphics.DrawString( current.ToString(), e.Font, textbrush, e.Bounds, System.Drawing.StringFormat.GenericDefault );
      e.DrawFocusRectangle();
    }
#endregion

#region [2D Charts]
    // Sets up the chart for 2D Bar charts
    private void Create2DBarChart(BarVariant pos, Xceed.Chart.Core.Chart chart)
    {
      // series1 exists in every bar variant; series2 and series3 exist only where a case below
      // creates them.
      BarSeries series1 = null;
      BarSeries series2 = null;

      series1 = (BarSeries)chart.Series.Add(SeriesType.Bar);
      series1.Name = "Series1";
      series1.DataLabels.Format = "{Value1|n}";
      series1.BarFillEffect.SetSolidColor( System.Drawing.Color.CornflowerBlue );
      SampleDataGenerator.AppendSampleSeries(series1.Values, 5, 1);
      // The depth axis is hidden by default; only NoBarLikeMultiSeries turns it back on.
      chart.Axis(StandardAxis.Depth).Visible = false;

      // This switch creates series2 for exactly the six variants whose style case below writes to
      // series2 without creating it. Removing a label here would leave series2 null in that case.
      switch(pos)
      {
        case BarVariant.SideBySide:
        case BarVariant.Stacked:
        case BarVariant.Stacked100:
        case BarVariant.SXSBarLikePie:
        case BarVariant.Stacked100BarLikePie:
        case BarVariant.StackedBarLikePie:
          series2 = (BarSeries)chart.Series.Add(SeriesType.Bar);
          series2.DataLabels.Format = "{Value2|n}";
          series2.Name = "Series2";
          series2.BarFillEffect.SetSolidColor(System.Drawing.Color.PaleGreen);
          SampleDataGenerator.AppendSampleSeries(series2.Values, 5, 2);
          break;
      }

      switch(pos)
      {
        case BarVariant.Regular:
          // Regular gets per-data-point fills from ApplyAppearance; no other bar variant calls it.
          this.ApplyAppearance(series1.Appearance);
          break;
        case BarVariant.SideBySide:
        {
          series2.MultiBarMode = MultiBarMode.Clustered;
          break;
        }
        case BarVariant.Stacked:
        {
          series2.MultiBarMode = MultiBarMode.Stacked;
          // Stacked variants move the labels of both series to the top, since each series keeps
          // its own data labels.
          series1.DataLabels.VertAlign = VertAlign.Top;
          series2.DataLabels.VertAlign = VertAlign.Top;
          break;
        }
        case BarVariant.Stacked100:
        {
          series2.MultiBarMode = MultiBarMode.Stacked100;
          series1.DataLabels.VertAlign = VertAlign.Top;
          series2.DataLabels.VertAlign = VertAlign.Top;
          break;
        }
        case BarVariant.Regular3D:
        {
          // Only the chart's style, lighting and size change here; the single series keeps the
          // settings made above.
          this.AttenuateChart(chart);
          break;
        }
        case BarVariant.SXSBarLikePie:
        {
          series2.MultiBarMode = MultiBarMode.Clustered;
          this.AttenuateChart(chart);
          break;
        }
        case BarVariant.Stacked100BarLikePie:
        {
          series2.MultiBarMode = MultiBarMode.Stacked;
          series1.DataLabels.VertAlign = VertAlign.Top;
          series2.DataLabels.VertAlign = VertAlign.Top;
          this.AttenuateChart(chart);
          break;
        }
        case BarVariant.StackedBarLikePie:
        {
          series2.MultiBarMode = MultiBarMode.Stacked100;
          series1.DataLabels.VertAlign = VertAlign.Top;
          series2.DataLabels.VertAlign = VertAlign.Top;
          this.AttenuateChart(chart);
          break;
        }
        case BarVariant.SideBySideWithLine:
        {
          this.AttenuateChart(chart);
          // This case builds series2 itself, after AttenuateChart, stacks it on series1 and fills
          // it from AppendNegatedSeries instead of AppendSampleSeries.
          series2 = (BarSeries)chart.Series.Add(SeriesType.Bar);
          series2.MultiBarMode = MultiBarMode.Stacked;
          series2.DataLabels.Format = "{Value2|n}";
          series2.Name = "Series2";
          series2.BarFillEffect.SetSolidColor(System.Drawing.Color.PaleGreen);
          SampleDataGenerator.AppendNegatedSeries(series2.Values, 5, 2);
          break;
        }
        case BarVariant.NoBarLikeMultiSeries:
        {
          // All three series hide their data labels and use MultiBarMode.Series. The chart then
          // becomes a 50 by 50 by 50 box with a tilted perspective, and the depth axis is shown
          // again.
          series1.DataLabels.Mode = DataLabelsMode.None;
          series2 = (BarSeries)chart.Series.Add(SeriesType.Bar);
          series2.MultiBarMode = MultiBarMode.Series;
          series2.DataLabels.Mode = DataLabelsMode.None;
          series2.Name = "Series2";
          series2.BarFillEffect.SetSolidColor(System.Drawing.Color.PaleGreen);
          SampleDataGenerator.AppendSampleSeries(series2.Values, 5, 2);
          BarSeries series3 = (BarSeries)chart.Series.Add(SeriesType.Bar);
          series3.MultiBarMode = MultiBarMode.Series;
          series3.DataLabels.Mode = DataLabelsMode.None;
          series3.Name = "Series3";
          series3.BarFillEffect.SetSolidColor(System.Drawing.Color.Crimson);
          SampleDataGenerator.AppendSampleSeries(series3.Values, 5, 0);
          chart.Width = 50;
          chart.Height= 50;
          chart.Depth = 50;
          chart.View.SetPredefinedProjection(PredefinedProjection.PerspectiveTilted);
          chart.Axis(StandardAxis.Depth).Visible = true;
          break;
        }
        case BarVariant.BarShapeDiamond:
        {
          // The last three variants change only series1's bar style.
          series1.BarStyle = BarStyle.SmoothEdgeBar;
          break;
        }
        case BarVariant.BarShapeCylinder:
        {
          series1.BarStyle = BarStyle.Cone;
          break;
        }
        case BarVariant.BarShapeCylinderQuality:
        {
          series1.BarStyle = BarStyle.Cylinder;
          break;
        }
      }
    }

    // Sets up the chart for 2D Line charts
    private void Create2DLineChart(int pos, Xceed.Chart.Core.Chart chart)
    {
      LineSeries series1 = null;
      LineSeries series2 = null;
      
      series1 = (LineSeries)chart.Series.Add(SeriesType.Line);
      series1.DataLabels.Format = "{Value1|n}";
      series1.Name = "Series1";
      // Every line variant starts with cylinder markers on series1; Sticks later replaces them
      // with spheres.
      series1.Markers.Style = PointStyle.Cylinder;
      SampleDataGenerator.AppendSampleSeries(series1.Values, 5, 2);
      chart.Axis(StandardAxis.Depth).Visible = false;

      // The second series is added for positions 1 to 3 and 5 to 7, the cases below that set
      // series2's MultiLineMode. In those cases series1 is recolored as well, so the two series
      // can be told apart.
      switch(pos)
      {
        case 1:
        case 2:
        case 3:
        case 5:
        case 6:
        case 7:
          series1.LineBorder.Color = System.Drawing.Color.MidnightBlue;
          series1.Markers.Border.Color = System.Drawing.Color.MidnightBlue;

          series2 = (LineSeries)chart.Series.Add(SeriesType.Line);
          series2.DataLabels.Format = "{Value2|n}";
          series2.Name = "Series2";
          series2.LineBorder.Color = System.Drawing.Color.SeaGreen;
          series2.Markers.Border.Color = System.Drawing.Color.SeaGreen;
          series2.Markers.Style = PointStyle.Cylinder;
          SampleDataGenerator.AppendSampleSeries(series2.Values, 5, 1);
          break;
      }

      // Positions 5 to 7 repeat the modes of 1 to 3 with markers shown on both series.
      switch(pos)
      {
        case 0: // Regular
        {
          series1.LineBorder.Color = System.Drawing.Color.OrangeRed;
          chart.Axis(StandardAxis.PrimaryY).MajorGridLine.Pattern = LinePattern.Dot;
          break;
        }
        case 1: // Multi-Curve
        {
          series2.MultiLineMode = MultiLineMode.Overlapped;
          break;
        }
        case 2: // Multi-Step
        {
          series2.MultiLineMode = MultiLineMode.Stacked;
          break;
        }
        case 3: // Multi-Y-Step
        {
          series2.MultiLineMode = MultiLineMode.Stacked100;
          break;
        }
        case 4: // Regular 3D
        {
          series1.LineBorder.Color = System.Drawing.Color.SlateBlue;
          series1.Markers.Border.Color = System.Drawing.Color.SlateBlue;
          series1.Markers.Visible = true;
          chart.Axis(StandardAxis.PrimaryY).MajorGridLine.Pattern = LinePattern.Dot;
          break;
        }
        case 5: // Multi-Curve 3D
        {
          series1.Markers.Visible = true;
          series2.MultiLineMode = MultiLineMode.Overlapped;
          series2.Markers.Visible = true;
          break;
        }
        case 6: // Multi-Step-Curve 3D
        {
          series1.Markers.Visible = true;
          series2.MultiLineMode = MultiLineMode.Stacked;
          series2.Markers.Visible = true;
          break;
        }
        case 7: // Multi-Y-Step 3D
        {
          series1.Markers.Visible = true;
          series2.MultiLineMode = MultiLineMode.Stacked100;
          series2.Markers.Visible = true;
          break;
        }
        case 8: // Sticks
        {
          // Sticks draws series1 as a tube at 10 percent depth, with no line border and small
          // borderless sphere markers.
          series1.LineStyle = LineSeriesStyle.Tube;
          series1.LineBorder.Width = 0;
          series1.DepthPercent = 10;
          series1.LineBorder.Width = 0;
          series1.Markers.Visible = true;
          series1.Markers.Style = PointStyle.Sphere;
          series1.Markers.Border.Width = 0;
          series1.Markers.AutoDepth = true;
          series1.Markers.Width = 4;
          series1.Markers.Height = 4;
          break;
        }
        case 9: // Markers only
        {
          // Shows the markers on a tape-style line.
          series1.LineStyle = LineSeriesStyle.Tape;
          series1.Markers.Visible = true;
          break;
        }
      }
    }

    // Sets up the chart for 2D Area charts
    private void Create2DAreaChart(int pos, Xceed.Chart.Core.Chart chart)
    {
      AreaSeries series1 = null;
      AreaSeries series2 = null;

      series1 = (AreaSeries)chart.Series.Add(SeriesType.Area);
      series1.DataLabels.Format = "{Value1|n}";
      series1.Name = "Series1";
      series1.AreaFillEffect.SetSolidColor(System.Drawing.Color.CornflowerBlue);
      SampleDataGenerator.AppendSampleSeries(series1.Values, 5, 2);

      // A second series is added only for positions 1 to 3; position 0 stays a single series.
      switch(pos)
      {
        case 1:
        case 2:
        case 3:
          series2 = (AreaSeries)chart.Series.Add(SeriesType.Area);
          series2.DataLabels.Format = "{Value2|n}";
          series2.Name = "Series2";
          series2.AreaFillEffect.SetSolidColor(System.Drawing.Color.PaleGreen);
          SampleDataGenerator.AppendSampleSeries(series2.Values, 5, 0);
          break;
      }

      switch(pos)
      {
        // Positions 0 to 2 hide the depth axis. Position 3 keeps it visible, turns off the labels
        // of both series, switches series2 to MultiAreaMode.Series and sets chart depth to 30.
        case 0:
          chart.Axis(StandardAxis.Depth).Visible = false;
          break;
        case 1:
          chart.Axis(StandardAxis.Depth).Visible = false;
          series2.MultiAreaMode = MultiAreaMode.Stacked;
          series1.DataLabels.VertAlign = VertAlign.Top;
          series2.DataLabels.VertAlign = VertAlign.Top;
          break;
        // Same as position 1 except that series2 uses Stacked100 instead of Stacked.
        case 2:
          chart.Axis(StandardAxis.Depth).Visible = false;
          series2.MultiAreaMode = MultiAreaMode.Stacked100;
          series1.DataLabels.VertAlign = VertAlign.Top;
          series2.DataLabels.VertAlign = VertAlign.Top;
          break;
        case 3:
          series1.DataLabels.Mode = DataLabelsMode.None;
          series2.DataLabels.Mode = DataLabelsMode.None;
          series2.MultiAreaMode = MultiAreaMode.Series;
          chart.Depth = 30;
          break;
      }
    }

    // Sets up the chart for 2D Pie charts
    private void Create2DPieChart(int pos, Xceed.Chart.Core.Chart chart)
    {
      chart.View.SetPredefinedProjection(PredefinedProjection.OrthogonalHorizontalLeft);
      PieSeries series1 = (PieSeries)chart.Series.Add(SeriesType.Pie);
      series1.Name = "Series1";
      series1.LabelMode = PieLabelMode.Spider;
      series1.Appearance.LineMode = AppearanceLineMode.Series;
      // ApplyAppearance supplies five fill effects, one per slice added below, and switches the
      // pie to per-data-point fills.
      ApplyAppearance(series1.Appearance);

      series1.AddPie(35.0, 0.0, "North");
      series1.AddPie(17.0, 0.0, "South");
      series1.AddPie(42.0, 0.0, "East");
      series1.AddPie(28.0, 0.0, "West");
      series1.AddPie(9.0, 0.0, "Center");

      switch(pos)
      {
        case 0: // Exploded
          series1.PieBorder.Width = 0;
          series1.PieStyle = PieStyle.Normal;
          break;
        case 1:  // 3D
        {
          series1.PieBorder.Width = 0;
          series1.PieStyle = PieStyle.ThreeDimensions;
          break;
        }
        case 2: // Annular
        {
          series1.PieBorder.Width = 0;
          series1.PieStyle = PieStyle.Normal;
          // Indexes 0 to 4 address the five slices added above, so these assignments must follow
          // the AddPie calls; the first slice stays at 0.
          series1.Detachments[0] = 0.0;
          series1.Detachments[1] = 5.0;
          series1.Detachments[2] = 3.25;
          series1.Detachments[3] = 5.5;
          series1.Detachments[4] = 4.5;
          break;
        }
        case 3: // Many levels
        {
          series1.PieBorder.Width = 0;
          series1.PieStyle = PieStyle.ManyLevels;
          break;
        }
      }
    }

    // Sets up the chart for 2D Scatter charts
    private void Create2DScatterChart(int pos, Xceed.Chart.Core.Chart chart)
    {
      PointSeries series1 = (PointSeries)chart.Series.Add(SeriesType.Point);
      series1.DataLabels.Format = "[{X XValue1|n},{Y YValue1|n}]";
      series1.Name = "Series1";
      series1.PointFillEffect.SetSolidColor(System.Drawing.Color.Orange);
      SampleDataGenerator.AppendSampleSeries(series1.Values, 5, 2);

      // Positions 0 to 2 hide the depth axis, and only position 3 leaves it visible.
      switch(pos)
      {
        case 0:
          chart.Axis(StandardAxis.Depth).Visible = false;
          break;
        case 1:
          chart.Axis(StandardAxis.Depth).Visible = false;
          series1.Appearance.FillMode = AppearanceFillMode.Predefined;
          break;
        case 2:
          // X values come from their own generated series, and the X axis switches to a numeric
          // scale with major grid lines on the back wall.
          series1.UseXValues = true;

          series1.InflateMargins = true;
          SampleDataGenerator.AppendSampleSeries(series1.XValues, 5, 0);
          chart.Axis(StandardAxis.PrimaryY).MajorGridLine.Pattern = LinePattern.Dot;
          chart.Axis(StandardAxis.PrimaryX).MajorGridLine.Pattern = LinePattern.Dot;
          chart.Axis(StandardAxis.PrimaryX).ScaleMode = AxisScaleMode.Numeric;
          chart.Axis(StandardAxis.PrimaryX).SetMajorShowAtWall(ChartWallType.Back, true);
          chart.Axis(StandardAxis.Depth).Visible = false;
          break;
        case 3:
          // XYZ adds generated Z values and a numeric depth axis with gridlines on the floor and
          // left walls. It then switches to a tilted perspective in a 45 by 45 by 45 box.
          series1.UseXValues = true;
          series1.UseZValues = true;

          series1.InflateMargins = true;
          SampleDataGenerator.AppendSampleSeries(series1.XValues, 5, 0);
          SampleDataGenerator.AppendSampleSeries(series1.ZValues, 5, 1);

          chart.Axis(StandardAxis.PrimaryY).MajorGridLine.Pattern = LinePattern.Dot;
          chart.Axis(StandardAxis.PrimaryX).MajorGridLine.Pattern = LinePattern.Dot;
          chart.Axis(StandardAxis.PrimaryX).ScaleMode = AxisScaleMode.Numeric;
          chart.Axis(StandardAxis.PrimaryX).SetMajorShowAtWall(ChartWallType.Back, true);
          chart.Axis(StandardAxis.Depth).MajorGridLine.Pattern = LinePattern.Dot;
          chart.Axis(StandardAxis.Depth).ScaleMode = AxisScaleMode.Numeric;
          chart.Axis(StandardAxis.Depth).SetMajorShowAtWall(ChartWallType.Floor, true);
          chart.Axis(StandardAxis.Depth).SetMajorShowAtWall(ChartWallType.Left, true);
          chart.View.SetPredefinedProjection(PredefinedProjection.PerspectiveTilted);
          chart.Width = 45;
          chart.Height = 45;
          chart.Depth = 45;
          break;
      }
    }

    // Sets up the chart for 2D Bubble charts
    private void Create2DBubbleChart(int pos, Xceed.Chart.Core.Chart chart)
    {
      BubbleSeries series1 = (BubbleSeries)chart.Series.Add(SeriesType.Bubble);
      series1.DataLabels.Format = "[{X XValue1|n},{Y YValue1|n}]";
      series1.Name = "Series1";
      series1.BubbleFillEffect.SetSolidColor(System.Drawing.Color.Crimson);
      // Sizes are filled for every variant; the values, and for position 2 the X values, are
      // filled in the cases below.
      SampleDataGenerator.AppendSampleSeries(series1.Sizes, 5, 2);
      series1.InflateMargins = true;

      // ApplyBirdView sets an orthogonal view, zero-width walls and a hidden depth axis. The grid
      // settings that follow then apply to that flat layout.
      this.ApplyBirdView(chart);
      chart.Axis(StandardAxis.PrimaryY).MajorGridLine.Pattern = LinePattern.Dot;
      chart.Axis(StandardAxis.PrimaryX).MajorGridLine.Pattern = LinePattern.Dot;
      chart.Axis(StandardAxis.PrimaryX).SetMajorShowAtWall(ChartWallType.Back, true);
      chart.Axis(StandardAxis.PrimaryX).SetMajorShowAtWall(ChartWallType.Floor, false);

      switch(pos)
      {
        case 0:
          series1.BubbleStyle = PointStyle.Sphere;
          SampleDataGenerator.AppendSampleSeries(series1.Values, 5, 0);
          break;
        case 1:
          series1.BubbleStyle = PointStyle.Sphere;
          SampleDataGenerator.AppendSampleSeries(series1.Values, 5, 0);
          this.ApplyAppearance(series1.Appearance);
          break;
        case 2:
        {
          series1.UseXValues = true;
          series1.BubbleStyle = PointStyle.Sphere;
          // Position 2 fills both values and X values from AppendSignedSeries, uses a numeric X
          // axis and repositions the two primary axes through PositionAxis.
          SampleDataGenerator.AppendSignedSeries(series1.Values, 5, 0);
          SampleDataGenerator.AppendSignedSeries(series1.XValues, 5, 1);

          chart.Axis(StandardAxis.PrimaryX).ScaleMode = AxisScaleMode.Numeric;
          chart.Axis(StandardAxis.PrimaryX).PositionAxis( 0, 0, true );
          chart.Axis(StandardAxis.PrimaryY).PositionAxis( 2, 0, true );

          this.ApplyAppearance(series1.Appearance);
          break;
        }
      }
    }

    // Sets up the chart for 2D Stock charts
    private void Create2DStockChart(int pos, Xceed.Chart.Core.Chart chart)
    {
      StockSeries series1 = (StockSeries)chart.Series.Add(SeriesType.Stock);
      series1.DataLabels.Mode = DataLabelsMode.None;
      series1.Name = "Series1";
      // Open, high, low and close lists are each filled from AppendReadingSeries with a different
      // last argument.
      SampleDataGenerator.AppendReadingSeries(series1.OpenValues, 10, 0);
      SampleDataGenerator.AppendReadingSeries(series1.HighValues, 10, 1);
      SampleDataGenerator.AppendReadingSeries(series1.LowValues, 10, 2);
      SampleDataGenerator.AppendReadingSeries(series1.CloseValues, 10, 3);

      chart.View.SetPredefinedProjection(PredefinedProjection.Perspective);
      chart.Axis(StandardAxis.Depth).Visible = false;
      chart.Axis(StandardAxis.PrimaryY).MajorGridLine.Pattern = LinePattern.Dot;
      chart.Axis(StandardAxis.PrimaryX).SetMajorShowAtWall(ChartWallType.Floor, false);

      // This first switch adds X values only for the two irregular-spacing variants. The second
      // switch then picks the candle style for every position.
      switch(pos)
      {
        case 3: // Irregular Spacing
        case 4: // Regularly more Spaced
        {
          // The X values are ten OLE Automation date numbers with a wider gap after the fifth,
          // which gives the irregular spacing. The ArrayList casts require XValues to be an
          // ArrayList at run time.
          series1.UseXValues = true;
          series1.InflateMargins = true;
          ((System.Collections.ArrayList)series1.XValues).Add(new DateTime(2003, 3, 24).ToOADate());
          ((System.Collections.ArrayList)series1.XValues).Add(new DateTime(2003, 3, 25).ToOADate());
          ((System.Collections.ArrayList)series1.XValues).Add(new DateTime(2003, 3, 26).ToOADate());
          ((System.Collections.ArrayList)series1.XValues).Add(new DateTime(2003, 3, 27).ToOADate());
          ((System.Collections.ArrayList)series1.XValues).Add(new DateTime(2003, 3, 28).ToOADate());
          ((System.Collections.ArrayList)series1.XValues).Add(new DateTime(2003, 3, 31).ToOADate());
          ((System.Collections.ArrayList)series1.XValues).Add(new DateTime(2003, 4, 1).ToOADate());
          ((System.Collections.ArrayList)series1.XValues).Add(new DateTime(2003, 4, 2).ToOADate());
          ((System.Collections.ArrayList)series1.XValues).Add(new DateTime(2003, 4, 3).ToOADate());
          ((System.Collections.ArrayList)series1.XValues).Add(new DateTime(2003, 4, 4).ToOADate());

          // Two instants one day apart, converted to OLE Automation dates, differ by 1.0 because
          // that format counts in days. CustomStep therefore places one major tick per day; the
          // current time serves only to derive that difference.
          TimeSpan span = new TimeSpan(1,0,0,0);
          double min = System.DateTime.Now.ToOADate();
          double max = (System.DateTime.Now + span).ToOADate();
          // Setup the axis to display dates
          chart.Axis(StandardAxis.PrimaryX).ValueFormatting.Format = ValueFormat.Date;
          chart.Axis(StandardAxis.PrimaryX).SetMajorShowAtWall(ChartWallType.Back, true);
          chart.Axis(StandardAxis.PrimaryX).MajorGridLine.Pattern = LinePattern.Dot;
          chart.Axis(StandardAxis.PrimaryX).SetPredefinedTextLayout(PredefinedTextLayout.RotateClockwiseIfRequired);
          chart.Axis(StandardAxis.PrimaryX).ScaleMode = AxisScaleMode.Numeric;
          // Placing the origin at the first X value aligns the daily ticks with the readings.
          chart.Axis(StandardAxis.PrimaryX).NumericScale.Origin = (double)((System.Collections.ArrayList)series1.XValues)[0];
          chart.Axis(StandardAxis.PrimaryX).NumericScale.MajorTickMode = MajorTickModeNumeric.CustomStep;
          chart.Axis(StandardAxis.PrimaryX).NumericScale.CustomStep = max - min;
          break;
        }
      }    
      switch(pos)
      {
        case 0:
        {
          series1.CandleStyle = CandleStyle.HighLowOpenClose;
          break;
        }
        case 1:
        {
          // Candlestick without the open value, with up lines drawn in ForestGreen.
          series1.ShowOpen = false;
          series1.CandleStyle = CandleStyle.Candlestick;
          series1.UpLineProps.Color = System.Drawing.Color.ForestGreen;
          break;
        }
        case 2:
        {
          series1.CandleStyle = CandleStyle.Candlestick;
          series1.UpLineProps.Color = System.Drawing.Color.ForestGreen;
          break;
        }
        case 3:
        {
          series1.CandleStyle = CandleStyle.HighLowOpenClose;
          break;
        }
        case 4:
        {
          series1.CandleStyle = CandleStyle.Candlestick;
          series1.UpLineProps.Color = System.Drawing.Color.ForestGreen;
          break;
        }
      }
    }

    // Sets up the chart for 2D Floating charts
    private void Create2DFloatBarChart(int pos, Xceed.Chart.Core.Chart chart)
    {
      FloatBarSeries series1 = (FloatBarSeries)chart.Series.Add(SeriesType.FloatBar);
      // The legend and the data labels both show each bar's begin and end values.
      series1.Legend.Format = "{Value|n}-{EndValue|n}";
      series1.DataLabels.Format = "{Value|n}-{EndValue|n}";
      series1.Name = "Series1";
      chart.Axis(StandardAxis.Depth).Visible = false;

      switch(pos)
      {
        case 0:
          SampleDataGenerator.AppendReadingSeries(series1.EndValues, 5, 1);
          SampleDataGenerator.AppendReadingSeries(series1.BeginValues, 5, 2);
          this.ApplyAppearance(series1.Appearance);
          break;
        case 1:
          // Position 1 differs from position 0 only by AttenuateChart's horizontal style, lighting
          // and size.
          this.AttenuateChart(chart);

          SampleDataGenerator.AppendReadingSeries(series1.EndValues, 5, 1);
          SampleDataGenerator.AppendReadingSeries(series1.BeginValues, 5, 2);
          this.ApplyAppearance(series1.Appearance);
          break;
        case 2:
          this.AttenuateChart(chart);

          // Position 2 adds its bars through AddFloatBar, with begin and end given as OLE
          // Automation dates. The Y axis therefore uses a DateTime scale with date formatting and
          // rotates its labels when required.
          series1.InflateMargins = true;
          series1.FloatBarFillEffect.SetSolidColor( System.Drawing.Color.Orange );
          series1.BeginValues.ValueFormatting.Format = ValueFormat.Date;
          series1.EndValues.ValueFormatting.Format = ValueFormat.Date;
          series1.AddFloatBar( new DateTime(2003, 3, 25).ToOADate(), new DateTime(2003, 3, 27).ToOADate() );
          series1.AddFloatBar( new DateTime(2003, 3, 28).ToOADate(), new DateTime(2003, 3, 31).ToOADate() );
          series1.AddFloatBar( new DateTime(2003, 4, 1).ToOADate(), new DateTime(2003, 4, 4).ToOADate() );
          series1.AddFloatBar( new DateTime(2003, 4, 3).ToOADate(), new DateTime(2003, 4, 7).ToOADate() );
          series1.AddFloatBar( new DateTime(2003, 4, 7).ToOADate(), new DateTime(2003, 4, 9).ToOADate() );
          chart.Axis(StandardAxis.PrimaryY).ScaleMode = AxisScaleMode.DateTime;
          chart.Axis(StandardAxis.PrimaryY).ValueFormatting.Format = ValueFormat.Date;
          chart.Axis(StandardAxis.PrimaryY).SetPredefinedTextLayout(PredefinedTextLayout.RotateClockwiseIfRequired);
          chart.Axis(StandardAxis.PrimaryX).SetMajorShowAtWall( ChartWallType.Back, true );
          chart.Axis(StandardAxis.PrimaryX).DimensionScale.DisplayDataPointsBetweenTicks = false;
          break;
      }
    }

    // Sets up the chart for 2D Polar charts
    private void Create2DPolarChart(int pos, Xceed.Chart.Core.Chart chart)
    {
      // Orthogonal view, 70 by 70, with dotted polar gridlines.
      chart.View.SetPredefinedProjection(PredefinedProjection.Orthogonal);
      chart.Axis(StandardAxis.Polar).MajorGridLine.Pattern = LinePattern.Dot;
      chart.Width = 70;
      chart.Height = 70;

      PolarSeries series1 = (PolarSeries)chart.Series.Add(SeriesType.Polar);
      series1.PolarBorder.Color = System.Drawing.Color.OrangeRed;
      series1.DataLabels.Mode = DataLabelsMode.None;
      series1.Values.ValueFormatting.Format = Xceed.Chart.Utilities.ValueFormat.CustomCharacter;
      series1.Values.ValueFormatting.CustomFormat = "% ";
      series1.Name = "Series1";
      // The marker shape follows the device: Ellipse under GDI, Cylinder under any other device.
      series1.Markers.Style = this.m_renderDevice == RenderDevice.GDI? PointStyle.Ellipse : PointStyle.Cylinder;
      SampleDataGenerator.AppendCircularSeries(series1.Values, series1.Angles, 40);

      // The two switches split the variant: positions 2 and 3 fill the area, positions 1 and 3
      // show markers, so 3 combines both and 0 is the plain line.
      switch(pos)
      {
        case 2:
        case 3:
          series1.Style = PolarStyle.Area;
          series1.PolarFillEffect.SetSolidColor(System.Drawing.Color.Gold);
          break;
      }

      switch(pos)
      {
        case 1:
        case 3:
        {
          series1.Markers.Visible = true;
          series1.Markers.Border.Width = 0;
          series1.Markers.Width = 2.0f;
          series1.Markers.Height = 2.0f;
          break;
        }
      }
    }

    // Sets up the chart for 2D Radar charts
    private void Create2DRadarChart(int pos, Xceed.Chart.Core.Chart chart)
    {
      chart.View.SetPredefinedProjection(PredefinedProjection.Orthogonal);
      chart.Axis(StandardAxis.Radar).MajorGridLine.Pattern = LinePattern.Dot;
      chart.Width = 70;
      chart.Height = 70;
      // Depth 0 keeps positions 0 to 3 flat; only position 4 sets a depth of 20 with an elevated
      // perspective.
      chart.Depth = 0;
      RadarSeries series1 = (RadarSeries)chart.Series.Add(SeriesType.Radar);
      series1.RadarBorder.Color = System.Drawing.Color.OrangeRed;
      series1.DataLabels.Mode = DataLabelsMode.None;
      series1.Values.ValueFormatting.Format = Xceed.Chart.Utilities.ValueFormat.CustomCharacter;
      series1.Values.ValueFormatting.CustomFormat = "  £  ";
      series1.Name = "Series1";
      series1.Markers.Border.Width = 0;

      series1.Markers.Width = 2.3f;
      series1.Markers.Height= 2.3f;
      // As in the polar builder, GDI gets Ellipse markers and any other device gets Cylinder
      // markers.
      series1.Markers.Style = this.m_renderDevice == RenderDevice.GDI? PointStyle.Ellipse : PointStyle.Cylinder;
      series1.Values.Add(10.4);
      series1.Values.Add(12.0);
      series1.Values.Add(11.1);
      series1.Values.Add(11.5);
      series1.Values.Add(9.8);

      switch(pos)
      {
        case 1: // marker
        {
          series1.Markers.Visible = true;
          break;
        }
        case 2: // area
        {
          series1.Style = RadarStyle.Area;
          series1.RadarFillEffect.SetSolidColor( System.Drawing.Color.Gold );
          break;
        }
        case 3: // marker + area
        {
          series1.Markers.Visible = true;
          series1.Style = RadarStyle.Area;
          series1.RadarFillEffect.SetSolidColor( System.Drawing.Color.Gold );
          break;
        }
        case 4: // marker + area + 3D
        {
          // Enable the series series1 marker.
          series1.Markers.Visible = true;
          // Set the series1 render style to Area
          series1.Style = RadarStyle.Area;
          // Fill the series1 region with Gold. Set the fill's transparency to 50%.
          series1.RadarFillEffect.SetSolidColor( System.Drawing.Color.Gold );
          // The 50 percent transparency lets the chart behind show through the filled area in the
          // 3D view.
          series1.RadarFillEffect.SetTransparencyPercent( 50 );
          // Switch to a 3/4 view for this chart (allows to see the chart's depth axis)
          chart.View.SetPredefinedProjection(PredefinedProjection.PerspectiveElevated);
          // Set the chart's depth so this is really 3D.
          chart.Depth = 20;
          break;
        }
        case 0:
        default:
        {
          break;
        }
      }
    }
#endregion

#region [3D Charts]

    // Sets up the chart for Surface charts
    private void CreateSurfaceChart(int pos, Xceed.Chart.Core.Chart chart)
    {
      chart.Width = 55;
      chart.Depth = 55;
      chart.Height = 36;

      // With the 20 by 20 grid below, ticks and labels every 5 data points give four steps along
      // each of the X and depth axes (20 / 5 = 4).
      chart.Axis(StandardAxis.PrimaryX).DimensionScale.NumberOfDataPointsBetweenTicks = 5;
      chart.Axis(StandardAxis.PrimaryX).DimensionScale.NumberOfDataPointsBetweenLabels = 5;
      chart.Axis(StandardAxis.Depth).SetMajorShowAtWall(ChartWallType.Floor, true);
      chart.Axis(StandardAxis.Depth).DimensionScale.NumberOfDataPointsBetweenTicks = 5;
      chart.Axis(StandardAxis.Depth).DimensionScale.NumberOfDataPointsBetweenLabels = 5;

      GridSurfaceSeries series1 = (GridSurfaceSeries)chart.Series.Add(SeriesType.GridSurface);
      // The grid size is set before FillSaddleSurface fills the series.
      series1.Data.SetGridSize(20,20);
      SampleDataGenerator.FillSaddleSurface(series1);

      switch(pos)
      {
        case 0:
        {
          chart.View.SetPredefinedProjection(PredefinedProjection.PerspectiveTilted);
          break;
        }
        case 1: // smmoth
        {
          series1.SmoothPalette=true;
          series1.FrameStyle=SurfaceFrameStyle.BlackFrameOnly;
          series1.Legend.Format = "1: 2";
          chart.View.SetPredefinedProjection(PredefinedProjection.PerspectiveTilted);
          break;
        }
        case 2: // flat
        {
          // The flat mode hides the left and back walls and the Y axis, uses average lighting and
          // looks straight down from the top.
          series1.DrawFlat = true;
          series1.PositionMode = SurfacePositionMode.Heights;
          chart.Wall(ChartWallType.Left).Visible = false;
          chart.Wall(ChartWallType.Back).Visible = false;
          chart.Axis(StandardAxis.PrimaryY).Visible = false;
          chart.LightModel.SetPredefinedScheme(LightScheme.Average);
          chart.View.SetPredefinedProjection(PredefinedProjection.OrthogonalTop);
          break;
        }
        case 3: // wire frame
        {
          series1.FillStyle = SurfaceFillStyle.White;
          series1.FrameStyle=SurfaceFrameStyle.ColoredFrame;
          chart.View.SetPredefinedProjection(PredefinedProjection.PerspectiveTilted);
          break;
        }
      }
    }
    // Sets up the chart for Mesh Surface charts
    private void CreateTriangulationChart(int pos, Xceed.Chart.Core.Chart chart)
    {
      chart.Width = 55;
      chart.Depth = 55;
      chart.Height = 36;

      // Both the X and depth axes use numeric scales with tick rounding turned off at the minimum
      // and maximum; the casts to AxisScaleValue expose those two flags.
      chart.Axis(StandardAxis.PrimaryX).ScaleMode = AxisScaleMode.Numeric;
      ((AxisScaleValue)chart.Axis(StandardAxis.PrimaryX).NumericScale).RoundToTickMax = false;
      ((AxisScaleValue)chart.Axis(StandardAxis.PrimaryX).NumericScale).RoundToTickMin = false;
      chart.Axis(StandardAxis.PrimaryX).MajorGridLine.Pattern = LinePattern.Dot;

      chart.Axis(StandardAxis.Depth).ScaleMode = AxisScaleMode.Numeric;
      ((AxisScaleValue)chart.Axis(StandardAxis.Depth).NumericScale).RoundToTickMax = false;
      ((AxisScaleValue)chart.Axis(StandardAxis.Depth).NumericScale).RoundToTickMin = false;
      chart.Axis(StandardAxis.Depth).SetMajorShowAtWall(ChartWallType.Floor, true);
      chart.Axis(StandardAxis.Depth).MajorGridLine.Pattern = LinePattern.Dot;

      // The data depends on the case: a spiral mesh for positions 0, 1 and 3, and a wave mesh on a
      // forced 20 by 20 grid for the flat position 2.
      MeshSurfaceSeries series1 = (MeshSurfaceSeries)chart.Series.Add(SeriesType.MeshSurface);

      switch(pos)
      {
        case 0:
        {
          SampleDataGenerator.FillSpiralMesh( series1 );
          chart.View.SetPredefinedProjection(PredefinedProjection.PerspectiveTilted);
          break;
        }
        case 1: // smmoth
        {
          SampleDataGenerator.FillSpiralMesh( series1 );
          series1.SmoothPalette=true;
          series1.Legend.Format = "1: 2";
          series1.FrameStyle=SurfaceFrameStyle.BlackFrameOnly;
          chart.View.SetPredefinedProjection(PredefinedProjection.PerspectiveTilted);
          break;
        }
        case 2: // flat
        {
          // very important : force a grid structure in the surface
          series1.Data.SetGridSize(20,20);
          SampleDataGenerator.FillWaveMesh(series1);
          series1.DrawFlat = true;
          series1.PositionMode = SurfacePositionMode.Heights;
          chart.Wall(ChartWallType.Left).Visible = false;
          chart.Wall(ChartWallType.Back).Visible = false;
          chart.Axis(StandardAxis.PrimaryY).Visible = false;
          chart.LightModel.SetPredefinedScheme(LightScheme.Average);
          chart.View.SetPredefinedProjection(PredefinedProjection.OrthogonalTop);
          break;
        }
        case 3: // wire frame
        {
          SampleDataGenerator.FillSpiralMesh( series1 );
          series1.FillStyle = SurfaceFillStyle.White;
          series1.FrameStyle=SurfaceFrameStyle.ColoredFrame;
          chart.View.SetPredefinedProjection(PredefinedProjection.PerspectiveTilted);
          break;
        }
      }
    }

    // Sets up the chart for 3D Shape charts
    private void Create3DShapeChart(int pos, Xceed.Chart.Core.Chart chart)
    {
      chart.Axis(StandardAxis.PrimaryX).ScaleMode = AxisScaleMode.Numeric;
      chart.Axis(StandardAxis.PrimaryX).SetMajorShowAtWall(ChartWallType.Back, true);
      chart.Axis(StandardAxis.PrimaryX).MajorGridLine.Pattern = LinePattern.Dot;
      chart.Axis(StandardAxis.PrimaryY).MajorGridLine.Pattern = LinePattern.Dot;

      ShapeSeries series1 = (ShapeSeries)chart.Series.Add(SeriesType.Shape);
      series1.Name = "Series1";
      series1.Legend.Format = "the same universal shape for all points";
      series1.DataLabels.Format = "shape ({X XValue1},{Y YValue1},{Z ZValue1})";
      series1.ShapeFillEffect.SetSolidColor(System.Drawing.Color.CornflowerBlue);
      switch(pos)
      {
        case 0:
        {
          // Each AddShape call passes six numbers per point. In this case the last three are the
          // same for every point, and only X sizes are in world units.
          series1.AddShape(2.5,1.0,1.0, 5.0,5.0,0.4);
          series1.AddShape(3.0,4.0,3.2, 5.0,6.0,0.4);
          series1.AddShape(4.0,5.9,4.1, 5.0,8.0,0.4);
          series1.AddShape(2.0,8.3,8.2, 5.0,4.0,0.4);
          series1.AddShape(4.0,9.1,4.7, 5.0,8.0,0.4);

          series1.XSizesUnits = MeasurementUnits.WorldDistance;
          series1.InflateMargins = true;
          series1.ShapeBorder.Width = 0;
          series1.ShapeStyle = BarStyle.Cylinder;
          series1.UseXValues = true;
          series1.UseZValues = false;
          // Cylinder shapes use X values but no Z values, and the bird view flattens the chart.
          ApplyBirdView(chart);
          break;
        }
        case 1:
        {
          series1.AddShape(2.5,1.0,1.0, 4.5,5.0,4.5);
          series1.AddShape(3.0,4.0,3.2, 4.5,6.0,4.5);
          series1.AddShape(4.0,5.9,4.1, 4.5,8.0,4.5);
          series1.AddShape(2.0,8.3,8.2, 4.5,4.0,4.5);
          series1.AddShape(4.0,9.1,4.7, 4.5,8.0,4.5);

          // Position 1 draws bars placed by both X and Z values, with X and Z sizes in world
          // units, inside a 55 by 39 by 55 perspective box.
          series1.ShapeStyle = BarStyle.Bar;
          series1.UseXValues = true;
          series1.UseZValues = true;

          series1.XSizesUnits = MeasurementUnits.WorldDistance;
          series1.ZSizesUnits = MeasurementUnits.WorldDistance;

          series1.InflateMargins = true;

          chart.Width = 55;
          chart.Height = 39;
          chart.Depth = 55;

          chart.View.SetPredefinedProjection(PredefinedProjection.PerspectiveTilted);
          chart.Axis(StandardAxis.Depth).ScaleMode = AxisScaleMode.Numeric;
          chart.Axis(StandardAxis.Depth).MajorGridLine.Pattern = LinePattern.Dot;
          chart.Axis(StandardAxis.Depth).SetMajorShowAtWall(ChartWallType.Floor, true);
          chart.Axis(StandardAxis.Depth).SetMajorShowAtWall(ChartWallType.Left, true);
          break;
        }
        case 2:
        {
          series1.AddShape(1.5,1.0,1.0, 12.7,12.7,12.7);
          series1.AddShape(6.9,4.0,3.2,  9.4, 9.4,9.4);
          series1.AddShape(3.3,5.9,4.1, 15.2,15.2,15.2);
          series1.AddShape(8.1,8.3,8.2,  4.5, 4.5,4.5);
          series1.AddShape(5.8,9.1,4.7,  2.5, 2.5,2.5);

          // Position 2 draws ellipsoids whose last three numbers are equal for each point, with
          // all three size units in world distance.
          series1.ShapeStyle = BarStyle.Ellipsoid;
          series1.UseXValues = true;
          series1.UseZValues = true;

          series1.XSizesUnits = MeasurementUnits.WorldDistance;
          series1.ZSizesUnits = MeasurementUnits.WorldDistance;
          series1.YSizesUnits = MeasurementUnits.WorldDistance;

          series1.InflateMargins = true;

          chart.Width = 55;
          chart.Height = 39;
          chart.Depth = 55;

          chart.View.SetPredefinedProjection(PredefinedProjection.PerspectiveTilted);
          chart.Axis(StandardAxis.Depth).ScaleMode = AxisScaleMode.Numeric;
          chart.Axis(StandardAxis.Depth).ScaleMode = AxisScaleMode.Numeric;
          chart.Axis(StandardAxis.Depth).MajorGridLine.Pattern = LinePattern.Dot;
          chart.Axis(StandardAxis.Depth).SetMajorShowAtWall(ChartWallType.Floor, true);
          chart.Axis(StandardAxis.Depth).SetMajorShowAtWall(ChartWallType.Left, true);
          break;
        }
      }
    }

    // Sets up the chart for 2D High-Low charts
    private void Create2DHighLowChart(int pos, Xceed.Chart.Core.Chart chart)
    {
      HighLowSeries series1 = (HighLowSeries)chart.Series.Add(SeriesType.HighLow);
      series1.Name = "Series1";
      series1.DataLabels.Mode = DataLabelsMode.None;
      series1.HighFillEffect.SetSolidColor(System.Drawing.Color.SlateBlue);
      series1.LowFillEffect.SetSolidColor(System.Drawing.Color.IndianRed);
      // High and low lists are generated separately, with the high bars filled SlateBlue and the
      // low bars IndianRed.
      SampleDataGenerator.AppendSampleSeries(series1.HighValues, 5, 2);
      SampleDataGenerator.AppendSampleSeries(series1.LowValues, 5, 1);
      chart.Axis(StandardAxis.Depth).Visible = false;

      switch(pos)
      {
        case 1: // with xvalues
        {
          // Explicit X values on a numeric X axis place each high-low pair at its own X value
          // instead of at its index.
          series1.UseXValues = true;
          series1.XValues.Add(11.2);
          series1.XValues.Add(14.6);
          series1.XValues.Add(15.5);
          series1.XValues.Add(19.0);
          series1.XValues.Add(20.1);

          chart.Axis(StandardAxis.PrimaryY).MajorGridLine.Pattern = LinePattern.Dot;
          chart.Axis(StandardAxis.PrimaryX).MajorGridLine.Pattern = LinePattern.Dot;
          chart.Axis(StandardAxis.PrimaryX).ScaleMode = AxisScaleMode.Numeric;
          chart.Axis(StandardAxis.PrimaryX).SetMajorShowAtWall(ChartWallType.Back, true);
          break;
        }
      }
    }
#endregion

#region [Utility]
    /// <summary>
    /// Used by the bubble builder and by shape position 0. It sets an orthogonal projection,
    /// zero-width back, left and floor walls and a hidden depth axis.
    /// </summary>
    private void ApplyBirdView(Xceed.Chart.Core.Chart chart)
    {
      chart.View.SetPredefinedProjection(PredefinedProjection.Orthogonal);
      chart.Wall(ChartWallType.Back).Width = 0;
      chart.Wall(ChartWallType.Left).Width = 0;
      chart.Wall(ChartWallType.Floor).Width = 0;
      chart.Axis(StandardAxis.Depth).Visible = false;
    }

    /// <summary>
    /// Used by several bar variants and by floating-bar positions 1 and 2. It sets the
    /// HorizontalLeft style, Average3 lighting and a 55 by 70 size.
    /// </summary>
    private void AttenuateChart(Xceed.Chart.Core.Chart obj)
    {
      obj.PredefinedChartStyle = PredefinedChartStyle.HorizontalLeft;
      obj.LightModel.SetPredefinedScheme(LightScheme.Average3);
      obj.Width = 55;
      obj.Height = 70;
    }

    /// <summary>
    /// Switches to per-data-point fills and appends five fills. It adds rather than replaces, which
    /// does not pile up here because every caller passes the appearance of a series created just
    /// after the control was cleared.
    /// </summary>
    private void ApplyAppearance(Appearance obj)
    {
      obj.FillMode = AppearanceFillMode.DataPoints;
      obj.FillEffects.Add(new FillEffect(System.Drawing.Color.Red));
      obj.FillEffects.Add(new FillEffect(System.Drawing.Color.Yellow));
      obj.FillEffects.Add(new FillEffect(System.Drawing.Color.PaleGreen));
      obj.FillEffects.Add(new FillEffect(System.Drawing.Color.CornflowerBlue));
      obj.FillEffects.Add(new FillEffect(System.Drawing.Color.MediumOrchid));
    }
#endregion
  }
}
