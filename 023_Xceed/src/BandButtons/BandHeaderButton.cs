/*
 * Paints the header strip of a band in a PanelBar. It is a 20-pixel, top-docked button filled by
 * its band's state and the hover and press flags kept by the base Button, with a border in the
 * PanelBar's button border colour, an optional 16×16 icon and left-aligned text. DrawButton calls
 * DrawImage, which calls GetBandImage, and whether an icon was drawn decides how far the text is
 * inset.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Text;
using System.Windows.Forms;

namespace BandButtons
{
	
	[ToolboxItem( false )]
	internal class  BandHeaderButton : Xceed.Chart.UIControls.Button
	{
		internal ToolTip      toolTip;
		internal string		   toolTipText;
		internal int		   imageIndex;

		public BandHeaderButton() : base()
		{
			
            this.Height = 20;
			this.TabStop = false;
			this.Dock = DockStyle.Top;
			this.currentStyle = Xceed.Chart.UIControls.ButtonStyle.Default;
			this.toolTip = new ToolTip();
			this.toolTip.AutomaticDelay = 500;
			this.toolTipText = string.Empty;
			this.textFormat.Alignment = StringAlignment.Near;
			// -1 means no icon, because GetBandImage returns null for any negative index.
			this.imageIndex = -1;
		}

		protected override void DrawButton( Graphics g )
		{
			
            Xceed.Chart.UIControls.Band band = this.Parent as Xceed.Chart.UIControls.Band;
			
            Xceed.Chart.UIControls.PanelBar panelBar = band.Parent as Xceed.Chart.UIControls.PanelBar;
            
		    int index = panelBar.Controls.IndexOf( band );
			
            Color foreColor = Color.Empty;
            Color color;
			LinearGradientBrush brush = new LinearGradientBrush( this.ClientRectangle, SystemColors.ControlLightLight , SystemColors.Control , 90 );
			
            bool offset = false;

			if( this.Enabled )
			{
				foreColor = ForeColor;
			}
			else
			{
				foreColor = SystemColors.GrayText;	
			}

			// An expanded band keeps the 50 blend whatever the mouse does, so hover and press
			// colours reach only collapsed bands; a collapsed header without the mouse over it
			// keeps the vertical gradient.
			if( band.State == Xceed.Chart.UIControls.BandState.Expanded )
			{
				color = Xceed.Chart.UIControls.DrawHelper.CalculateColor( SystemColors.Highlight, SystemColors.ControlLightLight, 50 );
				Color[] c = { color , color }; brush.LinearColors = c;
			}
			else if( this.isHovered )
			{
				if( this.isPressed )
				{
					color = Xceed.Chart.UIControls.DrawHelper.CalculateColor( SystemColors.Highlight, SystemColors.ControlLightLight, 150 );
					foreColor = SystemColors.Window;
					Color[] c = { color , color }; brush.LinearColors = c;
				}
				else
				{
					color = Xceed.Chart.UIControls.DrawHelper.CalculateColor( SystemColors.Highlight, SystemColors.ControlLightLight, 100 );
					Color[] c = { color , color }; brush.LinearColors = c;
				}
			}

			Pen pen = new Pen ( panelBar.buttonBorder );


			g.FillRectangle( brush, this.ClientRectangle );
			
            Rectangle new_rect = new Rectangle( 0, 0, this.Width - 1, this.Height - 1);
			g.DrawRectangle( pen, new_rect );

			// The icon fills x = 4 to 20, so the text rectangle is adjusted by 20 when an icon was
			// drawn and by 5 otherwise.
			if( this.DrawImage( g ) == true )
			{
				Xceed.Chart.UIControls.DrawHelper.InflateRect( ref new_rect, 20, 0, -20, 0 );
			}
			else
			{
				Xceed.Chart.UIControls.DrawHelper.InflateRect( ref new_rect, 5, 0, -5, 0 );
			}

			DrawText( g, new_rect, foreColor, offset );
			
            brush.Dispose();
			pen.Dispose();
		}

		internal Image GetBandImage()
		{
			Xceed.Chart.UIControls.PanelBar panelBar = this.Parent.Parent as Xceed.Chart.UIControls.PanelBar;
			
            if( panelBar.imageList == null )
			{
				return null;
			}

			// Valid range is 0 to Count - 1: with 3 images, indexes 0, 1 and 2 return an image,
			// while 3 or -1 return null.
			if( this.imageIndex < 0 || this.imageIndex > ( panelBar.imageList.Images.Count - 1 ) )
			{
				return null;
			}

			return panelBar.imageList.Images[ this.imageIndex ];
		}

		internal bool DrawImage( Graphics g )
		{
			
            Image image = GetBandImage();
			
            // Below 25 pixels wide no icon is drawn, and returning false makes the caller use the
            // 5-pixel text inset.
            if( image == null || this.Width < 25 )
			{
				return false;
			}

			// Larger images are scaled into a new 16×16 bitmap; smaller ones are stretched into
			// the same 16×16 box when drawn.
			if( image.Width > 16 || image.Height > 16 )
			{
				image = new Bitmap( (image), new Size( 16, 16 ) );
			}

			// Icon sits 4 pixels from the left and is centred vertically; at the default height of
			// 20 that gives y = 2.
			Rectangle rect = new Rectangle( 4, (this.Height - 16) / 2, 16, 16 );


			g.DrawImage( image, rect );

			image.Dispose();

			return true;
		}
	}
}
