/*
 * A colour picker grid with one swatch per preset colour. Both constructors build the swatches
 * from PresetColors, lay them out, and make the control unselectable with no tab stop.
 * SetSelectedColor highlights the swatch whose colour matches, and each resize lays the swatches
 * out again.
 */
using System.ComponentModel;
using System;
using System.Drawing;
using System.ComponentModel.Design;
using System.Windows.Forms;
using SwatchControls;

namespace Xceed.Chart.UIControls
{
	/// <summary>
	/// Summary description for ColorBandItemSelector.
	/// </summary>
	[EditorBrowsable(EditorBrowsableState.Never), ToolboxItem(false)]
	public class ColorBandItemSelector : BandItemSelector
	{
		/// <summary>
		/// 48 colours; CreateColorPanels makes one swatch per entry, in array order.
		/// </summary>
		internal static Color[] PresetColors = {
			Color.FromArgb(0xFF, 0xFF, 0x80),
			Color.FromArgb(0xFF, 0xFF, 0x00),
			Color.FromArgb(0xFF, 0x80, 0x40),
			Color.FromArgb(0xFF, 0x80, 0x00),
			Color.FromArgb(0xFF, 0x80, 0x80),
			Color.FromArgb(0xFF, 0x80, 0xC0),
			Color.FromArgb(0xFF, 0x80, 0xFF),
			Color.FromArgb(0xFF, 0x00, 0xFF),
			Color.FromArgb(0xFF, 0x00, 0x80),
			Color.FromArgb(0xFF, 0x00, 0x00),
			Color.FromArgb(0x80, 0x00, 0x80),
			Color.FromArgb(0x80, 0x00, 0x40),
			Color.FromArgb(0x80, 0xFF, 0x80),
			Color.FromArgb(0x00, 0xFF, 0x40),
			Color.FromArgb(0x80, 0xFF, 0x00),
			Color.FromArgb(0x00, 0xFF, 0x00),
			Color.FromArgb(0x00, 0xFF, 0x80),
			Color.FromArgb(0x00, 0x80, 0x80),
			Color.FromArgb(0x00, 0x80, 0x00),
			Color.FromArgb(0x00, 0x80, 0x40),
			Color.FromArgb(0x00, 0x40, 0x00),
			Color.FromArgb(0x40, 0x80, 0x80),
			Color.FromArgb(0x00, 0x40, 0x40),
			Color.FromArgb(0x40, 0x00, 0x00),
			Color.FromArgb(0x00, 0xFF, 0xFF),
			Color.FromArgb(0x80, 0xFF, 0xFF),
			Color.FromArgb(0x00, 0x80, 0xFF),
			Color.FromArgb(0x00, 0x80, 0xC0),
			Color.FromArgb(0x80, 0x80, 0xC0),
			Color.FromArgb(0x80, 0x80, 0xFF),
			Color.FromArgb(0x00, 0x00, 0xFF),
			Color.FromArgb(0x00, 0x00, 0xA0),
			Color.FromArgb(0x00, 0x00, 0x80),
			Color.FromArgb(0x00, 0x00, 0x40),
			Color.FromArgb(0x00, 0x40, 0x80),
			Color.FromArgb(0x40, 0x00, 0x80),
			Color.FromArgb(0xFF, 0xFF, 0xFF),
			Color.FromArgb(0xC0, 0xC0, 0xC0),
			Color.FromArgb(0x80, 0x80, 0x80),
			Color.FromArgb(0x40, 0x40, 0x40),
			Color.FromArgb(0x80, 0x80, 0x00),
			Color.FromArgb(0x80, 0x80, 0x40),
			Color.FromArgb(0x80, 0x40, 0x40),
			Color.FromArgb(0x80, 0x40, 0x00),
			Color.FromArgb(0x80, 0x00, 0x00),
			Color.FromArgb(0x80, 0x00, 0xFF),
			Color.FromArgb(0x40, 0x00, 0x40),
			Color.FromArgb(0x00, 0x00, 0x00)
		};

		public ColorBandItemSelector(Size panelSize, Size panelDistance, LayoutStrategy layout): base( panelSize, panelDistance, layout)
		{
			
			this.CreateColorPanels();
			this.SetStyle(ControlStyles.Selectable, false);
			this.TabStop = false;
		}

		public ColorBandItemSelector()
		{
			this.CreateColorPanels();
			this.SetStyle(ControlStyles.Selectable, false);
			this.TabStop = false;
			// Unlike the sized constructor, this one also clears docking.
			this.Dock = DockStyle.None;
		}

		public bool SetSelectedColor(Color c)
		{
			// Walks the swatches in order, setting each non-matching one to Normal until the first
			// match, which is marked Selected before returning; swatches after the match keep
			// their state. Matching uses Color equality, so a named colour such as Color.Red won't
			// match its FromArgb equivalent. Returns false when nothing matches, leaving every
			// swatch Normal.
			foreach(ColorBandItem p in this.Panels)
			{
				if (p.PanelColor == c)
				{
					p.ItemState = ItemState.Selected;
					return true;
				}
				p.ItemState = ItemState.Normal;
			}
			return false;
		}

		#region helper methods
		internal void CreateColorPanels()
		{
			 ColorBandItem cp;
			 foreach(Color c in PresetColors)
			 {
				// Each swatch gets a frame size of 3, and layout runs once after all are added.
				cp = new ColorBandItem(this, 3, c);
				this.Panels.Add(cp);
			 }
			 this.RearrangePanels();
		}
		#endregion


		protected override void OnResize(EventArgs e)
		{
			base.OnResize (e);
			// Layout is skipped while m_panels is still null.
			if(m_panels != null)
				RearrangePanels();
		}

	}
}
