/*
 * Paints a Windows Forms menu item itself, in either a flat highlighted style or a classic 3D
 * style. The image, the shortcut text and the click action come from a bound Command when one is
 * set. OnMeasureItem refreshes m_bXPAppearance and IsTopLevel, and OnDrawItem then relies on them
 * to choose separator, menu-bar, selected or normal painting. OnPopup syncs each child's Enabled
 * and Checked state from its command before the submenu opens. OnSelect shows the Description on
 * an attached status bar. The drawing helpers share one StringFormat: each one that changes its
 * Alignment puts it back to Near afterwards.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using System.ComponentModel;
using System.Drawing.Text;

namespace Xceed.Chart.UIControls
{
  [ ToolboxItem( false ) ]
  public class OwnerDrawMenuItem : MenuItem
  {
    public OwnerDrawMenuItem()
    {
      // Parent is not set until the item is added to a menu, so this first value is normally
      // false. It is recomputed in OnMeasureItem.
      this.IsTopLevel = IsTopMenuItem();

      // show as ownerdrawn
      this.OwnerDraw = true;

      this.ItemDescription = String.Empty;
      this.ExtraText  = String.Empty;

      this.m_bDrawImage  = true;

      // NoWrap with ellipsis trimming keeps long captions on one line. HotkeyPrefix.Show
      // underlines the letter after '&'.
      TextFormat = new StringFormat();
      TextFormat.Alignment            = StringAlignment.Near;
      TextFormat.LineAlignment        = StringAlignment.Center;
      TextFormat.FormatFlags          = StringFormatFlags.NoWrap;
      TextFormat.Trimming             = StringTrimming.EllipsisCharacter;
      TextFormat.HotkeyPrefix         = System.Drawing.Text.HotkeyPrefix.Show;
    }

    public OwnerDrawMenuItem( string text ) : this()
    {
      this.Text = text;
    }

    protected override void OnMeasureItem(MeasureItemEventArgs e)
    {
      // The appearance flag is read again on every measure, so a change in system style takes
      // effect the next time the menu is measured.
      m_bXPAppearance = Environment.IsXPAppearance();
      this.IsTopLevel = IsTopMenuItem();
      // get size of the item text
      System.Drawing.Graphics g = e.Graphics;
      int nHeight                     = SystemInformation.MenuHeight;
      System.Drawing.SizeF textSize   = g.MeasureString(Text, SystemInformation.MenuFont);
      System.Drawing.Size  checkSize  = SystemInformation.MenuCheckSize;
      System.Drawing.SizeF shortcutSize = MeasureShortcut( e.Graphics );
      // Example: a 13 px check column, 60 px of text and a 40 px shortcut give 13+60+40+10 = 123.
      // An item with a submenu adds 20, giving 143.
      int nWidth                      = checkSize.Width + (int) textSize.Width + (int) shortcutSize.Width + 10;

      if( this.IsParent )
        nWidth += 20;

      if( this.IsTopLevel )
      {
        // Menu-bar items ignore the shortcut and submenu widths: 60 px of text with a 13 px check
        // column gives 47.
        nWidth = (int) textSize.Width - checkSize.Width;
      }

      // A caption of "-" marks a separator, which is measured as a 5 px strip; every other item is
      // the system menu height plus 2.
      if( Text == "-" )
        e.ItemHeight = 5;
      else
      {
        e.ItemHeight = nHeight + 2;
      }

      e.ItemWidth = nWidth;
    }

    protected override void OnDrawItem( DrawItemEventArgs e )
    {
      System.Drawing.Graphics g = e.Graphics;

      if( IsTopLevel )
      {
        g.FillRectangle( SystemBrushes.Control, e.Bounds );
      }
      else
      {
        g.FillRectangle( SystemBrushes.Menu, e.Bounds );
      }

      System.Drawing.Rectangle itemRectangle = e.Bounds;
      // The rectangle is shrunk by one pixel because DrawRectangle covers width+1 by height+1, so
      // outlines stay inside the item bounds.
      itemRectangle.Width -= 1;
      itemRectangle.Height -= 1;

      int width = SystemInformation.MenuCheckSize.Width;
      int nImageSize = 16;

      // The 16 px image is indented a quarter of the check width and centred vertically. Example:
      // bounds 150x20 and check width 13 give x=3, y=(19-16)/2=1.
      System.Drawing.Rectangle imageRect = new System.Drawing.Rectangle
      (
        itemRectangle.Left + width / 4,
        itemRectangle.Top + ( itemRectangle.Height - nImageSize ) / 2,
        nImageSize,
        nImageSize
      );

      // In the same example the text starts at 19+3 = 22 and is 149-16-10 = 123 px wide; the
      // shortcut is right-aligned within this rectangle.
      System.Drawing.Rectangle textRect = new System.Drawing.Rectangle
        (
        imageRect.Right + width / 4,
        itemRectangle.Top,
        itemRectangle.Width - imageRect.Width - 10,
        itemRectangle.Height
        );

      if( Text == "-" )
      {
        DrawSeparator( e.Graphics, itemRectangle );
      }
      else
      {
        if( !IsTopLevel )
        {
          if( ( e.State & DrawItemState.Selected ) != 0 )
          {
            DrawItemSelected( g, itemRectangle, textRect, imageRect, e.State );
          }
          else
          {
            DrawItemNormal( g, itemRectangle, textRect, imageRect, e.State );
          }
        }
        else
        {
	        // Menu-bar items use the unshrunk bounds; DrawTopMenuItem shrinks its own copy for the
	        // outline.
	        DrawTopMenuItem(e.Graphics, e.Bounds, e.State);
        }
      }
    }

    protected override void OnClick( EventArgs e )
    {
			if (BoundCommand != null)
			{
				// The command receives the Param value. It runs before base.OnClick raises the
				// Click event.
				BoundCommand.Execute( m_Param );
			}

			base.OnClick (e);
    }

    protected override void OnSelect( EventArgs e )
    {
			base.OnSelect (e);

			if( OwnerStatusBar == null )
			{
				return;
			}

			// The flag on the status bar is set before the description is written to its main
			// panel.
			OwnerStatusBar.m_bSuspendUpdate = true;
			OwnerStatusBar.MainPanel.Text = ItemDescription;
    }

    protected override void OnPopup(EventArgs e)
    {
      // Only owner-drawn children with a command are updated, and this is done before base.OnPopup
      // shows the submenu.
      foreach( MenuItem item in MenuItems )
      {
        if( item is OwnerDrawMenuItem )
        {
          OwnerDrawMenuItem menuItem = item as OwnerDrawMenuItem;
          if( menuItem.Command != null )
          {
            menuItem.Enabled = menuItem.Command.CanExecute();
            menuItem.Checked = menuItem.Command.IsChecked();
          }
        }
      }
      base.OnPopup( e );
    }

    protected override void Dispose(bool disposing)
    {
      // Clears any description this item may have left on the status bar.
      if( OwnerStatusBar != null )
				OwnerStatusBar.MainPanel.Text = string.Empty;
			base.Dispose(disposing);
    }

    protected virtual void DrawItemSelected
    (
      System.Drawing.Graphics g,
      System.Drawing.Rectangle r,
      System.Drawing.Rectangle rText,
      System.Drawing.Rectangle rImage,
      DrawItemState state
    )
    {
      System.Drawing.Color textColor = SystemColors.Highlight;
      System.Drawing.Color foreColor = SystemColors.HighlightText;

      // The fill starts at full Highlight; the flat style replaces it with an 80-alpha tint and
      // draws the text in MenuText instead of HighlightText.
      System.Drawing.SolidBrush foreBrush = new System.Drawing.SolidBrush( textColor );

      if( m_bXPAppearance )
      {
        g.DrawRectangle( SystemPens.Highlight, r );
        foreBrush.Color = System.Drawing.Color.FromArgb( 80, SystemColors.Highlight );
        foreColor = SystemColors.MenuText;
      }

      // A disabled item gets no highlight fill, only its greyed check mark or image.
      if( ( state & DrawItemState.Disabled ) != 0 )
      {
        foreColor = SystemColors.GrayText;
        if( Checked )
        {
          DrawCheckMark( g, rImage, foreColor, true );
        }
        else
        {
          // draw the image only.
          DrawImage( g, rImage, 0, 0, true );
        }
      }
      else
      {
        System.Drawing.Rectangle r2 = new System.Drawing.Rectangle( r.Left, r.Top, rText.Left, r.Height );

        if( Checked )
        {
          DrawImageSelection( g, r2, true );
          DrawCheckMark( g, rImage, foreColor, false );
          // rText is a copy, so widening it by 50 and restoring it affects only this fill. The
          // text and shortcut below use the original width.
          rText.Width += 50;
          g.FillRectangle( foreBrush, rText );
          rText.Width -= 50;
        }
        else if( m_bXPAppearance )
        {
          g.FillRectangle( foreBrush, r );
          // The image is drawn disabled at +1,+1 and then normally at -1,-1, giving a raised,
          // shadowed look.
          DrawImage( g, rImage, 1, 1, true ); // draw shadow
          DrawImage( g, rImage, -1, -1, false );
        }
        else
        {
          // flat style.
          if( GetItemImage() != null )
          {
            // In the classic style an item with an image gets the fill only behind the text, and
            // its image column is raised in 3D.
            g.FillRectangle( foreBrush, new System.Drawing.Rectangle( rText.Left, rText.Top, r.Width, rText.Height ) );
            System.Windows.Forms.ControlPaint.DrawBorder3D( g, r2, Border3DStyle.RaisedInner );
          }
          else
          {
            g.FillRectangle( foreBrush, r );
          }

          DrawImage( g, rImage, 0, 0, false );
        }
      }

      // draw the text
      DrawText( g, rText, foreColor, 0, 0 );
      DrawShortcut( g, rText, foreColor );

      foreBrush.Dispose();
    }

    protected virtual void DrawItemNormal
    (
      System.Drawing.Graphics g,
      System.Drawing.Rectangle r,
      System.Drawing.Rectangle rText,
      System.Drawing.Rectangle rImage,
      DrawItemState state
    )
    {
      System.Drawing.Color foreColor = SystemColors.MenuText;
      System.Drawing.Rectangle r2 = new System.Drawing.Rectangle( r.Left, r.Top, rText.Left, r.Height );
      // The state flags passed in decide greying here, while DrawCheckMark decides its own brush
      // from the Enabled property.
      if( ( state & DrawItemState.Disabled ) != 0 )
      {
        foreColor = SystemColors.GrayText;

        if( Checked )
          DrawCheckMark( g, rImage, foreColor, true );
        else
          DrawImage( g, rImage, 0, 0, true );
      }
      else if( Checked )
      {
        DrawImageSelection( g, r2, true );
        DrawCheckMark( g, rImage, foreColor, false );
      }
      else
      {
        DrawImage( g, rImage, 0, 0, false );
      }

      DrawText( g, rText, foreColor, 0, 0 );
      DrawShortcut( g, rText, foreColor );
    }

    internal void DrawTopMenuItem(Graphics g, Rectangle e, DrawItemState state)
    {
      // Menu-bar captions are centred while drawn; Near is restored at the end.
      TextFormat.Alignment = StringAlignment.Center;

      Rectangle r = e;
      r.Width -= 1;
      r.Height -= 1;

      // HotLight is checked first, so a hovered item is painted as hot even when Selected is also
      // set.
      if( ( state & DrawItemState.HotLight ) != 0 )
      {
        if( m_bXPAppearance )
        {
          g.FillRectangle( new SolidBrush( Color.FromArgb( 80, SystemColors.Highlight ) ), e );
          g.DrawRectangle( SystemPens.Highlight, r );
          DrawText( g, e, SystemColors.MenuText, 0, 0 );
        }
        else
        {
          ControlPaint.DrawBorder3D( g, e, Border3DStyle.RaisedInner );
          DrawText( g, e, SystemColors.MenuText, 0, 0 );
        }
      }
      else if( ( state & DrawItemState.Selected ) != 0 )
      {
        if( m_bXPAppearance )
        {
          g.FillRectangle( new SolidBrush( SystemColors.Highlight ), e );
          DrawText( g, e, SystemColors.HighlightText, 0, 0 );
        }
        else
        {
          ControlPaint.DrawBorder3D( g, e, Border3DStyle.SunkenOuter );
          // The classic pressed look shifts the text one pixel down and right inside a sunken
          // border.
          DrawText( g, e, SystemColors.MenuText, 1, 1 );
        }
      }
      else
      {
        DrawText( g, e, SystemColors.MenuText, 0, 0 );
      }

      TextFormat.Alignment = StringAlignment.Near;
    }

    protected virtual void DrawCheckMark( System.Drawing.Graphics g, System.Drawing.Rectangle r, System.Drawing.Color c, bool disabled )
    {
      // An item with an image shows that image as its check mark; the font glyphs are used only
      // when there is no image.
      bool bRadioCheck = ( GetItemImage() != null );
      if( bRadioCheck )
      {
        DrawImage( g, r, 0, 0, disabled );
      }
      else
      {
        float fBulletFontSize = SystemInformation.MenuFont.SizeInPoints;
        // Menu fonts of 10 pt or less are enlarged by 1.3 pt for the glyph. Example: 8 pt becomes
        // 9.3 pt, while 12 pt stays 12 pt.
        if( fBulletFontSize <= 10 )
          fBulletFontSize += 1.3f;

        System.Drawing.SolidBrush brush = new System.Drawing.SolidBrush( SystemColors.MenuText );
        if( !Enabled )
          brush.Color = SystemColors.GrayText;

        {
          System.Drawing.Font bulletFont = new System.Drawing.Font( "Wingdings", fBulletFontSize );
          TextFormat.Alignment = StringAlignment.Center;
					
          // The glyph is drawn one pixel down and right of the image rectangle.
          r.X += 1;
          r.Y += 1;
          // Radio-style items and plain checked items each use a different glyph from the same
          // symbol font.
          if( RadioCheck )
          {
            g.DrawString( "æ", bulletFont, brush, r, TextFormat );
          }
          else
          {
            g.DrawString( "ü", bulletFont, brush, r, TextFormat );
          }
          r.X -= 1;
          r.Y -= 1;
          
          TextFormat.Alignment = StringAlignment.Near;

          brush.Dispose();
          bulletFont.Dispose();
        }
      }
    }

    protected virtual void DrawSeparator( System.Drawing.Graphics g, System.Drawing.Rectangle r )
    {
      // The flat style draws one dark line. The classic style draws a dark line with a light line
      // under it for an etched look.
      if( m_bXPAppearance )
      {
        g.DrawLine( System.Drawing.SystemPens.ControlDark,  r.Left + 2, r.Top + 2, r.Right - 2, r.Top + 2 );
      }
      else
      {
        g.DrawLine( System.Drawing.SystemPens.ControlDark,        r.Left + 2, r.Top + 1, r.Right - 2, r.Top + 1 );
        g.DrawLine( System.Drawing.SystemPens.ControlLightLight,  r.Left + 2, r.Top + 2, r.Right - 2, r.Top + 2 );
      }
    }

    protected virtual void DrawImage( System.Drawing.Graphics g, System.Drawing.Rectangle r, int xOffset, int yOffset, bool disabled )
    {
      System.Drawing.Image image = GetItemImage();

      if( image == null )
        return;

      // Does nothing when GetItemImage returns null, so callers need not check for an image first.
      DrawHelper.DrawImage( g, image, r, xOffset, yOffset, disabled, false );
    }

    protected virtual void DrawText( System.Drawing.Graphics g, System.Drawing.Rectangle r, System.Drawing.Color c, int xOffset, int yOffset )
    {
      r.Offset( xOffset, yOffset );
      System.Drawing.SolidBrush textBrush = new System.Drawing.SolidBrush( c );

      if( !IsTopMenuItem() )
      {
        // Items inside a dropdown are indented 2 px; menu-bar captions are not.
        r.X += 2;
      }

      g.DrawString( Text, SystemInformation.MenuFont, textBrush, r, TextFormat );

      textBrush.Dispose();
    }

    protected virtual void DrawImageSelection( System.Drawing.Graphics g, System.Drawing.Rectangle r, bool check )
    {
      if( check )
      {
        System.Drawing.Color c = DrawHelper.CalculateColor
          (
          SystemColors.Control, SystemColors.ControlLightLight, 100
          );
        System.Drawing.SolidBrush selectBrush = new System.Drawing.SolidBrush( c );
        if( m_bXPAppearance )
        {
          selectBrush.Color = SystemColors.Menu;
          g.FillRectangle( selectBrush, r );
          g.DrawRectangle( SystemPens.Highlight, r );
        }
        else
        {
          g.FillRectangle( selectBrush, r );
          ControlPaint.DrawBorder3D( g, r, Border3DStyle.SunkenOuter );
        }

        selectBrush.Dispose();
      }
      else
      {
        if( m_bXPAppearance )
          g.DrawRectangle( SystemPens.Highlight, r );
        else
          ControlPaint.DrawBorder3D( g, r, Border3DStyle.RaisedInner );
      }
    }

    protected virtual void DrawShortcut( System.Drawing.Graphics g, System.Drawing.Rectangle r, System.Drawing.Color c )
    {
			if( BoundCommand == null )
				return;

      if( BoundCommand.Shortcut == null )
        return;

      // Items with a submenu never show a shortcut, matching OnMeasureItem, which adds submenu
      // space instead.
      if( this.IsParent )
        return;

      // The shortcut is right-aligned in the text rectangle, so it shares that space with the
      // caption.
      TextFormat.Alignment = StringAlignment.Far;
      g.DrawString( BoundCommand.Shortcut.ToString(), SystemInformation.MenuFont, new System.Drawing.SolidBrush( c ), r, TextFormat );
      TextFormat.Alignment = StringAlignment.Near;
    }

    /// <summary>
    /// True only when the item sits directly on a MainMenu, and false before it has been added to
    /// any menu.
    /// </summary>
    public bool IsTopMenuItem()
    {
      if( this.Parent is MainMenu )
        return true;

      return false;
    }

    internal bool IsTopLevel;

    public object Param
    {
      get
      {
        return m_Param;
      }
      set
      {
        m_Param = value;
      }
    }

    public StatusBar StatusBar
    {
      get
      {
        return OwnerStatusBar;
      }
      set
      {
        OwnerStatusBar = value;
      }
    }

    /// <summary>
    /// The bound command also supplies the image and the shortcut text, and OnPopup of the parent
    /// item sets Enabled and Checked from it.
    /// </summary>
    public Command Command
    {
      get
      {
        return BoundCommand;
      }
      set
      {
        BoundCommand = value;
      }
    }

    public System.Drawing.Image Image
    {
      get
      {
        return ItemImage;
      }
      set
      {
        ItemImage = value;
      }
    }

    public string Description
    {
      get
      {
        return ItemDescription;
      }
      set
      {
        ItemDescription = value;
      }
    }

    [Browsable( false )]
    public bool ShouldDrawImage
    {
      get
      {
        return m_bDrawImage;
      }
      set
      {
        m_bDrawImage = value;
      }
    }

    System.Drawing.SizeF MeasureShortcut( System.Drawing.Graphics g )
    {
      System.Drawing.SizeF shortcutSize = System.Drawing.SizeF.Empty;

      // An empty size means no shortcut width is added in OnMeasureItem.
      if( BoundCommand == null )
        return shortcutSize;

      if( BoundCommand.Shortcut == null )
        return shortcutSize;

      shortcutSize = g.MeasureString( BoundCommand.Shortcut.ToString(), SystemInformation.MenuFont );
      return shortcutSize;
    }

    internal System.Drawing.Image GetItemImage()
    {
      // With ShouldDrawImage off, no image is drawn, and DrawCheckMark falls back to the glyphs.
      if( !m_bDrawImage )
        return null;

      // The item's own Image is used only when there is no command. With a command, only the
      // command's ImageList counts.
      if( BoundCommand == null )
      {
        if( ItemImage != null )
          return ItemImage;

        return null;
      }

      if( BoundCommand.ImageList == null )
        return null;

      // The index must lie in 0..Count-1. Example: ImageIndex 3 with three images yields null
      // rather than throwing.
      if
        (
        ( BoundCommand.ImageIndex > -1 ) &&
        ( BoundCommand.ImageIndex < BoundCommand.ImageList.Images.Count )
        )
      {
        return BoundCommand.ImageList.Images[ BoundCommand.ImageIndex ];
      }

      return null;

    }

    /// <summary>
    /// Set in OnMeasureItem and read by every drawing helper, so measuring must happen before
    /// drawing for the current style to be used.
    /// </summary>
    protected bool m_bXPAppearance;

    protected object m_Param;
    internal Command BoundCommand;

    protected bool m_bDrawImage;

    internal System.Drawing.Image ItemImage;
    internal string ExtraText;
    internal string ItemDescription;
    /// <summary>
    /// Shared by all text drawing; any helper that changes Alignment must put it back to Near.
    /// </summary>
    internal System.Drawing.StringFormat TextFormat;
    internal StatusBar OwnerStatusBar;
  }
}
