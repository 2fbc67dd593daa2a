Imports System.Drawing
Imports System.Windows.Forms

''' <summary>
''' Draws button and combo box parts. Every method gets BxState flags, so one call can show
''' combined states.
''' </summary>
Public Interface IBxRenderer

    Sub PaintButtonBackground(e As PaintEventArgs, bounds As Rectangle, aState As BxState)
    Sub PaintButtonBorder(e As PaintEventArgs, bounds As Rectangle, aState As BxState)
    Sub PaintComboBoxArrow(e As PaintEventArgs, theBounds As Rectangle, aState As BxState)
    ''' <summary>
    ''' aTextOffset shifts the text inside theBounds.
    ''' </summary>
    Sub PaintComboboxItem(e As PaintEventArgs, aText As String, theBounds As Rectangle, aState As BxState, aTextOffset As Point)
End Interface
