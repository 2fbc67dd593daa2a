''' <summary>Sets the serial numbers written into each programmed chip.</summary>
Public Class ChooseSerials
    Inherits ChooseControlBase

    Private ReadOnly mAdjust As New Button With {.Text = "Serial numbers...", .Width = 120, .Height = 23}
    Private ReadOnly mSummary As New Label With {.AutoSize = False, .Width = 200, .Height = 23, .TextAlign = ContentAlignment.MiddleLeft}
    Private mSerNumSet As New SerialNumberSettings

    Public Sub New()
        HeaderCaption = "Serial numbers"
        Content.Controls.Add(mAdjust)
        Content.Controls.Add(mSummary)
        AddHandler mAdjust.Click, AddressOf AdjustClicked
        UpdateSummary()
    End Sub

    Public Property AdjustSerialsButtonVisible As Boolean
        Get
            Return mAdjust.Visible
        End Get
        Set(value As Boolean)
            mAdjust.Visible = value
        End Set
    End Property

    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Property SerNumSet As SerialNumberSettings
        Get
            Return mSerNumSet
        End Get
        Set(value As SerialNumberSettings)
            mSerNumSet = If(value, New SerialNumberSettings)
            UpdateSummary()
        End Set
    End Property

    Private Sub UpdateSummary()
        mSummary.Text = mSerNumSet.SerialNumberMode.ToString()
    End Sub

    Private Sub AdjustClicked(sender As Object, e As EventArgs)
        Using form As New SerialNumbers()
            form.ShowSerialNumberSet(mSerNumSet)
            If form.ShowDialog(FindForm()) = DialogResult.OK Then SerNumSet = form.GetSerialNumberSet()
        End Using
    End Sub

End Class
