/*
 * Picks separate start and end styles for the segment between two data points, so each end can
 * take its own point's fill and line. When either point is empty and the series uses
 * DifferentAppearance mode, both ends get the series empty-point styles instead. Normal and Marker
 * modes keep the per-point styles.
 */
#region Using directives

using System.Runtime.CompilerServices;
using System.ComponentModel;
using Xceed.Chart.GraphicsCore;
using Xceed.Chart.Utilities;
using Xceed.Chart.Standard;
using Xceed.Chart.Core;


#endregion

namespace Charting.EmptyPointAppearance
{
  [EditorBrowsable(EditorBrowsableState.Never)]
  internal class EmptyPointAppearance2 : Charting.Appearance.SeriesAppearance
  {
    #region Class data

    internal FillEffect EndFillAppearance;
    internal LineProperties EndLineAppearance;
    internal FillEffect StartFillAppearance;
    internal LineProperties StartLineAppearance;

    #endregion Class data

    [MethodImpl(MethodImplOptions.NoInlining)]
    public EmptyPointAppearance2()
    {
      ChartRuntime.ChartInitializer.Initialize();
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    public override void DetermineAppearance(SeriesPoints.DataPoint firstPoint, SeriesPoints.DataPoint secondPoint)
    {
      // Starts true so that non-empty segments, and empty ones in Normal or Marker mode, fall
      // through to the per-point branch.
      bool usePointAppearance = true;

      if (firstPoint.mIsEmpty || secondPoint.mIsEmpty)
      {
        switch (Series.EmptyDataPointsAppearance.Mode)
        {
          case EmptyDataPointsAppearanceMode.Normal:
            break;

          case EmptyDataPointsAppearanceMode.DifferentAppearance:
            usePointAppearance = false;
            break;

          case EmptyDataPointsAppearanceMode.Marker:
            break;

        }
      }

      if (usePointAppearance)
      {
        StartFillAppearance = firstPoint.mFillEffect;
        StartLineAppearance = firstPoint.mLineProperties;

        EndFillAppearance = secondPoint.mFillEffect;
        EndLineAppearance = secondPoint.mLineProperties;
      }
      else
      {
        EndFillAppearance = Series.EmptyDataPointsAppearance.FillEffect;
        EndLineAppearance = Series.EmptyDataPointsAppearance.LineProperties;

        StartFillAppearance = Series.EmptyDataPointsAppearance.FillEffect;
        StartLineAppearance = Series.EmptyDataPointsAppearance.LineProperties;
      }
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    public override bool CanRender(SceneGL sgl, RenderPass pass)
    {
      // Reports true for every pass without checking any style, unlike the base class. It also
      // does not read the inherited FillAppearance or LineAppearance, which DetermineAppearance
      // here leaves unset.
      return true;
    }
  }
}
