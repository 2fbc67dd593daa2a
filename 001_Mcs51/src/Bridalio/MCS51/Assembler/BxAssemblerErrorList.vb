Namespace Bridalio.MCS51.Assembler
''' <summary>
''' Keeps per-type counters in step with the items through the overridden collection hooks, so every
''' Add, Insert, Remove, indexer assignment and Clear adjusts them.
''' </summary>
Public Class BxAssemblerErrorList
    Inherits System.Collections.ObjectModel.Collection(Of BxAssemblerError)

#Region "   private Members"
    Private mErrorCount As Integer
    Private mReserved1 As Integer
    Private mReserved2 As Integer
    Private mAddedErrorCount As Integer
    Private mWarningCount As Integer
    Private mMessageCount As Integer
#End Region

    Public ReadOnly Property ErrorCounter() As Integer
        Get
            Return Me.mErrorCount
        End Get
    End Property

    Public ReadOnly Property WarningsCounter() As Integer
        Get
            Return Me.mWarningCount
        End Get
    End Property

    Public ReadOnly Property MessageCounter() As Integer
        Get
            Return Me.mMessageCount
        End Get
    End Property

    Public Overloads Sub Add(ByVal aPath As String, ByVal aLineNumber As Integer, ByVal aColumnNumber As Integer, ByVal aDescription As String, ByVal aIcon As BxAssemblerErrorType)
        Me.Add(New BxAssemblerError(aPath, aLineNumber, aColumnNumber, aDescription, aIcon))
    End Sub

    Public Overloads Sub Add(ByVal aPath As String, ByVal aLineNumber As Integer, ByVal aColumnNumber As Integer, ByVal aDescription As String)
        ' Entries added without a type are counted as syntax errors.
        Me.Add(aPath, aLineNumber, aColumnNumber, aDescription, BxAssemblerErrorType.SyntaxError)
    End Sub

    Protected Overrides Sub ClearItems()
        ' All three counters go back to zero together with the items.
        MyBase.ClearItems()
        Me.mErrorCount = 0
        Me.mWarningCount = 0
        Me.mMessageCount = 0
    End Sub

    Protected Overrides Sub RemoveItem(ByVal index As Integer)
        ' The type is read before the base removal, while the item is still at this index.
        Select Case Me.Item(index).ErrorTyp
            Case BxAssemblerErrorType.Message
                Me.mMessageCount = Me.mMessageCount - 1

            Case BxAssemblerErrorType.SyntaxError
                Me.mErrorCount = Me.mErrorCount - 1

            Case BxAssemblerErrorType.Warning
                Me.mWarningCount = Me.mWarningCount - 1

        End Select
        MyBase.RemoveItem(index)
    End Sub

    Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As BxAssemblerError)

        ' A Nothing item fails here before it is stored, so the list never holds Nothing. Types
        ' other than these three are stored but counted nowhere.
        Select Case item.ErrorTyp
            Case BxAssemblerErrorType.Message
                Me.mMessageCount = Me.mMessageCount + 1

            Case BxAssemblerErrorType.SyntaxError
                Me.mErrorCount = Me.mErrorCount + 1

            Case BxAssemblerErrorType.Warning
                Me.mWarningCount = Me.mWarningCount + 1

        End Select
        MyBase.InsertItem(index, item)
    End Sub

    Protected Overrides Sub SetItem(ByVal index As Integer, ByVal item As BxAssemblerError)

        ' Replacing an item moves one count from the old type to the new one. For example,
        ' replacing a Warning with a Message lowers WarningsCounter by one and raises
        ' MessageCounter by one.
        Select Case Me.Item(index).ErrorTyp
            Case BxAssemblerErrorType.Message
                Me.mMessageCount = Me.mMessageCount - 1

            Case BxAssemblerErrorType.SyntaxError
                Me.mErrorCount = Me.mErrorCount - 1

            Case BxAssemblerErrorType.Warning
                Me.mWarningCount = Me.mWarningCount - 1

        End Select
        MyBase.SetItem(index, item)

        Select Case item.ErrorTyp
            Case BxAssemblerErrorType.Message
                Me.mMessageCount = Me.mMessageCount + 1

            Case BxAssemblerErrorType.SyntaxError
                Me.mErrorCount = Me.mErrorCount + 1

            Case BxAssemblerErrorType.Warning
                Me.mWarningCount = Me.mWarningCount + 1

        End Select
    End Sub
End Class
End Namespace
