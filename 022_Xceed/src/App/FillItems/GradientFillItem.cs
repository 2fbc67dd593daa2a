/*
 * Builds the preview bitmap for one gradient swatch from a style, a variant and two colors, and
 * keeps it in JC62BIOcUA. OnRequestBitmap disposes the old bitmap and stores a new one, SetAlpha
 * gives both colors a new alpha and calls Clear, and Clone returns a copy that holds no bitmap.
 */
namespace App.FillItems
{
  using System.Drawing;
  using System.Drawing.Imaging;
  using System.Runtime.CompilerServices;
  using Xceed.Chart.GraphicsCore;
  using N6YFW0pw3R1R3I5p5C;

  internal class GradientFillItem : FillItemBase
  {
    protected GradientStyle style;
    protected GradientVariant variant;
    protected Color StartColor;
    protected Color EndColor;
    [MethodImpl(MethodImplOptions.NoInlining)]
    public GradientFillItem(t8Jg3ci7lna8egFweX.EffectPreviewBox zoneOwner, int itemSize, GradientStyle style, GradientVariant variant, Color startColor, Color endColor)
      : base(zoneOwner, itemSize)
    {
      this.style = style;
      this.variant = variant;
      this.StartColor = startColor;
      this.EndColor = endColor;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    protected override void OnRequestBitmap(Size size)
    {
      if (this.JC62BIOcUA != null)
        this.JC62BIOcUA.Dispose();
      // The original colors, alpha included, are used only when u332p1MOqZ is set and at least one
      // color is not fully opaque. For example, start alpha 128 and end alpha 255 with the flag
      // set take this branch; the same colors with the flag clear go to the else branch as two
      // opaque colors.
      if (this.u332p1MOqZ && (this.StartColor.A != byte.MaxValue || this.EndColor.A != byte.MaxValue))
      {
        GradientFill f = new GradientFill(this.style, this.variant, this.StartColor, this.EndColor);
        this.JC62BIOcUA = f.CreatePreviewBitmap(size, true);
      }
      else
      {
        GradientFill f = new GradientFill(this.style, this.variant, Color.FromArgb(byte.MaxValue, this.StartColor), Color.FromArgb(byte.MaxValue, this.EndColor));
        this.JC62BIOcUA = f.GetBitmap(size, PixelFormat.Format32bppArgb);
      }
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    public override object Clone()
    {
      // MemberwiseClone also copies the bitmap reference, so the copy's field is nulled; otherwise
      // the copy's next OnRequestBitmap would dispose the bitmap the original still holds.
      GradientFillItem drawingItem = (GradientFillItem) this.MemberwiseClone();
      if (drawingItem.JC62BIOcUA != null)
        drawingItem.JC62BIOcUA = null;
      return drawingItem;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    public override void SetAlpha( int alpha )
    {
      // Only the alpha changes and the RGB stays the same; alpha must be 0 to 255, or
      // Color.FromArgb throws ArgumentException.
      this.StartColor = Color.FromArgb(alpha, this.StartColor);
      this.EndColor = Color.FromArgb(alpha, this.EndColor);
      this.Clear();
    }
  }
}
