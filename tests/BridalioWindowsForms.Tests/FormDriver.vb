Imports System.Reflection
Imports Xunit

' The tests make windows; WinForms under Mono wants them made one after another.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>Reaches the dialogs' Friend parts (their designer fields) and clicks them.</summary>
Friend Module FormDriver

    Friend Function Part(owner As Object, name As String) As Object
        Dim p = owner.GetType().GetProperty(name, BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic)
        Return p.GetValue(owner)
    End Function

    ''' <summary>Shows dialog modally and runs action once it is on screen.</summary>
    Friend Function ShowAndDo(dialog As Form, action As Action) As DialogResult
        AddHandler dialog.Shown, Sub(s, e) action()
        Return dialog.ShowDialog()
    End Function
End Module
