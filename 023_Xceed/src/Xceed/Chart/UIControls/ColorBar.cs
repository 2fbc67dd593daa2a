using System;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Drawing;
using System.Windows.Forms;

namespace Xceed.Chart.UIControls
{
	/// <summary>
	/// The ColorBar UI Control is used to display Red, Green or Blue Colors value.
	/// </summary>
	[EditorBrowsable( EditorBrowsableState.Never ), ToolboxItem( false )]
	public class ColorBar : Control
	{
		/// <summary>
		/// Occurs when the value of the Bar change.
		/// </summary>
		public event EventHandler ValueChanged;

		internal Orientation barOrientation;

		internal int currentValue;
		internal int thumbPosition;
		internal int drag_x;
		internal Color barColor;
		internal bool isDragging;
		internal StringFormat textFormat;

		/// <summary>
		/// Creates a ColorBar control.
		/// </summary>
		public ColorBar() :
			base()
		{
			SetStyle( ControlStyles.UserPaint, true );
			SetStyle( ControlStyles.AllPaintingInWmPaint, true );
			SetStyle( ControlStyles.DoubleBuffer, true );
			this.ResizeRedraw = true;
			
			barColor = Color.Red;
			this.thumbPosition = 5;
			currentValue = 0;
			this.Height = 25;
			barOrientation = Orientation.Horizontal;

			textFormat = new StringFormat();
			textFormat.Alignment = StringAlignment.Center;
			textFormat.LineAlignment = StringAlignment.Center;
		}

		/// <summary>
		/// Raises the MouseDown event.
		/// </summary>
		/// <param name="e">An MouseEventArgs that contains the event data.</param>
		protected override void OnMouseDown(MouseEventArgs e)
		{
			Rectangle thumbRect = this.GetThumbRect();

			Point pt = new Point( e.X, e.Y );

			if( thumbRect.Contains( pt ) )
			{
				switch( barOrientation )
				{
					case Orientation.Horizontal:
						// Keeps the offset between the cursor and the thumb centre so the thumb
						// does not jump when a drag begins.
						drag_x = e.X - thumbPosition;
						break;
					case Orientation.Vertical:
						drag_x = e.Y - thumbPosition;
						break;
				}
				isDragging = true;
			}
			else
			{
				// A click on the track outside the thumb moves the thumb to the cursor at once and
				// starts a drag from there.
				thumbRect = this.GetTrackRect();
				if( thumbRect.Contains( pt ) )
				{				
					switch( barOrientation )
					{
						case Orientation.Horizontal:
							this.OnThumbMove( pt.X );
							break;
						case Orientation.Vertical:
							this.OnThumbMove( pt.Y );
							break;
					}
					// drag_x is left as it was, so after a track click the drag offset is whatever
					// the last reset set, normally 0.
					isDragging = true;
				}
			}

			base.OnMouseDown( e );
		}

		/// <summary>
		/// Raises the MouseUp event.
		/// </summary>
		/// <param name="e">An MouseEventArgs that contains the event data.</param>
		protected override void OnMouseUp(MouseEventArgs e)
		{
			this.isDragging = false;
			drag_x = 0;

			base.OnMouseUp( e );
		}

		/// <summary>
		/// Raises the MouseMove event.
		/// </summary>
		/// <param name="e">An MouseEventArgs that contains the event data.</param>
		protected override void OnMouseMove(MouseEventArgs e)
		{
			// Only left-button movement drags; other buttons pass straight to the base handler.
			if( e.Button != MouseButtons.Left )
			{
				base.OnMouseMove( e );
				return;
			}

			if( isDragging )
			{
				switch( barOrientation )
				{
					case Orientation.Horizontal:
						this.OnThumbMove( e.X - drag_x );
						break;
					case Orientation.Vertical:
						this.OnThumbMove( e.Y - drag_x );
						break;
				}
				this.Refresh();
			}

			base.OnMouseMove (e);
		}

		/// <summary>
		/// Raises the Paint event.
		/// </summary>
		/// <param name="e">An PaintEventArgs that contains the event data.</param>
		protected override void OnPaint(PaintEventArgs e)
		{			
			Rectangle barRect = this.GetTrackRect();
			Rectangle r = GetThumbRect();
			Rectangle barPosRect;

			// The filled part runs from the track start to the thumb; width is thumbPosition - 4,
			// one pixel past the thumb centre.
			if( barOrientation == Orientation.Horizontal )
				barPosRect = new Rectangle( barRect.Left, barRect.Top, thumbPosition - 4, barRect.Height );
			else
				barPosRect = new Rectangle( barRect.Left, barRect.Top, barRect.Width, thumbPosition - 4 );

			SolidBrush dcbr = new SolidBrush( SystemColors.Window );
			e.Graphics.FillRectangle( dcbr, barRect );					

			dcbr.Color = barColor;
			e.Graphics.FillRectangle( dcbr, barPosRect );					
	
			DrawHelper.DrawBorder( e.Graphics, barRect, Border.Flat, null, SystemPens.ControlText );
						
			DrawThumbArrow( e.Graphics, r );
			
			dcbr.Dispose();
		}

		/// <summary>
		/// Sets the bounds of the control, enforcing a minimum size.
		/// </summary>
		/// <param name="x">x position.</param>
		/// <param name="y">y position.</param>
		/// <param name="width">The width.</param>
		/// <param name="height">The height.</param>
		/// <param name="specified">A bitwise combination of the BoundsSpecified values.</param>
		protected override void SetBoundsCore(int x, int y, int width, int height, BoundsSpecified specified)
		{
			switch( barOrientation )
			{
				case Orientation.Horizontal:
					// Minimum sizes keep the track at least 40 pixels long so the 255-step mapping
					// stays usable.
					if( width < 50 )
						width = 50;
					if( height < 20 )
						height = 20;
					break;
				case Orientation.Vertical:
					if( width < 20 )
						width = 20;
					if( height < 50 )
						height = 50;
					break;
			}
			base.SetBoundsCore(x, y, width, height, specified);

			// The thumb position depends on the control length, so it is recomputed from the value
			// after every resize.
			this.UpdateThumbFromValue();
		}

		/// <summary>
		/// Moves the thumb to the specified position and raises the ValueChanged event.
		/// </summary>
		/// <param name="newPos">x or y position.</param>
		protected virtual void OnThumbMove(int newPos)
		{
			this.SetThumbPosition( newPos );
			this.Refresh();

			// ValueChanged is raised on every thumb move, even when the rounded value did not
			// change.
			this.OnValueChanged();
		}

		/// <summary>
		/// Raises the ValueChanged event.
		/// </summary>
		protected virtual void OnValueChanged()
		{
			if( ValueChanged != null )
				ValueChanged( this, new EventArgs() );
		}

		/// <summary>
		/// Takes a coordinate along the bar axis: x when horizontal, y when vertical.
		/// </summary>
		internal void SetThumbPosition(int newPos)
		{
			// Clamps the thumb to the track, 5 pixels in from either end, so the derived value
			// stays within 0..255.
			if( newPos < 5 )
				newPos = 5;

			switch( barOrientation )
			{
				case Orientation.Horizontal:
					if( newPos > this.Width - 5 )
						newPos = this.Width - 5;
					break;
				case Orientation.Vertical:
					if( newPos > this.Height - 5 )
						newPos = this.Height - 5;
					break;
			}

			thumbPosition = newPos;
			this.UpdateValueFromThumb();
		}

		internal void UpdateThumbFromValue()
		{
			float endBar;

			if( barOrientation == Orientation.Horizontal )
				endBar = this.Width - 10;
			else
				endBar = this.Height - 10;

			// The usable track is Width - 10 pixels mapped onto 0..255; for a width of 265 each
			// step is 1 pixel, so value 100 puts the thumb at 105.
			float intervall = endBar / 255.0f;							

			int increasment = (int)Math.Round( currentValue * intervall );
				
			// The 5 pixel offset matches the track inset in GetTrackRect and the lower clamp in
			// SetThumbPosition.
			thumbPosition = increasment + 5;
		}

		internal void UpdateValueFromThumb()
		{		
			float endBar;

			if( barOrientation == Orientation.Horizontal )
				endBar = this.Width - 10;
			else
				endBar = this.Height - 10;

			float intervall = endBar / 255.0f;
			// Inverse of UpdateThumbFromValue; with width 265 a thumb at 105 gives value 100.
			// Rounding can shift the value by one on narrow bars.
			float pos2value = ( ( thumbPosition - 5 ) / intervall );
						
			currentValue = (int)Math.Round( pos2value );
		}

		internal Rectangle GetTrackRect()
		{	
			Rectangle barRect;

			if( barOrientation == Orientation.Horizontal )
				barRect = new Rectangle( 5, 0, this.Width - 10, this.Height - 9 );
			else
				barRect = new Rectangle( 0, 5, this.Width - 9, this.Height - 10 );						

			return barRect;
		}

		internal Rectangle GetThumbRect()
		{
			Rectangle barRect = this.GetTrackRect();
			Rectangle thumbRect;
			
			if( barOrientation == Orientation.Horizontal )
				thumbRect = new Rectangle( thumbPosition - 4, barRect.Bottom + 1, 8, 6 );
			else
				thumbRect = new Rectangle( barRect.Right + 1, thumbPosition - 4, 6, 8 );			
			
			return thumbRect;
		}

		internal void DrawThumbArrow(Graphics g, Rectangle r)
		{									
			Point[] poly = new Point[4];;

			if( barOrientation == Orientation.Horizontal )
			{
				poly[0] = new Point( r.Left, r.Bottom );
				poly[1] = new Point( r.Left + 4, r.Top );
				poly[2] = new Point( r.Right, r.Bottom );
			}
			else
			{
				poly[0] = new Point( r.Left, r.Top + 4 );
				poly[1] = new Point( r.Right, r.Bottom );
				poly[2] = new Point( r.Right, r.Top );
			}
			// Closing the polygon back to its first point lets DrawLines draw the full outline.
			poly[3] = poly[0];

			g.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.AntiAlias;
			g.FillPolygon( SystemBrushes.ControlDark, poly );
			g.DrawLines( SystemPens.ControlText, poly );
			g.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.Default;
		}

		/// <summary>
		/// Get or sets the current value of the bar (from 0 to 255).
		/// </summary>
		[ DefaultValue( 0 ) ]
		public int Value
		{
			get
			{
				return currentValue;
			}
			set
			{
				// Values outside 0..255 are ignored rather than clamped, and no ValueChanged event
				// is raised when set from code.
				if( value < 0 || value > 255 || value == currentValue )
					return;

				currentValue = value;
				
				UpdateThumbFromValue();
				
				this.Refresh();
			}
		}

		/// <summary>
		/// Gets or sets a value to determine in which mode the cntrol is in.
		/// </summary>
		[ DefaultValue( ColorBarMode.Red ) ]
		public ColorBarMode Mode
		{
			get
			{
				// The mode is derived from the bar colour, so any colour other than Red or Lime
				// reads back as Blue.
				if( barColor == Color.Red )
					return ColorBarMode.Red;
				else if( barColor == Color.Lime )
					return ColorBarMode.Green;
				else
					return ColorBarMode.Blue;
			}
			set
			{
				switch( value )
				{
					case ColorBarMode.Red:
						barColor = Color.Red;
						break;
					case ColorBarMode.Green:
						barColor = Color.Lime;
						break;
					case ColorBarMode.Blue:
						barColor = Color.Blue;
						break;
				}

				this.Refresh();
			}
		}
		
		/// <summary>
		/// Gets or sets the Orientation of the trackbar.
		/// </summary>
		[ DefaultValue( Orientation.Horizontal ) ]
		public Orientation Orientation
		{
			get
			{
				return barOrientation;
			}
			set
			{
				if( value == barOrientation )
					return;
				
				barOrientation = value;
				
				// Swapping width and height turns the bar, so a horizontal 200 by 25 bar becomes
				// 25 by 200.
				int tmp = this.Width;
				this.Width = this.Height;
				this.Height = tmp;
				
				// The thumb must be recomputed because the length used by the mapping changed with
				// the swap.
				this.UpdateThumbFromValue();
				Refresh();
			}
		}
	}
}
