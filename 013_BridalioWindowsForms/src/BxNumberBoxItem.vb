Imports System.ComponentModel

''' <summary>
''' A BxNumberBox on a tool strip.
''' </summary>
Public Class BxNumberBoxItem
    Inherits ToolStripControlHost

    Public Sub New()
        MyBase.New(New BxNumberBox())
        NumberBox.AllowMinus = True
        NumberBox.MinimumIsNegative = True
        NumberBox.AbsolutMinimum = CULng(Long.MaxValue) + 1UL
        NumberBox.Maximum = CULng(Long.MaxValue)
    End Sub

    <Browsable(False)>
    Public ReadOnly Property NumberBox As BxNumberBox
        Get
            Return CType(Control, BxNumberBox)
        End Get
    End Property

    Public Property Value As Long
        Get
            Return NumberBox.LongValue
        End Get
        Set(value As Long)
            NumberBox.LongValue = value
        End Set
    End Property

    Public Property AllowdBases As BxAllowedNumberBase
        Get
            Return NumberBox.AllowedBases
        End Get
        Set(value As BxAllowedNumberBase)
            NumberBox.AllowedBases = value
        End Set
    End Property

    Public Property NumberBase As BxAllowedNumberBase
        Get
            Return NumberBox.NumberBase
        End Get
        Set(value As BxAllowedNumberBase)
            NumberBox.NumberBase = value
        End Set
    End Property
End Class
