/*
 * A Windows Forms group box that paints its own frame and caption. OnPaint calls DrawBorder, which
 * gets the caption rectangle from MeasureTitleBounds and draws the frame through the middle of it.
 * It then fills that rectangle with BackColor and draws Text over it. Style chooses between a
 * single line to the right of the caption and a full frame drawn by DrawHelper.DrawBorder. Each
 * property setter calls Refresh only when the value changes, and the ShouldSerialize methods
 * compare against the constructor defaults.
 */
using System.Drawing;
using System.Drawing.Imaging;
using System.Runtime.CompilerServices;
using System.ComponentModel;
using System.Windows.Forms;


namespace Xceed.Chart.UIControls
{
  [EditorBrowsable( EditorBrowsableState.Never ),]
  [ToolboxItem( false )]
  public class GroupBox : System.Windows.Forms.GroupBox
	{
		
		#region Private Members

		internal Border	currentBorder;
		internal GroupBoxStyle currentStyle;
		internal StringFormat	textFormat;
		internal int			textOffset;
		internal Color			lightBorderColor;
		internal Color			darkBorderColor;
		#endregion
		#region Constructor

		
		[MethodImpl( MethodImplOptions.NoInlining )]
		public GroupBox( )
		{
			// UserPaint together with AllPaintingInWmPaint sends all painting to OnPaint, and
			// double buffering reduces flicker on repaint.
			SetStyle( ControlStyles.UserPaint, true );
			SetStyle( ControlStyles.AllPaintingInWmPaint, true );
			SetStyle( ControlStyles.DoubleBuffer, true );

			textFormat = new StringFormat( );
			textFormat.Alignment = StringAlignment.Near;
			textFormat.LineAlignment = StringAlignment.Center;
			textFormat.Trimming = StringTrimming.Character;
			textFormat.FormatFlags = StringFormatFlags.NoWrap;
			// With Show, an ampersand in Text is drawn as an underline beneath the next character
			// instead of being printed.
			textFormat.HotkeyPrefix = System.Drawing.Text.HotkeyPrefix.Show;

			lightBorderColor = SystemColors.ControlLightLight;
			darkBorderColor = SystemColors.ControlDarkDark;

			// These defaults match the DefaultValue attributes and the ShouldSerialize checks
			// below.
			textOffset = 2;
			currentBorder = Border.Etched;
			currentStyle = GroupBoxStyle.LineAtTop;
		}
		#endregion

		
		#region Protected Methods

		[MethodImpl( MethodImplOptions.NoInlining )]
		protected override void OnPaint( System.Windows.Forms.PaintEventArgs e )
		{
			DrawBorder( e.Graphics );
		}


		[MethodImpl( MethodImplOptions.NoInlining )]
		protected virtual void DrawBorder( Graphics g )
		{
			Rectangle br = MeasureTitleBounds( g );
			// Half the caption height places the frame's top line through the caption's vertical
			// centre.
			int hh = br.Height / 2;

			// Width and height are one less than the control's because lines are drawn to Right
			// and Bottom inclusive. Without this the right and bottom edges would fall outside the
			// control.
			Rectangle bounds = new Rectangle( 0, hh, this.Width - 1, this.Height - hh - 1 );

			// darkPen gets the LightBorder colour and lightPen the DarkBorder colour. The Default
			// style passes them to DrawHelper in swapped positions, so DrawHelper's light argument
			// still receives LightBorder.
			Pen darkPen = new Pen( lightBorderColor );
			Pen lightPen = new Pen( darkBorderColor );
			SolidBrush bgBrush = new SolidBrush( this.BackColor );

			switch ( currentStyle )
			{
				case GroupBoxStyle.LineAtTop:
					switch ( currentBorder )
					{
						case Border.Flat:
							// The line starts at the caption's right edge. None and ModalFrame
							// draw nothing in this style. In the two-line cases the DarkBorder
							// line sits above the LightBorder line, and Raised reverses the order.
							g.DrawLine( lightPen, br.Right, hh, this.Width, hh );
							break;
						case Border.Sunken:
						case Border.Etched:
							g.DrawLine( lightPen, br.Right, hh, this.Width, hh );
							g.DrawLine( darkPen, br.Right, hh + 1, this.Width, hh + 1 );
							break;
						case Border.Raised:
							g.DrawLine( darkPen, br.Right, hh, this.Width, hh );
							g.DrawLine( lightPen, br.Right, hh + 1, this.Width, hh + 1 );
							break;
					}
					break;
				case GroupBoxStyle.Default:
					DrawHelper.DrawBorder( g, bounds, currentBorder, darkPen, lightPen );
					break;
			}


			// Filling the caption rectangle hides any frame line beneath the text, so it has to
			// follow the frame drawing. The same brush is then reused in ForeColor for the text.
			g.FillRectangle( bgBrush, br );
			bgBrush.Color = this.ForeColor;
			g.DrawString( this.Text, this.Font, bgBrush, br, textFormat );

			darkPen.Dispose( );
			lightPen.Dispose( );
			bgBrush.Dispose( );
		}

		#endregion
		#region Utilities

		[MethodImpl( MethodImplOptions.NoInlining )]
		internal void OffsetRectangle( ref Rectangle r, int x, int y, int width, int height )
		{
			r.X += x;
			r.Y += y;
			r.Width += width;
			r.Height += height;
		}

		[MethodImpl( MethodImplOptions.NoInlining )]
		internal Rectangle MeasureTitleBounds( Graphics g )
		{
			Size s = g.MeasureString( this.Text, this.Font ).ToSize( );
			// A caption wider than the control is clamped. For example, Width 100, origin 2 and
			// text 120 wide give a width of 95, so the rectangle starts at x 2 with width 96.
			if ( s.Width + ( textOffset * 2 ) > this.Width )
				s.Width = this.Width - ( textOffset * 2 ) - 1;

			Rectangle textRectangle = new Rectangle( textOffset, 0, s.Width + 1, s.Height );
			return textRectangle;
		}
		#endregion
		#region Public Properties

    /// <summary>
    /// Gets or sets the Border of the GroupBox
    /// </summary>
    [DefaultValue( Border.Etched ),]
    public Border BorderStyle
		{
			[MethodImpl( MethodImplOptions.NoInlining )]
			get
			{
				return currentBorder;
			}

			[MethodImpl( MethodImplOptions.NoInlining )]
			set
			{
				if ( currentBorder == value )
					return;

				currentBorder = value;
				this.Refresh( );
			}
		}

	/// <summary>
	/// Gets or sets the Style of the GroupBox
	/// </summary>
	[DefaultValue( GroupBoxStyle.LineAtTop ),]
	public GroupBoxStyle Style
	{
		[MethodImpl( MethodImplOptions.NoInlining )]
			get
			{
				return currentStyle;
			}

		[MethodImpl( MethodImplOptions.NoInlining )]
			set
			{
				if ( currentStyle == value )
					return;

				currentStyle = value;
				this.Refresh( );
			}
	}

    /// <summary>
    /// Gets or sets the text origin of the GroupBox. Valid values are 2 through half the width of the control.
    /// </summary>
    [DefaultValue( 2 ), Description( "The origin of the text. Min value is 2 and max is half of the control's width."
     ),]
    public int TextOrigin
		{
			[MethodImpl( MethodImplOptions.NoInlining )]
			get
			{
				return textOffset;
			}

			[MethodImpl( MethodImplOptions.NoInlining )]
			set
			{
				// Values below 2 or above half the current width are ignored without error. The
				// check uses the width at the time the value is set, and a later resize does not
				// check it again.
				if ( textOffset == value )
					return;

				if ( value < 2 )
					return;

				if ( value > ( this.Width / 2 ) )
					return;

				textOffset = value;
				this.Refresh( );
			}
		}

    /// <summary>
    /// Gets or sets the light border color
    /// </summary>
    public Color LightBorder
		{
			[MethodImpl( MethodImplOptions.NoInlining )]
			get
			{
				return lightBorderColor;
			}

			[MethodImpl( MethodImplOptions.NoInlining )]
			set
			{
				if ( lightBorderColor == value )
					return;

				lightBorderColor = value;
				this.Refresh( );
			}
		}


    [MethodImpl( MethodImplOptions.NoInlining )]
    private bool ShouldSerializeLightBorder( )
    {
      // The designer saves LightBorder only when it differs from the constructor default,
      // ControlLightLight.
      return ( this.lightBorderColor != SystemColors.ControlLightLight );
    }

    /// <summary>
    /// Gets or sets the dark border color
    /// </summary>
    public Color DarkBorder
		{
			[MethodImpl( MethodImplOptions.NoInlining )]
			get
			{
				return darkBorderColor;
			}

			[MethodImpl( MethodImplOptions.NoInlining )]
			set
			{
				if ( darkBorderColor == value )
					return;

				darkBorderColor = value;
				this.Refresh( );
			}
		}


    [MethodImpl( MethodImplOptions.NoInlining )]
	private bool ShouldSerializeDarkBorder( )
		{
			// DarkBorder is saved only when it differs from ControlDarkDark, the constructor
			// default.
			return ( this.darkBorderColor != SystemColors.ControlDarkDark );
		}

		#endregion
	}
}
