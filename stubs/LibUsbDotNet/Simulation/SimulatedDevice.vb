' Part of the stand-in for LibUsbDotNet's MonoLibUsb API: what every simulated device shares (IDs,
' configuration and interface 0, bulk replies queued per IN endpoint, memories kept in the state
' folder).
Imports System.IO

Namespace MonoLibUsb.Simulation

    Friend MustInherit Class SimulatedDevice

        Public ReadOnly Kind As String
        Public ReadOnly BusNumber As Byte
        Public ReadOnly DeviceAddress As Byte

        Private ReadOnly _replies As New Dictionary(Of Byte, Queue(Of Byte()))()
        Private _interfaceClaimed As Boolean

        Protected Sub New(kind As String, busNumber As Byte, deviceAddress As Byte)
            Me.Kind = kind
            Me.BusNumber = busNumber
            Me.DeviceAddress = deviceAddress
        End Sub

        Public MustOverride ReadOnly Property VendorID As Short
        Public MustOverride ReadOnly Property ProductID As Short

        ''' <summary>
        ''' The memories kept in the state folder, by name.
        ''' </summary>
        Protected MustOverride Function Memories() As Dictionary(Of String, Byte())

        ''' <summary>
        ''' Handles data written to an OUT endpoint (number without bit 7). Returns 0 or a MonoUsbError.
        ''' </summary>
        Public MustOverride Function BulkOut(endpoint As Byte, data As Byte(), length As Integer) As Integer

        ''' <summary>
        ''' Handles a control request; value and index arrive as unsigned 16-bit numbers.
        ''' </summary>
        Public MustOverride Function Control(requestType As Byte, request As Byte, value As Integer, index As Integer,
                                             data As Byte(), length As Integer) As Integer

        Public Overridable Function Reset() As Integer
            _replies.Clear()
            _interfaceClaimed = False
            Return MonoUsbError.Success
        End Function

        Public Function SetConfiguration(configuration As Integer) As Integer
            If configuration <> 1 Then Return MonoUsbError.ErrorNotFound
            If _interfaceClaimed Then Return MonoUsbError.ErrorBusy
            Return MonoUsbError.Success
        End Function

        Public Function ClaimInterface(interfaceNumber As Integer) As Integer
            If interfaceNumber <> 0 Then Return MonoUsbError.ErrorNotFound
            _interfaceClaimed = True
            Return MonoUsbError.Success
        End Function

        Public Function ReleaseInterface(interfaceNumber As Integer) As Integer
            If interfaceNumber <> 0 OrElse Not _interfaceClaimed Then Return MonoUsbError.ErrorNotFound
            _interfaceClaimed = False
            Return MonoUsbError.Success
        End Function

        ''' <summary>
        ''' Hands out the oldest reply queued on the IN endpoint; with none the read times out.
        ''' </summary>
        Public Function BulkIn(endpoint As Byte, buffer As Byte(), length As Integer, ByRef transferred As Integer) As Integer
            Dim q As Queue(Of Byte()) = Nothing
            If Not _replies.TryGetValue(endpoint, q) OrElse q.Count = 0 Then Return MonoUsbError.ErrorTimeout
            Dim reply As Byte() = q.Dequeue()
            If reply.Length > length Then Return MonoUsbError.ErrorOverflow
            Array.Copy(reply, buffer, reply.Length)
            transferred = reply.Length
            Return MonoUsbError.Success
        End Function

        Protected Sub QueueReply(endpoint As Byte, reply As Byte())
            If Not _replies.ContainsKey(endpoint) Then _replies(endpoint) = New Queue(Of Byte())()
            _replies(endpoint).Enqueue(reply)
        End Sub

        ''' <summary>
        ''' The command byte followed by the text in Windows-1252.
        ''' </summary>
        Protected Shared Function TextReply(command As Byte, text As String) As Byte()
            Dim t As Byte() = System.Text.Encoding.GetEncoding(1252).GetBytes(text)
            Dim reply(t.Length) As Byte
            reply(0) = command
            Array.Copy(t, 0, reply, 1, t.Length)
            Return reply
        End Function

        Protected Shared Function Filled(size As Integer, value As Byte) As Byte()
            Dim b(size - 1) As Byte
            For i As Integer = 0 To b.Length - 1
                b(i) = value
            Next
            Return b
        End Function

        Private Function StateFile(folder As String, memory As String) As String
            Return Path.Combine(folder, String.Format("{0}-{1:D3}-{2:D3}-{3}.bin", Kind, BusNumber, DeviceAddress, memory))
        End Function

        Public Sub SaveState(folder As String)
            For Each m In Memories()
                File.WriteAllBytes(StateFile(folder, m.Key), m.Value)
            Next
        End Sub

        Public Sub LoadState(folder As String)
            For Each m In Memories()
                Dim f As String = StateFile(folder, m.Key)
                If File.Exists(f) Then
                    Dim saved As Byte() = File.ReadAllBytes(f)
                    Array.Copy(saved, m.Value, Math.Min(saved.Length, m.Value.Length))
                End If
            Next
        End Sub
    End Class

End Namespace
