/*
 * A colour button that paints its current colour fully opaque and opens or hides a
 * ColorPopupWindow in web-safe mode when clicked. The popup's ColorChanged event feeds the Color
 * setter, which raises this button's own ColorChanged and repaints only when the value actually
 * differs. Each time the popup opens, it is seeded with the current colour through InitColor.
 */
using System;

using System.Windows.Forms;
using System.Drawing;
using System.ComponentModel;
using Xceed.Chart.UIControls;
using System.Drawing.Design;
using System.Drawing.Drawing2D;

namespace Xceed.Chart.Standard
{
	[EditorBrowsable(EditorBrowsableState.Never)]
	[ToolboxItem(false)]
		
  public class ColorButton : BaseOwnerDrawButton
	{
		#region ColorButton (Constructor)
		public ColorButton()
		{
			// Transparent is ARGB (0,255,255,255). Since OnPaint forces alpha to 255, a new button
			// paints white.
			m_Color = Color.FromKnownColor( KnownColor.Transparent );

			m_ColorPopupWindow = new ColorPopupWindow();    
			m_ColorPopupWindow.ColorMode = ColorSelectMode.WebSafe;
			m_ColorPopupWindow.ColorChanged += new EventHandler(OnColorChanged);
			m_ColorPopupWindow.WindowPopup += new EventHandler(OnColorPopupWindowWindowPopup);
		}
		#endregion
	
    #region Color Property
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]

    public Color Color
		{
			get
			{
				return m_Color;
			}
      
			set
			{
				// Assigning an equal colour raises no event and causes no repaint.
				if(m_Color == value)
					return;

				m_Color = value;
				this.OnColorChanged();
				this.Invalidate();
			}
		}
			#endregion

		#region OnPaint(PaintEventArgs)
		protected override void OnPaint(PaintEventArgs e)
		{
			Graphics g = e.Graphics;

			Rectangle rect = this.GetDrawRectangle();
			SolidBrush brush = new SolidBrush( Color.FromArgb(0xFF,m_Color));
			g.FillRectangle( brush, rect );
			brush.Dispose();
			// The base paint runs after the fill, so anything it draws appears on top of the
			// colour.
			base.OnPaint (e);
		}
		#endregion

		#region OnClick(EventArgs)
		protected override void OnClick(EventArgs e)
		{
			// A click while the popup is open only hides it, so clicks toggle the popup.
			if(m_ColorPopupWindow.Visible)
			{
				m_ColorPopupWindow.HidePopupWindow();
                return;
			}
            // Screen coordinates are passed so the popup can be placed against the button's
            // on-screen bounds.
            Rectangle rectScreen = this.RectangleToScreen(this.ClientRectangle);

			this.m_ColorPopupWindow.ShowPopupWindow(rectScreen, this);
		}
		#endregion

    #region ColorChanged Event
    private EventHandler ColorChangedEventHandler;

    public event EventHandler ColorChanged
    {
      add { ColorChangedEventHandler += value; }
      remove { ColorChangedEventHandler -= value; }
    }

    protected void OnColorChanged()
    {
		if(ColorChangedEventHandler != null)
			ColorChangedEventHandler(this, new EventArgs());
    }
    #endregion

		#region OnColorChanged(Object, EventArgs)
		private void OnColorChanged(Object sender, EventArgs e)
		{
			// Goes through the setter, so a popup colour equal to the current one raises nothing.
			this.Color = m_ColorPopupWindow.Color;
		}
		#endregion

		#region OnColorPopupWindowWindowPopup(Object, EventArgs)
		private void OnColorPopupWindowWindowPopup(Object sender, EventArgs e)
		{
			Color clr = Color.FromKnownColor(m_Color.ToKnownColor());
			this.m_ColorPopupWindow.InitColor(m_Color);
		}
		#endregion
		
		private Color						m_Color;
		private ColorPopupWindow	m_ColorPopupWindow;
	}
}
