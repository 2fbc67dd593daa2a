Namespace Bridalio.Shared.CALTAVEX
Public Class CaltaVexDataLengthExceedsFormatMaxLength
    Inherits System.Exception

    ''' <summary>
    ''' No message is passed to the base, so Message stays the default. Read DataLength and
    ''' FormatMaxLength instead.
    ''' </summary>
    Sub New(ByVal DataLength As Integer, ByVal FormatMaxLength As Integer)
        mDataLength = DataLength
        mFormatMaxLength = FormatMaxLength
    End Sub

    Private mDataLength As Integer
    Private mFormatMaxLength As Integer

    Public ReadOnly Property DataLength() As Integer
        Get
            Return mDataLength
        End Get
    End Property

    Public ReadOnly Property FormatMaxLength() As Integer
        Get
            Return mFormatMaxLength
        End Get
    End Property
End Class
End Namespace
