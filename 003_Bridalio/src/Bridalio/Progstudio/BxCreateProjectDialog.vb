Namespace Bridalio.Progstudio
Public Class BxCreateProjectDialog

#Region "Properties"

    Public Event IsAddSystemDialogChanged()

    Private _addToExistingProjectMode As Boolean = False

    <System.ComponentModel.DefaultValue(False)>
    Public Property AddToExistingProjectMode As Boolean
        Get
            Return _addToExistingProjectMode
        End Get
        Set(value As Boolean)
            ' Title and templates are only rewritten on an actual change.
            If (value <> _addToExistingProjectMode) Then
                _addToExistingProjectMode = value
                If AddToExistingProjectMode Then
                    TextStringID = 552
                Else
                    TextStringID = 788
                End If
                For Each projectTemplate As BxProjectTemplate In Templates
                    projectTemplate.AddToExistingProject = AddToExistingProjectMode
                Next
            End If
        End Set
    End Property

    Public ReadOnly Property Templates As System.Collections.ObjectModel.ReadOnlyCollection(Of BxProjectTemplate)
        Get
            Return Me.BxTreeview1.Templates
        End Get
    End Property

    Public ReadOnly Property Template As BxProjectTemplate

    Private _project As Projectnode

    <System.ComponentModel.DefaultValue("Nothing")>
    Public Property Project As Projectnode
        Get
            Return _project
        End Get
        Friend Set(value As Projectnode)
            _project = value
            If (value IsNot Nothing) Then
                ' A non-Nothing project switches the dialog to add-to-existing mode; assigning
                ' Nothing leaves the mode unchanged.
                AddToExistingProjectMode = True
            End If
        End Set
    End Property

#End Region

#Region "Events"

    Private Sub BxTemplateChanged(ByVal sender As Object, ByVal e As BxTemplateEventArgs) Handles BxTreeview1.TemplateChanged
        If (e.Template IsNot Nothing) Then
            ' Only one template's controls are shown at a time.
            Me.ContentPanel.Controls.Clear()
            Me.ContentPanel.Controls.Add(e.Template)
            Me.OKBtn.Enabled = CBool(e.Template.CheckOKButtonState())
        End If
        ' Assigned even when the new template is Nothing, so OKButtonClick then creates nothing.
        Me._Template = e.Template
    End Sub

    Private Sub DialogLoad(sender As Object, e As EventArgs) Handles Me.Load
        Me.BxTreeview1.Initialize()
        ' The mode can be set before Load, when the tree is not yet initialized; this pushes it to
        ' the templates Initialize just loaded.
        For Each t As BxProjectTemplate In Templates
            t.AddToExistingProject = AddToExistingProjectMode
        Next
    End Sub

    Private Sub SplitterPanelOnPaint(sender As Object, e As PaintEventArgs) Handles SplitContainer1.Paint
        ' Draws one pixel right of the splitter, e.g. distance 167 gives x 168, from y 10 to
        ' Height - 10.
        Dim path As Integer = (SplitContainer1.SplitterDistance + 1)

        e.Graphics.DrawLine(Pens.Gray, path, 10, path, SplitContainer1.Height - 10)
    End Sub

    Private Sub SplitContainer1_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles SplitContainer1.Resize
        ' Repaints so the separator line follows the new height.
        SplitContainer1.Invalidate()
    End Sub

    Private Sub CancelButtonClick(sender As Object, e As EventArgs) Handles CancelBtn.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub OKButtonClick(sender As Object, e As EventArgs) Handles OKBtn.Click
        If (Template IsNot Nothing) Then
            Try
                ' Disabled so no second click can start another CreateProject.
                Me.Enabled = False
                Me.Cursor = Cursors.WaitCursor
                Me._project = Template.CreateProject()
                Me.DialogResult = System.Windows.Forms.DialogResult.OK
                Me.Close()
            Catch ex As Exception
                Me.Cursor = Cursors.Default
                Me.Enabled = True
                MessageBox.Show(Me, ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If

    End Sub

#End Region

#Region "Constructors"

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

#End Region

End Class
End Namespace
