/*
 * A collapsible section of a PanelBar, made of a caption bar docked at the top and a
 * ContainerPanel that is created when first needed. At run time, other controls added to the band
 * are moved into that panel. Clicking the caption of a collapsed band calls Expand, which
 * collapses the parent's expanded band, marks this one expanded and asks the PanelBar to lay its
 * bands out again. AnimateExpand is a sliding alternative: RunExpandAnimation shrinks the expanded
 * band step by step while growing this one and shifting the bands between them. GetAvailableHeight
 * works out how tall a band can be from the caption heights of all bands in the PanelBar.
 */
using System;
using System.Windows.Forms;
using System.Drawing;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Threading;

namespace Xceed.Chart.UIControls
{
  [ToolboxItem(false)]
  [Designer(typeof (BandDesigners.BandDesigner))]
  public class Band : System.Windows.Forms.UserControl
  {
    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
    public Band() {
      // All painting happens in WM_PAINT and is double buffered, so resizing bands during a slide
      // does not flicker.
      this.SetStyle( ControlStyles.AllPaintingInWmPaint, true );
      this.SetStyle( ControlStyles.UserPaint, true );
      this.SetStyle( ControlStyles.DoubleBuffer, true );
      // DefaultHeight starts at 20 and CaptionSize at 22. The caption bar takes its height from
      // CaptionSize and is docked to the top of the band.
      this.DefaultHeight = 20;
      this.CaptionSize = 22;
      this.CaptionBar = new BandButtons.BandHeaderButton();
      this.CaptionBar.Height = CaptionSize;
      this.CaptionBar.Dock = DockStyle.Top;
      this.CaptionBar.Parent = this;             
    }

    void CaptionBar_Click(object sender, EventArgs e)
    {
      // Only a collapsed band reacts, so clicking the caption of the expanded band leaves it as it
      // is.
      if( CurrentState == BandState.Collapsed )
        Expand();
    }

    protected override void OnLoad(EventArgs e)
    {
      base.OnLoad (e);
      // The click handler is attached when the band loads. Sending the caption bar to the back of
      // the z-order makes top docking place it first, so it sits above the body.
      this.CaptionBar.Click += new EventHandler(CaptionBar_Click);
      this.CaptionBar.SendToBack();
    }

    protected override void OnControlAdded( ControlEventArgs e )
    {
      base.OnControlAdded (e);

      // Nothing to do for the caption bar and the container panel themselves.
      if( e.Control == CaptionBar || e.Control == BodyPanel )
        return;

      // The caption bar always should be the first Control
      // so if one was added, we need to send it back.
      //
      CaptionBar.SendToBack();

      if( this.DesignMode )
        return;

      // When in design time, ignore it to prevent the user
      // from overriding the Container's behavior.
      //
      if( BodyPanel == null )
      {
        // Adding the new panel re-enters OnControlAdded for the panel itself. The early return
        // above skips that call because BodyPanel is already assigned.
        BodyPanel = new ContainerPanel();
        this.Controls.Add( BodyPanel );
      }

      // At run time each added control is moved into the body panel.
      BodyPanel.Controls.Add( e.Control );
    }

    [Browsable( false )]
    [EditorBrowsable(EditorBrowsableState.Never)]
    public ContainerPanel ContainerPanel
    {
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
      get
      {
        // The panel is created the same way OnControlAdded creates it, so both paths share one
        // panel.
        if( BodyPanel == null )
        {
          BodyPanel = new ContainerPanel();
          this.Controls.Add( BodyPanel );
        }

        return BodyPanel;
      }
    }

    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
    internal BandButtons.BandHeaderButton GetCaptionBar()
    {
      return CaptionBar;
    }

    [CategoryAttribute("Xceed Band")]
    [DescriptionAttribute( "Gets or sets the description for a Band object. The description will appear as a tooltip as the user moves the mouse over the caption of the band." )]
    [DefaultValue( null )]
    public string Description
    {
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
      get
      {
        return DescriptionText;
      }
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
      set
      {
        DescriptionText = value;
        // The description also serves as the caption bar's tooltip text.
        CaptionBar.toolTip.SetToolTip( CaptionBar, DescriptionText );
      }
    }

    [Browsable(false)]
    public BandState State
    {
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
      get
      {
        return CurrentState;
      }
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
      set
      {
        // The new value is stored only when it differs, this band is not already expanded and the
        // parent PanelBar reports no expanded band. In every other case the call is ignored.
        if( CurrentState == value)
          return;

        if( CurrentState == BandState.Expanded)
          return;
      
        if( ( (Xceed.Chart.UIControls.PanelBar)this.Parent ).GetExpandedBand() != null )
          return;

        CurrentState = value;
      }
    }

    [CategoryAttribute("Xceed Band")]
    [DescriptionAttribute( "Gets or sets the caption for the band" )]
    [DefaultValue( null )]
    public string Caption
    {
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
      get{ 
        return CaptionBar.Text;
      }
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
      set{ 
        this.CaptionBar.Text = value;
        // Refresh repaints the caption bar at once with the new text.
        this.CaptionBar.Refresh();
      }
    }

    [CategoryAttribute("Xceed Band")]
    [DescriptionAttribute( "Gets or sets the height of the band caption." )]
    [DefaultValue( 22 )]
    public int CaptionHeight
    {
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
      get
      {
        return this.CaptionSize;
      }
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
      set
      {
        this.CaptionSize = value;
        // The stored size and the bar's height are kept equal, because GetAvailableHeight and the
        // expand animation read CaptionSize rather than the bar.
        this.CaptionBar.Height = value;
      }
    }

    [EditorBrowsable( EditorBrowsableState.Never )]
    [Browsable( false )]
    [DefaultValue( typeof( DockStyle ), "Top")]
    public new DockStyle Dock
    {
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
      get
      {
        return base.Dock;
      }
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
      set
      {
        // Any dock style other than Top is silently ignored.
        if( value != DockStyle.Top )
          return;

        base.Dock = value;
      }
    }

    public int CaptionImageIndex
    {
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
      get
      {
        return CaptionBar.imageIndex;
      }
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
      set
      {
        // The index is stored on the caption bar, and the bar is repainted to show the new image.
        CaptionBar.imageIndex = value;
        CaptionBar.Refresh();
      }
    }

    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
    internal void Expand() {
      // Without a PanelBar parent nothing happens.
      PanelBar cmd = (this.Parent as Xceed.Chart.UIControls.PanelBar);
      if( cmd == null )
        return;

      Band previous = cmd.GetExpandedBand();
      // The previously expanded band is collapsed first, so the old band and this one are not both
      // marked expanded. Both states are set before LayoutControls runs, and the caption bars are
      // repainted after it.
      if( previous != null )
        previous.CurrentState = BandState.Collapsed;

      CurrentState = BandState.Expanded;
      cmd.LayoutControls();

      if( previous != null )
        previous.CaptionBar.Refresh();

      CaptionBar.Refresh();
    }

    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
    internal int GetAvailableHeight()
    {
      PanelBar ctl = this.Parent as PanelBar;
      if( ctl == null )
        return 0;

      int sumOfCollapsedTags = 0;
      foreach( Band c in ctl.Controls )
      {
        // Every child of the PanelBar is treated as a Band, and each contributes its caption
        // height less one pixel.
        sumOfCollapsedTags += ( c.CaptionSize - 1 );
      }

      int panelHeight = ctl.BorderWidth * 2 + 2;

      // This band's own caption size is added back, and the result never drops below one caption
      // height. Example: a PanelBar 300 pixels high with BorderWidth 1 and three bands with
      // 22-pixel captions gives a collapsed sum of 63 and a border allowance of 4, so the height
      // is 300 - 63 + 22 - 4 = 255.
      int height = ctl.Height - 
        sumOfCollapsedTags + CaptionSize - panelHeight;

      return Math.Max( CaptionSize, height );
    }

    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
    protected virtual void AnimateExpand()
    {
      Band current = 
        ( (Xceed.Chart.UIControls.PanelBar)this.Parent ).GetExpandedBand();

      // With no band expanded there is nothing to slide, so this band is expanded and laid out at
      // once.
      if( current == null )
      {
        CurrentState = BandState.Expanded;
        ((Xceed.Chart.UIControls.PanelBar)this.Parent).LayoutControls();
        return;
      }

      // Sleep(0) yields the rest of the time slice. BeginInvoke posts RunExpandAnimation to the
      // control's UI thread, where the message loop runs it later.
      System.Threading.Thread.Sleep( 0 );
      ThreadStart ts = new ThreadStart( RunExpandAnimation );
      this.BeginInvoke( ts );
    }

    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
    internal void RunExpandAnimation()
    {
      Band current = 
        ( (Xceed.Chart.UIControls.PanelBar)this.Parent ).GetExpandedBand();

      // Auto-scrolling is turned off on both bodies while their heights change and turned back on
      // once the slide ends.
      this.ContainerPanel.AutoScroll = false;
      current.ContainerPanel.AutoScroll = false;

      int currentIndex = this.Parent.Controls.IndexOf( current );
      int thisIndex = this.Parent.Controls.IndexOf( this );

      // The step grows with the distance between the bands, so a longer slide still finishes in
      // roughly the same number of iterations; adjacent bands use the smallest step.
      int step  = 5 * Math.Abs( currentIndex - thisIndex );
      // The loop stops once the expanded band is down to its caption height plus one pixel, and
      // the last step is clipped to land exactly there. Example: bands two apart give a step of
      // 10, so a height of 100 with a 22-pixel caption shrinks to 90, 80 and so on down to 30,
      // then by 7 to 23.
      while( current.Height > current.CaptionSize + 1 )
      {
        if( current.Height - step <= current.CaptionSize + 1 )
          step = current.Height - current.CaptionSize - 1;

        // When this band comes later in the parent's collection, the controls from this one back
        // to just after the expanded band move up by the step. Otherwise the controls after this
        // one up to the expanded band move down. Both heights change by the same step, so their
        // total stays constant.
        if( thisIndex > currentIndex )
        {
          current.Height -= step;
          this.Height += step;

          for( int i = thisIndex; i > currentIndex; i-- )
          {
            Control ctrl = this.Parent.Controls[i];
            ctrl.Location = new Point(
              ctrl.Location.X, ctrl.Location.Y - step );
          }
        }
        else
        {
          for( int i = thisIndex + 1; i <= currentIndex; i++ )
          {
            Control ctrl = this.Parent.Controls[i];
            ctrl.Location = new Point(
              ctrl.Location.X, ctrl.Location.Y + step );
          }
          current.Height -= step;
          this.Height += step;
        }
      }

      // The states are swapped only after the slide finishes, and then both caption bars are
      // repainted.
      CurrentState         = BandState.Expanded;
      current.CurrentState = BandState.Collapsed;
      
      this.CaptionBar.Refresh();
      current.CaptionBar.Refresh();

      this.ContainerPanel.AutoScroll = true;
      current.ContainerPanel.AutoScroll = true;
      
      System.Threading.Thread.Sleep( 0 );
    }

    internal int DefaultHeight;
    /// <summary>
    /// Caption height in pixels, kept equal to the caption bar's Height by CaptionHeight.
    /// </summary>
    internal int CaptionSize;
    internal string DescriptionText;
    internal BandButtons.BandHeaderButton CaptionBar;
    internal BandState CurrentState;
    /// <summary>
    /// Stays null until OnControlAdded or the ContainerPanel getter creates it.
    /// </summary>
    internal ContainerPanel BodyPanel;
  }
}
