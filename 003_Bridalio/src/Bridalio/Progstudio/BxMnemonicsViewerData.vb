Namespace Bridalio.Progstudio
#Region "datasource"
''' <summary>
''' Fills the owner's listView with one row per opcode. The constructor calls Refresh, so
''' owner.listView and its groups must already exist when this object is created.
''' </summary>
Public Class BxMnemonicsViewerData
    Private ReadOnly owner As BxMnemonicsViewer
    Public Sub New(ByVal owner As BxMnemonicsViewer)
        Me.owner = owner
        Me.Refresh()
    End Sub
    ''' <summary>
    ''' Builds eight rows whose opcodes are start, start+steps, and so on up to start+7*steps. The
    ''' index i (0 to 7) is substituted for {0} in txt. For example, start 17 with steps 32 gives
    ''' 11, 31, 51 ... F1, labelled INT0 to INT7.
    ''' </summary>
    Private Function AddisItems_8(ByVal start As Integer, ByVal steps As Integer, ByVal txt As String, _
            ByVal groupidi As Integer, ByVal groupidx As Integer, ByVal groupid As Integer, ByVal tag As Integer) As ListViewItem()
        Dim RetVal(7) As ListViewItem
        Dim r As ListViewItem
        For i As Integer = 0 To 7
            Dim s() As String = New String(3) {}
            ' Formats as uppercase hex with no padding, so opcode 8 shows as "8", not "08".
            s(0) = (start + i * steps).ToString("X")
            s(1) = String.Format(txt, i)
            ' groupidi fills the third column and groupidx the fourth, in that fixed order.
            ' Swapping the arguments swaps the two columns.
            s(2) = groupidi.ToString
            s(3) = groupidx.ToString
            ' groupid is a positional index into owner.listView.Groups, not a key. An index
            ' outside the existing groups throws when the row is built.
            r = New ListViewItem(s, owner.listView.Groups(groupid))
            ' The tag is stored as a boxed Integer. Many rows share one tag value, so it is not
            ' unique per row.
            r.Tag = tag
            RetVal(i) = r
        Next
        Return RetVal
    End Function 'AddisItems_8
    ''' <summary>
    ''' Single-row counterpart of AddisItems_8, with the same column layout and group lookup. The
    ''' opcode is given in decimal and displayed in hex.
    ''' </summary>
    Private Function AddisItem(ByVal addr As Integer, ByVal mnemo As String, ByVal groupidi As Integer, ByVal groupidx As Integer, ByVal groupid As Integer, ByVal tag As Integer) As ListViewItem
        Dim s() As String = New String(3) {}
        s(0) = addr.ToString("X")
        s(1) = mnemo
        s(2) = groupidi.ToString
        s(3) = groupidx.ToString
        Dim RetVal As New ListViewItem(s, owner.listView.Groups(groupid))
        RetVal.Tag = tag
        Return RetVal
    End Function 'AddisItem
    ''' <summary>
    ''' Rebuilds the whole list. Clearing first keeps repeated calls from duplicating rows.
    ''' BeginUpdate and EndUpdate bracket the changes so the control redraws once rather than once
    ''' per AddRange.
    ''' </summary>
    Public Sub Refresh()
        owner.listView.BeginUpdate()
        owner.listView.Items.Clear()
        ' A step of 32 spreads the eight rows across opcode rows rather than consecutive values.
        owner.listView.Items.AddRange(AddisItems_8(17, 32, "INT{0}", 2, 2, 0, 0))
        owner.listView.Items.AddRange(AddisItems_8(1, 32, "CALL{0}", 2, 2, 0, 3))
        ' A step of 1 covers the eight register forms in one contiguous run, here 184 to 191,
        ' shown as B8 to BF.
        owner.listView.Items.AddRange(AddisItems_8(184, 1, "CLR R{0}", 3, 2, 0, 6))
        owner.listView.Items.AddRange(AddisItems_8(88, 1, "ANL x,R{0}", 1, 1, 1, 4))
        owner.listView.Items.AddRange(AddisItems_8(72, 1, "ORL x,R{0}", 1, 1, 1, 34))
        owner.listView.Items.AddRange(AddisItems_8(104, 1, "XRL x,R{0}", 1, 1, 1, 50))
        owner.listView.Items.AddRange(AddisItems_8(40, 1, "ADD A,R{0}", 1, 1, 2, 1))
        owner.listView.Items.AddRange(AddisItems_8(56, 1, "ADDC A,R{0}", 1, 1, 2, 2))
        owner.listView.Items.AddRange(AddisItems_8(152, 1, "SUBB A,R{0}", 1, 1, 2, 46))
        owner.listView.Items.AddRange(AddisItems_8(8, 1, "INC R{0}", 1, 1, 2, 15))
        owner.listView.Items.AddRange(AddisItems_8(24, 1, "DEC R{0}", 1, 1, 2, 12))
        owner.listView.Items.AddRange(AddisItems_8(232, 1, "MOV A,R{0}", 1, 1, 4, 27))
        owner.listView.Items.AddRange(AddisItems_8(248, 1, "MOV R{0},A", 1, 2, 4, 27))
        owner.listView.Items.AddRange(AddisItems_8(136, 1, "MOV x,R{0}", 2, 2, 4, 27))
        owner.listView.Items.AddRange(AddisItems_8(120, 1, "MOV R{0},x", 1, 2, 4, 27))
        owner.listView.Items.AddRange(AddisItems_8(168, 1, "MOV@R{0},x", 1, 2, 4, 27))
        owner.listView.Items.AddRange(AddisItems_8(200, 1, "XCH A,R{0}", 1, 1, 4, 48))
        owner.listView.Items.AddRange(AddisItems_8(216, 1, "DJNZ R{0},addr", 2, 2, 0, 14))
        ' The remaining instructions are added one row at a time in a single AddRange. Within each
        ' group, rows appear in the order they are listed here.
        owner.listView.Items.AddRange(New ListViewItem() { _
            AddisItem(18, "LCALL addr", 3, 2, 0, 25), _
            AddisItem(34, "RET", 1, 2, 0, 38), _
            AddisItem(50, "RETI", 1, 2, 0, 39), _
            AddisItem(2, "LJMP addr", 3, 2, 0, 26), _
            AddisItem(128, "SJMP addr", 2, 2, 0, 45), _
            AddisItem(115, "JMP@A+DPTR", 1, 2, 0, 20), _
            AddisItem(96, "JZ addr", 2, 2, 0, 24), _
            AddisItem(112, "JNZ addr", 2, 2, 0, 23), _
            AddisItem(181, "CJNE A,datae,addr", 3, 2, 0, 6), _
            AddisItem(180, "CJNE A,data,addr", 3, 2, 0, 6), _
            AddisItem(182, "CJNE R6,data,addr", 3, 2, 0, 6), _
            AddisItem(183, "CJNE R7,data,addr", 3, 2, 0, 6), _
            AddisItem(64, "JC addr", 2, 2, 0, 19), _
            AddisItem(80, "JNC addr", 2, 2, 0, 22), _
            AddisItem(32, "JB addr", 3, 2, 0, 17), _
            AddisItem(48, "JNB addr", 3, 2, 0, 21), _
            AddisItem(16, "JBC addr", 3, 2, 0, 18), _
            AddisItem(0, "NOP", 1, 1, 0, 33), _
            AddisItem(85, "ANLx,dirdata", 2, 1, 1, 4), _
            AddisItem(86, "ANLx,@Rdatae", 1, 1, 1, 4), _
            AddisItem(87, "ANLx,data", 1, 1, 1, 4), _
            AddisItem(84, "ANLdatae,a", 2, 1, 1, 4), _
            AddisItem(82, "ANLdata,A", 2, 1, 1, 4), _
            AddisItem(83, "ANLdata,datae", 3, 2, 1, 4), _
            AddisItem(69, "ORLA,dirdata", 2, 1, 1, 34), _
            AddisItem(70, "ORLA,@Rdatae", 1, 1, 1, 34), _
            AddisItem(71, "ORLA,data", 1, 1, 1, 34), _
            AddisItem(68, "ORLA,datae", 2, 1, 1, 34), _
            AddisItem(66, "ORLdir,A", 2, 1, 1, 34), _
            AddisItem(67, "ORLdir,datae", 3, 2, 1, 34), _
            AddisItem(100, "XRLA,datae", 2, 1, 1, 50), _
            AddisItem(98, "XRLdir,A", 2, 1, 1, 50), _
            AddisItem(99, "XRLdir,datae", 3, 2, 1, 50), _
            AddisItem(228, "CLR(A=0)", 1, 1, 1, 7), _
            AddisItem(244, "CPLA", 1, 1, 1, 9), _
            AddisItem(35, "RL", 1, 1, 3, 40), _
            AddisItem(51, "RLC", 1, 1, 3, 41), _
            AddisItem(3, "RR", 1, 1, 3, 42), _
            AddisItem(19, "RRC", 1, 1, 3, 43), _
            AddisItem(196, "SWAPA", 1, 1, 3, 47), _
            AddisItem(37, "ADDA,dirdata", 2, 1, 2, 1), _
            AddisItem(38, "ADDA,@Rdatae", 1, 1, 2, 1), _
            AddisItem(39, "ADDA,data", 1, 1, 2, 1), _
            AddisItem(36, "ADDA,datae", 2, 1, 2, 1), _
            AddisItem(53, "ADDCA,dirdata", 2, 1, 2, 2), _
            AddisItem(54, "ADDCA,@Rdatae", 1, 1, 2, 2), _
            AddisItem(55, "ADDCA,data", 1, 1, 2, 2), _
            AddisItem(52, "ADDCA,datae", 2, 1, 2, 2), _
            AddisItem(149, "SUBBA,dirdata", 2, 1, 2, 46), _
            AddisItem(150, "SUBBA,@Rdatae", 1, 1, 2, 46), _
            AddisItem(151, "SUBBA,data", 1, 1, 2, 46), _
            AddisItem(148, "SUBBA,datae", 2, 1, 2, 46), _
            AddisItem(4, "INCA", 1, 1, 2, 15), _
            AddisItem(5, "INCdirdata", 2, 1, 2, 15), _
            AddisItem(6, "INC@Rdatae", 1, 1, 2, 15), _
            AddisItem(7, "INCRdatae", 1, 1, 2, 15), _
            AddisItem(20, "DECA", 1, 1, 2, 12), _
            AddisItem(21, "DECdirdata", 2, 1, 2, 12), _
            AddisItem(22, "DEC@Rdatae", 1, 1, 2, 12), _
            AddisItem(23, "DECRdatae", 1, 1, 2, 12), _
            AddisItem(163, "MOvDPTR,#data16", 1, 2, 2, 16), _
            AddisItem(164, "MULAB", 1, 4, 2, 32), _
            AddisItem(132, "DIVAB", 1, 4, 2, 13), _
            AddisItem(212, "DAA", 1, 1, 2, 11), _
            AddisItem(195, "CLRC", 1, 1, 3, 8), _
            AddisItem(194, "CLRbit", 2, 1, 3, 8), _
            AddisItem(211, "SETBC", 1, 1, 3, 44), _
            AddisItem(210, "SETBbit", 2, 1, 3, 44), _
            AddisItem(165, "0XA5", 3, 1, 3, 28), _
            AddisItem(179, "CPLC", 1, 1, 3, 10), _
            AddisItem(178, "CPLbit", 2, 1, 3, 10), _
            AddisItem(130, "ANLC,bit", 2, 2, 3, 5), _
            AddisItem(176, "ANLC,/bit", 2, 2, 3, 5), _
            AddisItem(114, "ORLC,bit", 2, 2, 3, 35), _
            AddisItem(160, "ORLC,/bit", 2, 2, 3, 35), _
            AddisItem(162, "MOVC,bit", 2, 1, 3, 28), _
            AddisItem(146, "MOVbit,C", 2, 2, 3, 28), _
            AddisItem(229, "MOVAdir", 2, 1, 4, 27), _
            AddisItem(230, "MOVA,@R0", 1, 1, 4, 27), _
            AddisItem(231, "MOVA,@R1", 1, 1, 4, 27), _
            AddisItem(116, "MOVA,data", 2, 1, 4, 27), _
            AddisItem(245, "MOVdir,A", 2, 1, 4, 27), _
            AddisItem(133, "MOVdir,datae", 3, 2, 4, 27), _
            AddisItem(134, "MOVdir,Rdatae", 2, 2, 4, 27), _
            AddisItem(135, "MOVdir,dir", 2, 2, 4, 27), _
            AddisItem(117, "MOV@R0,data", 3, 2, 4, 27), _
            AddisItem(246, "MOV@R0,A", 1, 1, 4, 27), _
            AddisItem(247, "MOV@R1,A", 1, 1, 4, 27), _
            AddisItem(166, "MOV@R0,bit", 2, 2, 4, 27), _
            AddisItem(167, "MOV@R1,bit", 2, 2, 4, 27), _
            AddisItem(118, "MOV@R0,data", 2, 1, 4, 27), _
            AddisItem(119, "MOV@R1,data", 2, 1, 4, 27), _
            AddisItem(144, "MOVDPTR,data16", 3, 2, 4, 29), _
            AddisItem(147, "MOVCA,@A+DPTR", 1, 2, 4, 30), _
            AddisItem(131, "MOVCA,@A+PC", 1, 2, 4, 30), _
            AddisItem(226, "MOVXA,@R0", 1, 2, 4, 31), _
            AddisItem(227, "MOVXA,@R1", 1, 2, 4, 31), _
            AddisItem(224, "MOVXA,@DPTR", 1, 2, 4, 31), _
            AddisItem(242, "MOVX@R0,A", 1, 2, 4, 31), _
            AddisItem(243, "MOVX@R1,A", 1, 2, 4, 31), _
            AddisItem(240, "MOVX@DPTR,A", 1, 2, 4, 31), _
            AddisItem(192, "PUSH", 2, 2, 4, 37), _
            AddisItem(208, "POP", 2, 2, 4, 36), _
            AddisItem(197, "XCHA,dir", 2, 1, 4, 48), _
            AddisItem(198, "XCHA,@R0", 1, 1, 4, 48), _
            AddisItem(199, "XCHA,@R1", 1, 1, 4, 48), _
            AddisItem(214, "XCHD,@R0", 1, 1, 4, 49), _
            AddisItem(215, "XCHD,@R1", 1, 1, 4, 49), _
            AddisItem(213, "DJNZdir,addr", 3, 2, 0, 14), _
            AddisItem(101, "XRLA,dirdata", 2, 1, 1, 50)})
        ' Must pair with the BeginUpdate above. Otherwise the control stays in update mode and
        ' does not repaint.
        owner.listView.EndUpdate()
    End Sub 'Refresh
End Class
#End Region 'datasource
End Namespace
