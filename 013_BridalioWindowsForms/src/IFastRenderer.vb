Imports System.Drawing
Imports System.Windows.Forms

''' <summary>
''' Draws FastColumn headers and expand buttons onto a Graphics. Header state comes in as
''' BxState flags.
''' </summary>
Public Interface IFastRenderer
    Sub DrawColumnHeaderBackground(graphics As Graphics, bounds As Rectangle, state As BxState, prevSeparator As Boolean, nextSeparator As Boolean)
    ''' <summary>
    ''' aSortOrder is the Windows Forms SortOrder enumeration.
    ''' </summary>
    Sub DrawColumnHeader(graphics As Graphics, column As FastColumn, bounds As Rectangle, state As BxState, aSortOrder As SortOrder)
    Sub DrawExpandButton(graphics As Graphics, bounds As Rectangle, expanded As Boolean)
End Interface
