Imports System.Drawing
Imports System.Windows.Forms

''' <summary>
''' Lets elements that are not controls get mouse events, repaints, child controls and cursor
''' changes from the control hosting them.
''' </summary>
Public Interface IBxUIHost

    Event MouseMove As MouseEventHandler
    Event MouseClick As MouseEventHandler
    Event MouseDown As MouseEventHandler
    Event MouseUp As MouseEventHandler

    ''' <summary>
    ''' These overloads repaint a region, a rectangle or the whole host.
    ''' </summary>
    Sub Invalidate(aClip As Region)

    Sub Invalidate(aClip As Rectangle)

    Sub Invalidate()


    ReadOnly Property ControlCount As Integer


    Sub AddControl(aControl As Control)

    Sub RemoveControl(aControl As Control)

    Sub SetCursor(newCursor As Cursor)


    Sub RestoreCursor()


End Interface
