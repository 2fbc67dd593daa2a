''' <summary>
''' Opens the chip options of the chosen chip (used memory areas, method parameters, protection)
''' and keeps them for the process.
''' </summary>
Public Class ChooseChipSettings
    Inherits ChooseControlBase

    Private ReadOnly mAdjust As New Button With {.Text = "Chip options...", .Width = 120, .Height = 23}
    Private ReadOnly mSummary As New Label With {.AutoSize = False, .Width = 200, .Height = 23, .TextAlign = ContentAlignment.MiddleLeft}

    Public Sub New()
        HeaderCaption = "Chip options"
        Content.Controls.Add(mAdjust)
        Content.Controls.Add(mSummary)
        AddHandler mAdjust.Click, AddressOf AdjustClicked
    End Sub

    Public Property AdjustOptionsButtonVisible As Boolean
        Get
            Return mAdjust.Visible
        End Get
        Set(value As Boolean)
            mAdjust.Visible = value
        End Set
    End Property

    ''' <summary>The chip variant the options belong to.</summary>
    Public Property ChipVariantID As Integer = -1

    ''' <summary>Whether the options form offers the code snippet parameters.</summary>
    Public Property UsesCodeSnippets As Boolean

    ''' <summary>The options; for another chip variant they start from that chip's defaults.</summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Property ChipOptionSettings As BxChipOptionSettings

    ''' <summary>The options for the current chip variant (its defaults unless the user set some).</summary>
    Public Function GetChipOptionSettings() As BxChipOptionSettings
        If ChipOptionSettings Is Nothing OrElse ChipOptionSettings.ChipVariantID <> ChipVariantID Then
            ChipOptionSettings = New BxChipOptionSettings(ChipVariantID, ChipOptionSettings)
        End If
        Return ChipOptionSettings
    End Function

    Private Sub AdjustClicked(sender As Object, e As EventArgs)
        ChipOptionSettings = BxChipOptions.ShowChipOptionForm(ChipVariantID, GetChipOptionSettings(), Nothing, ProcessControlMode.ProgramChip, UsesCodeSnippets)
        If ChipOptionSettings IsNot Nothing AndAlso ChipOptionSettings.ChipMemories.Count > 0 Then
            Dim u = ChipOptionSettings.ChipMemories(0).UserSettings
            mSummary.Text = String.Format("{0:X} - {1:X}", u.ChipMemoryFirstUsedWordAddress, u.ChipMemoryLastUsedWordAddress)
        End If
    End Sub

End Class
