Imports Bridalio.Localizer

Namespace Bridalio.Windows.Forms

    ''' <summary>A product licence: the product key and the activation key given for it.</summary>
    Public Class BxLicence
        Public Property ProductKey As String = ""
        Public Property ActivationKey As String = ""
    End Class

    ''' <summary>
    ''' Activation by e-mail or telephone: the dialog shows the product key to tell the vendor and
    ''' takes the activation key the vendor gives. OK stores the key in the licence (the licence
    ''' server still has to confirm it); Abort goes back to the choice of the activation way.
    ''' </summary>
    Public Class TelefonActivation
        Inherits Form

        Private ReadOnly mProductKeyBox As TextBox
        Private ReadOnly mActivationKeyBox As TextBox
        Private mLicense As BxLicence

        Public Sub New()
            Text = Global.My.Application.Info.ProductName
            FormBorderStyle = FormBorderStyle.FixedDialog
            StartPosition = FormStartPosition.CenterParent
            ClientSize = New Size(380, 170)
            Dim info As New Label With {.Location = New Point(8, 8), .Size = New Size(364, 40), .Text = StringProvider.Strings.Dialogs.Activation.ByEmailOrTelephon}
            mProductKeyBox = New TextBox With {.Location = New Point(8, 52), .Width = 364, .ReadOnly = True}
            mActivationKeyBox = New TextBox With {.Location = New Point(8, 84), .Width = 364}
            Dim ok As New Button With {.Location = New Point(136, 132), .Width = 76, .Text = StringProvider.Strings.Dialogs.Activation.ActivateNow, .DialogResult = DialogResult.OK}
            Dim back As New Button With {.Location = New Point(216, 132), .Width = 76, .Text = "<", .DialogResult = DialogResult.Abort}
            Dim cancel As New Button With {.Location = New Point(296, 132), .Width = 76, .Text = StringProvider.Strings.Common.Close, .DialogResult = DialogResult.Cancel}
            Controls.AddRange(New Control() {info, mProductKeyBox, mActivationKeyBox, ok, back, cancel})
            AcceptButton = ok
            CancelButton = cancel
        End Sub

        ''' <summary>The licence to activate; OK writes the entered activation key into it.</summary>
        Public Property License As BxLicence
            Get
                Return mLicense
            End Get
            Set(ByVal value As BxLicence)
                mLicense = value
                mProductKeyBox.Text = If(value Is Nothing, "", value.ProductKey)
            End Set
        End Property

        Protected Overrides Sub OnFormClosing(ByVal e As FormClosingEventArgs)
            If DialogResult = DialogResult.OK Then
                If String.IsNullOrEmpty(mActivationKeyBox.Text.Trim()) Then
                    e.Cancel = True
                    Return
                End If
                If mLicense IsNot Nothing Then mLicense.ActivationKey = mActivationKeyBox.Text.Trim()
            End If
            MyBase.OnFormClosing(e)
        End Sub

    End Class

End Namespace
