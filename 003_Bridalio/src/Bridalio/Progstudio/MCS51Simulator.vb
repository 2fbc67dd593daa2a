Imports Bridalio
Imports Bridalio.MCS51.Assembler

Namespace Bridalio.Progstudio

    ''' <summary>
    ''' Represents a virtual MCS51 controller.
    ''' </summary>
    Public Class MCS51Simulator

        Private m_UpdateInterval As System.Int32
        Private m_Dispatcher As Global.Mcs51Dispatch.InstructionDispatcher
        Private m_Interrupts As Interrupts2.InterruptController
        Private m_Cycles As Integer
        Private m_MeasureStart As DateTime
        ''' <summary>
        ''' Serves both as the upper bound of UpdateIntervall and as the number of steps per timing
        ''' sample. Changing it changes both.
        ''' </summary>
        Private Const UpperLimit As Integer = 10000

        ''' <summary>
        ''' The time in milliseconds between the updates of the memory components etc.. The default value is 100 milliseconds. Minimum value is 10 milliseconds, maximum value is 10000 milliseconds.
        ''' </summary>
        Public Property UpdateIntervall() As Integer
            Get
                Return m_UpdateInterval
            End Get
            Set(value As Integer)
                ' The valid range is 10 to 10000 ms inclusive.
                If value < 10 Then Throw New ArgumentOutOfRangeException([Resources].TEXT("ARGUMENT_VALID_RANGE_OUT_OF_VALUE", "10", "10000"))
                If value > UpperLimit Then Throw New ArgumentOutOfRangeException([Resources].TEXT("ARGUMENT_VALID_RANGE_OUT_OF_VALUE", "10", "10000"))
                If value <> m_UpdateInterval Then
                    m_UpdateInterval = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Reset replaces this instance, so callers must not cache it.
        ''' </summary>
        Friend ReadOnly Property Interrupts() As Interrupts2.InterruptController
            Get
                Return m_Interrupts
            End Get
        End Property
        Private m_StepsUntilMeasure As Integer

        Private m_ExecutionTimes() As Integer
        Private m_ExecutionTimeIndex As Integer
        Private m_ExecutionTimeCount As Integer
        Private m_MaxExecutionTime As Integer
        Public ReadOnly Property MaxExecutionTime() As Integer
            Get
                Return m_MaxExecutionTime
            End Get
        End Property
        Private m_MinExecutionTime As Integer
        Public ReadOnly Property MinExecutionTime() As Integer
            Get
                Return m_MinExecutionTime
            End Get
        End Property
        Public ReadOnly Property AverageExecutionTime() As Integer
            Get
                Dim total As Integer
                Dim index As Integer
                total = 0
                For index = 0 To m_ExecutionTimes.Length - 1
                    total += m_ExecutionTimes(index)
                Next
                If m_ExecutionTimeCount = 0 Then Return 0
                Return CInt(total / m_ExecutionTimeCount)
            End Get
        End Property

        ''' <summary>
        ''' Gets the current cycles.
        ''' </summary>
        Public Property Cycles() As Integer
            Get
                Return m_Cycles
            End Get
            Set(value As Integer)
                ' The timers are advanced by the difference before the new count is stored.
                ' Setting a lower value passes a negative delta, and an unchanged value does
                ' nothing.
                If value <> m_Cycles Then
                    Memory.SFRSegment.EmulateTimer(value - m_Cycles)
                    m_Cycles = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the current memory.
        ''' </summary>
        Public Property Memory() As MCS51Memory

        ''' <summary>
        ''' DPTR is DPH (83h) as the high byte and DPL (82h) as the low byte. Example: 1234h stores
        ''' 12h at 83h and 34h at 82h.
        ''' </summary>
        Public Property DPTR() As Integer
            Get
                Dim result As Integer
                Dim high, low As Integer
                high = Memory(&H83)
                low = Memory(&H82)
                result = high
                result = result << 8
                result = result Or low
                Return result
            End Get
            Set(value As Integer)
                Memory(&H83) = CByte((value >> 8) And &HFF)
                Memory(&H82) = CByte(value And &HFF)
            End Set
        End Property

        Public Sub New()
            MyBase.New()
            m_UpdateInterval = 100
            m_Dispatcher = New Global.Mcs51Dispatch.InstructionDispatcher(Me)
            m_StepsUntilMeasure = UpperLimit
            ' 100 slots, used as a ring buffer of timing samples.
            ReDim m_ExecutionTimes(99)
            m_MinExecutionTime = Integer.MaxValue
            Memory = New MCS51Memory()
            m_Interrupts = New Interrupts2.InterruptController(Me)
        End Sub

        ''' <summary>
        ''' Does a single step.
        ''' </summary>
        Public Sub DoSingleStep()
            ' A new timing window starts when the countdown has just been reloaded.
            If m_StepsUntilMeasure = UpperLimit Then m_MeasureStart = Now()
            m_Dispatcher.[Step]()

            ' Interrupts are checked after every instruction, so a pending request is vectored
            ' before the next step.
            Interrupts.ProcessInterrupts()
            MonitorControl.MonitorInstance.ForceUpdate()

            m_StepsUntilMeasure -= 1
            If m_StepsUntilMeasure = 0 Then
                Dim elapsed As TimeSpan
                elapsed = Now().Subtract(m_MeasureStart)
                ' Each sample is the wall-clock milliseconds for a whole window of steps,
                ' including the monitor updates.
                m_ExecutionTimes(m_ExecutionTimeIndex) = CInt(elapsed.TotalMilliseconds)
                m_ExecutionTimeIndex += 1
                If m_ExecutionTimeCount < m_ExecutionTimes.Length Then m_ExecutionTimeCount += 1
                ' The ring wraps after 100 samples and then overwrites the oldest.
                If m_ExecutionTimeIndex = m_ExecutionTimes.Length Then m_ExecutionTimeIndex = 0
                ' Min and max cover every sample since the last Reset.
                m_MinExecutionTime = CInt(Math.Min(elapsed.TotalMilliseconds, m_MinExecutionTime))
                m_MaxExecutionTime = CInt(Math.Max(elapsed.TotalMilliseconds, m_MaxExecutionTime))
                m_StepsUntilMeasure = UpperLimit
                m_MeasureStart = Now()
            End If
        End Sub

        ''' <summary>
        ''' Loads the program by writing the bytes of the program to the address 0 in program memory.
        ''' </summary>
        ''' <param name="program">The program to load.</param>
        Public Sub LoadProgram(ByVal program() As Byte)
            ' Reset runs first, so memory, cycles and interrupt state are cleared before the bytes
            ' are copied.
            Reset()

            Dim index As Integer
            For index = 0 To program.GetUpperBound(0)
                Memory.ProgramSegment(index) = program(index)
            Next
            Memory.ProgramSegment.Programcounter = 0
            ' Assigned directly, bypassing the Cycles setter, so the timers are not advanced.
            m_Cycles = 0
        End Sub


        ''' <summary>
        ''' Resets the state of the CPU to the initialvalue.
        ''' </summary>
        Public Sub Reset()
            Memory.Reset()
            m_Cycles = 0
            ' A fresh controller drops the priority stack and the edge-detection history.
            m_Interrupts = New Interrupts2.InterruptController(Me)
            m_MaxExecutionTime = 0
            m_MinExecutionTime = Integer.MaxValue
            m_StepsUntilMeasure = UpperLimit
            ' Clearing the samples also resets AverageExecutionTime to 0.
            Array.Clear(m_ExecutionTimes, 0, m_ExecutionTimes.Length)
            m_ExecutionTimeCount = 0
        End Sub

        ''' <summary>
        ''' Overwrites the cycletimes of the original machinecode.
        ''' </summary>
        ''' <param name="dict">A dictionary containing the addresses and cycletimes</param>
        Public Sub SetOverwrittenCycleTimes(ByVal dict As Dictionary(Of Integer, Integer))
            ' Keys are code addresses and values are cycle counts.
            m_Dispatcher.SetCycleCounts(dict)
        End Sub
    End Class
End Namespace
