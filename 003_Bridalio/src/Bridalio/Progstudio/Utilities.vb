Imports TD.SandBar

Namespace Bridalio.Progstudio

' ------------------------------------------------------------------------------------------------ 
' -- Utilities
' ------------------------------------------------------------------------------------------------
Public Class Utilities

#Region "internal friend methods"

#Region "Menus"

    ''' <summary>
    ''' Checks aItem and unchecks every other entry of the same parent menu, so exactly one entry
    ''' stays checked. aItem must have a parent, and every sibling must be a MenuButtonItem or the
    ''' loop's cast throws.
    ''' </summary>
    Friend Shared Sub CheckExclusively(ByVal aItem As MenuButtonItem)

        For Each item As MenuButtonItem In aItem.Parent.Items
            ' Compares by reference, so entries with equal text are still told apart.
            item.Checked = aItem Is item
        Next

    End Sub ' CheckExclusively

#End Region

#End Region

End Class

#Region "MCS51Constants"

''' <summary>
''' Direct addresses of the special function registers, in decimal; for example 224 is 0xE0 and 136
''' is 0x88.
''' </summary>
Public NotInheritable Class MCS51Constants

    Public Const Accu = 224
    Public Const B = 240
    Public Const DPH = 131
    Public Const DPL = 130
    Public Const SP = 129
    Public Const P1 = 144
    Public Const P2 = 160
    Public Const P3 = 176
    Public Const TL0 = 138
    Public Const TH0 = 140
    Public Const TL1 = 139
    Public Const TH1 = 141
    Public Const TL2 = 204
    Public Const TH2 = 205
    Public Const IE = 168
    Public Const IP = 184
    Public Const RCAP2L = 202
    Public Const RCAP2H = 203
    Public Const TMOD = 137
    Public Const TCON = 136
    Public Const T2CON = 200

End Class

#End Region

#Region "SFR Segment Bit Access"

<System.Reflection.DefaultMember("Bit")> _
Public Class BitSegment
    Implements IBitMemory

    Private mvwDirectImage As MCS51Memory
    Public Sub New(ByVal aDirectImage As MCS51Memory)
        mvwDirectImage = aDirectImage
    End Sub ' New

    Private Property Bit(ByVal bitnum As Integer) As Boolean Implements IBitMemory.Bit
        Get
            Return ReadBit(bitnum)
        End Get
        Set(ByVal value As Boolean)
            WriteBit(bitnum, value)
        End Set
    End Property ' Bit

    Private Sub WriteBit(ByVal BitLocation As Integer, ByVal NewValue As Boolean)
        Dim loc As Geometry.Point2 = GetBit(BitLocation)
        Dim val As Integer = CInt(IIf(NewValue, 1, 0))
        Dim tmp As Integer = Me.mvwDirectImage(loc.GetX())

        ' Clears the target bit before OR-ing in the new value, so the other seven bits of the
        ' byte keep their state.
        tmp = tmp And Not (1 << loc.GetY())
        tmp = tmp Or (val << loc.GetY())

        Me.mvwDirectImage(loc.GetX()) = CByte(tmp And 255)
    End Sub ' WriteBit


    Private Function ReadBit(ByVal BitLocation As Integer) As Boolean
        Dim loc As Geometry.Point2 = GetBit(BitLocation)
        Dim mask As Integer = 1 << loc.GetY()
        Dim val As Integer = Me.mvwDirectImage(loc.GetX())

        val = val And mask
        ' The value is already masked, so any nonzero result means the bit is set.
        Return val > 0
    End Function ' ReadBit

    Private Shared Function GetBit(ByVal bitlocation As Integer) As Geometry.Point2
        Dim bytelocation As Integer
        Dim bitloc As Integer

        ' Bit addresses below 128 fall in bytes 0x20..0x2F, eight bits per byte; 0x0B gives byte
        ' 0x21, bit 3. Higher addresses clear the low three bits to get the register; 0x8C gives
        ' TCON (0x88), bit 4.
        bytelocation = CInt(IIf(bitlocation < 128, bitlocation \ 8 + &H20, bitlocation And &HF0 Or (bitlocation And &H8)))
        bitloc = CInt(IIf(bitlocation < 128, bitlocation Mod 8, (bitlocation And &HF) Mod 8))
        Return New Geometry.Point2(bytelocation, bitloc)
    End Function ' GetBit

End Class

#End Region

End Namespace
