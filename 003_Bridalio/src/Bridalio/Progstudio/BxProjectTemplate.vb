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
  ''' Sets the folder box to the default project folder and the name box to the first free
  ''' "Project<i>" in it.
  ''' </summary>
  Protected Shared Sub SetProjectFolder(ByVal folderBox As Bridalio.Windows.Forms.BxFileChooser, ByVal nameBox As Control)
    Dim projectpath As String

    projectpath = Settings.ProgStudio.Projectmanager.DefaultProjectPath

    ' The fallback folder is not created here. If it is missing, CheckNameAndFolder reports it.
    If String.IsNullOrEmpty(projectpath) OrElse Not IO.Directory.Exists(projectpath) Then
      projectpath = IO.Path.Combine(System.Environment.GetFolderPath(System.Environment.SpecialFolder.Personal), "BX-PROGSTD")
    End If

    folderBox.SelectedPath = projectpath

    Dim i As Integer
    Dim finished As Boolean
    Dim filename As String = Localizer.StringProvider.Strings.Common.Project

    While finished = False
      i += 1
      ' Probes "<folder><sep>Project<i>" from i = 1, e.g. with Project1 and Project2 present
      ' the name becomes Project3. Past 100 it stops at 101 even if that folder exists.
      Dim path As String = String.Format("{0}{1}{2}{3}", folderBox.SelectedPath, System.IO.Path.DirectorySeparatorChar, filename, i)
      If Not System.IO.Directory.Exists(path) Then
        finished = True
      Else
        If i > 100 Then finished = True
      End If
    End While

    nameBox.Text = filename & i.ToString
  End Sub

  ''' <summary>
  ''' Checks run in order and stop at the first failure. Each passed check clears its own error
  ''' mark. A system added to an open project goes into that project's folder, so the folder box
  ''' (hidden then) is not checked.
  ''' </summary>
  Protected Function CheckNameAndFolder(ByVal nameBox As Control, ByVal folderBox As Bridalio.Windows.Forms.BxFileChooser, ByVal errors As ErrorProvider) As Boolean
    If Not Bridalio.Shared.CALTAVEX.BxPathUtility.IsValidFilename(nameBox.Text) Then
      errors.SetError(nameBox, Localizer.StringProvider.Strings.Files.Messages.InvalidFilenamePleaseCorrectAndRetry)
      Return False
    Else
      errors.SetError(nameBox, String.Empty)
    End If

    If AddToExistingProject Then
      errors.SetError(folderBox, String.Empty)
      Return True
    End If

    If Not System.IO.Directory.Exists(folderBox.SelectedPath) Then
      errors.SetError(folderBox, Localizer.StringProvider.Strings.Files.Messages.PleaseChooseAValidPathAndFile)
      Return False
    Else
      errors.SetError(folderBox, String.Empty)
    End If


    If Not Bridalio.Shared.FileHelper.CanUserCreateDirectories(folderBox.SelectedPath) Then
      errors.SetError(folderBox, Localizer.StringProvider.Strings.Files.Messages.InsufficientFilePermissionsForFolder)
      Return False
    Else
      errors.SetError(folderBox, String.Empty)
    End If
    Return True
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
