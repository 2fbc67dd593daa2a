/*
 * An owner-drawn list box whose items are ListBoxItem objects with an optional image, drawn with a
 * shaded left column, a blended selection color and an optional focus rectangle.
 * CreateItemCollection swaps in a ListBoxItemCollection, so Items yields ListBoxItem values.
 * OnDrawItem only records each item's fill color in RedrawItems and invalidates its bounds.
 * OnPaint then walks the visible rows, sets the fill color of items not recorded from their
 * selection state, draws each through DrawListItem and clears the record. DrawListItem counts an
 * item as selected when its fill color equals SelectionColor, so the two must stay in step.
 */
using System;
using System.Windows.Forms;
using System.Drawing;
using System.ComponentModel;
using System.Collections;
using System.Security.Permissions;

namespace Xceed.Chart.UIControls
{
  [EditorBrowsable(EditorBrowsableState.Never)]
  [ToolboxItem(false)]
  public class ListBox : System.Windows.Forms.ListBox
  {
    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
    public ListBox() {
      // User painting with double buffering routes all drawing through OnPaint. Fixed 22-pixel
      // rows fit the 16-pixel images with 3 pixels above and below.
      this.SetStyle( ControlStyles.UserPaint, true );
      this.SetStyle( ControlStyles.AllPaintingInWmPaint, true );
      this.SetStyle( ControlStyles.DoubleBuffer, true );

      this.BackColor = SystemColors.Control;
      this.DrawMode = DrawMode.OwnerDrawFixed;
      this.ItemHeight = 22;
      this.ResizeRedraw = true;

      // InitDefault must run before anything paints, because drawing reads TextFormat,
      // SelectionColor and RedrawItems.
      this.InitDefault();

      LeftColumnVisible = true;
      FocusRectVisible = true;
    }

    [DefaultValue(null)]
    public ImageList ImageList
    {
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
      get
      {
        return ImageSource;
      }
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
      set
      {
        ImageSource = value;
        // Changing the image list repaints the control at once.
        this.Refresh();
      }
    }

    [EditorBrowsable( EditorBrowsableState.Never )]
    [Browsable( false )]
    public new int ItemHeight
    {
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
      get
      {
        return base.ItemHeight;
      }
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
      set
      {
        base.ItemHeight = value;
      }
    }

    [EditorBrowsable( EditorBrowsableState.Never )]
    [Browsable( false )]
    public new ListBoxItemCollection Items
    {
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
      get
      {
        // The as-cast succeeds because CreateItemCollection supplies a ListBoxItemCollection.
        return base.Items as ListBoxItemCollection;
      }
    }

    [EditorBrowsable( EditorBrowsableState.Never )]
    [Browsable( false )]
    public new DrawMode DrawMode
    {
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
      get
      {
        return base.DrawMode;
      }
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
      set
      {
        base.DrawMode = value;
      }
    }


    [DefaultValue( true )]
    public bool HasLeftColumn
    {
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
      get
      {
        return LeftColumnVisible;
      }
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
      set
      {
        LeftColumnVisible = value;
        this.Refresh();
      }
    }

    [DefaultValue( true )]
    [Description( "Indicates whether the last selected listbox item will display focus rectangle if the listbox is focused." )]
    public bool ShowFocus
    {
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
      get
      {
        return FocusRectVisible;
      }
      [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
      set
      {
        FocusRectVisible = value;
        this.Refresh();
      }
    }

    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
    protected override void OnGotFocus( EventArgs e )
    {
      // Selecting the first item when focus arrives with nothing selected gives the focus
      // rectangle a row to appear on. An empty list is left alone.
      if( this.SelectedItem == null && this.Items.Count > 0 )
        this.SelectedIndex = 0;

      base.OnGotFocus( e );
    }

    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
    protected override ListBox.ObjectCollection CreateItemCollection()
    {
      return new ListBoxItemCollection( this );
    }

    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
    protected override void OnSystemColorsChanged( EventArgs e )
    {
      // The selection color is recomputed from the new system colors with the same blend weight of
      // 180 that InitDefault uses.
      SelectionColor = DrawHelper.CalculateColor(
        SystemColors.ControlLightLight, SystemColors.Highlight, 180 );

      base.OnSystemColorsChanged( e );
    }

    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
    protected override void OnDrawItem( DrawItemEventArgs e )
    {
      // Indices outside the item range are ignored, including the -1 an empty list reports.
      if( e.Index < 0 || e.Index > this.Items.Count - 1 )
        return;

      ListBoxItem item = this.Items[ e.Index ];
      if( item == null )
      {
        base.OnDrawItem( e );
        return;
      }

      if( ( e.State & DrawItemState.Selected ) != 0 )
      {
        // The fill color chosen here tells DrawListItem whether the item is selected. Adding the
        // item to RedrawItems keeps OnPaint from overwriting that color.
        item.FillColor = SelectionColor;
      }
      else
      {
        item.FillColor = SystemColors.Window;
      }

      RedrawItems.Add( item );

      // Drawing is deferred to OnPaint by invalidating the item's bounds.
      this.Invalidate( e.Bounds );
    }
    
    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
    protected override void OnPaint( PaintEventArgs e )
    {
      Rectangle rect = this.ClientRectangle;
      Point p = new Point( rect.Left + 1, this.ClientRectangle.Bottom - 2 );
      // The row just inside the bottom-left corner is the last visible one; -1 means the rows end
      // above the bottom, so the last item is used. Example: with 22-pixel rows, a 100-pixel
      // client area, TopIndex 0 and ten items, the point hits index 4 and rows 0 to 4 are drawn.
      // With three items the point misses and rows 0 to 2 are drawn.
      int lastItemIndex = this.IndexFromPoint( p );
      if( lastItemIndex == -1 )
        lastItemIndex = this.Items.Count - 1;

      int count = this.Items.Count;
      if( count == 0 )
        return;

      for( int i = this.TopIndex; i <= lastItemIndex; i++)
      {
        if( i <= count - 1 )
        {
          ListBoxItem item = this.Items[ i ];
          if( item != null )
          {
            if( !RedrawItems.Contains( item ) )
            {
              if( this.GetSelected( i ) )
              {
                item.FillColor = SelectionColor;
              }
              else
              {
                item.FillColor = SystemColors.Window;
              }
            }

            this.DrawListItem( e.Graphics, i);
          }
        }
      }

      // Recorded fill colors apply to one paint pass only.
      RedrawItems.Clear();
    }

    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
    protected virtual Rectangle GetImageRect( Rectangle r )
    {
      // The image square is 16 by 16, set 3 pixels in from the left and centred vertically. With
      // 22-pixel rows its top is 3 pixels down.
      return new Rectangle( r.Left + 3, r.Top + ( r.Height - 16 ) / 2, 16, 16 );
    }

    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
    protected virtual void InitDefault()
    {
      TextFormat = new StringFormat();
      TextFormat.LineAlignment = StringAlignment.Center;
      TextFormat.Alignment = StringAlignment.Near;
      TextFormat.FormatFlags = StringFormatFlags.NoWrap;
      TextFormat.Trimming = StringTrimming.Character;

      SelectionColor = DrawHelper.CalculateColor(
        SystemColors.ControlLightLight, SystemColors.Highlight, 180 );

      RedrawItems = new ArrayList();
    }

    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
    protected virtual void DrawListItem( Graphics g, int index )
    {
      ListBoxItem item = this.Items[ index ];
      if( item == null )
        return;

      bool selected = ( item.FillColor == SelectionColor );
      Rectangle itemRect = this.GetItemRectangle( index );
      Rectangle imageRect = this.GetImageRect( itemRect );

      // The left column starts at the row's left edge and is 25 pixels wide, and the text starts
      // at its right edge.
      Rectangle leftItemRect = new Rectangle(
        imageRect.Left - 3, itemRect.Top, 25, itemRect.Height );

      Rectangle textRect = new Rectangle( leftItemRect.Right, itemRect.Top,
        itemRect.Width - leftItemRect.Right, itemRect.Height);

      SolidBrush brush = new SolidBrush( item.FillColor );

      g.FillRectangle( brush, itemRect );

      // A selected row gets the highlight outline and no shaded column. An unselected row's column
      // is shaded with a blend of Control and ControlLightLight when HasLeftColumn is set.
      if( selected )
        this.DrawSelectionRectangle( g, itemRect );
      else if( LeftColumnVisible )
      {
        brush.Color = DrawHelper.CalculateColor(
          SystemColors.Control, SystemColors.ControlLightLight, 150 );
        g.FillRectangle( brush, leftItemRect );
      }

      if( selected )
      {
        // A selected item's image is drawn twice, at (+1,+1) with the disabled flag and at (-1,-1)
        // without it. An unselected item's image is drawn once in place with the fade flag.
        this.DrawImage( g, imageRect, 1, 1, true, false, index );
        this.DrawImage( g, imageRect, -1, -1, false, false, index );
      }
      else
      {
        this.DrawImage( g, imageRect, 0, 0, false, true, index );
      }

      brush.Color = this.ForeColor;
      g.DrawString( item.ToString(), this.Font, brush, textRect, TextFormat );

      brush.Dispose();

      if( selected && this.Focused && FocusRectVisible )
      {
        // Shrinking by one pixel and then two on each side puts the focus rectangle inside the
        // selection outline. It is drawn in ControlDarkDark at alpha 155.
        itemRect.Width -= 1;
        itemRect.Height -= 1;
        itemRect.Inflate( -2, -2 );

        Color focusRectColor = Color.FromArgb(
          155, SystemColors.ControlDarkDark );

        Pen pen = new Pen( focusRectColor );

        g.DrawRectangle( pen, itemRect );
        pen.Dispose();
      }
    }

    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
    protected virtual void DrawSelectionRectangle( Graphics g, Rectangle r )
    {
      // Width and height are reduced by one so the outline's right and bottom edges fall inside
      // the row.
      r.Width  -= 1;
      r.Height -= 1;

      g.DrawRectangle( SystemPens.Highlight, r );
    }

    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
    protected virtual void DrawImage( Graphics g, Rectangle img, int xOffset, int yOffset, bool disabled, bool fade, int index )
    {
      Image image = this.GetImage( index );
      if( image == null )
        return;

      DrawHelper.DrawImage( g, image, img, xOffset, yOffset, disabled, fade );
    }

    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
    protected virtual void DrawImage( Graphics g, Rectangle img, int xOffset, int yOffset, bool disabled, bool fade, Image image )
    {
      if( image == null )
        return;

      DrawHelper.DrawImage( g, image, img, xOffset, yOffset, disabled, fade );
    }

    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
    protected virtual Image GetImage( int index )
    {
      ListBoxItem item = this.Items[ index ];

      // An image set on the item itself takes precedence over the ImageList. With no ImageList, or
      // an index outside its range, there is no image.
      if( item.ItemImage != null )
        return item.ItemImage;

      if( ImageSource == null )
        return null;

      if( item.ImageIndexValue < 0 || item.ImageIndexValue > ImageSource.Images.Count - 1 )
        return null;

      return ImageSource.Images[ item.ImageIndexValue ];
    }

    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
    [SecurityPermission(SecurityAction.LinkDemand, Flags = SecurityPermissionFlag.UnmanagedCode)]
    protected override void WndProc( ref Message m )
    {
      int nMsg = m.Msg;
      if( nMsg == 133 ) // WM_NCPAINT
      {
        base.WndProc( ref m );
        return;
      }
      base.WndProc( ref m );
    }

    internal ImageList ImageSource;
    internal StringFormat TextFormat;
    internal Color SelectionColor;
    /// <summary>
    /// Items whose fill color OnDrawItem set since the last paint.
    /// </summary>
    internal ArrayList RedrawItems;
    
    /// <summary>
    /// These flags back HasLeftColumn and ShowFocus, whose setters repaint the control.
    /// </summary>
    internal bool LeftColumnVisible;
    internal bool FocusRectVisible;
  }
}
