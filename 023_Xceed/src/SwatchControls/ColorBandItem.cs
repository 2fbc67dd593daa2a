/*
 * Paints one colour swatch: a rectangle filled with the stored colour and outlined in black,
 * labelled with the colour's HTML hex text.
 */
using System.Drawing;
using System.ComponentModel.Design;
using Xceed.Chart.UIControls;



namespace SwatchControls
{
	#region ColorBandItem
	internal class ColorBandItem : BandItem
	{
		internal System.Drawing.Color PanelColor;
	
		#region constructors

		internal ColorBandItem(BandItemSelector selector, int frameSize, System.Drawing.Color color) : base(selector, frameSize)
		{
			PanelColor = color;
			// Alpha is dropped before conversion, so the label is #RRGGBB; for example red 255,
			// green 128, blue 0 gives #FF8000.
			this.Text = ColorTranslator.ToHtml(Color.FromArgb(PanelColor.R, PanelColor.G, PanelColor.B));
		}
		#endregion

		public override void OnPanelPaintContents(System.Drawing.Graphics g)
		{
			Rectangle rc = this.GetPaintRectangle();
			SolidBrush m_brush = new SolidBrush(PanelColor);
			g.FillRectangle(m_brush, rc);
			g.DrawRectangle(Pens.Black, rc);
			m_brush.Dispose();
		}
	}
	#endregion
}
