/*
 * Design-time dialog for editing an interactivity operations collection. The CollectionForm base
 * runs the list, and these overrides supply the new collection, the operation created when Add is
 * pressed, and the name and image shown for each entry. Add shows a ShortListForm and maps the
 * chosen row to one of eight operation types. The three type mappings must be kept in step so that
 * every operation that can be added also gets a name and an image.
 */
using System;
using System.ComponentModel;
using System.Windows.Forms;
using Xceed.Chart.Standard;
using Xceed.Chart.GraphicsCore;
using ShortListDialog;

namespace Xceed.Chart.Core
{
  /// <summary>
  /// Modal dialog box that allow the user to change InteractivityOperations order,
  /// add/remove InteractivityOperations, or edit existing InteractivityOperations.
  /// </summary>
  [ToolboxItem( false )]
  [EditorBrowsable( EditorBrowsableState.Never )]
  public class InteractivityOperationsCollectionForm : CollectionForm
  {
    /// <summary>
    /// Returns null, so nothing is added, when the list dialog is cancelled or closes with no row
    /// selected. Otherwise the index picks the type by its place in this switch, from 0 for the
    /// trackball to 7 for data pan, and any other index also gives null.
    /// </summary>
    protected override object OnAddButtonClicked()
    {
      ShortListForm addInteractivityOperationForm =
              new ShortListForm();

      if( addInteractivityOperationForm.ShowDialog() == DialogResult.Cancel )
        return null;

      if( addInteractivityOperationForm.SelectedIndex == -1 )
        return null;

      switch( addInteractivityOperationForm.SelectedIndex ) 
      {
        case 0:
          return new TrackballDragOperation();
        case 1:
          return new ZoomDragOperation();
        case 2:
          return new OffsetDragOperation();
        case 3:
          return new TooltipInteractivityOperation();
        case 4:
          return new CursorChangeInteractivityOperation();
        case 5:
          return new DataZoomTool();
        case 6:
          return new DataCursorTool();
        case 7:
          return new DataPanTool();
        default:
          return null;
      }
    }//OnAddButtonClicked()

    protected override object CreateCollection()
    {
      return new InteractivityOperationsCollection();
    }//CreateCollection()

    /// <summary>
    /// Types are tested one after another and the first match wins; an object matching none gets an
    /// empty name.
    /// </summary>
    protected override string GetObjectName( object obj, int index )
    {
      if( obj is TrackballDragOperation )
        return "Trackball";

      else if( obj is ZoomDragOperation )
        return "ZoomTool";

      else if( obj is OffsetDragOperation )
        return "OffsetTool";

      else if( obj is TooltipInteractivityOperation )
        return "ToolTip";

      else if( obj is CursorChangeInteractivityOperation )
        return "CursorChange";

      else if( obj is DataZoomTool)
        return "DataZoomTool";

      else if( obj is DataCursorTool)
        return "DataCursorTool";

      else if( obj is DataPanTool)
        return "DataPanTool";

      else
        return String.Empty;
    }//GetObjectName()

    /// <summary>
    /// Returns a fixed image index for each operation type, and -1 when the object matches none of
    /// them.
    /// </summary>
    protected override int GetImageIndex( object obj, int index )
    {
      if( obj is TrackballDragOperation )
        return 10;

      else if( obj is ZoomDragOperation )
        return 11;

      else if( obj is OffsetDragOperation )
        return 8;

      else if( obj is TooltipInteractivityOperation )
        return 9;

      else if( obj is CursorChangeInteractivityOperation )
        return 7;

      else if( obj is DataCursorTool)
        return 13;

      else if( obj is DataZoomTool )
        return 12;

      else if( obj is DataPanTool )
        return 14;

      else
        return -1;
    }//GetImageIndex()
  }//InteractivityOperationsCollectionForm
}//Xceed.Chart.Core
