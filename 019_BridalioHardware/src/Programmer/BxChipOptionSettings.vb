Imports System.Collections.ObjectModel
Imports System.IO

''' <summary>
''' The options a user sets for one chip variant: per memory the used chip and buffer area and the
''' method parameters (ChipMemories), the chip-wide settings (ChipWorkDataSettings) and the
''' protection level SetProtectionBits writes.
''' </summary>
Public Class BxChipOptionSettings

    Private ReadOnly mChipMemories As New Collection(Of BxChipMemory)
    Private ReadOnly mChipWorkDataSettings As New BxChipWorkDataSettings

    ''' <summary>The options of a chip variant with the defaults of the chip database.</summary>
    Public Sub New(chipVariantID As Integer)
        Me.New(chipVariantID, Nothing)
    End Sub

    ''' <summary>
    ''' The options of a chip variant. When previous belongs to the same variant its choices are
    ''' kept; for another variant the defaults of the chip database are taken.
    ''' </summary>
    Public Sub New(chipVariantID As Integer, previous As BxChipOptionSettings)
        mChipWorkDataSettings.ChipVariantID = chipVariantID
        If previous IsNot Nothing AndAlso previous.ChipVariantID = chipVariantID AndAlso chipVariantID >= 0 Then
            mChipWorkDataSettings = previous.ChipWorkDataSettings.Clone()
            For Each m In previous.ChipMemories
                mChipMemories.Add(m.Clone())
            Next
            ProtectionLevel = previous.ProtectionLevel
            LastDataSourceFileInfo = previous.LastDataSourceFileInfo
            Return
        End If
        Dim chip As BxChipData = Nothing
        Try
            chip = BxChipData.Load(chipVariantID)
        Catch ex As FileNotFoundException
        End Try
        If chip IsNot Nothing Then
            For Each m In chip.ChipMemories
                mChipMemories.Add(m.Clone())
            Next
        End If
    End Sub

    Public ReadOnly Property ChipVariantID As Integer
        Get
            Return mChipWorkDataSettings.ChipVariantID
        End Get
    End Property

    Public ReadOnly Property ChipMemories As Collection(Of BxChipMemory)
        Get
            Return mChipMemories
        End Get
    End Property

    Public ReadOnly Property ChipWorkDataSettings As BxChipWorkDataSettings
        Get
            Return mChipWorkDataSettings
        End Get
    End Property

    ''' <summary>The protection (lock bit) level SetProtectionBits writes: 1 locks further programming.</summary>
    Public Property ProtectionLevel As Byte = 1

    ''' <summary>The file the buffer was last loaded from.</summary>
    Public Property LastDataSourceFileInfo As FileInfo

End Class
