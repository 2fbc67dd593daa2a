Imports System.ComponentModel
Imports Bridalio.Localizer

''' <summary>
''' Tree node whose text follows the interface language (TextStringID).
''' </summary>
Public Class BxTreeviewNode
    Inherits TreeNode
    Implements ILanguageObserver

    Private myTextStringID As Integer = -1

    Public Sub New()
        MyBase.New()
        StringProvider.AddLanguageObserver(Me)
    End Sub

    ''' <summary>
    ''' ID of the text in the string table; 0 or less keeps the text as it is set.
    ''' </summary>
    <DefaultValue(-1)>
    Public Property TextStringID As Integer
        Get
            Return myTextStringID
        End Get
        Set(value As Integer)
            myTextStringID = value
            LanguageChanged(Me)
        End Set
    End Property

    Public Overridable Sub LanguageChanged(sender As Object) Implements ILanguageObserver.LanguageChanged
        If myTextStringID > 0 Then
            Text = StringProvider.GetStringByID(myTextStringID, False)
        End If
    End Sub
End Class

''' <summary>
''' Tree node that can be dragged and that takes dropped nodes.
''' </summary>
Public Class BxDragDropTreeNode
    Inherits BxTreeviewNode
End Class

''' <summary>
''' Tree view of the product's windows.
''' </summary>
Public Class BxTreeview
    Inherits TreeView

    Public Sub New()
        MyBase.New()
        SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
    End Sub
End Class
