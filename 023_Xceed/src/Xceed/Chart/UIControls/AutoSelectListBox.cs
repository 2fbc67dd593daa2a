/*
 * A borderless list for a popup that does not take focus. Hovering selects every item from the
 * first down to the one under the pointer and deselects the items below it. Mouse moves and
 * keyboard scrolling grow or trim that run of items through SelectRange and DeselectRange. A click
 * hides the parent PopupWindow and passes the number of selected items to the popup's Command.
 */
using System;
using System.Windows.Forms;
using System.Drawing;
using System.Security.Permissions;
using System.ComponentModel;

namespace Xceed.Chart.UIControls
{
  [EditorBrowsable(EditorBrowsableState.Never)]
  [ToolboxItem(false)]
  public class AutoSelectListBox : Xceed.Chart.UIControls.ListBox
  {
    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
    public AutoSelectListBox() {
      // MultiSimple lets several items stay selected at once, and clearing Selectable keeps the
      // control from taking focus when clicked.
      this.SelectionMode = SelectionMode.MultiSimple;
      this.BorderStyle = BorderStyle.None;
      this.SetStyle(ControlStyles.Selectable, false);
    }

    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
    protected override void OnMouseMove(MouseEventArgs e)
    {
      // IndexFromPoint gives -1 below the last item. In that case nothing is selected, and with at
      // least one item every item is deselected. Example: with five items and the pointer over
      // index 2, items 0 to 2 are selected and items 3 and 4 are deselected.
      int firstItem = this.IndexFromPoint( e.X, e.Y );

      this.SelectRange( 0, firstItem );

      if( firstItem <= this.Items.Count - 2 )
        this.DeselectRange( firstItem + 1, this.Items.Count - 1 );
      
      base.OnMouseMove (e);
    }

    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
    protected override void OnMouseDown(MouseEventArgs e)
    {
      if( this.Parent is Xceed.Chart.UIControls.PopupWindow )
      {
        PopupWindow popup = (this.Parent as PopupWindow);
        // The count is read before the popup is hidden. The command runs only when the list's
        // direct parent is a PopupWindow and that popup has a Command.
        int selected = this.SelectedItems.Count;

        popup.HidePopupWindow();
        if( popup.Command != null )
          popup.Command.Execute( selected );
      }

      base.OnMouseDown (e);
    }

    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
    [SecurityPermission(SecurityAction.LinkDemand, Flags = SecurityPermissionFlag.UnmanagedCode)]
    protected override void WndProc( ref Message m )
    {
      switch( m.Msg )
      {
        case 0x21 : // WM_MOUSEACTIVATE
          // Answering MA_NOACTIVATE lets clicks reach the list without activating its window.
          m.Result = (System.IntPtr) 3; // MA_NOACTIVATE
          break;
        
        case 0x115 : // WM_VSCROLL
          
          base.WndProc (ref m);
          
          // Make sure to select the highlighted item when the
          // list is vertically scrolled thanks to the keyboard.
          //
          Point p = new Point( this.DisplayRectangle.Left + 1,
            this.DisplayRectangle.Bottom - 2 );
          // The point just inside the bottom-left of the display area hits the last visible item,
          // so scrolling extends the selected run down to it.
          int itemAtPoint = this.IndexFromPoint( p );
          this.SelectRange( 0, itemAtPoint );
          break;

        default:
          base.WndProc (ref m);
          break;
      }
    }

    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
    internal void SelectRange( int first, int last )
    {
      // Both bounds are inclusive, and a first index greater than the last does nothing. Only
      // items whose state differs are touched, so SetSelected is called only where it changes
      // something.
      for (int i = first; i <= last; i++)
      {
        if( !this.GetSelected( i ) )
          this.SetSelected( i, true );
      }
    }

    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
    internal void DeselectRange( int first, int last )
    {
      for( int i = first; i <= last; i++ )
      {
        if( this.GetSelected( i ) )
        {
          this.SetSelected( i, false );
        }
      }
    }  
  }
}
