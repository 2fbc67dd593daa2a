Option Strict On
Option Explicit On
Option Infer Off

Imports Bridalio.Database
Imports Bridalio.Windows.Forms.DatabaseControls

Namespace SettingEditor
Public Class BxProductsItemEditor
  Inherits DbDataEditor

  Public Sub New(ByVal tabbedDocument As TD.SandDock.TabbedDocument)
    MyBase.New(DataBaseEnum.Operative, "Products", "ProductID", True, tabbedDocument)
    InitializeComponent()
  End Sub

  ''' <summary>
  ''' The text box is filled from DocumentName after it is set, so both start the same.
  ''' </summary>
  Protected Overrides Sub ShowNewDataControlLegacy()
    SetDocumentName("Neues Produkt")
    TextBoxName.Text = DocumentName
  End Sub

  Protected Overrides Sub ShowDataIdInControlLegacy()
    ' If no row is found or the result is not a string, the controls keep their current contents.
    Dim result As String = TryCast(mDb.ExecuteScalar("SELECT Name FROM Products WHERE ProductID = " & DataID), String)
    If Not result Is Nothing Then
      TextBoxName.Text = result
      SetDocumentName(result)
    End If
  End Sub


  Protected Overrides Function ValidateLegacy() As Boolean
    ' An empty name fails validation.
    Return (Not String.IsNullOrEmpty(TextBoxName.Text))
  End Function

  Protected Overrides Function SaveToDbLegacy() As Boolean

    Dim cmd As ReplaceCommand = mDb.GetReplaceCommand("Products")
    ' -1 marks a new product. ProductID is left out so the database assigns it.
    If DataID <> -1 Then
      cmd.Items.Add("ProductID", DataID)
    End If
    cmd.Items.Add("Name", TextBoxName.Text)
    cmd.Items.Add("FolderID", FolderID)
    cmd.Execute()
    SetDocumentName(TextBoxName.Text)

    Return True

  End Function


  Private Sub TextBoxName_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TextBoxName.TextChanged
    Modified = True
  End Sub
End Class
End Namespace
