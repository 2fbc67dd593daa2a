Imports System.ComponentModel
Imports CyUSB

''' <summary>
''' The Cypress EZ-USB FX2 bridges on the CyUSB driver (CyUSB.dll): how many are connected and
''' their names, an Intel hex file loaded into a bridge's RAM in the background (LoadRamAsync,
''' LoadRamComplete) and an IIC image written into its serial EEPROM (LoadToSEEprom).
''' </summary>
Public Class BxCypressUSBBridge
  Inherits System.ComponentModel.Component

  ''' <summary>Raised on the thread that called LoadRamAsync when the load has ended; Error tells a failure.</summary>
  Public Event LoadRamComplete As AsyncCompletedEventHandler

  Public Sub New()
  End Sub

  ''' <summary>The connected FX2 bridges, looked up anew on each call.</summary>
  Public ReadOnly Property Devices As CyFX2Device()
    Get
      Dim result As New List(Of CyFX2Device)
      Using list As New USBDeviceList(CyConst.DEVICES_CYUSB)
        For i As Integer = 0 To list.Count - 1
          Dim fx2 As CyFX2Device = TryCast(list(i), CyFX2Device)
          If fx2 IsNot Nothing Then result.Add(fx2)
        Next
      End Using
      Return result.ToArray()
    End Get
  End Property

  Public ReadOnly Property CountOfConnectedDevices As Integer
    Get
      Return Devices.Length
    End Get
  End Property

  ''' <summary>The names of the connected bridges, in the order of Devices.</summary>
  Public Function GetNamesOfDevices() As String()
    Return Array.ConvertAll(Devices, Function(d) d.FriendlyName)
  End Function

  ''' <summary>
  ''' Loads an Intel hex file into the RAM of a bridge on a worker thread; LoadRamComplete follows
  ''' with an error when the bridge refused it.
  ''' </summary>
  Public Sub LoadRamAsync(ByVal device As CyFX2Device, ByVal file As String)
    Dim operation As AsyncOperation = AsyncOperationManager.CreateOperation(Nothing)
    Dim worker As New Threading.Thread(
      Sub()
        Dim failure As Exception = Nothing
        Try
          If Not device.LoadRAM(file) Then failure = New InvalidOperationException("The bridge did not take " & file & " into its RAM.")
        Catch ex As Exception
          failure = ex
        End Try
        operation.PostOperationCompleted(Sub(state) RaiseEvent LoadRamComplete(Me, DirectCast(state, AsyncCompletedEventArgs)), New AsyncCompletedEventArgs(failure, False, Nothing))
      End Sub)
    worker.IsBackground = True
    worker.Start()
  End Sub

  ''' <summary>Writes an IIC image (see BxIICConverter) into the serial EEPROM of a bridge; True when it took it.</summary>
  Public Function LoadToSEEprom(ByVal device As CyFX2Device, ByVal iicFile As String) As Boolean
    Return device.LoadEEPROM(iicFile)
  End Function
End Class
