Imports System.IO
Imports System.Linq
Imports System.Reflection
Imports System.Windows.Forms
Imports Bridalio.Shared
Imports Bridalio.Shared.CALTAVEX
Imports Bridalio.Shared.Security
Imports Bridalio.Windows.Forms
Imports Xunit

' The file side of the hex data control as 010 creates it: opening, editing, saving, searching,
' the checksum panel, word length and byte order, and the engine map search.
<Collection("Programmer")>
Public Class HexDataControlTests

    ''' <summary>The control with its side panels, as 010's main window sets it up.</summary>
    Private Shared Function NewHexDataControl() As BxHexDataControl
        Dim control As New BxHexDataControl(Bridalio.Shared.BxTypes.BxSoftwareProduct.ProgExpress)
        control.EngineTunerControl = New BxEngineTunerControl()
        control.DataEditControl = New BxHexDataEdit()
        Return control
    End Function

    ''' <summary>A member of the control that only its own buttons reach.</summary>
    Private Shared Function Inner(control As BxHexDataControl, name As String) As Object
        Dim flags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public
        Dim p = GetType(BxHexDataControl).GetProperty(name, flags)
        If p IsNot Nothing Then Return p.GetValue(control)
        Return GetType(BxHexDataControl).GetField(name, flags).GetValue(control)
    End Function

    Private Shared Sub Click(control As BxHexDataControl, name As String)
        DirectCast(Inner(control, name), ToolStripItem).PerformClick()
    End Sub

    Private Shared Function WriteBinary(data As Byte()) As String
        Dim path As String = IO.Path.Combine(IO.Path.GetTempPath(), "bxhex-" & Guid.NewGuid().ToString("N") & ".bin")
        File.WriteAllBytes(path, data)
        Return path
    End Function

    <Fact>
    Public Sub IntelHexFileIsEditedAndSavedBack()
        Dim data As Byte() = Simulator.Pattern(40, 3)
        Dim path As String = Simulator.WriteIntelHex(data)
        Dim control = NewHexDataControl()
        control.OpenFile(path, HexFileFormat.Auto)
        Dim editor = DirectCast(Inner(control, "ActiveHexEditor"), BxHexeditor)
        Assert.Equal(data, editor.Document.BinaryDocument.ReadAll())

        editor.SelectionManager.Select(5, 0)
        For Each c In "A55A"
            Assert.True(editor.TypeChar(c))
        Next
        Click(control, "SaveButton3")

        data(5) = &HA5
        data(6) = &H5A
        Assert.StartsWith(":", File.ReadAllText(path))
        Assert.Equal(data, BxFileIO.LoadFile(path, HexFileFormat.Intel).ReadAll())
        Assert.False(editor.IsModified)
    End Sub

    <Fact>
    Public Sub BinaryFileTakesDecimalTypingAndUndo()
        Dim data As Byte() = Simulator.Pattern(20, 1)
        Dim path As String = WriteBinary(data)
        Dim control = NewHexDataControl()
        control.OpenFile(path, HexFileFormat.Auto)
        Dim editor = DirectCast(Inner(control, "ActiveHexEditor"), BxHexeditor)
        Click(control, "LeftDecimalNumbersButton2")
        Assert.Equal(UIViewType.DecimalEdit, editor.LeftEditorType)

        editor.SelectionManager.Select(2, 0)
        For Each c In "200"
            editor.TypeChar(c)
        Next
        For Each c In "123"
            editor.TypeChar(c)
        Next
        Click(control, "UndoButton2")
        Click(control, "SaveButton3")

        data(2) = 200
        Assert.Equal(data, File.ReadAllBytes(path))
    End Sub

    <Fact>
    Public Sub SearchFindsAByteSequenceAndReplaceAllReplacesIt()
        Dim data As Byte() = Simulator.Pattern(64, 0)
        Dim sequence As Byte() = {&H12, &H34, &H56}
        Array.Copy(sequence, 0, data, 9, 3)
        Array.Copy(sequence, 0, data, 40, 3)
        Dim control = NewHexDataControl()
        control.OpenFile(WriteBinary(data), HexFileFormat.Auto)
        Dim editor = DirectCast(Inner(control, "ActiveHexEditor"), BxHexeditor)
        editor.SelectionManager.Select(20, 0)

        Click(control, "FindReplaceButton2")
        Dim dialog = HexEditorFindReplaceForm.GetInstance(editor)
        Try
            dialog.txtSearch.Text = "12 34 56"
            dialog.txtReplace.Text = "AB CD"
            Assert.True(dialog.FindNext())
            Assert.Equal(40L, editor.SelectionManager.SelectionStart)
            Assert.Equal(3L, editor.SelectionManager.SelectionLength)

            Assert.Equal(2, dialog.ReplaceAll())
        Finally
            dialog.Dispose()
        End Try

        Dim expected As New List(Of Byte)(data)
        expected.RemoveRange(40, 3)
        expected.InsertRange(40, {&HAB, &HCD})
        expected.RemoveRange(9, 3)
        expected.InsertRange(9, {&HAB, &HCD})
        Assert.Equal(expected.ToArray(), editor.Document.BinaryDocument.ReadAll())
        Assert.True(editor.UndoRedoManager.CanUndo())
    End Sub

    <Fact>
    Public Sub ChecksumPanelShowsTheChecksumOfTheRangeTypedIntoIt()
        Dim data As Byte() = Simulator.Pattern(64, 5)
        Dim control = NewHexDataControl()
        control.OpenFile(WriteBinary(data), HexFileFormat.Auto)
        Click(control, "ChecksumSumButton")
        Dim view As BxHexDataView = control.DataEditControl.DataView

        view.Controls.Find("hdbSelectionFrom", True)(0).Text = "0x4"
        view.Controls.Find("hdbSelectionTo", True)(0).Text = "0xB"

        Dim editor = DirectCast(Inner(control, "ActiveHexEditor"), BxHexeditor)
        Assert.Equal(4L, editor.SelectionManager.SelectionStart)
        Assert.Equal(8L, editor.SelectionManager.SelectionLength)
        Assert.Equal(ChecksumProvider.CalculateChecksum(ChecksumProvider.HashAlgorithm.Sum, data, 4, 8), view.Checksum)
        Assert.Equal(63, view.DataLastAddress)
    End Sub

    <Fact>
    Public Sub WordLengthAndByteOrderChangeHowValuesAreShown()
        Dim control = NewHexDataControl()
        control.OpenFile(WriteBinary(New Byte() {&H12, &H34, &H56, &H78}), HexFileFormat.Auto)
        Dim editor = DirectCast(Inner(control, "ActiveHexEditor"), BxHexeditor)
        Assert.Equal("12", editor.GetWordString(0, UIViewType.ByteEdit))

        Click(control, "WordLen16BitButton2")
        Assert.Equal(2, editor.BytesPerWord)
        Assert.Equal("3412", editor.GetWordString(0, UIViewType.ByteEdit))
        Assert.Equal("30806", editor.GetWordString(1, UIViewType.DecimalEdit).Trim())

        Click(control, "ToggleEndinessButton")
        Assert.Equal("1234", editor.GetWordString(0, UIViewType.ByteEdit))
        Assert.Equal("22136", editor.GetWordString(1, UIViewType.DecimalEdit).Trim())
        Assert.StartsWith("00000000  1234 5678", editor.GetLineText(0))
    End Sub

    <Fact>
    Public Sub EngineMapSearchFindsTheMapInAFileMadeForIt()
        ' Noise, a map of 8 rows of 12 rising bytes with its width before it, noise.
        Dim random As New Random(7)
        Dim data(64 + 96 + 64 - 1) As Byte
        For i As Integer = 0 To data.Length - 1
            data(i) = CByte(random.Next(0, 256))
        Next
        data(63) = 12
        For row As Integer = 0 To 7
            For column As Integer = 0 To 11
                data(64 + row * 12 + column) = CByte(20 + 20 * row + 5 * column)
            Next
        Next
        Dim control = NewHexDataControl()
        control.OpenFile(WriteBinary(data), HexFileFormat.Binary)

        control.EngineTunerControl.SearchMaps()

        Dim map = control.EngineTunerControl.FoundMaps.Single(Function(m) m.MapType = BxEngineMapSearch.MapType8Bit AndAlso m.MapStartWordAddress = 64)
        Assert.Equal(12, map.XAxisDimension)
        Assert.Equal(8, map.YAxisDimension)
        Assert.Equal(BxEngineControlManufacturer.Bosch, map.Manufacturer)
    End Sub

End Class
