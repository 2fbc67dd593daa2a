Namespace Bridalio.Progstudio
Public Class BxProjectTemplate
  Inherits UserControl

#Region " Properties "

  ''' <summary>
  ''' Indicates if the project is to be added to an existing project
  ''' </summary>
  Public Property AddToExistingProject() As Boolean
    Get
      Return _addToExistingProject
    End Get
    Set(ByVal value As Boolean)
      ' The hook runs only on an actual change, not when the same value is assigned again.
      If _addToExistingProject <> value Then
        _addToExistingProject = value
        OnAddToExistingProjectChanged()
      End If
    End Set
  End Property
  Private _addToExistingProject As Boolean

#End Region

  Protected Overridable Sub OnAddToExistingProjectChanged()
  End Sub

  ''' <summary>
  ''' Returns the button marked with OK
  ''' </summary>
  Public Function GetOKButton() As Button
    ' Until the page sits on a form there is no top-level control, so this returns Nothing.
    If Not TopLevelControl Is Nothing Then
      Dim i() As Control
      ' Searches all nested controls by name; the first match must be a Button or the cast throws.
      i = TopLevelControl.Controls.Find("OKBtn", True)
      If i.Length > 0 Then
        Return CType(i(0), Button)
      End If
    End If
    Return Nothing
  End Function

  ''' <summary>
  ''' Gets or sets the enabled state of the button marked with OK
  ''' </summary>
  Public Property OKButtonEnabled() As Boolean
    Get
      ' Without an OK button, reading gives False and setting does nothing.
      Dim i As Button = GetOKButton()
      Return Not i Is Nothing AndAlso i.Enabled
    End Get
    Set(ByVal value As Boolean)
      Dim i As Button = GetOKButton()
      If Not i Is Nothing Then i.Enabled = value
    End Set
  End Property

  ''' <summary>
  ''' Overridable. Can be used to ajust the OK button state when the page is shown
  ''' </summary>
  Public Overridable Function CheckOKButtonState() As Object
    Return False
  End Function

  ''' <summary>
  ''' Overridable. Creates the project
  ''' </summary>
  Public Overridable Function CreateProject() As Projectnode
    ' Pages that can create projects must override this.
    Throw New NotImplementedException
  End Function
End Class
End Namespace
