Imports System.Runtime.InteropServices
Imports System.Text


Namespace Bridalio.Driver.Setup

    ''' <summary>
    ''' StageDriver calls SetupCopyOEMInfW with every optional argument zero. There is no source
    ''' media, copy style is 0, and the destination INF name is not returned.
    ''' </summary>
    Class SetupApi

        ''' <summary>
        ''' VBByRefStr passes the strings as writable ANSI buffers.
        ''' </summary>
        Declare Function SetupCopyOEMInf Lib "setupapi" Alias "SetupCopyOEMInfA" (
             <MarshalAs(UnmanagedType.VBByRefStr)> ByRef infFilePath As String,
             <MarshalAs(UnmanagedType.VBByRefStr)> ByRef OEMSoureMediaLocation As String,
             ByVal oemSourceMediaType As Integer,
             ByVal copyStyle As Integer,
             ByVal destinationFilePath As StringBuilder,
             ByVal destinationFileNameSize As Integer,
             ByRef requiredSize As Integer,
             ByVal destinationInfFileNameComponent As StringBuilder
             ) As Boolean

        ''' <summary>
        ''' Stages a device driver in the driver store.
        ''' </summary>
        ''' <param name="infPath">The path to the device INF file</param>
        ''' <returns>Returns True if successful, False otherwise</returns>
        Declare Auto Function StageDriver Lib "setupapi.dll" Alias "SetupCopyOEMInfW" (
           ByVal infPath As String,
           ByVal source As IntPtr,
           ByVal sourceType As Integer,
           ByVal copyStyle As Integer,
           ByVal destination As IntPtr,
           ByVal destinationSize As Integer,
           ByVal requiredSize As IntPtr,
           ByVal component As IntPtr
           ) As Boolean

    End Class
End Namespace
