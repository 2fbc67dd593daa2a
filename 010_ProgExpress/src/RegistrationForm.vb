Option Compare Text

Imports System.IO
Imports Bridalio.Localizer
Imports Bridalio.Windows.Forms

''' <summary>
''' Registers an additional licence: the user enters the product key, the licensee and the
''' company. The licence data handed in through LicenseStream lists the products that can be
''' registered, one a line as "product key, tab, product name, tab, kind"; a product key that it
''' does not list is refused. The licence made is not activated: that is the licence server's job.
''' </summary>
Public Class RegistrationForm
    Inherits BxForm

    Private ReadOnly _productKeyBox As New TextBox With {.Width = 260}
    Private ReadOnly _licenseeBox As New TextBox With {.Width = 260}
    Private ReadOnly _companyBox As New TextBox With {.Width = 260}
    Private WithEvents _okButton As New Button With {.Text = "OK", .Width = 90}
    Private ReadOnly _cancelButton As New Button With {.Text = "Cancel", .Width = 90, .DialogResult = DialogResult.Cancel}

    ''' <summary>The licence data that lists the registrable products.</summary>
    Public Property LicenseStream As Stream

    ''' <summary>The licence registered by OK.</summary>
    Public ReadOnly Property SelectedLicence As BxLicence

    Public Sub New()
        Text = StringProvider.Strings.Dialogs.Activation.Activation
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Size(400, 170)
        Dim layout As New TableLayoutPanel With {.Dock = DockStyle.Fill, .ColumnCount = 2, .Padding = New Padding(8)}
        layout.Controls.Add(New Label With {.Text = "Product key", .AutoSize = True}, 0, 0)
        layout.Controls.Add(_productKeyBox, 1, 0)
        layout.Controls.Add(New Label With {.Text = StringProvider.Strings.Dialogs.Activation.Licensee, .AutoSize = True}, 0, 1)
        layout.Controls.Add(_licenseeBox, 1, 1)
        layout.Controls.Add(New Label With {.Text = StringProvider.Strings.Dialogs.AboutDialog.Company, .AutoSize = True}, 0, 2)
        layout.Controls.Add(_companyBox, 1, 2)
        Dim buttons As New FlowLayoutPanel With {.FlowDirection = FlowDirection.RightToLeft, .Dock = DockStyle.Fill, .AutoSize = True}
        buttons.Controls.Add(_cancelButton)
        buttons.Controls.Add(_okButton)
        layout.Controls.Add(buttons, 0, 3)
        layout.SetColumnSpan(buttons, 2)
        Controls.Add(layout)
        AcceptButton = _okButton
        CancelButton = _cancelButton
    End Sub

    ''' <summary>
    ''' The product the licence data lists under the key, or Nothing.
    ''' </summary>
    Friend Function FindProduct(productKey As String) As BxLicence
        If LicenseStream Is Nothing OrElse productKey.Trim = "" Then Return Nothing
        LicenseStream.Position = 0
        Dim reader As New StreamReader(LicenseStream)
        Do Until reader.EndOfStream
            Dim parts() As String = reader.ReadLine().Split(ControlChars.Tab)
            If parts(0).Trim = "" OrElse parts(0).Trim <> productKey.Trim Then Continue Do
            Dim lic As New BxLicence With {.ProductKey = parts(0).Trim}
            If parts.Length > 1 Then lic.ProductName = parts(1).Trim
            If parts.Length > 2 Then
                Dim k As BxLicenceKind
                If [Enum].TryParse(parts(2).Trim, k) Then lic.Kind = k
            End If
            Return lic
        Loop
        Return Nothing
    End Function

    Private Sub OkButton_Click(sender As Object, e As EventArgs) Handles _okButton.Click
        Dim lic As BxLicence = FindProduct(_productKeyBox.Text)
        If lic Is Nothing Then
            BxMsgBox.ShowDialog(StringProvider.Strings.Dialogs.Activation.ActivationFailed)
            Return
        End If
        lic.Licensee = _licenseeBox.Text.Trim
        lic.Company = _companyBox.Text.Trim
        _SelectedLicence = lic
        DialogResult = DialogResult.OK
        Close()
    End Sub
End Class
