Partial Friend Class BxSearchDialogButtons


#Region "Ereignisse"
    Public Event ReplaceAllClicked As EventHandler
    Public Event ReplaceClicked As EventHandler
    Public Event FindNextClicked As EventHandler
    Public Event BookmarkClicked As EventHandler
#End Region

#Region "Class Variablen"
    ''' <summary>
    ''' Starts True, and the setter acts only on a change, so assigning True before any toggle
    ''' leaves the designer's labels, visibility and size as they are.
    ''' </summary>
    Private _replaceMode As Boolean = True
#End Region

#Region "Properties"
    Public Property ReplaceMode() As Boolean
        <DebuggerStepThrough()> Get
            Return Me._replaceMode
        End Get
        <DebuggerStepThrough()> Set(ByVal value As Boolean)
            If value <> Me._replaceMode Then
                Me._replaceMode = value
                Me.OnReplaceModeChanged()
            End If
        End Set
    End Property
#End Region

#Region "Events"
    Private Sub OnReplaceModeChanged()
        Me.BtnBookmarkReplace.TextStringID = IIf(Me._replaceMode, 173, 730)
        Me.BtnReplaceAll.Visible = Me._replaceMode
        ' The height keeps 5 px below the lowest visible button, matching Padding(5): replace mode
        ' gives 37+23+5 = 65, bookmark mode gives 8+23+5 = 36. CInt is needed because IIf returns
        ' Object.
        Me.ClientSize = New Size(Me.ClientSize.Width, CInt(IIf(Me._replaceMode, Me.BtnReplaceAll.Bottom + 5, Me.BtnFindNext.Bottom + 5)))
    End Sub

    Private Sub AnyButtonClicked(ByVal sender As Object, ByVal e As EventArgs) Handles BtnFindNext.Click, BtnBookmarkReplace.Click, BtnReplaceAll.Click
        If sender Is Me.BtnFindNext Then
            Me.OnFindNextClicked(EventArgs.Empty)
        ElseIf sender Is Me.BtnBookmarkReplace Then
            ' The shared button's event follows the mode at click time, not the mode when its
            ' label was set.
            If Me._replaceMode Then
                Me.OnReplaceClicked(EventArgs.Empty)
            Else
                Me.OnBookmarkClicked(EventArgs.Empty)
            End If
        ElseIf sender Is Me.BtnReplaceAll Then
            Me.OnReplaceAllClicked(EventArgs.Empty)
        End If
    End Sub

    Protected Sub OnFindNextClicked(ByVal e As EventArgs)
        RaiseEvent FindNextClicked(Me, e)
    End Sub

    Protected Sub OnReplaceClicked(ByVal e As EventArgs)
        RaiseEvent ReplaceClicked(Me, e)
    End Sub

    Protected Sub OnReplaceAllClicked(ByVal e As EventArgs)
        RaiseEvent ReplaceAllClicked(Me, e)
    End Sub

    Protected Sub OnBookmarkClicked(ByVal e As EventArgs)
        RaiseEvent BookmarkClicked(Me, e)
    End Sub
#End Region

End Class
