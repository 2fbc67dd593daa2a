/*
 * A user-painted push button. Mouse, focus and key handlers update the hover, pressed and
 * space-down flags and repaint, and OnPaint clears to the parent's back colour before calling the
 * virtual DrawButton. DrawButton picks flat or rounded painting from the style, then draws the
 * text and, when focused, a focus rectangle; subclasses can override DrawButton and DrawText. The
 * Style, border colour and Border setters repaint, and the ShouldSerialize methods stop the
 * designer writing border colours that still equal their system defaults.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Text;
using System.Windows.Forms;

namespace Xceed.Chart.UIControls
{
	[ToolboxItem( false ), EditorBrowsable(EditorBrowsableState.Never)]
	public class Button : System.Windows.Forms.Button
	{
		internal ButtonStyle	   currentStyle;
		internal Border		       border;
		internal StringFormat      textFormat;
		internal bool              isHovered;
		internal bool              isPressed;
		internal bool              isSpaceDown;
		internal Color			   lightBorderColor,
									darkBorderColor;

		public Button()
		{
			// Together these three styles make OnPaint draw the whole control into an off-screen
			// buffer in one pass, with no separate background erase.
			SetStyle( ControlStyles.DoubleBuffer, true );
			SetStyle( ControlStyles.AllPaintingInWmPaint, true );
			SetStyle( ControlStyles.UserPaint, true );

			this.TabStop = true;

			this.textFormat = new StringFormat();
			this.textFormat.LineAlignment = StringAlignment.Center;
			this.textFormat.Alignment     = StringAlignment.Center;
			// Text stays on one line and is cut at a character when too long, and an ampersand is
			// shown as a hotkey underline.
			this.textFormat.FormatFlags   = StringFormatFlags.NoWrap;
			this.textFormat.HotkeyPrefix  = HotkeyPrefix.Show;
			this.textFormat.Trimming      = StringTrimming.Character;

			this.isHovered = false;
			this.isPressed = false;
			
            this.currentStyle = ButtonStyle.Default;
			
            this.lightBorderColor = SystemColors.ControlLightLight;
            this.darkBorderColor = SystemColors.ControlDarkDark;
			
			this.border = Border.Flat;
		}

		protected override void OnLostFocus(EventArgs e)
		{
			// Both flags are cleared so the button is not left drawn hot or pressed once focus
			// moves away.
			this.isHovered = false;
			this.isPressed = false;
			
            this.Refresh();
			
            base.OnLostFocus(e);
		}
		
        protected override void OnGotFocus(EventArgs e)
		{
			this.Refresh();
			base.OnGotFocus(e);
		}

		protected override void OnPaint(PaintEventArgs e)
		{
			// Antialiasing is set only for this paint and reset afterwards, so the Graphics goes
			// back in its default mode.
			e.Graphics.SmoothingMode = SmoothingMode.AntiAlias;
			
            e.Graphics.Clear( this.Parent.BackColor );
			
            DrawButton( e.Graphics );
			
            e.Graphics.SmoothingMode = SmoothingMode.Default;
		}

		protected override void OnMouseEnter(EventArgs e)
		{
			this.isHovered = true;
			this.Refresh();

			base.OnMouseEnter(e);
		}

		protected override void OnMouseLeave(EventArgs e)
		{
			this.isHovered = false;
			this.Refresh();

			base.OnMouseLeave(e);
		}

		protected override void OnMouseDown(MouseEventArgs e)
		{
			// Only the left mouse button counts as a press; other buttons go straight to the base
			// handler.
			if(e.Button == MouseButtons.Left)
			{
				this.isPressed = true;
				this.Refresh();
			}
			base.OnMouseDown(e);
		}

		protected override void OnMouseUp(MouseEventArgs e)
		{
			if(e.Button == MouseButtons.Left)
			{
				this.isPressed = false;
				this.Refresh();
			}

			base.OnMouseUp(e);
		}

		protected override void OnEnabledChanged(EventArgs e)
		{
			//mouse has to move to get the button to be hottracked again
			this.isPressed = false;
			this.isHovered = false;

			base.OnEnabledChanged (e);
		}

		protected override void OnMouseMove(MouseEventArgs e)
		{
			// While the left button is held, the hover flag follows the pointer in and out of the
			// client area, so dragging off a pressed button redraws it as not hot.
			if(e.Button == MouseButtons.Left)
			{
				Point location = PointToClient(Control.MousePosition);

				if(this.ClientRectangle.Contains(location))
				{
					this.isHovered = true;
				}
				else
				{
					this.isHovered = false;
				}
				
                this.Refresh();
			}
			
            base.OnMouseMove(e);
		}

		
        protected override void  OnKeyDown(KeyEventArgs e)
		{
			if(e.KeyCode == Keys.Space)
			{
				this.isSpaceDown = true;
			}
			base.OnKeyDown(e);
		}

		protected override void  OnKeyUp(KeyEventArgs e)
		{
			if(e.KeyCode == Keys.Space)
			{
				this.isSpaceDown = false;
			}
			base.OnKeyUp(e);
		}

		protected virtual void DrawButton( Graphics g )
		{

			// Any other style value draws no background, but the text and focus rectangle are
			// still drawn.
			switch( currentStyle )
			{
				case ButtonStyle.Default:
					DrawFlatButton( g );
					break;

				case ButtonStyle.Rounded:
					DrawRoundedButton( g );
					break;

			}

			// Draw the text on the button.
			Rectangle r = this.ClientRectangle;
			// Text shifts one pixel right and down only while the button is both pressed and under
			// the pointer.
			DrawText( g, r, this.ForeColor, this.isPressed && this.isHovered );

			//Draw focus rectangle if we have focus
			if(this.Focused )
			{
				// The focus rectangle is inset 3 pixels from every edge.
				r.Inflate(-3, -3);
				ControlPaint.DrawFocusRectangle( g, r, ForeColor, BackColor );
			}
		}

 
		protected virtual void DrawText( Graphics g, Rectangle r, Color c, bool offset )
		{

			if( offset )
			{
				r.Offset( 1, 1 );
			}

			SolidBrush sb = new SolidBrush( c );
			// A Wingdings font gets a further one-pixel shift, so a pressed Wingdings glyph moves
			// 2 pixels in all.
			if ( this.Font.Name == "Wingdings" )
				r.Offset( 1,1 );

			g.DrawString( Text, Font, sb, r, textFormat );
			sb.Dispose();
		}


		internal void DrawFlatButton( Graphics g )
		{
			Color backColor = BackColor;
			
			// Hovered uses Light of the back colour and hovered-and-pressed uses LightLight; a
			// press with the pointer outside draws plain BackColor.
			if( isHovered )
			{
				if( isPressed )
				{
					backColor = ControlPaint.LightLight( BackColor );
				}
				else
				{
					backColor = ControlPaint.Light( BackColor );
				}
			}
            
            g.Clear(backColor);
			Pen lightPen = new Pen(this.lightBorderColor);
			Pen darkPen = new Pen(this.darkBorderColor);
			// Width and height minus 1 keep the right and bottom border lines inside the client
			// area, since a pen also draws the far edge pixel.
			Rectangle r = new Rectangle(0, 0, this.Width - 1, this.Height - 1);
            DrawHelper.DrawBorder( g, r, this.border, lightPen, darkPen );
			lightPen.Dispose();
			darkPen.Dispose();
		}

		internal void DrawRoundedButton( Graphics g )
		{
            // A horizontal gradient from the light to the dark border colour, with the two stops
            // swapped while pressed under the pointer.
            LinearGradientBrush lg_brush = new LinearGradientBrush(ClientRectangle, this.lightBorderColor, this.darkBorderColor , LinearGradientMode.Horizontal );

			if( isHovered && isPressed )
			{
				Color[] c = { this.darkBorderColor , this.lightBorderColor }; lg_brush.LinearColors = c;
            }

			g.FillRectangle( lg_brush, ClientRectangle );
			lg_brush.Dispose();
			
            Pen dark_pen = new Pen( this.darkBorderColor );
			Rectangle r = new Rectangle( 0, 0, this.Width  - 1, this.Height  - 1 );
			GraphicsPath gp = this.CreatePath( r );
			
            g.DrawPath(dark_pen , gp);
			gp.Dispose();
			dark_pen.Dispose();
		}

		[ DefaultValue( ButtonStyle.Default ) ]
		public ButtonStyle Style
		{
			get { return currentStyle; }
			set
			{
				if( currentStyle == value ) return;

				currentStyle = value;
				Refresh();
			}
		}

		public Color DarkBorder
		{
			get { return this.darkBorderColor; }
			set
			{
				this.darkBorderColor = value;
				Refresh();
			}
		}

		/// <summary>
		/// Designer hook found by name: DarkBorder is written only when it differs from
		/// ControlDarkDark, the constructor's value.
		/// </summary>
		private bool ShouldSerializeDarkBorder()
		{
			return ( this.darkBorderColor != SystemColors.ControlDarkDark );
		}

		public Color LightBorder
		{
			get { return this.lightBorderColor; }
			set
			{
				this.lightBorderColor = value;
				Refresh();
			}
		}

		/// <summary>
		/// Same rule for LightBorder against ControlLightLight.
		/// </summary>
		private bool ShouldSerializeLightBorder()
		{
			return ( this.lightBorderColor != SystemColors.ControlLightLight );
		}

		[DefaultValue(Border.Flat)]
		public Border Border
		{
			get { return border; }
			set
			{
				border = value;
				Refresh();
			}
		}

		protected virtual GraphicsPath CreatePath( RectangleF r )
		{

			GraphicsPath gp = new GraphicsPath();

			switch( currentStyle )
			{
				case ButtonStyle.Default:
					gp.AddRectangle( r );
					break;

				case ButtonStyle.Rounded:

					// Twelve points trace the rectangle with each corner cut by a one-pixel step:
					// the top-left corner runs (Left, Top+1), (Left+1, Top+1), (Left+1, Top).
					PointF[] pt = new PointF[ 12 ];

					pt[ 0 ] = new PointF( r.Left, r.Top + 1 );
					pt[ 1 ] = new PointF( r.Left + 1, r.Top + 1 );
					pt[ 2 ] = new PointF( r.Left + 1, r.Top );

					pt[ 3 ] = new PointF( r.Right - 1, r.Top );
					pt[ 4 ] = new PointF( r.Right - 1, r.Top + 1 );
					pt[ 5 ] = new PointF( r.Right, r.Top + 1 );

					pt[ 6 ] = new PointF( r.Right, r.Bottom - 1 );
					pt[ 7 ] = new PointF( r.Right - 1, r.Bottom - 1 );
					pt[ 8 ] = new PointF( r.Right - 1, r.Bottom );

					pt[ 9 ] = new PointF( r.Left + 1, r.Bottom );
					pt[ 10 ] = new PointF( r.Left + 1, r.Bottom - 1 );
					pt[ 11 ] = new PointF( r.Left, r.Bottom - 1 );
					
					gp.AddLines( pt );
					break;
			}

			// Closing the figure joins the last point back to the first and completes the left
			// edge of the outline.
			gp.CloseAllFigures();

			return gp;
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void ApplyStyle(ControlStyles style, bool apply)
		{
			// Exposes the protected SetStyle so code outside the class chain can change style
			// bits.
			SetStyle(style,apply);
		}
		
        internal void RecreateButtonHandle() 
		{
			RecreateHandle();
		}
	}
}
