Imports Bridalio.MCS51.Assembler
Imports Bridalio.Progstudio

Namespace Interrupts2

    ''' <summary>
    ''' Keeps a stack of the priorities of interrupts now being served, so a request is taken only
    ''' when it outranks the one on top.
    ''' </summary>
    Friend Class InterruptController
        Private m_Simulator As MCS51Simulator
        Private m_PriorityStack As Stack(Of Integer)
        Private m_LastInt0, m_LastInt1 As Boolean

        Public Sub New(ByVal simulator As MCS51Simulator)
            m_PriorityStack = New Stack(Of Integer)()
            m_Simulator = simulator
        End Sub

        ''' <summary>
        ''' Latches the external interrupt flags from the pins, then vectors each enabled source
        ''' whose priority exceeds the current one. Sources are checked in a fixed order: INT0, T0,
        ''' INT1, T1, T2. Each push raises the bar for the sources checked after it in the same
        ''' call.
        ''' </summary>
        Public Sub ProcessInterrupts()
            Dim sfr As SFRSegment = m_Simulator.Memory.SFRSegment
            Dim it0, int0, int1, it1 As Boolean
            it0 = sfr.IT0
            int0 = sfr.INT0
            int1 = sfr.INT1
            it1 = sfr.IT1
            ' In edge mode (IT set), IE is latched only on a high-to-low change between two calls.
            ' This relies on m_LastInt0/1 from the previous call.
            If it0 AndAlso m_LastInt0 AndAlso (Not int0) Then sfr.IE0 = True
            If it1 AndAlso m_LastInt1 AndAlso (Not int1) Then sfr.IE1 = True
            ' In level mode, IE follows a low pin on every call.
            If Not it0 AndAlso Not int0 Then sfr.IE0 = True
            If Not it1 AndAlso Not int1 Then sfr.IE1 = True
            If sfr.EA Then
                If sfr.IE0 AndAlso sfr.EX0 AndAlso sfr.PX0 > GetCurrentPriority() Then
                    PushPriority(sfr.PX0)
                    PushProgramCounter()
                    ' Jump to the standard vector addresses: 03h INT0, 0Bh T0, 13h INT1, 1Bh T1,
                    ' 2Bh T2.
                    m_Simulator.Memory.ProgramSegment.Programcounter = 3
                    ' Only edge-triggered requests are cleared on entry; a level request stays set
                    ' while the pin is low.
                    If it0 Then sfr.IE0 = False
                End If
                If sfr.TF0 AndAlso sfr.ET0 AndAlso sfr.PT0 > GetCurrentPriority() Then
                    PushPriority(sfr.PT0)
                    PushProgramCounter()
                    m_Simulator.Memory.ProgramSegment.Programcounter = 11
                    sfr.TF0 = False
                End If
                If sfr.IE1 AndAlso sfr.EX1 AndAlso sfr.PX1 > GetCurrentPriority() Then
                    PushPriority(sfr.PX1)
                    PushProgramCounter()
                    m_Simulator.Memory.ProgramSegment.Programcounter = 19
                    If it1 Then sfr.IE1 = False
                End If
                If sfr.TF1 AndAlso sfr.ET1 AndAlso sfr.PT1 > GetCurrentPriority() Then
                    PushPriority(sfr.PT1)
                    PushProgramCounter()
                    m_Simulator.Memory.ProgramSegment.Programcounter = 27
                    sfr.TF1 = False
                End If
                ' TF2 and EXF2 are left set here.
                If sfr.ET2 Then
                    If sfr.TF2 OrElse sfr.EXF2 Then
                        If sfr.PT2 > GetCurrentPriority() Then
                            PushPriority(sfr.PT2)
                            PushProgramCounter()
                            m_Simulator.Memory.ProgramSegment.Programcounter = 43
                        End If
                    End If
                End If

            End If
            ' Saved after the checks so the next call can detect a falling edge.
            m_LastInt0 = int0
            m_LastInt1 = int1
            sfr = Nothing
        End Sub

        ''' <summary>
        ''' Pushes the PC the way a call does: SP (SFR 81h) is pre-incremented and wraps at 255, low
        ''' byte first. Example: SP=07h, PC=1234h gives IDATA 08h=34h, 09h=12h, SP=09h.
        ''' </summary>
        Protected Sub PushProgramCounter()
            Dim pc As Integer
            pc = m_Simulator.Memory.ProgramSegment.Programcounter
            m_Simulator.Memory.SFRSegment(&H81) = CByte((m_Simulator.Memory.SFRSegment(&H81) + 1) And 255)
            m_Simulator.Memory.IDATASegment(m_Simulator.Memory.SFRSegment(&H81)) = CByte(pc And 255)
            m_Simulator.Memory.SFRSegment(&H81) = CByte((m_Simulator.Memory.SFRSegment(&H81) + 1) And 255)
            m_Simulator.Memory.IDATASegment(m_Simulator.Memory.SFRSegment(&H81)) = CByte((pc >> 8) And 255)
        End Sub

        Public Function GetCurrentPriority() As Integer
            ' An empty stack means no interrupt is being served; it counts as priority 0.
            If m_PriorityStack.Count = 0 Then Return 0
            Return m_PriorityStack.Peek()
        End Function

        Friend Sub PushPriority(ByVal priority As Integer)
            m_PriorityStack.Push(priority)
        End Sub

        Friend Sub PopPriority()
            ' Popping an empty stack does nothing, so priority stays at 0.
            If m_PriorityStack.Count > 0 Then m_PriorityStack.Pop()
        End Sub

    End Class

End Namespace
