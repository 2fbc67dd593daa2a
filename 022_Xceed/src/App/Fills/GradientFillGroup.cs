/*
 * Holds a set of gradient swatches, one for each variant of the current style, and every swatch
 * uses the same start and end colors. The constructor and each setter store their value and then
 * call RebuildItems. RebuildItems disposes the old swatches, fills hyOxMDxIR2 with new ones and
 * restores the earlier selection, clamped to the new count.
 */
namespace App.Fills
{
  using System.Runtime.CompilerServices;
  using Xceed.Chart.GraphicsCore;
  using ebp7slHHKQLNuCG0opn;
  using System.Drawing;
  using App.FillItems;

  internal class GradientFillGroup : t8Jg3ci7lna8egFweX.EffectPreviewBox
  {
    protected GradientStyle style;
    protected Color StartColor;
    protected Color EndColor;
    [MethodImpl(MethodImplOptions.NoInlining)]
    public GradientFillGroup(Size currentSize, Size defaultSize, ChartContext zoneOwner, GradientStyle style, Color startColor, Color endColor)
      : base(currentSize, defaultSize, zoneOwner)
    {
      this.style = style;
      this.StartColor = startColor;
      this.EndColor = endColor;
      this.RebuildItems();
    }

    [SpecialName, MethodImpl(MethodImplOptions.NoInlining)]
    public GradientStyle GetGradientStyle()
    {
      return this.style;
    }

    [MethodImpl(MethodImplOptions.NoInlining), SpecialName]
    public void SetGradientStyle(GradientStyle value)
    {
      this.style = value;
      this.RebuildItems();
    }

    [MethodImpl(MethodImplOptions.NoInlining), SpecialName]
    public Color GetStartColor()
    {
      return this.StartColor;
    }

    [SpecialName, MethodImpl(MethodImplOptions.NoInlining)]
    public void SetStartColor(Color value)
    {
      this.StartColor = value;
      this.RebuildItems();
    }

    [SpecialName, MethodImpl(MethodImplOptions.NoInlining)]
    public Color GetEndColor()
    {
      return this.EndColor;
    }

    [MethodImpl(MethodImplOptions.NoInlining), SpecialName]
    public void SetEndColor(Color value)
    {
      this.EndColor = value;
      this.RebuildItems();
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    protected void RebuildItems()
    {
      int variantCount = 4;
      // Each entry is cast to GradientFillItem, so the list must hold only those, or the cast
      // throws.
      for (int index = 0; index < this.hyOxMDxIR2.Count; ++index)
      {
        GradientFillItem fillViewImage = (GradientFillItem) this.hyOxMDxIR2[index];
        fillViewImage.Dispose();
      }
      // The selection is read before the list is cleared so that it can be restored after the
      // rebuild; a value of -1 skips the restore.
      int selectedItem = base.qIox01u7uL();
      this.hyOxMDxIR2.Clear();
      // FromCenter gets two variants, and every other style gets four.
      if (this.style == GradientStyle.FromCenter)
        variantCount = 2;
      for (int index = 0; index < variantCount; ++index)
      {
        // The loop index is cast to GradientVariant, so variants 0 to variantCount-1 must exist for each
        // style.
        GradientFillItem fillViewImage = new GradientFillItem(this, 4, this.style, (GradientVariant) index, this.StartColor, this.EndColor);
        this.hyOxMDxIR2.Add(fillViewImage);
      }
      if (selectedItem != -1)
      {
        // A selection past the new end moves to the last item: index 3 becomes 1 after the style
        // is switched to FromCenter.
        if (selectedItem >= variantCount)
          selectedItem = variantCount - 1;
        if (selectedItem >= 0 && selectedItem < this.hyOxMDxIR2.Count)
          this.A8TxfZtJio(selectedItem);
      }
      this.QQj2ofIBIe();
    }
  }
}
