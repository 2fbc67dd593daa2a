' Runs compiled code snippets on a BX48: the program goes to the programmer, which runs it and
' answers the values the snippet stored, with the log entries it raised on the way.
'
' Frames (chip method pipes, endpoint 4 out, answers on 0x86):
'   90 count(2) records   load the program (BxCodesnippetCommand records); answer 90 5A
'   91 n(4) values(4 each) run it with n input values (Load takes them in order); answers:
'     92 category address(4) read(4) expected(4) value1(4) value2(4)   one log entry each
'     91 status n(4) values(4 each)   the end: 5A when the snippet ended at SNIPEND, and the
'                                     values Store wrote; any other status is a failure
' All numbers high byte first.

Partial Public Class BXProgrammer

    Private Const SnippetLoad As Byte = &H90
    Private Const SnippetRun As Byte = &H91
    Private Const SnippetLog As Byte = &H92
    ''' <summary>The largest answer of a snippet run (its stored values).</summary>
    Private Const SnippetReplyBytes As Integer = 6 + 4 * &H40000

    ''' <summary>
    ''' Runs a compiled snippet on the programmer with the input values Load takes; returns the values
    ''' Store wrote. Each log entry the programmer sends is raised as SnippetDebugLog. A snippet that
    ''' did not end at SNIPEND throws a BxProgrammerException.
    ''' </summary>
    Public Function RunCodeSnippet(csDs As BxCodeSnippetDataSet, Optional inputValues As IList(Of Long) = Nothing) As List(Of Long)
        If csDs.CompilerError <> BxCsCompilerErrors.NoError OrElse csDs.SnippetCommands.Count = 0 Then
            Throw New BxProgrammerException("The code snippet is not compiled.")
        End If
        Dim program As Byte() = csDs.GetProgramBytes()
        Dim load As New List(Of Byte) From {SnippetLoad, CByte((csDs.SnippetCommands.Count >> 8) And &HFF), CByte(csDs.SnippetCommands.Count And &HFF)}
        load.AddRange(program)
        Dim reply As Byte() = Transfer(BxUsbPipes.MethodDataOut, BxUsbPipes.ReadDataIn, load.ToArray(), 2)
        If reply.Length < 2 OrElse reply(0) <> SnippetLoad OrElse reply(1) <> CommandDone Then
            Throw New BxProgrammerException(String.Format("The programmer {0} did not take the code snippet.", DeviceName))
        End If

        Dim run As New List(Of Byte) From {SnippetRun}
        Dim values As IList(Of Long) = If(inputValues, New List(Of Long))
        AddLong(run, values.Count)
        For Each v In values
            AddLong(run, v)
        Next
        reply = Transfer(BxUsbPipes.MethodDataOut, BxUsbPipes.ReadDataIn, run.ToArray(), SnippetReplyBytes)
        Do While reply(0) = SnippetLog AndAlso reply.Length >= 22
            RaiseSnippetDebugLog(New SnippetDebugLogEventArgs(CType(reply(1), SnippetDebugLogCategory), "",
                                                              GetLong(reply, 2), GetLong(reply, 6), GetLong(reply, 10), GetLong(reply, 14), GetLong(reply, 18),
                                                              ChipWorkData.JobType))
            Dim buffer(SnippetReplyBytes - 1) As Byte
            Dim count As Integer = UsbConnection.usb_get_bulk(BxUsbPipes.ReadDataIn, buffer, buffer.Length)
            If count <= 0 Then Throw New BxProgrammerException(String.Format("The programmer {0} did not end the code snippet.", DeviceName))
            ReDim Preserve buffer(count - 1)
            reply = buffer
        Loop
        If reply(0) <> SnippetRun OrElse reply.Length < 6 Then
            Throw New BxProgrammerException(String.Format("The programmer {0} answered the code snippet wrongly.", DeviceName))
        End If
        If reply(1) <> CommandDone Then
            Throw New BxProgrammerException(String.Format("The code snippet failed on the programmer {0} (status {1:X2}).", DeviceName, reply(1)))
        End If
        Dim result As New List(Of Long)
        Dim n As Long = GetLong(reply, 2)
        For i As Integer = 0 To CInt(Math.Min(n, (reply.Length - 6) \ 4)) - 1
            result.Add(GetLong(reply, 6 + i * 4))
        Next
        Return result
    End Function

    Private Shared Sub AddLong(frame As List(Of Byte), value As Long)
        frame.Add(CByte((value >> 24) And &HFF))
        frame.Add(CByte((value >> 16) And &HFF))
        frame.Add(CByte((value >> 8) And &HFF))
        frame.Add(CByte(value And &HFF))
    End Sub

    Private Shared Function GetLong(frame As Byte(), index As Integer) As Long
        Return (CLng(frame(index)) << 24) Or (CLng(frame(index + 1)) << 16) Or (CLng(frame(index + 2)) << 8) Or frame(index + 3)
    End Function

End Class
