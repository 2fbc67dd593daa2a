Imports System.Globalization

''' <summary>
''' The chip options form: for each memory of the chip whether it is used, the used chip area
''' (first and last word address, hex), the buffer word the area starts at, and for the chip the
''' split option and the protection level. OK returns the changed options, Cancel the ones given.
''' </summary>
Public Class BxChipOptions
    Inherits Form

    Private ReadOnly mSettings As BxChipOptionSettings
    Private ReadOnly mMemory As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Width = 220}
    Private ReadOnly mUseMemory As New CheckBox With {.Text = "Use memory", .AutoSize = True}
    Private ReadOnly mUseArea As New CheckBox With {.Text = "Chip area (hex)", .AutoSize = True}
    Private ReadOnly mFirst As New TextBox With {.Width = 80}
    Private ReadOnly mLast As New TextBox With {.Width = 80}
    Private ReadOnly mUseBuffer As New CheckBox With {.Text = "Buffer start (hex)", .AutoSize = True}
    Private ReadOnly mBufferStart As New TextBox With {.Width = 80}
    Private ReadOnly mSplit As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Width = 140}
    Private ReadOnly mProtection As New NumericUpDown With {.Minimum = 0, .Maximum = 255, .Width = 60}
    Private ReadOnly mTabs As New TabControl With {.Dock = DockStyle.Fill}
    Private ReadOnly mParameters As New DataGridView With {.Dock = DockStyle.Fill, .AllowUserToAddRows = False, .AllowUserToDeleteRows = False, .RowHeadersVisible = False}
    Private mShown As BxChipMemory

    Public Sub New(settings As BxChipOptionSettings)
        mSettings = settings
        Text = "Chip options"
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterParent
        MinimizeBox = False
        MaximizeBox = False
        ShowInTaskbar = False
        ClientSize = New Size(400, 280)

        Dim layout As New TableLayoutPanel With {.Dock = DockStyle.Fill, .ColumnCount = 2, .Padding = New Padding(8)}
        layout.Controls.Add(New Label With {.Text = "Memory", .AutoSize = True}) : layout.Controls.Add(mMemory)
        layout.Controls.Add(mUseMemory) : layout.Controls.Add(New Label)
        layout.Controls.Add(mUseArea)
        Dim area As New FlowLayoutPanel With {.AutoSize = True}
        area.Controls.AddRange({mFirst, New Label With {.Text = "-", .AutoSize = True}, mLast})
        layout.Controls.Add(area)
        layout.Controls.Add(mUseBuffer) : layout.Controls.Add(mBufferStart)
        Dim chipLayout As New TableLayoutPanel With {.Dock = DockStyle.Fill, .ColumnCount = 2, .Padding = New Padding(8)}
        chipLayout.Controls.Add(New Label With {.Text = "Split", .AutoSize = True}) : chipLayout.Controls.Add(mSplit)
        chipLayout.Controls.Add(New Label With {.Text = "Protection level", .AutoSize = True}) : chipLayout.Controls.Add(mProtection)
        mParameters.Columns.Add("Name", "Parameter")
        mParameters.Columns.Add("Default", "Default")
        mParameters.Columns.Add("Value", "Value")
        mParameters.Columns(0).ReadOnly = True
        mParameters.Columns(1).ReadOnly = True
        mTabs.TabPages.Add(New TabPage("Memory"))
        mTabs.TabPages.Add(New TabPage("Chip"))
        mTabs.TabPages.Add(New TabPage("Parameters"))
        mTabs.TabPages(0).Controls.Add(layout)
        mTabs.TabPages(1).Controls.Add(chipLayout)
        mTabs.TabPages(2).Controls.Add(mParameters)
        Dim ok As New Button With {.Text = "OK", .DialogResult = DialogResult.OK}
        Dim cancel As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel}
        Dim buttons As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .FlowDirection = FlowDirection.RightToLeft, .Height = 34}
        buttons.Controls.Add(cancel)
        buttons.Controls.Add(ok)
        Controls.Add(mTabs)
        Controls.Add(buttons)
        AcceptButton = ok
        CancelButton = cancel

        For Each s As BxSplitOptions In [Enum].GetValues(GetType(BxSplitOptions))
            mSplit.Items.Add(s)
        Next
        mSplit.SelectedItem = settings.ChipWorkDataSettings.SplitOption
        mProtection.Value = settings.ProtectionLevel
        For Each m In settings.ChipMemories
            mMemory.Items.Add(m)
        Next
        AddHandler mMemory.SelectedIndexChanged, Sub() ShowMemory(TryCast(mMemory.SelectedItem, BxChipMemory))
        If mMemory.Items.Count > 0 Then mMemory.SelectedIndex = 0
    End Sub

    Private Sub ShowMemory(memory As BxChipMemory)
        TakeMemory()
        mShown = memory
        If memory Is Nothing Then Return
        Dim u = memory.UserSettings
        mUseMemory.Checked = u.UseChipMemory
        mUseArea.Checked = u.UseSpecificChipMemoryArea
        mFirst.Text = u.ChipMemoryFirstUsedWordAddress.ToString("X")
        mLast.Text = u.ChipMemoryLastUsedWordAddress.ToString("X")
        mUseBuffer.Checked = u.UseSpecificBufferArea
        mBufferStart.Text = u.BufferFirstUsedWordAddress.ToString("X")
        mParameters.Rows.Clear()
        For Each p In AllParameters(memory)
            Dim row As Integer = mParameters.Rows.Add(p.ParameterName, p.DefaultValue, p.UserValue)
            mParameters.Rows(row).Tag = p
        Next
    End Sub

    Private Shared Iterator Function AllParameters(memory As BxChipMemory) As IEnumerable(Of BxChipMethodParameterUserSpecific)
        For Each m In memory.ChipMemoryMethods
            For Each p In m.UserOptionMethodParameters
                Yield p
            Next
        Next
        For Each m In memory.ChipCodeSnippetMethods
            For Each p In m.UserOptionMethodParameters
                Yield p
            Next
        Next
    End Function

    ''' <summary>Shows a page: 0 the memories, 1 the chip, 2 the method parameters.</summary>
    Public Sub ShowTabPage(index As Integer)
        If index >= 0 AndAlso index < mTabs.TabPages.Count Then mTabs.SelectedIndex = index
    End Sub

    ''' <summary>Puts the values shown into the memory's settings.</summary>
    Private Sub TakeMemory()
        If mShown Is Nothing Then Return
        Dim u = mShown.UserSettings
        u.UseChipMemory = mUseMemory.Checked
        u.UseSpecificChipMemoryArea = mUseArea.Checked
        Dim value As Long
        If Long.TryParse(mFirst.Text, NumberStyles.HexNumber, CultureInfo.InvariantCulture, value) Then u.SetChipMemoryFirstUsedWordAddress(value, True)
        If Long.TryParse(mLast.Text, NumberStyles.HexNumber, CultureInfo.InvariantCulture, value) Then u.SetChipMemoryLastUsedWordAddress(value, True)
        u.UseSpecificBufferArea = mUseBuffer.Checked
        If Long.TryParse(mBufferStart.Text, NumberStyles.HexNumber, CultureInfo.InvariantCulture, value) Then u.BufferFirstUsedWordAddress = value
        For Each row As DataGridViewRow In mParameters.Rows
            Dim p = TryCast(row.Tag, BxChipMethodParameterUserSpecific)
            Dim userValue As Integer
            If p IsNot Nothing AndAlso Integer.TryParse(Convert.ToString(row.Cells(2).Value), userValue) Then p.UserValue = userValue
        Next
    End Sub

    ''' <summary>The options with the values shown.</summary>
    Public Function GetSettings() As BxChipOptionSettings
        TakeMemory()
        If mSplit.SelectedItem IsNot Nothing Then mSettings.ChipWorkDataSettings.SplitOption = CType(mSplit.SelectedItem, BxSplitOptions)
        mSettings.ProtectionLevel = CByte(mProtection.Value)
        Return mSettings
    End Function

    ''' <summary>
    ''' Shows the options of a chip variant (starting from settings when they belong to it) and returns
    ''' them as changed with OK, or settings unchanged with Cancel.
    ''' </summary>
    Public Shared Function ShowChipOptionForm(chipVariantID As Integer, settings As BxChipOptionSettings, hexEditor As BxHexeditor,
                                              mode As ProcessControlMode, usesCodeSnippets As Boolean) As BxChipOptionSettings
        Dim working As New BxChipOptionSettings(chipVariantID, settings)
        Using form As New BxChipOptions(working)
            If form.ShowDialog() = DialogResult.OK Then Return form.GetSettings()
        End Using
        Return settings
    End Function

    ''' <summary>Shows the form without waiting, for a screenshot; the caller closes it.</summary>
    Public Shared Function ShowChipOptionFormForScreenshots(chipVariantID As Integer, settings As BxChipOptionSettings, hexEditor As BxHexeditor) As BxChipOptions
        Dim form As New BxChipOptions(New BxChipOptionSettings(chipVariantID, settings))
        form.Show()
        Return form
    End Function

End Class
