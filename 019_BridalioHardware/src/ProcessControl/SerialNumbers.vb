Imports System.Globalization

''' <summary>The serial number dialog: mode, file or generator values, and how the number is written.</summary>
Public Class SerialNumbers
    Inherits Form

    Private ReadOnly mMode As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Width = 140}
    Private ReadOnly mFile As New TextBox With {.Width = 200}
    Private ReadOnly mPosition As New NumericUpDown With {.Maximum = Integer.MaxValue, .Width = 80}
    Private ReadOnly mAddress As New TextBox With {.Width = 80}
    Private ReadOnly mBytes As New NumericUpDown With {.Minimum = 1, .Maximum = 16, .Width = 60}
    Private ReadOnly mNext As New TextBox With {.Width = 120}
    Private ReadOnly mIncrement As New TextBox With {.Width = 80}
    Private ReadOnly mEndian As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Width = 120}
    Private ReadOnly mBase As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Width = 120}
    Private ReadOnly mFormat As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Width = 120}
    Private mSet As New SerialNumberSettings

    Public Sub New()
        Text = "Serial numbers"
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterParent
        MinimizeBox = False
        MaximizeBox = False
        ShowInTaskbar = False
        ClientSize = New Size(380, 360)
        Dim layout As New TableLayoutPanel With {.Dock = DockStyle.Fill, .ColumnCount = 2, .Padding = New Padding(8)}
        For Each pair In {
            New KeyValuePair(Of String, Control)("Mode", mMode), New KeyValuePair(Of String, Control)("File", mFile),
            New KeyValuePair(Of String, Control)("Line", mPosition), New KeyValuePair(Of String, Control)("Chip address (hex)", mAddress),
            New KeyValuePair(Of String, Control)("Bytes", mBytes), New KeyValuePair(Of String, Control)("Next number", mNext),
            New KeyValuePair(Of String, Control)("Increment", mIncrement), New KeyValuePair(Of String, Control)("Endian", mEndian),
            New KeyValuePair(Of String, Control)("Number base", mBase), New KeyValuePair(Of String, Control)("Format", mFormat)}
            layout.Controls.Add(New Label With {.Text = pair.Key, .AutoSize = True})
            layout.Controls.Add(pair.Value)
        Next
        Dim ok As New Button With {.Text = "OK", .DialogResult = DialogResult.OK}
        Dim cancel As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel}
        Dim buttons As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .FlowDirection = FlowDirection.RightToLeft, .Height = 34}
        buttons.Controls.Add(cancel)
        buttons.Controls.Add(ok)
        Controls.Add(layout)
        Controls.Add(buttons)
        AcceptButton = ok
        CancelButton = cancel
        For Each v In [Enum].GetValues(GetType(SerialNumberSettings.SerialNumberModeEnum)) : mMode.Items.Add(v) : Next
        For Each v In [Enum].GetValues(GetType(SerialNumberSettings.EndianEnum)) : mEndian.Items.Add(v) : Next
        For Each v In [Enum].GetValues(GetType(SerialNumberSettings.NumberBaseEnum)) : mBase.Items.Add(v) : Next
        For Each v In [Enum].GetValues(GetType(SerialNumberSettings.NumberFormatEnum)) : mFormat.Items.Add(v) : Next
        ShowSerialNumberSet(mSet)
    End Sub

    ''' <summary>Shows a generator set, for a screenshot.</summary>
    Public Sub PrepareForScreenshot()
        ShowSerialNumberSet(New SerialNumberSettings With {.SerialNumberMode = SerialNumberSettings.SerialNumberModeEnum.Generator})
    End Sub

    Public Sub ShowSerialNumberSet(serialNumbers As SerialNumberSettings)
        mSet = If(serialNumbers, New SerialNumberSettings).Clone()
        mMode.SelectedItem = mSet.SerialNumberMode
        mFile.Text = mSet.FileName
        mPosition.Value = Math.Max(0, mSet.ActualPosition)
        mAddress.Text = mSet.ChipAddressStartSerialNumberFromGenerator.ToString("X")
        mBytes.Value = Math.Max(1, Math.Min(16, mSet.NumberOfBytesGenerator))
        mNext.Text = mSet.NextSerialNumberDec.ToString(CultureInfo.InvariantCulture)
        mIncrement.Text = mSet.IncrementBy.ToString(CultureInfo.InvariantCulture)
        mEndian.SelectedItem = mSet.Endian
        mBase.SelectedItem = mSet.NumberBase
        mFormat.SelectedItem = mSet.NumberFormat
    End Sub

    Public Function GetSerialNumberSet() As SerialNumberSettings
        Dim result As SerialNumberSettings = mSet.Clone()
        If mMode.SelectedItem IsNot Nothing Then result.SerialNumberMode = CType(mMode.SelectedItem, SerialNumberSettings.SerialNumberModeEnum)
        result.FileName = mFile.Text
        result.ActualPosition = CInt(mPosition.Value)
        Dim i As Integer
        If Integer.TryParse(mAddress.Text, NumberStyles.HexNumber, CultureInfo.InvariantCulture, i) Then result.ChipAddressStartSerialNumberFromGenerator = i
        result.NumberOfBytesGenerator = CInt(mBytes.Value)
        Dim l As Long
        If Long.TryParse(mNext.Text, l) Then result.NextSerialNumberDec = l
        If Long.TryParse(mIncrement.Text, l) Then result.IncrementBy = l
        If mEndian.SelectedItem IsNot Nothing Then result.Endian = CType(mEndian.SelectedItem, SerialNumberSettings.EndianEnum)
        If mBase.SelectedItem IsNot Nothing Then result.NumberBase = CType(mBase.SelectedItem, SerialNumberSettings.NumberBaseEnum)
        If mFormat.SelectedItem IsNot Nothing Then result.NumberFormat = CType(mFormat.SelectedItem, SerialNumberSettings.NumberFormatEnum)
        Return result
    End Function

End Class
