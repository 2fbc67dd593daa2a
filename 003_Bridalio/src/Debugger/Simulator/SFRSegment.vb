Namespace Bridalio.Progstudio

    ''' <summary>
    ''' The special function registers (direct addresses 80h to FFh, indexed by absolute address)
    ''' of an 8052: named bits of TCON, TMOD, T2CON, IE, IP and the port pins, and the timers 0, 1
    ''' and 2 that EmulateTimer advances.
    ''' </summary>
    Public Class SFRSegment
        Inherits ByteImage

        Private Const P0 As Integer = &H80
        Private Const SP As Integer = &H81
        Private Const TCON As Integer = &H88
        Private Const TMOD As Integer = &H89
        Private Const P1 As Integer = &H90
        Private Const P2 As Integer = &HA0
        Private Const IE As Integer = &HA8
        Private Const P3 As Integer = &HB0
        Private Const IP As Integer = &HB8
        Private Const T2CON As Integer = &HC8
        Private Const RCAP2L As Integer = &HCA
        Private Const RCAP2H As Integer = &HCB
        Private Const TL2Address As Integer = &HCC
        Private Const TH2Address As Integer = &HCD

        Private m_Timer0 As Timer0Support.Timer0Control
        Private m_Timer1 As Timer1Support.Timer1Control
        Private m_Timer2 As Timer2Support.Timer2Control

        Public Sub New()
            MyBase.New(&H80, &HFF)
            CreateTimers()
            Reset()
        End Sub

        Private Sub CreateTimers()
            m_Timer0 = New Timer0Support.Timer0Control(Me)
            m_Timer1 = New Timer1Support.Timer1Control(Me)
            m_Timer2 = New Timer2Support.Timer2Control(Me)
        End Sub

        ''' <summary>
        ''' Sets the registers to their values after a hardware reset: the ports FFh, SP 07h, all
        ''' others 0.
        ''' </summary>
        Public Overrides Sub Reset()
            MyBase.Reset()
            Me(P0) = &HFF
            Me(P1) = &HFF
            Me(P2) = &HFF
            Me(P3) = &HFF
            Me(SP) = &H7
        End Sub

        Public Overrides Function Clone() As Object
            Dim result As SFRSegment = DirectCast(MyBase.Clone(), SFRSegment)
            ' The copy gets timers of its own that work on its own registers.
            result.CreateTimers()
            Return result
        End Function

        ''' <summary>
        ''' Advances the timers by the given number of machine cycles.
        ''' </summary>
        Public Sub EmulateTimer(ByVal cycles As Integer)
            m_Timer0.Report(cycles)
            m_Timer1.Report(cycles)
            m_Timer2.Report(cycles)
        End Sub

        Private Function GetBit(ByVal address As Integer, ByVal bitnum As Integer) As Boolean
            Return (Me(address) And (1 << bitnum)) <> 0
        End Function

        Private Sub SetBit(ByVal address As Integer, ByVal bitnum As Integer, ByVal value As Boolean)
            If value Then
                Me(address) = CByte(Me(address) Or (1 << bitnum))
            Else
                Me(address) = CByte(Me(address) And Not (1 << bitnum) And &HFF)
            End If
        End Sub

        ''' <summary>
        ''' The priority of a source as the interrupt controller compares it: 1 for low (IP bit
        ''' clear), 2 for high (IP bit set), both above the 0 of a CPU serving no interrupt.
        ''' </summary>
        Private Function GetPriority(ByVal bitnum As Integer) As Integer
            Return CInt(IIf(GetBit(IP, bitnum), 2, 1))
        End Function

#Region "TCON"
        Public Property IT0() As Boolean
            Get
                Return GetBit(TCON, 0)
            End Get
            Set(ByVal value As Boolean)
                SetBit(TCON, 0, value)
            End Set
        End Property
        Public Property IE0() As Boolean
            Get
                Return GetBit(TCON, 1)
            End Get
            Set(ByVal value As Boolean)
                SetBit(TCON, 1, value)
            End Set
        End Property
        Public Property IT1() As Boolean
            Get
                Return GetBit(TCON, 2)
            End Get
            Set(ByVal value As Boolean)
                SetBit(TCON, 2, value)
            End Set
        End Property
        Public Property IE1() As Boolean
            Get
                Return GetBit(TCON, 3)
            End Get
            Set(ByVal value As Boolean)
                SetBit(TCON, 3, value)
            End Set
        End Property
        Public Property TR0() As Boolean
            Get
                Return GetBit(TCON, 4)
            End Get
            Set(ByVal value As Boolean)
                SetBit(TCON, 4, value)
            End Set
        End Property
        Public Property TF0() As Boolean
            Get
                Return GetBit(TCON, 5)
            End Get
            Set(ByVal value As Boolean)
                SetBit(TCON, 5, value)
            End Set
        End Property
        Public Property TR1() As Boolean
            Get
                Return GetBit(TCON, 6)
            End Get
            Set(ByVal value As Boolean)
                SetBit(TCON, 6, value)
            End Set
        End Property
        Public Property TF1() As Boolean
            Get
                Return GetBit(TCON, 7)
            End Get
            Set(ByVal value As Boolean)
                SetBit(TCON, 7, value)
            End Set
        End Property
#End Region

#Region "TMOD"
        Public ReadOnly Property Gate_Timer0() As Boolean
            Get
                Return GetBit(TMOD, 3)
            End Get
        End Property
        Public ReadOnly Property Gate_Timer1() As Boolean
            Get
                Return GetBit(TMOD, 7)
            End Get
        End Property
#End Region

#Region "Port pins"
        Public ReadOnly Property T2() As Boolean
            Get
                Return GetBit(P1, 0)
            End Get
        End Property
        Public ReadOnly Property T2EX() As Boolean
            Get
                Return GetBit(P1, 1)
            End Get
        End Property
        Public ReadOnly Property INT0() As Boolean
            Get
                Return GetBit(P3, 2)
            End Get
        End Property
        Public ReadOnly Property INT1() As Boolean
            Get
                Return GetBit(P3, 3)
            End Get
        End Property
        Public ReadOnly Property T0() As Boolean
            Get
                Return GetBit(P3, 4)
            End Get
        End Property
        Public ReadOnly Property T1() As Boolean
            Get
                Return GetBit(P3, 5)
            End Get
        End Property
#End Region

#Region "IE and IP"
        Public ReadOnly Property EX0() As Boolean
            Get
                Return GetBit(IE, 0)
            End Get
        End Property
        Public ReadOnly Property ET0() As Boolean
            Get
                Return GetBit(IE, 1)
            End Get
        End Property
        Public ReadOnly Property EX1() As Boolean
            Get
                Return GetBit(IE, 2)
            End Get
        End Property
        Public ReadOnly Property ET1() As Boolean
            Get
                Return GetBit(IE, 3)
            End Get
        End Property
        Public ReadOnly Property ET2() As Boolean
            Get
                Return GetBit(IE, 5)
            End Get
        End Property
        Public ReadOnly Property EA() As Boolean
            Get
                Return GetBit(IE, 7)
            End Get
        End Property
        Public ReadOnly Property PX0() As Integer
            Get
                Return GetPriority(0)
            End Get
        End Property
        Public ReadOnly Property PT0() As Integer
            Get
                Return GetPriority(1)
            End Get
        End Property
        Public ReadOnly Property PX1() As Integer
            Get
                Return GetPriority(2)
            End Get
        End Property
        Public ReadOnly Property PT1() As Integer
            Get
                Return GetPriority(3)
            End Get
        End Property
        Public ReadOnly Property PT2() As Integer
            Get
                Return GetPriority(5)
            End Get
        End Property
#End Region

#Region "Timer 2"
        Public ReadOnly Property CPRL2() As Boolean
            Get
                Return GetBit(T2CON, 0)
            End Get
        End Property
        Public ReadOnly Property CT2() As Boolean
            Get
                Return GetBit(T2CON, 1)
            End Get
        End Property
        Public ReadOnly Property TR2() As Boolean
            Get
                Return GetBit(T2CON, 2)
            End Get
        End Property
        Public ReadOnly Property EXEN2() As Boolean
            Get
                Return GetBit(T2CON, 3)
            End Get
        End Property
        Public Property EXF2() As Boolean
            Get
                Return GetBit(T2CON, 6)
            End Get
            Set(ByVal value As Boolean)
                SetBit(T2CON, 6, value)
            End Set
        End Property
        Public Property TF2() As Boolean
            Get
                Return GetBit(T2CON, 7)
            End Get
            Set(ByVal value As Boolean)
                SetBit(T2CON, 7, value)
            End Set
        End Property
        Public Property RCAPL() As Byte
            Get
                Return Me(RCAP2L)
            End Get
            Set(ByVal value As Byte)
                Me(RCAP2L) = value
            End Set
        End Property
        Public Property RCAPH() As Byte
            Get
                Return Me(RCAP2H)
            End Get
            Set(ByVal value As Byte)
                Me(RCAP2H) = value
            End Set
        End Property
        Public Property TL2() As Byte
            Get
                Return Me(TL2Address)
            End Get
            Set(ByVal value As Byte)
                Me(TL2Address) = value
            End Set
        End Property
        Public Property TH2() As Byte
            Get
                Return Me(TH2Address)
            End Get
            Set(ByVal value As Byte)
                Me(TH2Address) = value
            End Set
        End Property
#End Region

    End Class

End Namespace
