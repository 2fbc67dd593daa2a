''' <summary>
''' The programmer models and their IDs. The IDs are those of the chip database's Programmer table
''' (1 BX32, 2 BX32P, 3 BX40, 4 BX48), which ProgSupport and the chip browser use; 5 is a BX48 with
''' firmware 03.xx, 6 the USB chip programmer and 8 the BXT48 tester.
''' </summary>
Public NotInheritable Class BxProgrammerUtilities

    Private Sub New()
    End Sub

    Public Shared Function GetProgrammerIDFromModel(model As BxDeviceModel) As Integer
        Select Case model
            Case BxDeviceModel.BX32 : Return 1
            Case BxDeviceModel.BX32P : Return 2
            Case BxDeviceModel.BX40 : Return 3
            Case BxDeviceModel.BX48 : Return 4
            Case BxDeviceModel.BXT48 : Return 8
            Case Else : Return -1
        End Select
    End Function

    Public Shared Function GetModelFromProgrammerID(programmerId As Integer) As BxDeviceModel
        Select Case programmerId
            Case 1 : Return BxDeviceModel.BX32
            Case 2 : Return BxDeviceModel.BX32P
            Case 3 : Return BxDeviceModel.BX40
            Case 4, 5 : Return BxDeviceModel.BX48
            Case 8 : Return BxDeviceModel.BXT48
            Case Else : Return BxDeviceModel.NotRecognized
        End Select
    End Function

    ''' <summary>
    ''' The name a device shows, for example "BX40 Bagero"; hardware version 2 and later adds " II".
    ''' </summary>
    Public Shared Function GetBxProgrammerNameFromModel(model As BxDeviceModel, hardwareVersion As String) As String
        Dim name As String
        Select Case model
            Case BxDeviceModel.BX32 : name = "BX32 Batupo"
            Case BxDeviceModel.BX32P : name = "BX32P Barlino"
            Case BxDeviceModel.BX40 : name = "BX40 Bagero"
            Case BxDeviceModel.BX48 : name = "BX48 Batego"
            Case BxDeviceModel.BXT1 : Return "BXT1 Batesto"
            Case BxDeviceModel.BXT48 : Return "BXT48"
            Case BxDeviceModel.AT89C5130Bootloader : Return "Bootloader"
            Case Else : Return model.ToString()
        End Select
        If BxUsbDeviceUtilities.GetVersionInteger(hardwareVersion) >= 20000 Then name &= " II"
        Return name
    End Function

    ''' <summary>The number of socket pins of a model (the Programmer table's SocketPins).</summary>
    Public Shared Function GetSocketPinCount(model As BxDeviceModel) As Integer
        Select Case model
            Case BxDeviceModel.BX32, BxDeviceModel.BX32P : Return 32
            Case BxDeviceModel.BX40 : Return 40
            Case BxDeviceModel.BX48, BxDeviceModel.BXT48 : Return 48
            Case Else : Return 0
        End Select
    End Function

    ''' <summary>
    ''' Takes the option values that the data to program carries: each method parameter whose value
    ''' is copied into the buffer (UserValueCopyToBufferEnabled) gets the byte found at its buffer
    ''' address (plus bufferOffset), so programming the data does not change the chip's options.
    ''' With usesCodeSnippets the code snippet parameters are read, else the chip method ones.
    ''' </summary>
    Public Shared Sub GetMemoryOptionsFromData(document As Bridalio.Shared.CALTAVEX.BxBinaryDocument, bufferOffset As Long,
                                               chipMemories As System.Collections.ObjectModel.Collection(Of BxChipMemory),
                                               dataSourceFileInfo As System.IO.FileInfo, mode As ProcessControlMode, usesCodeSnippets As Boolean)
        If document Is Nothing OrElse chipMemories Is Nothing Then Return
        Dim value(0) As Byte
        For Each memory In chipMemories
            Dim parameterLists As New List(Of IEnumerable(Of BxChipMethodParameterUserSpecific))
            If usesCodeSnippets Then
                For Each m In memory.ChipCodeSnippetMethods
                    parameterLists.Add(m.UserOptionMethodParameters)
                Next
            Else
                For Each m In memory.ChipMemoryMethods
                    parameterLists.Add(m.UserOptionMethodParameters)
                Next
            End If
            For Each parameters In parameterLists
                For Each p In parameters
                    If Not p.UserValueCopyToBufferEnabled Then Continue For
                    Dim position As Long = p.UserValueCopyToBufferByteAddress + bufferOffset
                    If position < 0 OrElse position >= document.Length Then Continue For
                    If BXProgrammer.ReadFully(document, position, value, 1) = 1 Then p.UserValue = value(0)
                Next
            Next
        Next
    End Sub

End Class
