/*
 * Declares three internal enums for the standard chart code: a layout strategy, a line image type
 * and a panel's display state.
 */
using System.Diagnostics.CodeAnalysis;
using System.Drawing.Drawing2D;
using System.Windows.Forms;
using Xceed.Chart.Utilities;

namespace Xceed.Chart.Standard
{
  internal enum LayoutStrategy
  {
    lsHorizontalOverflow,
    lsHorizontalMaxCol,
    lsVertical
  }

  internal enum LineImageType
  {
    litWidhts,
    litPatterns,
    litEditor
  }

  /// <summary>
  /// EditorBrowsable Never hides PanelState from IntelliSense in code editors.
  /// </summary>
  [System.ComponentModel.EditorBrowsable( System.ComponentModel.EditorBrowsableState.Never )]
  internal enum PanelState
  {
    psNormal,
    psSelected,
    psTrack,
    psTrackSelected
  }
}
