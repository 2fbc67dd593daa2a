Namespace Bridalio.Progstudio
Partial Public Class DocumentFactory

    ''' <summary>
    ''' A source editor with the file loaded, the IDE's tool bar look and editor context menu, and
    ''' its indicator clicks going to the main window. plainText: no assembler language (no
    ''' colouring, no outlining), for files of other languages or opened explicitly as source.
    ''' </summary>
    Private Function CreateSourceEditor(ByVal path As String, ByVal plainText As Boolean) As BxSourceEditor
        Dim editor As New BxSourceEditor(Not plainText)
        editor.Load(path)
        editor.Readonly = ProgStudio.DocumentsReadonly
        editor.ToolBar1.Renderer = ProgStudio.SandBarManager1.Renderer
        ProgStudio.MenuBar1.SetSandBarMenu(editor.SyntaxEditor1, ProgStudio.EditorContextMenu)
        AddHandler editor.IndicatorClick, AddressOf ProgStudio.HandleBreakpointIndicatorClick
        Return editor
    End Function

    ''' <summary>A plain text editor: a source editor without language.</summary>
    Private Function CreateTextEditor(ByVal path As String) As BxSourceEditor
        Return CreateSourceEditor(path, True)
    End Function

End Class
End Namespace
