/*
 * Button that paints its own decoration: an optional black frame around the content area and, at
 * the right edge, either a small downward arrow or three dots. A two-tone vertical line separates
 * the glyph from the content. GetDrawRectangle derives the content area from the border inset and
 * the reserved right-hand strip, and OnPaint uses that area for the frame. The mouse enter, leave
 * and up handlers invalidate the control, so the decoration is repainted after each of those
 * events.
 */
using System;
using System.Drawing;

using System.ComponentModel;
using System.Windows.Forms;
using Xceed.Chart.Utilities;

namespace Xceed.Chart.Standard
{
    [EditorBrowsable( EditorBrowsableState.Never )]
    [ToolboxItem(false)]
	public class BaseOwnerDrawButton : System.Windows.Forms.Button
	{
        /// <summary>
        /// The strip width is derived from the inset: with an inset of 5, 16 pixels are reserved on
        /// the right for the glyph.
        /// </summary>
        public BaseOwnerDrawButton()
		{
			this.Text = "";
			m_nBorderDistance = 5;
			m_nButtonImageType = ButtonImageType.Arrow;
			m_bDrawImageBoundRect = true;
			m_nArrowWidth = m_nBorderDistance + 11;
		}
        /// <summary>
        /// Inset in pixels from the client edges, used for the frame and for the ends of the
        /// separator.
        /// </summary>
        protected int m_nBorderDistance;
        /// <summary>
        /// Width of the right-hand strip reserved for the arrow or dots; GetDrawRectangle subtracts
        /// it from the content width.
        /// </summary>
        protected int m_nArrowWidth;


        #region DrawImageBoundRect Property
        protected bool m_bDrawImageBoundRect;

        public bool DrawImageBoundRect
        {
			get
            {
				return m_bDrawImageBoundRect;
            }
			set
            {
				m_bDrawImageBoundRect = value;
            }
        }
        #endregion
        #region ButtonImageType Property Declaration
        protected ButtonImageType m_nButtonImageType;

        public ButtonImageType ButtonImageType
        {
			get
            {
				return m_nButtonImageType;
            }
			
			set
            {
				m_nButtonImageType = value;
            }
        }
        #endregion

        protected override void  OnMouseEnter(EventArgs e)
		{
			this.Invalidate();
			base.OnMouseEnter (e);
		}

		protected override void OnMouseLeave(EventArgs e)
		{
			this.Invalidate();
			base.OnMouseLeave (e);
		}

		protected override void OnMouseUp(System.Windows.Forms.MouseEventArgs e)
		{
			this.Invalidate();
			base.OnMouseUp (e);
		}

		protected override void OnPaint(System.Windows.Forms.PaintEventArgs e )
		{ 
			base.OnPaint (e);

			
			Rectangle r = ClientRectangle;
			Graphics g = e.Graphics;

			// The frame already leaves room for the glyph strip whenever an image type other than
			// None is set.
			Rectangle rDraw = GetDrawRectangle();

			//Draw Text Bounds rectangle
			Pen p = new Pen( Color.Black );

			if(  m_bDrawImageBoundRect  )
			{
				g.DrawRectangle( p, rDraw );
			}


			p.Dispose();

			Point pBegin;
			Point pEnd;

			switch( m_nButtonImageType )
			{
				case ButtonImageType.Arrow:
				{
					if( this.Enabled  )
                    {
						p = new Pen( Color.Black );  
						
                    }
					else
                    {
						p = new Pen( Color.FromKnownColor( KnownColor.ControlDark ) );
                    }
				
					// Three rows form a downward triangle: 5 pixels wide one row above the
					// vertical center, then 3 pixels at the center, then a 1-pixel tip from the
					// center down one row. For a 100x20 client the top row runs from x 88 to 92 at
					// y 9.
					pBegin  = new Point( r.Width - m_nArrowWidth + 4, r.Height/2 - 1 );
					pEnd    = new Point( r.Width - m_nArrowWidth + 8, r.Height/2 - 1 );

					g.DrawLine( p, pBegin, pEnd );

					pBegin  = new Point( r.Width - m_nArrowWidth + 5, r.Height/2 );
					pEnd    = new Point( r.Width - m_nArrowWidth + 7, r.Height/2 );

					g.DrawLine( p, pBegin, pEnd );

					pBegin  = new Point( r.Width - m_nArrowWidth + 6, r.Height/2 );
					pEnd    = new Point( r.Width - m_nArrowWidth + 6,  r.Height/2 + 1);

					g.DrawLine( p, pBegin, pEnd );

					p.Dispose();

					//Paint Separator

					p = new Pen( SystemColors.ControlDark );

					// Dark line with a light line one pixel to its right, both inset vertically by
					// the border distance, giving an etched separator.
					pBegin  = new Point( r.Width - m_nArrowWidth + 1, m_nBorderDistance );
					pEnd    = new Point( r.Width - m_nArrowWidth + 1,  r.Height - m_nBorderDistance - 1);

					g.DrawLine( p, pBegin, pEnd );

					p.Dispose();

					p = new Pen( SystemColors.ControlLightLight);

					pBegin  = new Point( r.Width - m_nArrowWidth + 2, m_nBorderDistance );
					pEnd    = new Point( r.Width - m_nArrowWidth + 2,  r.Height- m_nBorderDistance - 1);

					g.DrawLine( p, pBegin, pEnd );

					p.Dispose();
					break;
                }
				case ButtonImageType.Dots:
				{
					if( this.Enabled  )
                    {
						p = new Pen( Color.Black );  
                    }
					else
                    {
						p = new Pen( Color.FromKnownColor( KnownColor.ControlDark ) );}

					// The dots sit on the bottom row of the inset area rather than at the vertical
					// center, and the separator ends on that same row.
					int nX = r.Width - m_nArrowWidth ;
					int nY = r.Height- m_nBorderDistance - 1;					

					g.DrawEllipse( p, nX + 4 , nY , 1, 1 );
					g.DrawEllipse( p, nX + 6 , nY , 1, 1 );
					g.DrawEllipse( p, nX + 8 , nY , 1, 1 );

					p.Dispose();

					//Paint Separator

					p = new Pen( SystemColors.ControlDark );

					pBegin  = new Point( nX + 1, m_nBorderDistance );
					pEnd    = new Point( nX + 1,  nY);

					g.DrawLine( p, pBegin, pEnd );

					p.Dispose();

					p = new Pen( SystemColors.ControlLightLight);

					pBegin  = new Point( nX + 2, m_nBorderDistance );
					pEnd    = new Point( nX + 2,  nY);

					g.DrawLine( p, pBegin, pEnd );

					p.Dispose();
					break;
                }
				
				// Any other type, such as None, draws neither a glyph nor a separator.
				default:
					break;
			}
		}


		protected Rectangle GetDrawRectangle()
		{
			Rectangle rDraw;
			Rectangle rClient = ClientRectangle;

			// With a glyph, the width loses the left inset, the strip and one pixel; without one,
			// it loses both insets and one pixel. The extra pixel keeps the frame's right and
			// bottom edges inside the client, since DrawRectangle draws one pixel past the width
			// and height. For a 100x20 client with the arrow, the result is (5,5,78,9).
			if( m_nButtonImageType != ButtonImageType.None )
			{
				rDraw = new Rectangle( 
					rClient.Left + m_nBorderDistance, 
					rClient.Top + m_nBorderDistance, 
					rClient.Width - m_nBorderDistance - m_nArrowWidth - 1, 
					rClient.Height - m_nBorderDistance * 2 - 1);
			}
			else
			{
				rDraw = new Rectangle( 
					rClient.Left + m_nBorderDistance, 
					rClient.Top + m_nBorderDistance, 
					rClient.Width - m_nBorderDistance * 2 - 1, 
					rClient.Height - m_nBorderDistance * 2 - 1);
			}

			return rDraw;
		}

        
	}
}
