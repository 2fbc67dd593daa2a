Imports System.Windows.Forms

''' <summary>
''' Elements a host paints through Paint and finds with IsHit.
''' </summary>
Public Interface IBxUIELement

    Sub Paint(pe As PaintEventArgs)
    ''' <summary>
    ''' aClientPoint is given in the host's client coordinates.
    ''' </summary>
    Function IsHit(aClientPoint As Point) As Boolean

    Property Origin As Point


End Interface
