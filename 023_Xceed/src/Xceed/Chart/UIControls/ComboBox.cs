using System;
using System.Drawing;
using System.Windows.Forms;
using System.ComponentModel;

using Xceed.Chart.Utilities;

namespace Xceed.Chart.UIControls
{
  /// <summary>
  /// Represent a ComboBox with additionnals propiertes.
  /// </summary>
  [ToolboxItem( false )]
  public class ComboBox : System.Windows.Forms.ComboBox
  {
    /// <summary>
    /// When true, the flat border and the drop button are highlighted on hover and on focus, and
    /// repainted as the mouse enters or leaves.
    /// </summary>
    internal bool mouseSelect;
    internal bool isMouseOver;
    internal Command command;
    /// <summary>
    /// Only Flat changes the painting. Any other value leaves the stock drawing and message
    /// handling in place.
    /// </summary>
    internal ControlAppearance appearance;

    /// <summary>
    /// Initializes a new instance of the ComboBox class.
    /// </summary>
    public ComboBox()
    {
      mouseSelect = false;
      appearance = ControlAppearance.Default;
      command = null;
    }

    /// <summary>
    /// Event fired when the SelectedText property is changed
    /// </summary>
    public event EventHandler SelectedTextChanged;


    /// <summary>
    /// Catch the OnMouseEnter event.
    /// </summary>
    /// <param name="e"></param>
    protected override void OnMouseEnter( EventArgs e )
    {
      // A repaint is needed only when Flat and hover highlighting are both on and the control
      // lacks focus. When focused, the highlight is already drawn.
      if ( appearance == ControlAppearance.Flat && !this.Focused && mouseSelect )
        this.Refresh();

      isMouseOver = true;

      base.OnMouseEnter( e );
    }

    /// <summary>
    /// Catch the OnMouseLeave event.
    /// </summary>
    /// <param name="e"></param>
    protected override void OnMouseLeave( EventArgs e )
    {
      if ( appearance == ControlAppearance.Flat && !this.Focused && mouseSelect )
        this.Refresh();

      isMouseOver = false;

      base.OnMouseLeave( e );
    }

    /// <summary>
    /// Catch the OnMouseMove event.
    /// </summary>
    /// <param name="e"></param>
    protected override void OnMouseMove( MouseEventArgs e )
    {
      // Handles a mouse move that arrives without a preceding enter, for example after a selection
      // cleared the hover flag.
      if ( mouseSelect && !isMouseOver )
      {
        this.Refresh();
        isMouseOver = true;
      }

      base.OnMouseMove( e );
    }

    /// <summary>
    /// Catch the OnMouseDown event.
    /// </summary>
    /// <param name="e"></param>
    protected override void OnMouseDown( MouseEventArgs e )
    {
      // A control that cannot take focus opens its list on any click, because it never gets focus
      // to do so itself.
      if ( !this.Focused && this.Selectable == false )
        this.DroppedDown = true;

      base.OnMouseDown( e );
    }


    /// <summary>
    /// Catch the OnMouseUp event.
    /// </summary>
    /// <param name="e"></param>
    protected override void OnMouseUp( MouseEventArgs e )
    {
      if ( appearance == ControlAppearance.Flat && e.Button == MouseButtons.Left )
        this.Refresh();

      base.OnMouseUp( e );
    }


    /// <summary>
    /// Catch the OnEnter event.
    /// </summary>
    /// <param name="e"></param>
    protected override void OnEnter( EventArgs e )
    {
      base.OnEnter( e );
      // Hands focus straight back to the parent when the control is not selectable. This needs a
      // parent.
      if ( !( this.GetStyle( ControlStyles.Selectable ) ) )
        this.Parent.Focus();
    }


    /// <summary>
    /// Catch the OnLostFocus event.
    /// </summary>
    /// <param name="e"></param>
    protected override void OnLostFocus( EventArgs e )
    {
      if ( appearance == ControlAppearance.Flat && mouseSelect )
        this.Refresh();

      base.OnLostFocus( e );
    }


    /// <summary>
    /// Catch the OnGotFocus event.
    /// </summary>
    /// <param name="e"></param>
    protected override void OnGotFocus( EventArgs e )
    {
      if ( appearance == ControlAppearance.Flat && mouseSelect )
        this.Refresh();

      base.OnGotFocus( e );
    }


    /// <summary>
    /// Catch the OnKeyDown event.
    /// </summary>
    /// <param name="e"></param>
    protected override void OnKeyDown( KeyEventArgs e )
    {
      base.OnKeyDown( e );

      // The event is raised only in the editable DropDown style. Pressing Return in the other
      // styles raises nothing.
      if ( this.DropDownStyle != ComboBoxStyle.DropDown )
        return;

      if ( e.KeyCode == Keys.Return )
      {
        if ( this.SelectedTextChanged != null )
          SelectedTextChanged( this, new EventArgs() );
      }
    }


    /// <summary>
    /// Catch the OnMeasureItem event.
    /// </summary>
    /// <param name="e"></param>
    protected override void OnMeasureItem( MeasureItemEventArgs e )
    {
      // set the width of the drop down menu:
      // each item in the combobox is compared of the other to determine which
      // is longest and resizes the dropdowns width accordingly
      // -----------------------------------------------------------------
      object item = this.Items[ e.Index ];
      // The drop-down only grows with each measured item and never shrinks. Its width is the
      // widest text plus 4 pixels plus a scroll bar, so 120 pixels of text with a 17-pixel bar
      // gives 141.
      SizeF size = e.Graphics.MeasureString( item.ToString(), this.Font ).ToSize();

      int width = (int) size.Width + 4 + SystemInformation.VerticalScrollBarWidth;
      this.DropDownWidth = Math.Max( width, this.DropDownWidth );
    }


    /// <summary>
    /// Catch the OnDrawItem event.
    /// </summary>
    /// <param name="e"></param>
    protected override void OnDrawItem( DrawItemEventArgs e )
    {
      if ( appearance != ControlAppearance.Flat )
      {
        base.OnDrawItem( e );
        return;
      }

      // A negative index is passed when the list is empty or has no item to draw, so nothing is
      // painted.
      if ( e.Index < 0 )
        return;

      Graphics gr = e.Graphics;
      object item = this.Items[ e.Index ];

      bool selected = false;

      Color backBrush = this.BackColor;

      // A disabled control fills items with the parent's background and draws no text.
      if ( !this.Enabled )
        backBrush = this.Parent.BackColor;

      e.Graphics.FillRectangle( new SolidBrush( backBrush ), e.Bounds );

      if ( !this.Enabled )
        return;

      if ( ( e.State & DrawItemState.Selected ) != 0 )
      {
        backBrush = DrawHelper.CalculateColor( SystemColors.Highlight, SystemColors.ControlLightLight, 100 );
        selected = true;
      }
      else
      {
        backBrush = this.BackColor;
      }

      Rectangle rect = e.Bounds;
      // Shrinks the rectangle by one pixel in each direction, so the outline's right and bottom
      // edges stay inside the item bounds.
      rect.Width -= 1;
      rect.Height -= 1;

      gr.FillRectangle( new SolidBrush( backBrush ), e.Bounds );

      if ( selected )
        gr.DrawRectangle( SystemPens.Highlight, rect );

      StringFormat strFormat = new StringFormat();
      strFormat.LineAlignment = StringAlignment.Center;
      strFormat.Alignment = StringAlignment.Near;

      string text = item.ToString();
      // Display text gets spaces inserted before capitals, while the stored item is left as it is.
      text = CommonFunctions.InsertSpacesBeforeUppers( text );

      gr.DrawString( text, this.Font, new SolidBrush( this.ForeColor ), e.Bounds, strFormat );
    }


    /// <summary>
    /// Catch the WndProc event.
    /// </summary>
    /// <param name="m"></param>
    [System.Security.Permissions.SecurityPermissionAttribute( System.Security.Permissions.SecurityAction.LinkDemand, Flags = System.Security.Permissions.SecurityPermissionFlag.UnmanagedCode )]
    protected override void WndProc( ref Message m )
    {
      if ( appearance != ControlAppearance.Flat )
      {
        base.WndProc( ref m );
        return;
      }

      switch ( m.Msg )
      {
        case 0xF: //WM_PAINT
          {
            // Flat painting draws over the native painting after it finishes, so the border and
            // button are drawn last.
            base.WndProc( ref m );
            PaintBorderAndButton();
            return;
          }
        case 0x85: // WM_NCPAINT
          {
            // The non-client frame is left unpainted, so only the custom border shows.
            m.Result = IntPtr.Zero;
            return;
          }
      }

      base.WndProc( ref m );
    }


    /// <summary>
    /// An event was raised when you select an item in the combobox.
    /// </summary>
    /// <param name="e"></param>
    protected override void OnSelectionChangeCommitted( EventArgs e )
    {
      // The dropped list has closed, so the hover state is cleared and the next mouse move
      // rehighlights the control.
      isMouseOver = false;

      if ( mouseSelect )
        this.Refresh();

      if ( this.command != null )
        this.command.Execute( this.SelectedItem );

      base.OnSelectionChangeCommitted( e );
    }


    /// <summary>
    /// An event was raised when the system colors are modified
    /// </summary>
    /// <param name="e"></param>		
    protected override void OnSystemColorsChanged( EventArgs e )
    {
      // Recreates the handle so the flat drawing picks up the new system colors.
      if ( appearance == ControlAppearance.Flat )
        this.RecreateHandle();

      base.OnSystemColorsChanged( e );
    }


    internal void DrawBorder( Graphics gr )
    {
      Rectangle borderRect = this.ClientRectangle;
      borderRect.Width -= 1;
      borderRect.Height -= 1;
      Point mousePt = this.PointToClient( System.Windows.Forms.Control.MousePosition );
      bool onCtrl = this.ClientRectangle.Contains( mousePt );
      Pen pen = new Pen( this.Parent.BackColor );

      // With hover highlighting on, the border is highlighted when the control is hovered, focused
      // or open, and blends into the parent otherwise. Without it, the border is always dark.
      if ( mouseSelect && ( onCtrl || this.Focused || this.DroppedDown ) )
        pen.Color = SystemColors.Highlight;
      else if ( mouseSelect )
        pen.Color = this.Parent.BackColor;
      else
        pen.Color = SystemColors.ControlDarkDark;

      gr.DrawRectangle( pen, borderRect );

      // Inside border.
      borderRect.Inflate( -1, -1 );
      // The inner one-pixel ring is painted in the control's back color to cover the native 3-D
      // edge.
      pen.Color = this.BackColor;
      gr.DrawRectangle( pen, borderRect );

      pen.Dispose();
    }


    internal void DrawDropButton( Graphics gr )
    {
      SolidBrush bkgrBrush = new SolidBrush( SystemColors.Control );
      Pen pen = new Pen( this.BackColor );
      Color textColor = this.ForeColor;

      Rectangle buttonRect = this.GetDropButtonRect();

      Point mousePt = this.PointToClient( System.Windows.Forms.Control.MousePosition );
      bool dragging = MouseButtons == MouseButtons.Left;
      bool onCtrl = this.ClientRectangle.Contains( mousePt );

      // Shows the button as pressed only while the left button is held and the list is open.
      if ( dragging && this.DroppedDown )
      {
        if ( mouseSelect )
          bkgrBrush.Color = DrawHelper.CalculateColor( SystemColors.Highlight, SystemColors.ControlLightLight, 160 );
        else
          bkgrBrush.Color = SystemColors.ControlDark;
        textColor = SystemColors.Window;
      }
      else if ( onCtrl || this.Focused )
      {
        if ( mouseSelect )
          bkgrBrush.Color = DrawHelper.CalculateColor( SystemColors.Highlight, SystemColors.ControlLightLight, 100 );
      }
      gr.FillRectangle( bkgrBrush, buttonRect );

      if ( mouseSelect && !onCtrl && !this.Focused && !this.DroppedDown )
      {
        buttonRect.Width -= 1;
        buttonRect.Height -= 1;
        gr.DrawRectangle( pen, buttonRect );
        buttonRect.Width += 1;
        buttonRect.Height += 1;
      }

      // Draw the split line
      if ( mouseSelect )
      {
        pen.Color = SystemColors.Highlight;
        if ( onCtrl || this.Focused || this.DroppedDown )
          gr.DrawLine( pen, buttonRect.Left, 0, buttonRect.Left, this.Bottom );
      }
      else
      {
        pen.Color = SystemColors.ControlDarkDark;
        gr.DrawLine( pen, buttonRect.Left, 0, buttonRect.Left, this.Bottom );
      }

      StringFormat format = new StringFormat();
      format.LineAlignment = StringAlignment.Center;
      format.Alignment = StringAlignment.Center;
      if ( !this.Enabled )
        textColor = SystemColors.GrayText;
      bkgrBrush.Color = textColor;
      Font dropDownIndicatorFont = new Font( "Marlett", this.Font.SizeInPoints );
      // In the Marlett symbol font, the glyph for "6" draws the drop-down arrow.
      gr.DrawString( "6", dropDownIndicatorFont, bkgrBrush, buttonRect, format );

      pen.Dispose();
      bkgrBrush.Dispose();
      dropDownIndicatorFont.Dispose();
    }


    internal void PaintBorderAndButton()
    {
      Graphics gr = this.CreateGraphics();

      DrawBorder( gr );
      DrawDropButton( gr );


      gr.Dispose();
    }

    /// <summary>
    /// Gets the button's bounds rectangle.
    /// </summary>
    /// <returns>A rectangle with the button dimensions.</returns>
    internal Rectangle GetDropButtonRect()
    {
      int buttonWidth = SystemInformation.VerticalScrollBarWidth;

      // The button is one pixel wider than a scroll bar and sits 2 pixels from the right edge,
      // inset 1 pixel at the top and bottom.
      Rectangle buttonRect = new Rectangle( this.Width - buttonWidth - 2, 1, buttonWidth + 1, this.Height - 2 );

      return buttonRect;
    }


    #region Public Properties

    /// <summary>
    /// Gets or sets the command of the control.
    /// </summary>
    [Browsable( false )]
    public Command Command
    {
      get
      {
        return command;
      }
      set
      {
        command = value;
        if ( command != null )
        {
          // A new ToolTip is created each time a non-null command is set. A null command leaves
          // any earlier tooltip in place.
          ToolTip tip = new ToolTip();
          tip.AutomaticDelay = 300;
          tip.SetToolTip( this, command.Description );
        }
      }
    }

    /// <summary>
    /// Gets or sets a value whether the controlwill be automatically selected/deselected on mouse hover/leave
    /// </summary>
    [DefaultValue( false )]
    [Description( "Gets or sets a value whether the controlwill be automatically selected/deselected on mouse hover/leave" )]
    public bool MouseSelect
    {
      get
      {
        return mouseSelect;
      }
      set
      {
        mouseSelect = value;
      }
    }


    /// <summary>
    /// Gets or sets the ControlAppearance value for the combobox.
    /// </summary>
    [Description( "Gets or sets the ControlAppearance value for the combobox." )]
    [DefaultValue( ControlAppearance.Default )]
    public ControlAppearance Appearance
    {
      get
      {
        return appearance;
      }
      set
      {
        if ( value == appearance )
          return;

        appearance = value;
        // A recreated handle makes the new appearance take effect.
        this.RecreateHandle();
      }
    }

    /// <summary>
    /// Gets or sets the value that specifies whether the control can receive focus.
    /// </summary>
    [DefaultValue( true )]
    public bool Selectable
    {
      get
      {
        return this.GetStyle( ControlStyles.Selectable );
      }
      set
      {
        this.SetStyle( ControlStyles.Selectable, value );
        // Keeps tab navigation consistent with whether the control can take focus.
        this.TabStop = value;
      }
    }
    #endregion
  }
}
