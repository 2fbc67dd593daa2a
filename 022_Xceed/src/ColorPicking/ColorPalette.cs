/*
 * A palette of fixed colour swatches built on the inherited EffectPreviewBox. The constructor
 * fills the inherited hyOxMDxIR2 collection with one ColorSwatch per entry of s_PaletteColors.
 * GetSelectedColor scans the swatches for one whose state is Selected or SelectedHot.
 * SetSelectedColor calls BJA2J8ulpl(null) and then marks the first swatch equal to the requested
 * colour. When no swatch matches, the colour is kept in m_NoColor, which GetSelectedColor returns
 * if no swatch reports a selected state.
 */
using System.Drawing;
using System.Windows.Forms;

using ColorSwatches;


namespace ColorPicking
{
	internal class ColorPalette : t8Jg3ci7lna8egFweX.EffectPreviewBox
	{
		public ColorPalette(Size grdSz, Size odSz, ebp7slHHKQLNuCG0opn.ChartContext odm)
			: base(grdSz, odSz, odm)
		{
			// Swatches exist as soon as construction ends, so SetSelectedColor can be called right
			// after the constructor returns.
			RebuildSwatches();
		} // ColorPalette

    // ------------------------------
    public Color GetSelectedColor()
    {
      foreach(ColorSwatch pan in hyOxMDxIR2)
      {
        // Both Selected and SelectedHot count as selected, so a selected swatch under the mouse
        // still reports its colour.
        if(pan.v7U2Ppkur4()==loDX9cHRZAREYlF5sRe.EffectOrientation.Selected || pan.v7U2Ppkur4()==loDX9cHRZAREYlF5sRe.EffectOrientation.SelectedHot)
        {
          return pan.Color;
        }
      }
      return m_NoColor;
    } // GetSelectedColor

    // ------------------------------
    public void SetSelectedColor(Color value)
    {
      BJA2J8ulpl(null);
      foreach(ColorSwatch pan in hyOxMDxIR2)
      {
        // Color == compares more than ARGB: it also checks the known-colour and name state. A
        // known colour such as Color.Black therefore never equals the palette's FromArgb(0, 0, 0)
        // and ends up in m_NoColor.
        if(pan.Color == value)
        {
          pan.qF32YLhkbb(loDX9cHRZAREYlF5sRe.EffectOrientation.Selected);
          return;
        }
      } 
      // Only reached when no swatch matches, and the colour is kept so GetSelectedColor can still
      // report it.
      m_NoColor = value;
    } // SetSelectedColor

    // ------------------------------
    protected void RebuildSwatches()
    {
      hyOxMDxIR2.Clear();

      // Each rebuild resets the fallback colour to Black.
      m_NoColor = Color.Black;  

      foreach(Color clr in s_PaletteColors)
      {
        ColorSwatch pan =
          new ColorSwatch(this, clr,4);
        hyOxMDxIR2.Add(pan);
      }
      QQj2ofIBIe();
    } // RebuildSwatches

    /// <summary>
    /// Holds the colour reported when no swatch is selected.
    /// </summary>
    private Color m_NoColor;

    /// <summary>
    /// Holds 48 colours in six groups of eight. FromArgb(64, 0, 64) appears twice, and
    /// SetSelectedColor stops at the first match, so only the earlier copy is ever marked by it.
    /// </summary>
    static Color [] s_PaletteColors =	{	
        Color.FromArgb(255, 128, 128),
        Color.FromArgb(255, 255, 128),
        Color.FromArgb(128, 255, 128),
        Color.FromArgb(0, 255, 128),
        Color.FromArgb(128, 255, 255),
        Color.FromArgb(0, 128, 255),
        Color.FromArgb(255, 128, 192),
        Color.FromArgb(255, 128, 255),

        Color.FromArgb(255, 0, 0),
        Color.FromArgb(255, 255, 0),
        Color.FromArgb(128, 255, 0),
        Color.FromArgb(0, 255, 64),
        Color.FromArgb(0, 255, 255),
        Color.FromArgb(0, 128, 192),
        Color.FromArgb(128, 128, 192),
        Color.FromArgb(255, 0, 255),

        Color.FromArgb(128, 64, 64),
        Color.FromArgb(255, 128, 64),
        Color.FromArgb(0, 255, 0),
        Color.FromArgb(0, 128, 128),
        Color.FromArgb(0, 64, 128),
        Color.FromArgb(128, 128, 255),
        Color.FromArgb(128, 0, 64),
        Color.FromArgb(255, 0, 128),

        Color.FromArgb(128, 0, 0),
        Color.FromArgb(255, 128, 0),
        Color.FromArgb(0, 128, 0),
        Color.FromArgb(0, 128, 64),
        Color.FromArgb(0, 0, 255),
        Color.FromArgb(0, 0, 160),
        Color.FromArgb(128, 0, 128),
        Color.FromArgb(128, 0, 255),

        Color.FromArgb(64, 0, 0),
        Color.FromArgb(128, 64, 0),
        Color.FromArgb(0, 64, 0),
        Color.FromArgb(0, 64, 64),
        Color.FromArgb(0, 0, 128),
        Color.FromArgb(0, 0, 64),
        Color.FromArgb(64, 0, 64),
        Color.FromArgb(64, 0, 128),

        Color.FromArgb(0, 0, 0),
        Color.FromArgb(128, 128, 0),
        Color.FromArgb(128, 128, 64),
        Color.FromArgb(128, 128, 128),
        Color.FromArgb(64, 128, 128),
        Color.FromArgb(192, 192, 192),
        Color.FromArgb(64, 0, 64),
        Color.FromArgb(255, 255, 255)
			};

	} // ColorPalette
} // namespace ColorPicking
