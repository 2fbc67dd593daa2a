Imports System.IO

''' <summary>
''' The job log window: Log is the tree the jobs write their entries into.
''' </summary>
Public Class BxLogControl
    Inherits UserControl

    Private ReadOnly myLog As New BxLogTreeView() With {.Dock = DockStyle.Fill}

    Public Sub New()
        MyBase.New()
        Controls.Add(myLog)
    End Sub

    Public ReadOnly Property Log As BxLogTreeView
        Get
            Return myLog
        End Get
    End Property
End Class

''' <summary>
''' Tree of log entries: each job is a node, its steps are the child nodes.
''' </summary>
Public Class BxLogTreeView
    Inherits TreeView

    Public Sub New()
        MyBase.New()
        HideSelection = False
        ShowNodeToolTips = True
    End Sub

    Public Sub ClearLog()
        Nodes.Clear()
    End Sub

    ''' <summary>
    ''' Writes the log to a text file: one line per entry, each level indented by a tab.
    ''' </summary>
    Public Sub SaveLogTreeView(fileName As String)
        Using writer As New StreamWriter(fileName, False, System.Text.Encoding.UTF8)
            For Each node As TreeNode In Nodes
                WriteNode(writer, node, 0)
            Next
        End Using
    End Sub

    Private Shared Sub WriteNode(writer As StreamWriter, node As TreeNode, level As Integer)
        writer.WriteLine(New String(ControlChars.Tab, level) & node.Text)
        For Each child As TreeNode In node.Nodes
            WriteNode(writer, child, level + 1)
        Next
    End Sub
End Class
