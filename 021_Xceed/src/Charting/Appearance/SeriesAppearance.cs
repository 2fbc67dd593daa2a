/*
 * Holds the fill and line settings chosen for the segment between two data points of a series, and
 * says whether they can be drawn in a given render pass. UpdateBackpointers must run before
 * DetermineAppearance, because DetermineAppearance reads the empty-point settings through Series.
 * CanRender then checks the fields that DetermineAppearance set.
 */
#region

#region Using directives

using System.Runtime.CompilerServices;
using System.ComponentModel;
using Xceed.Chart.GraphicsCore;
using Xceed.Chart.Utilities;
using Xceed.Chart.Standard;
using Xceed.Chart.Core;

#endregion

#endregion

namespace Charting.Appearance
{
  [EditorBrowsable(EditorBrowsableState.Never)]
  internal class SeriesAppearance : IRebindable
  {
    /// <summary>
    /// Set by DetermineAppearance, together with LineAppearance. In Marker mode neither is
    /// assigned, so both may still hold values from an earlier pair of points.
    /// </summary>
    internal FillEffect FillAppearance;
    internal LineProperties LineAppearance;
    internal Series Series;
    internal IRebindableParent Parent;

    [MethodImpl(MethodImplOptions.NoInlining)]
    public SeriesAppearance()
    {
      ChartRuntime.ChartInitializer.Initialize();
    }

    [EditorBrowsable(EditorBrowsableState.Never)]
    [MethodImpl(MethodImplOptions.NoInlining)]
    public void UpdateBackpointers(IRebindableParent parent)
    {
      Parent = parent;
      Series = (Series)parent.ConvertTo(typeof(Series)); // parent is a 2D or 3D series
    }

    [EditorBrowsable(EditorBrowsableState.Never)]
    [MethodImpl(MethodImplOptions.NoInlining)]
    public void ClearBackpointers()
    {
      Series = null;
      Parent = null;
    }

    [EditorBrowsable(EditorBrowsableState.Never)]
    [MethodImpl(MethodImplOptions.NoInlining)]
    public void CreateNonSerializedObjects()
    {
    }

    [EditorBrowsable(EditorBrowsableState.Never)]
    [MethodImpl(MethodImplOptions.NoInlining)]
    public virtual IRebindableParent GetParent()
    {
      return Parent;
    }

    [EditorBrowsable(EditorBrowsableState.Never)]
    [MethodImpl(MethodImplOptions.NoInlining)]
    public virtual void SetParent(IRebindableParent parent)
    {
      Parent = parent;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    public virtual void DetermineAppearance(SeriesPoints.DataPoint firstPoint, SeriesPoints.DataPoint secondPoint)
    {
      // A segment counts as empty when either end is empty, and only then does the series
      // empty-point mode matter. Normal mode gives the same result as the non-empty branch, namely
      // the first point's own styles.
      if (firstPoint.mIsEmpty || secondPoint.mIsEmpty)
      {
        switch (Series.EmptyDataPointsAppearance.Mode)
        {
          case EmptyDataPointsAppearanceMode.DifferentAppearance:
            FillAppearance = Series.EmptyDataPointsAppearance.FillEffect;
            LineAppearance = Series.EmptyDataPointsAppearance.LineProperties;

            break;

          // Marker mode assigns nothing, so both fields keep whatever they held before this call.
          case EmptyDataPointsAppearanceMode.Marker:
            break;

          case EmptyDataPointsAppearanceMode.Normal:
            FillAppearance = firstPoint.mFillEffect;
            LineAppearance = firstPoint.mLineProperties;

            break;
        }
      }
      else
      {
        FillAppearance = firstPoint.mFillEffect;
        LineAppearance = firstPoint.mLineProperties;
      }
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    public virtual bool CanRender(SceneGL sgl, RenderPass pass)
    {
      // Fill and image passes test the fill through the scene, and the line pass asks the line
      // settings. Any other pass reports false.
      switch (pass)
      {
        case RenderPass.RenderPass_Fill:
        case RenderPass.RenderPass_Image:
          return sgl.CanRenderFE(FillAppearance);
        case RenderPass.RenderPass_Lines:
          return LineAppearance.CanRender();
      }
      return false;
    }
  }
}
