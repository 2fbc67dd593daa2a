Imports System
Imports System.Runtime.InteropServices
Imports System.Runtime.Serialization
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Windows.Forms

Imports System.IO

Namespace Bridalio.Shared.Communication
''' <summary>
''' Passes an object between windows as a WM_COPYDATA message: the sender serializes it with
''' BinaryFormatter into unmanaged memory, and the receiver copies the bytes back and deserializes
''' them, limited to type T and the types related to it.
''' </summary>
Public Class Win32Messages

    Private Shared Function DeserializeBinaryToObject(Of T)(ByVal binary() As Byte) As T
        Using smrStream As New MemoryStream(binary)
            Dim bf As New BinaryFormatter()
            ' The binder rejects any type in the stream that fails IsAllowed, so a payload that
            ' contains other types throws SerializationException.
            bf.Binder = New AllowedTypesBinder(GetType(T))

            ' CType throws InvalidCastException if the root object is an allowed type other than
            ' T, such as a String.
            Return CType(bf.Deserialize(smrStream), T)
        End Using
    End Function

    ''' <summary>
    ''' Decides which types the formatter may bind, measured against the root type T passed in.
    ''' </summary>
    Private NotInheritable Class AllowedTypesBinder
        Inherits SerializationBinder

        Private ReadOnly _root As Type

        Public Sub New(ByVal root As Type)
            _root = root
        End Sub

        Public Overrides Function BindToType(ByVal assemblyName As String, ByVal typeName As String) As Type
            ' With throwOnError set to False, an unresolvable name yields Nothing, which is
            ' rejected the same way as a disallowed type.
            Dim t As Type = Type.GetType(typeName & ", " & assemblyName, False)
            If t Is Nothing OrElse Not IsAllowed(t) Then Throw New SerializationException("Type not allowed: " & typeName)
            Return t
        End Function

        Private Function IsAllowed(ByVal t As Type) As Boolean
            ' Arrays are judged by their element type, so T() and T()() pass when T does, and
            ' Byte() passes because Byte is primitive.
            If t.IsArray Then Return IsAllowed(t.GetElementType())
            If t Is _root Then Return True
            ' Any type declared in the same assembly as T is accepted, unless that assembly is the
            ' core library holding Object, which would otherwise admit every framework type.
            If t.Assembly IsNot GetType(Object).Assembly AndAlso t.Assembly Is _root.Assembly Then Return True
            ' Primitives, enums and these few core value types are allowed whatever assembly T
            ' comes from.
            If t.IsPrimitive OrElse t.IsEnum OrElse t Is GetType(String) OrElse t Is GetType(Decimal) OrElse t Is GetType(DateTime) OrElse t Is GetType(TimeSpan) OrElse t Is GetType(Guid) Then Return True
            ' Generic collections from System.Collections.Generic and Nullable pass only if every
            ' type argument passes too; when T is not Object, List(Of String) passes but
            ' Dictionary(Of String, Object) fails, because Object matches no rule.
            If t.IsGenericType AndAlso (t.Namespace = "System.Collections.Generic" OrElse t.GetGenericTypeDefinition() Is GetType(Nullable(Of ))) Then
                For Each a As Type In t.GetGenericArguments()
                    If Not IsAllowed(a) Then Return False
                Next
                Return True
            End If
            ' Everything else, including non-generic framework types, is refused.
            Return False
        End Function
    End Class

    ''' <summary>
    ''' Serializes the whole object graph into a MemoryStream and copies it into an array of exactly
    ''' that length; CInt throws OverflowException if the stream is longer than Int32.MaxValue.
    ''' </summary>
    Private Shared Function SerializeObjectToBinary(ByVal anObject As Object) As Byte()
        Dim bf As New BinaryFormatter()
        Dim numB As Int32 = (-1)
        Dim buffer() As Byte

        Using ms As New MemoryStream()
            bf.Serialize(ms, anObject)
            ms.Flush()
            numB = CInt(ms.Length)
            ReDim buffer(numB - 1)

            ' Rewinding is required because Serialize leaves the position at the end, where Read
            ' would return no bytes.
            ms.Seek(0, SeekOrigin.Begin)
            ms.Read(buffer, 0, numB)

            Return buffer
        End Using
    End Function

    ''' <summary>
    ''' The object must be serializable, and the receiving window's handler pairs with this through
    ''' WindowsCopyMessageToObject using a matching T.
    ''' </summary>
    Public Shared Sub SendObjectToWindow(ByVal destHandle As IntPtr, ByVal senderHandle As IntPtr, ByVal anObject As Object)
        Dim byteObj() As Byte = SerializeObjectToBinary(anObject)

        ' WM_COPYDATA carries only a pointer, so the bytes are copied into CoTaskMem, which stays
        ' valid until the send returns.
        Dim unmanagedBytes As IntPtr = Marshal.AllocCoTaskMem(byteObj.Length)
        Marshal.Copy(byteObj, 0, unmanagedBytes, byteObj.Length)

        Dim cds As New SafeNativeMethods.COPYDATASTRUCT() ' CopyData-struct holds the actual data
        cds.cbData = byteObj.Length ' The data we are sending in lpData
        cds.dwData = IntPtr.Zero ' We can mark the data with a number (IntPtr)
        cds.lpData = unmanagedBytes ' This is where we place our actual message

        ' SendMessage blocks until the destination window has processed the message, so the
        ' unmanaged buffer can be freed as soon as it returns.
        Dim result As Integer = SafeNativeMethods.SendMessage(destHandle, SafeNativeMethods.WM_COPYDATA, senderHandle, cds)

        ''Cleanup...
        Marshal.FreeCoTaskMem(unmanagedBytes)
        byteObj = Nothing
    End Sub

    ''' <summary>
    ''' Rebuilds an object sent by SendObjectToWindow from a received Message, and returns the
    ''' default of T when cbData is zero.
    ''' </summary>
    Public Shared Function WindowsCopyMessageToObject(Of T)(ByVal msg As Message) As T
        ' Any other message id is rejected before LParam is treated as a COPYDATASTRUCT pointer.
        If Not msg.Msg = SafeNativeMethods.WM_COPYDATA Then Throw New ArgumentException("msg is not a WM_COPYDATA Message")

        Dim o As T = Nothing
        Dim cds As New SafeNativeMethods.COPYDATASTRUCT()

        ' LParam points to the sender's COPYDATASTRUCT, which is marshaled here into a managed
        ' copy.
        cds = CType(Marshal.PtrToStructure(msg.LParam, cds.GetType()), SafeNativeMethods.COPYDATASTRUCT)

        If cds.cbData > 0 Then
            Dim byteObj() As Byte

            ' The bytes are copied out while the message is being handled, because lpData is only
            ' valid during the send.
            ReDim byteObj(cds.cbData - 1)
            Marshal.Copy(cds.lpData, byteObj, 0, cds.cbData)

            o = DeserializeBinaryToObject(Of T)(byteObj)

            ''Cleanup
            byteObj = Nothing
        End If

        Return o
    End Function

End Class
End Namespace
