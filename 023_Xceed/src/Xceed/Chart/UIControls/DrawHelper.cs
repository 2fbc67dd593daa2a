/*
 * Static GDI+ helpers for drawing images, glyphs and borders, and for working out text sizes and
 * colours. DrawImage draws an image normally, greyed or faded through a ColorMatrix, and builds
 * its greyed matrix from GetGrayScaleMatrix. DrawBorder draws each Border style with the pens the
 * caller passes in, or with system pens. The GroupBox paint code calls DrawBorder with its own
 * pens. The methods keep no state, so they can be called in any order.
 */
using System;
using System.Drawing;
using System.Drawing.Imaging;
using System.Runtime.CompilerServices;
using System.ComponentModel;

namespace Xceed.Chart.UIControls
{
  [EditorBrowsable( EditorBrowsableState.Never ),]
  public class DrawHelper
  {
		
		#region Public Methods

		[MethodImpl( MethodImplOptions.NoInlining )]
		public static void DrawImage( Graphics g, Image img, Rectangle r, int xOffset, int yOffset, bool disabled, bool fade )
		{
			// Rectangle is a struct, so the offset moves only this local copy and leaves the
			// caller's rectangle as it was.
			r.Offset( xOffset, yOffset );
			// Disabled takes precedence, so when both flags are set the image is drawn greyed and
			// fade is ignored.
			if ( disabled )
			{
				ImageAttributes ia = new ImageAttributes( );
				ColorMatrix cm = GetGrayScaleMatrix( );
				// The grey matrix keeps alpha unchanged, so scaling Matrix33 to 0.4 also makes the
				// greyed image 40 percent opaque: a fully opaque pixel is drawn with alpha about
				// 102.
				cm.Matrix33 = 0.4f;
				ia.SetColorMatrix( cm );
				g.DrawImage( img, r, 0, 0, img.Width, img.Height, GraphicsUnit.Pixel, ia );
			}
			else if ( fade )
			{
				ImageAttributes ia = new ImageAttributes( );
				// A new ColorMatrix starts as the identity, so the diagonal settings keep red,
				// green and blue unchanged. Only Matrix33 = 0.7 has an effect, and it draws the
				// image at 70 percent of its alpha.
				ColorMatrix cm = new ColorMatrix( );
				cm.Matrix00 = 1.0f;
				cm.Matrix11 = 1.0f;
				cm.Matrix22 = 1.0f;
				cm.Matrix33 = 0.7f;
				cm.Matrix44 = 1.0f;
				ia.SetColorMatrix( cm );
				g.DrawImage( img, r, 0, 0, img.Width, img.Height, GraphicsUnit.Pixel, ia );
			}
			else
			{
        g.DrawImage(img, r);
			}
		}


		[MethodImpl( MethodImplOptions.NoInlining )]
		public static void DrawGlyph( Graphics g, string s, Rectangle bounds, Color c, float fontSize )
		{
            // The text is drawn in the Wingdings symbol font, so the characters in s select
            // symbols rather than letters. The font and brush are created on each call and
            // disposed after drawing.
            System.Drawing.Font f = new System.Drawing.Font("Wingdings", fontSize);
			StringFormat stf = new StringFormat( );
			stf.LineAlignment = StringAlignment.Center;
			stf.Alignment = StringAlignment.Center;

			SolidBrush sb = new SolidBrush( c );
			g.DrawString( s, f, sb, bounds, stf );

			f.Dispose( );
			sb.Dispose( );
		}


		[MethodImpl( MethodImplOptions.NoInlining )]
		public static ColorMatrix GetGrayScaleMatrix( )
		{
			ColorMatrix cm = new ColorMatrix( );
			// Row i of a GDI+ ColorMatrix weights input component i, so each output channel
			// becomes 0.299 R + 0.587 G + 0.114 B. For example, pure red (255,0,0) becomes grey 76
			// in all three channels, while alpha passes through unchanged and row 4 adds no
			// offset.
			cm.Matrix00 = 0.299f;
			cm.Matrix01 = 0.299f;
			cm.Matrix02 = 0.299f;
			cm.Matrix03 = 0;
			cm.Matrix04 = 0;
			cm.Matrix10 = 0.587f;
			cm.Matrix11 = 0.587f;
			cm.Matrix12 = 0.587f;
			cm.Matrix13 = 0;
			cm.Matrix14 = 0;
			cm.Matrix20 = 0.114f;
			cm.Matrix21 = 0.114f;
			cm.Matrix22 = 0.114f;
			cm.Matrix23 = 0;
			cm.Matrix24 = 0;
			cm.Matrix30 = 0;
			cm.Matrix31 = 0;
			cm.Matrix32 = 0;
			cm.Matrix33 = 1;
			cm.Matrix34 = 0;
			cm.Matrix40 = 0;
			cm.Matrix41 = 0;
			cm.Matrix42 = 0;
			cm.Matrix43 = 0;
			cm.Matrix44 = 1;
			return cm;
		}



		[MethodImpl( MethodImplOptions.NoInlining )]
		public static void DrawBorder( Graphics g, Rectangle bounds, Border border, Pen light, Pen dark )
		{
			// The corner points take X from bounds.Left, so the Etched and ModalFrame cases start
			// at the rectangle's left edge.
			Point tl = new Point( bounds.Left, bounds.Top );
			Point tr = new Point( bounds.Right, bounds.Top );
			Point bl = new Point( bounds.Left, bounds.Bottom );
			Point br = new Point( bounds.Right, bounds.Bottom );

			// Flat draws one rectangle with the dark pen. Sunken puts dark on the top and left
			// edges and light on the right and bottom, and Raised swaps the two. Lines reach
			// bounds.Right and bounds.Bottom inclusive, so a caller passing a full client
			// rectangle has to shrink it by one, as GroupBox does.
			switch ( border )
			{
				case Border.None:
					break;
				case Border.Flat:
					g.DrawRectangle( dark, bounds );
					break;
				case Border.Sunken:
					g.DrawLine( dark, bounds.Left, bounds.Top, bounds.Left, bounds.Bottom );
					g.DrawLine( dark, bounds.Left, bounds.Top, bounds.Right, bounds.Top );

					g.DrawLine( light, bounds.Right, bounds.Top, bounds.Right, bounds.Bottom );
					g.DrawLine( light, bounds.Left, bounds.Bottom, bounds.Right, bounds.Bottom );
					break;
				case Border.Raised:
					g.DrawLine( light, bounds.Left, bounds.Top, bounds.Left, bounds.Bottom );
					g.DrawLine( light, bounds.Left, bounds.Top, bounds.Right, bounds.Top );

					g.DrawLine( dark, bounds.Right, bounds.Top, bounds.Right, bounds.Bottom );
					g.DrawLine( dark, bounds.Left, bounds.Bottom, bounds.Right, bounds.Bottom );
					break;
				case Border.Etched:
					// Each edge gets a dark line and a light line one pixel apart. The dark line
					// is outermost on the top and left and innermost on the bottom and right,
					// which gives a groove.
					g.DrawLine( light, tl.X + 1, tl.Y + 1, tr.X, tl.Y + 1 );
					g.DrawLine( dark, tl.X, tl.Y, tr.X - 1, tl.Y );

					g.DrawLine( light, tl.X + 1, tl.Y + 1, bl.X + 1, bl.Y );
					g.DrawLine( dark, tl.X, tl.Y, bl.X, bl.Y - 1 );

					g.DrawLine( light, bl.X, bl.Y, br.X, bl.Y );
					g.DrawLine( dark, bl.X, bl.Y - 1, br.X, bl.Y - 1 );

					g.DrawLine( light, tr.X, tr.Y, br.X, br.Y );
					g.DrawLine( dark, tr.X - 1, tr.Y, br.X - 1, br.Y - 1 );
					break;
				case Border.ModalFrame:
					// ModalFrame ignores the light and dark arguments and draws a four-pixel frame
					// with system pens, one ring per step inward. The top and left run from
					// ControlLightLight outside to ControlDarkDark inside, and the bottom and
					// right run from ControlDarkDark outside to ControlLightLight inside.
					g.DrawLine( SystemPens.ControlLightLight, tl.X, tl.Y, tr.X, tr.Y );
					g.DrawLine( SystemPens.Control, tl.X + 1, tl.Y + 1, tr.X - 2, tr.Y + 1 );
					g.DrawLine( SystemPens.ControlDark, tl.X + 2, tl.Y + 2, tr.X - 3, tr.Y + 2 );
					g.DrawLine( SystemPens.ControlDarkDark, tl.X + 3, tl.Y + 3, tr.X - 4, tr.Y + 3 );

					g.DrawLine( SystemPens.ControlLightLight, tl.X, tl.Y, bl.X, bl.Y );
					g.DrawLine( SystemPens.Control, tl.X + 1, tl.Y + 1, bl.X + 1, bl.Y - 2 );
					g.DrawLine( SystemPens.ControlDark, tl.X + 2, tl.Y + 2, bl.X + 2, bl.Y - 3 );
					g.DrawLine( SystemPens.ControlDarkDark, tl.X + 3, tl.Y + 3, bl.X + 3, bl.Y - 4 );

					g.DrawLine( SystemPens.ControlDarkDark, tl.X, bl.Y, br.X, br.Y );
					g.DrawLine( SystemPens.ControlDark, tl.X + 1, bl.Y - 1, br.X - 2, br.Y - 1 );
					g.DrawLine( SystemPens.Control, tl.X + 2, bl.Y - 2, br.X - 2, br.Y - 2 );
					g.DrawLine( SystemPens.ControlLightLight, tl.X + 3, bl.Y - 3, br.X - 3, br.Y - 3 );

					g.DrawLine( SystemPens.ControlDarkDark, tr.X, tr.Y, br.X, br.Y );
					g.DrawLine( SystemPens.ControlDark, tr.X - 1, tr.Y + 1, br.X - 1, br.Y - 1 );
					g.DrawLine( SystemPens.Control, tr.X - 2, tr.Y + 2, br.X - 2, br.Y - 2 );
					g.DrawLine( SystemPens.ControlLightLight, tr.X - 3, tr.Y + 3, br.X - 3, br.Y - 4 );
					break;
			}

		}


		[MethodImpl( MethodImplOptions.NoInlining )]
		public static void DrawSingleBorder( IntPtr hwnd, Rectangle bounds, Pen pen )
		{
			// This draws outside any paint event, on a device context taken for hwnd, and releases
			// that context once the rectangle is drawn.
			IntPtr hdc = NativeMethods.GetDC( hwnd );
			Graphics g = Graphics.FromHdc( hdc );

			g.DrawRectangle( pen, bounds );
			NativeMethods.ReleaseDC( hwnd, hdc );
			g.Dispose( );
		}
		#endregion


    [MethodImpl( MethodImplOptions.NoInlining )]
    public static Size MeasureText( Graphics g, string text, Font f, StringFormat format )
    {
      if( text == string.Empty )
        return Size.Empty;

      // Every ampersand is removed before measuring, so a mnemonic marker such as the one in
      // "&File" adds nothing to the width.
      text = text.Replace( "&", "" );
      RectangleF r = new RectangleF( 0f, 0f, 1000f, 1000f );

      CharacterRange[] 
        charRanges			= new CharacterRange[ 1 ] { new CharacterRange( 0, text.Length ) };
      Region[]
        regions				= new Region[ 1 ];

      // This sets the range on the caller's StringFormat, which keeps it after the call. The
      // single range covers the whole stripped text, so regions has one entry.
      format.SetMeasurableCharacterRanges( charRanges );
      regions = g.MeasureCharacterRanges( text, f, r, format );
      r = regions[ 0 ].GetBounds( g );
      // Width gains one pixel before truncation and one after, and height gains one after. For
      // example, bounds of 40.6 by 13.2 become 41.6 by 13.2 and then a Size of 42 by 14.
      SizeF sf = new SizeF( r.Width + 1, r.Height );
      return new Size( (int)sf.Width + 1, (int)sf.Height + 1 );
    }

    [MethodImpl( MethodImplOptions.NoInlining )]
    public static void InflateRect( ref Rectangle rect, int x, int y, int width, int height )
    {
      // Each argument is added to its own field, so the sides move independently, unlike
      // Rectangle.Inflate. For example, (10,10,50,20) with (1,1,-2,-2) becomes (11,11,48,18), one
      // pixel smaller on every side.
      rect.X += x;
      rect.Y += y;
      rect.Width += width;
      rect.Height += height;
    }

    
    [MethodImpl( MethodImplOptions.NoInlining )]
    public static Color CalculateColor( Color front, Color back, int alpha )
    {
      float frontRed = front.R;
      float frontGreen = front.G;
      float frontBlue = front.B;

      float backRed = back.R;
      float backGreen = back.G;
      float backBlue = back.B;

      // This is a linear blend in which alpha 255 gives front and 0 gives back. Red (255,0,0) over
      // blue (0,0,255) at alpha 128 gives red 128 and blue 127 once the byte casts truncate, and
      // the result is returned fully opaque.
      float fRed = frontRed * (float)alpha / 255 + backRed * ( (float)( 255 - alpha ) / 255 );
      float fGreen = frontGreen * (float)alpha / 255 + backGreen * ( (float)( 255 - alpha ) / 255 );
      float fBlue = frontBlue * (float)alpha / 255 + backBlue * ( (float)( 255 - alpha ) / 255 );

      byte red = (byte)fRed;
      byte green = (byte)fGreen;
      byte blue = (byte)fBlue;

      return Color.FromArgb( 255, red, green, blue );
    }

    [MethodImpl( MethodImplOptions.NoInlining )]
    public static Color ToGrayScale( Color value, float brightness )
    {
      // Brightness 0 to 1 maps to a grey level by truncation, so 0.5 gives 127 in all three
      // channels of an opaque grey.
      int b = (byte)( brightness * 255 );
      return Color.FromArgb( b, b, b );
    }


    [MethodImpl( MethodImplOptions.NoInlining )]
    public static void ReInitSystemColor( ref Color c )
    {
      // Only system colours are rewritten. Other colours come back unchanged, and so does a system
      // colour whose Name matches no KnownColor.
      if( c.IsSystemColor )
      {
        foreach( KnownColor kc in Enum.GetValues( typeof( KnownColor ) ) )
        {
          Color kcolor = Color.FromKnownColor( kc );
          // Colours are matched by Name, and the first KnownColor in enum order with that name
          // wins. c is then replaced by a Color built from that known colour.
          if( c.Name == kcolor.Name )
          {
            c = kcolor;
            return;
          }
        }
      }
    }


  }

}
