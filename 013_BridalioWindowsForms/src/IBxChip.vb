Imports System.ComponentModel

''' <summary>
''' A chip element that paints and hit-tests like any IBxUIELement and also exposes per-pin
''' modes and horizontal and vertical pin counts.
''' </summary>
Public Interface IBxChip
    Inherits IBxUIELement

    Event HorizontalPinCountChanged As EventHandler
    Event VerticalPinCountChanged As EventHandler
    Event ModifiedChanged As EventHandler
    Event Resized As EventHandler

    ReadOnly Property Size As System.Drawing.Size

    Property Modified() As Boolean

    Sub RotatePinsLeft()
    Sub RotatePinsRight()
    Sub MirrorPins()

    Sub SetPinMode(pinNumber As Integer, pinModeID As Integer)
    Function GetMode(pinNumber As Integer) As Integer

    Function GetPinModes() As Integer()

    ReadOnly Property PinCount As Integer

    Property HorizontalPinCount As Integer

    Property VerticalPinCount As Integer


End Interface
