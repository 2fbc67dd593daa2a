Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports Bridalio.Shared
Imports Bridalio.Database
Imports Bridalio.Windows
Imports Bridalio.Windows.Forms

Partial Public Class BxHardwareTestGui
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents UC_Programmer As ChooseProgrammer
    Friend WithEvents T_AccessData As TextBox
    Friend WithEvents C_AccessAddress As ComboBox
    Friend WithEvents C_LiveMode As CheckBox
    Friend WithEvents C_BX40VCC As ComboBox
    Friend WithEvents C_BX40VPP As ComboBox
    Friend WithEvents L_BX40 As ListBox
    Friend WithEvents C_BX32VCC As ComboBox
    Friend WithEvents C_BX32VPP As ComboBox
    Friend WithEvents L_BX32 As ListBox
    Friend WithEvents cboBX40Mode As ComboBox
    Friend WithEvents grdPins As Bridalio.Windows.Forms.FastGrid
    Friend WithEvents cboVcc As ComboBox
    Friend WithEvents cboVpp As ComboBox
    Friend WithEvents lstTestSteps As ListBox

#Region "Variabeln"

    ''' <summary>
    ''' Supplies model, hardware version and pin count for the pin-state checks and for new steps.
    ''' </summary>
    Private mTestProgrammer As BxProgrammerHardwareInfo
    ''' <summary>
    ''' The step shown in the grid. Nothing empties the grid.
    ''' </summary>
    Private mActualTestStep As BxHardwareTestStep
    ''' <summary>
    ''' Set by grid edits and cleared by CheckForModifiedSteps.
    ''' </summary>
    Private mModifiedStep As Boolean
#End Region

#Region "Design"

    ' ============================================================================================================================================================
    ' AB HIER DIE MESSSCHRITTENDEFINITION FÜR DIE BUSTRAK 32
    ' ============================================================================================================================================================

    ' Pin		    Messung     VPP     VCC    
    ' =========================================
    ' 1		        VPP / VCC   12,5	6,5
    ' 1		        VPP		    15,0	6,5
    ' 1		        VPP		    21,0	6,5
    ' 1		        VPP		    24,0	6,5
    ' 3		        VPP		    24,0	6,5
    ' 12	        VCC		    24,0	6,7
    ' 20	        VCC		    24,0	6,7
    ' 24	        VPP		    24,0	6,7
    ' 26	        VPP		    24,0	6,7
    ' 28	        VCC		    24,0	6,7
    ' 30	        VCC		    24,0	6,7
    ' 32	        VCC		    24,0	6,7
    ' ==========================================
    ' 32	        VCC		    24,0	6,7	
    ' 32	        VCC		    24,0	5,0	
    ' 32	        VCC		    24,0	3,5	
    ' ==========================================
    ' 32	        VCC		    24,0	3,3
    ' ==========================================

    ' ============================================================================================================================================================
    ' AB HIER DIE MESSSCHRITTENDEFINITION FÜR DIE BUSTRAK 40
    ' ============================================================================================================================================================

    ' Pin		    Messung     VPP     VCC
    ' =========================================
    ' 1		        VPP		    6,57	6,5
    ' 1		        VPP		    7,62	6,5
    ' 1		        VPP		    9,11	6,5
    ' 1		        VPP		    10,15	6,5
    ' 1		        VPP		    11,51	6,5
    ' 1		        VPP		    12,55	6,5
    ' 1		        VPP		    14,05	6,5
    ' 1		        VPP		    15,09	6,5
    ' 1		        VPP		    16,59	6,5
    ' 1		        VPP		    17,42	6,5
    ' 1		        VPP		    18,95	6,5
    ' 1		        VPP		    19,96	6,5
    ' 1		        VPP		    21,32	6,5
    ' 1		        VPP		    22,36	6,5
    ' 1		        VPP		    23,86	6,5
    ' 1		        VPP		    24,9	6,5
    ' 5		        VPP		    25	    6,5
    ' 7		        VPP		    25	    6,5
    ' 11/30	    GND	The      High	6,5/0,1
    ' 20	        GND	The      High	6,5/0,1
    ' 21	        GND	The      High	6,5/0,1
    ' 24	        VCC		    25	    6,7
    ' 28	        VPP		    25	    6,7
    ' 30	        VPP		    25	    6,7
    ' 31	        VPP		    25	    6,7
    ' 32	        VCC		    25	    6,7
    ' 34	        VCC		    25	    6,7
    ' 36	        VCC		    25	    6,7
    ' 40	        VCC		    25	    6,7
    ' =========================================
    ' 40	        VCC		    25	    5,56
    ' 40	        VCC		    25	    5,06
    ' 40	        VCC		    25	    4,97
    ' 40	        VCC		    25	    4,88
    ' 40	        VCC		    25	    4,53
    ' 40	        VCC		    25	    4,47
    ' 40	        VCC		    25	    4,40
    ' 40	        VCC		    25	    4,18
    ' 40	        VCC		    25	    4,12
    ' 40	        VCC		    25	    4,07
    ' 40	        VCC		    25	    3,86
    ' 40	        VCC		    25	    3,81
    ' 40	        VCC		    25	    3,77
    ' 40	        VCC		    25	    3,59
    ' 40	        VCC		    25	    3,38	
    ' =========================================
    ' 40	        VCC		    25	    3,3
    ' 1 und 36	    VCC	                3,33
    ' =========================================

    Private BX32Messinfo(24) As String
    ''' <summary>
    ''' Both Messinfo arrays hold display text for the matching list entry. Nothing here compares a
    ''' reading against them.
    ''' </summary>
    Private BX40Messinfo(63) As String

    ''' <summary>
    ''' Each Items.Add is paired with the Messinfo entry at the same index z, so the list index of a
    ''' step is its index into BX32Messinfo. Insert or remove steps in pairs. The routine writes 25
    ''' entries (0 to 24), so BX32Messinfo needs at least 25 elements. Calling it a second time
    ''' appends the steps to the list again.
    ''' </summary>
    Private Sub Bx32MessSchritte()
        Dim z As Integer
        z = 0

        L_BX32.Items.Add("Digital all / VPP12.5V VCC6.5V")
        BX32Messinfo(z) = "Pin 1: < 0.1 Volt"
        z = z + 1

        L_BX32.Items.Add("VPP Pin 1")
        BX32Messinfo(z) = "Pin 1: 12.4-12.7 Volt"
        z = z + 1

        L_BX32.Items.Add("VPP = 15V")
        BX32Messinfo(z) = "Pin 1: 15.0-15.3 Volt"
        z = z + 1

        L_BX32.Items.Add("VPP = 21V")
        BX32Messinfo(z) = "Pin 1: 20.9-21.2 Volt"
        z = z + 1

        L_BX32.Items.Add("VPP = 24V")
        BX32Messinfo(z) = "Pin 1: 23.5-24.1 Volt"
        z = z + 1

        L_BX32.Items.Add("Digital all")
        BX32Messinfo(z) = "Pin 1: < 0.1 Volt"
        z = z + 1

        L_BX32.Items.Add("VPP Pin 3")
        BX32Messinfo(z) = "Pin 3: ~24 Volt"
        z = z + 1

        L_BX32.Items.Add("Digital all")
        BX32Messinfo(z) = "Pin 3: < 0.1 Volt"
        z = z + 1

        L_BX32.Items.Add("VCC Pin 12")
        BX32Messinfo(z) = "Pin 12: ~6.5 Volt"
        z = z + 1

        L_BX32.Items.Add("Digital all")
        BX32Messinfo(z) = "Pin 12: < 0.1 Volt"
        z = z + 1

        L_BX32.Items.Add("VCC Pin 20")
        BX32Messinfo(z) = "Pin 20: ~6.5 Volt"
        z = z + 1

        L_BX32.Items.Add("Digital all")
        BX32Messinfo(z) = "Pin 20: < 0.1 Volt"
        z = z + 1

        L_BX32.Items.Add("VPP Pin 24")
        BX32Messinfo(z) = "Pin 24: ~24 Volt"
        z = z + 1

        L_BX32.Items.Add("Digital all")
        BX32Messinfo(z) = "Pin 24: ~ 5 Volt"
        z = z + 1

        L_BX32.Items.Add("VPP Pin 26")
        BX32Messinfo(z) = "Pin 26: ~24 Volt"
        z = z + 1

        L_BX32.Items.Add("Digital all")
        BX32Messinfo(z) = "Pin 26: < 0.1 Volt"
        z = z + 1

        L_BX32.Items.Add("VCC Pin 28")
        BX32Messinfo(z) = "Pin 28: ~6.5 Volt"
        z = z + 1

        L_BX32.Items.Add("Digital all")
        BX32Messinfo(z) = "Pin 28: < 0.1 Volt"
        z = z + 1

        L_BX32.Items.Add("VCC Pin 30")
        BX32Messinfo(z) = "Pin 30: ~6.5 Volt"
        z = z + 1

        L_BX32.Items.Add("Digital all")
        BX32Messinfo(z) = "Pin 30: < 0.1 Volt"
        z = z + 1

        L_BX32.Items.Add("VCC Pin 32")
        BX32Messinfo(z) = "Pin 32: ~6.5 Volt"
        z = z + 1

        L_BX32.Items.Add("VCC = 5.0V")
        BX32Messinfo(z) = "Pin 32: 4.9-5.2 Volt"
        z = z + 1

        L_BX32.Items.Add("VCC = 3.5V")
        BX32Messinfo(z) = "Pin 32: 3.5-3.8 Volt"
        z = z + 1

        L_BX32.Items.Add("VCC = 3.3V")
        BX32Messinfo(z) = "Pin 32: 3.2-3.5 Volt"
        z = z + 1

        L_BX32.Items.Add("Digital all / VPP12.5V")
        BX32Messinfo(z) = "Pin 32: < 0.1 Volt"
        z = z + 1
    End Sub

    ''' <summary>
    ''' Same pairing as Bx32MessSchritte, with 64 entries (0 to 63), so BX40Messinfo needs at least
    ''' 64 elements.
    ''' </summary>
    Private Sub Bx40MessSchritte()
        Dim z As Integer
        z = 0

        L_BX40.Items.Add("Digital all / VPP6.67V VCC6.5V")
        BX40Messinfo(z) = "Pin 1: < 0.1 Volt"
        z = z + 1

        L_BX40.Items.Add("VPP Pin 1")
        BX40Messinfo(z) = "Pin 1: 6.57-6.87 Volt"
        z = z + 1

        ' This step expects 7.72 V with a window from 0.1 V below to 0.2 V above, which gives 7.62
        ' to 7.92 V.
        L_BX40.Items.Add("VPP = 7.72V")
        BX40Messinfo(z) = "Pin 1: 7.62-7.92 Volt"
        z = z + 1

        L_BX40.Items.Add("VPP = 9.21V")
        BX40Messinfo(z) = "Pin 1: 9.11-9.41 Volt"
        z = z + 1

        L_BX40.Items.Add("VPP = 10.25V")
        BX40Messinfo(z) = "Pin 1: 10.15-10.45 Volt"
        z = z + 1

        L_BX40.Items.Add("VPP = 11.61V")
        BX40Messinfo(z) = "Pin 1: 11.51-11.81 Volt"
        z = z + 1

        L_BX40.Items.Add("VPP = 12.65V")
        BX40Messinfo(z) = "Pin 1: 12.55-12.85 Volt"
        z = z + 1

        L_BX40.Items.Add("VPP = 14.15V")
        BX40Messinfo(z) = "Pin 1: 14.05-14.35 Volt"
        z = z + 1

        L_BX40.Items.Add("VPP = 15.19V")
        BX40Messinfo(z) = "Pin 1: 15.09-15.39 Volt"
        z = z + 1

        L_BX40.Items.Add("VPP = 16.49V")
        BX40Messinfo(z) = "Pin 1: 16.39-16.69 Volt"
        z = z + 1

        L_BX40.Items.Add("VPP = 17.52V")
        BX40Messinfo(z) = "Pin 1: 17.42-17.72 Volt"
        z = z + 1

        L_BX40.Items.Add("VPP = 19.05V")
        BX40Messinfo(z) = "Pin 1: 18.95-19.25 Volt"
        z = z + 1

        L_BX40.Items.Add("VPP = 20.06V")
        BX40Messinfo(z) = "Pin 1: 19.96-20.26 Volt"
        z = z + 1

        L_BX40.Items.Add("VPP = 21.42V")
        BX40Messinfo(z) = "Pin 1: 21.32-21.62 Volt"
        z = z + 1

        L_BX40.Items.Add("VPP = 22.46V")
        BX40Messinfo(z) = "Pin 1: 22.36-22.66 Volt"
        z = z + 1

        L_BX40.Items.Add("VPP = 23.96V")
        BX40Messinfo(z) = "Pin 1: 23.86-24.16 Volt"
        z = z + 1

        L_BX40.Items.Add("VPP = 25.00V")
        BX40Messinfo(z) = "Pin 1: 24.9-25.2 Volt"
        z = z + 1

        L_BX40.Items.Add("Digital all")
        BX40Messinfo(z) = "Pin 1: < 0.1 Volt"
        z = z + 1

        L_BX40.Items.Add("VPP Pin 5")
        BX40Messinfo(z) = "Pin 5: ~25 Volt"
        z = z + 1

        L_BX40.Items.Add("Digital all")
        BX40Messinfo(z) = "Pin 5: < 0.1 Volt"
        z = z + 1

        L_BX40.Items.Add("VPP Pin 7")
        BX40Messinfo(z) = "Pin 7: ~25 Volt"
        z = z + 1

        L_BX40.Items.Add("Digital all")
        BX40Messinfo(z) = "Pin 7: < 0.1 Volt"
        z = z + 1

        L_BX40.Items.Add("GND Pin 11")
        BX40Messinfo(z) = "Pin 11: < 0.1 Volt"
        z = z + 1

        L_BX40.Items.Add("Digital all - High")
        BX40Messinfo(z) = "Pin 11: ~5 Volt"
        z = z + 1

        L_BX40.Items.Add("Digital all")
        BX40Messinfo(z) = "Pin 11:  < 0.1 Volt"
        z = z + 1

        L_BX40.Items.Add("GND Pin 20")
        BX40Messinfo(z) = "Pin 20: < 0.1 Volt"
        z = z + 1

        L_BX40.Items.Add("Digital all - High")
        BX40Messinfo(z) = "Pin 20: ~5 Volt"
        z = z + 1

        L_BX40.Items.Add("Digital all")
        BX40Messinfo(z) = "Pin 20: < 0.1 Volt"
        z = z + 1

        L_BX40.Items.Add("GND Pin 21")
        BX40Messinfo(z) = "Pin 21: < 0.1 Volt"
        z = z + 1

        L_BX40.Items.Add("Digital all - High")
        BX40Messinfo(z) = "Pin 21: ~5 Volt"
        z = z + 1

        L_BX40.Items.Add("Digital all")
        BX40Messinfo(z) = "Pin 21: < 0.1 Volt"
        z = z + 1

        L_BX40.Items.Add("VCC Pin 24")
        BX40Messinfo(z) = "Pin 24: ~6.5 Volt"
        z = z + 1

        L_BX40.Items.Add("Digital all")
        BX40Messinfo(z) = "Pin 24: < 0.1 Volt"
        z = z + 1

        L_BX40.Items.Add("VPP Pin 28")
        BX40Messinfo(z) = "Pin 28: ~25 Volt"
        z = z + 1

        L_BX40.Items.Add("Digital all")
        BX40Messinfo(z) = "Pin 28: ~5 Volt"
        z = z + 1

        L_BX40.Items.Add("GND Pin 30")
        BX40Messinfo(z) = "Pin 30: < 0.1 Volt"
        z = z + 1

        L_BX40.Items.Add("Digital all - High")
        BX40Messinfo(z) = "Pin 30: ~5 Volt"
        z = z + 1

        L_BX40.Items.Add("VPP Pin 30")
        BX40Messinfo(z) = "Pin 30: ~25 Volt"
        z = z + 1

        L_BX40.Items.Add("Digital all")
        BX40Messinfo(z) = "Pin 30: < 0.1 Volt"
        z = z + 1

        L_BX40.Items.Add("VPP Pin 31")
        BX40Messinfo(z) = "Pin 31: ~25 Volt"
        z = z + 1

        L_BX40.Items.Add("Digital all")
        BX40Messinfo(z) = "Pin 31: < 0.1 Volt"
        z = z + 1

        L_BX40.Items.Add("VCC Pin 32")
        BX40Messinfo(z) = "Pin 32: ~6.5 Volt"
        z = z + 1

        L_BX40.Items.Add("Digital all")
        BX40Messinfo(z) = "Pin 32: < 0.1 Volt"
        z = z + 1

        L_BX40.Items.Add("VCC Pin 34")
        BX40Messinfo(z) = "Pin 34: ~6.5 Volt"
        z = z + 1

        L_BX40.Items.Add("Digital all")
        BX40Messinfo(z) = "Pin 34: < 0.1 Volt"
        z = z + 1

        L_BX40.Items.Add("VCC Pin 36")
        BX40Messinfo(z) = "Pin 36: ~6.5 Volt"
        z = z + 1

        L_BX40.Items.Add("Digital all")
        BX40Messinfo(z) = "Pin 36: < 1.5 Volt"
        z = z + 1

        L_BX40.Items.Add("VCC Pin 40")
        BX40Messinfo(z) = "Pin 40: ~6.5 Volt"
        z = z + 1

        L_BX40.Items.Add("VCC = 5.56V")
        BX40Messinfo(z) = "Pin 40: 5.46-5.65 Volt"
        z = z + 1

        ' This step allows 0.1 V either side of 5.06 V, which gives 4.96 to 5.16 V.
        L_BX40.Items.Add("VCC = 5.06V")
        BX40Messinfo(z) = "Pin 40: 4.96-5.16 Volt"
        z = z + 1

        L_BX40.Items.Add("VCC = 4.97V")
        BX40Messinfo(z) = "Pin 40: 4.87-5.07 Volt"
        z = z + 1

        'eingefügt am 10.02.2004
        L_BX40.Items.Add("VCC = 4.88V")
        BX40Messinfo(z) = "Pin 40: 4.78-4.98 Volt"
        z = z + 1


        L_BX40.Items.Add("VCC = 4.53V")
        BX40Messinfo(z) = "Pin 40: 4.43-4.63 Volt"
        z = z + 1

        L_BX40.Items.Add("VCC = 4.47V")
        BX40Messinfo(z) = "Pin 40: 4.37-4.57 Volt"
        z = z + 1

        L_BX40.Items.Add("VCC = 4.40V")
        BX40Messinfo(z) = "Pin 40: 4.30-4.50 Volt"
        z = z + 1

        L_BX40.Items.Add("VCC = 4.18V")
        BX40Messinfo(z) = "Pin 40: 4.08-4.28 Volt"
        z = z + 1

        L_BX40.Items.Add("VCC = 4.12V")
        BX40Messinfo(z) = "Pin 40: 4.02-4.22 Volt"
        z = z + 1

        L_BX40.Items.Add("VCC = 4.07V")
        BX40Messinfo(z) = "Pin 40: 3.97-4.17 Volt"
        z = z + 1

        L_BX40.Items.Add("VCC = 3.86V")
        BX40Messinfo(z) = "Pin 40: 3.76-3.96 Volt"
        z = z + 1

        L_BX40.Items.Add("VCC = 3.81V")
        BX40Messinfo(z) = "Pin 40: 3.71-3.91 Volt"
        z = z + 1

        L_BX40.Items.Add("VCC = 3.77V")
        BX40Messinfo(z) = "Pin 40: 3.67-3.87 Volt"
        z = z + 1

        L_BX40.Items.Add("VCC = 3.59V")
        BX40Messinfo(z) = "Pin 40: 3.49-3.69 Volt"
        z = z + 1

        L_BX40.Items.Add("VCC = 3.38V")
        BX40Messinfo(z) = "Pin 40: 3.28-3.48 Volt"
        z = z + 1

        L_BX40.Items.Add("Digital all / VPP12.5V")
        BX40Messinfo(z) = "Pin 40: < 0.1 Volt"
    End Sub

    ' Die Spannungen werden nur im LIVE-Modus gesendet
    Private Sub C_BX32VPP_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles C_BX32VPP.SelectedIndexChanged
        BX32SetVoltages()
    End Sub

    Private Sub C_BX32VCC_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles C_BX32VCC.SelectedIndexChanged
        BX32SetVoltages()
    End Sub

    Private Sub C_BX40VPP_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles C_BX40VPP.SelectedIndexChanged
        BX40SetVoltages()
    End Sub

    Private Sub C_BX40VCC_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles C_BX40VCC.SelectedIndexChanged
        BX40SetVoltages()
    End Sub


    Private Sub BX32SetVoltages()
        If C_LiveMode.Checked Then
            Try
                ' VPP and VCC are always sent together from the current combo texts, so changing
                ' one resends the other. CInt rounds to a whole number with halves going to the
                ' even neighbour, e.g. 12.5 becomes 12.
                UC_Programmer.SelectedBxProgrammer.SetVoltages(CInt(Number.BxValPlus(C_BX32VPP.Text)), 0, CInt(Number.BxValPlus(C_BX32VCC.Text)), 0, 0)
            Catch ex As Exception
                ' A failed write only shows the message. The combo keeps the new selection.
                BxMsgBox.ShowDialog(ex.Message)
            End Try
        End If
    End Sub

    Private Sub BX40SetVoltages()
        If C_LiveMode.Checked Then
            Try
                UC_Programmer.SelectedBxProgrammer.SetVoltages(CInt(Number.BxValPlus(C_BX40VPP.Text)), 0, CInt(Number.BxValPlus(C_BX40VCC.Text)), 0, 0)
            Catch ex As Exception
                BxMsgBox.ShowDialog(ex.Message)
            End Try
        End If
    End Sub


    Private Sub BxHardwareTest_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The start indexes must exist in each combo's item list, or the assignment throws
        ' ArgumentOutOfRangeException. The step lists are filled before the device list is
        ' refreshed.
        C_BX32VPP.SelectedIndex = 0
        C_BX32VCC.SelectedIndex = 2

        C_BX40VPP.SelectedIndex = 5
        C_BX40VCC.SelectedIndex = 3

        Bx32MessSchritte()
        Bx40MessSchritte()

        BxUsbDeviceManager.Singleton.UpdateProgrammerCollection()
    End Sub

    ' Radio Buttons nur zulassen wenn BX40 aktiv
    ' vpp 1
    Private Sub R_BX40_Pin1VPP_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles R_BX40_Pin1VPP.CheckedChanged
        BX40RadioButtonChanged()
    End Sub

    ' Radio Buttons nur zulassen wenn BX40 aktiv
    ' vpp 5
    Private Sub R_BX40_Pin5VPP_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles R_BX40_Pin5VPP.CheckedChanged
        BX40RadioButtonChanged()
    End Sub

    ' Radio Buttons nur zulassen wenn BX40 aktiv
    ' vpp 7
    Private Sub R_BX40_Pin7VPP_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles R_BX40_Pin7VPP.CheckedChanged
        BX40RadioButtonChanged()
    End Sub

    ' Radio Buttons nur zulassen wenn BX40 aktiv
    ' 11
    ' 30
    ' gnd
    Private Sub R_BX40_Pin1130GND_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles R_BX40_Pin1130GND.CheckedChanged
        BX40RadioButtonChanged()
    End Sub

    ' Radio Buttons nur zulassen wenn BX40 aktiv
    ' 20
    ' gnd
    Private Sub R_BX40_Pin20GND_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles R_BX40_Pin20GND.CheckedChanged
        BX40RadioButtonChanged()
    End Sub

    ' Radio Buttons nur zulassen wenn BX40 aktiv
    ' 21
    ' gnd
    Private Sub R_BX40_Pin21GND_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles R_BX40_Pin21GND.CheckedChanged
        BX40RadioButtonChanged()
    End Sub

    ' Radio Buttons nur zulassen wenn BX40 aktiv
    ' 24
    Private Sub R_BX40_Pin24VCC_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles R_BX40_Pin24VCC.CheckedChanged
        BX40RadioButtonChanged()
    End Sub

    ' Radio Buttons nur zulassen wenn BX40 aktiv
    Private Sub R_BX40_Pin28VPP_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles R_BX40_Pin28VPP.CheckedChanged
        BX40RadioButtonChanged()
    End Sub

    ' Radio Buttons nur zulassen wenn BX40 aktiv
    Private Sub R_BX40_Pin30VPP_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles R_BX40_Pin30VPP.CheckedChanged
        BX40RadioButtonChanged()
    End Sub

    ' Radio Buttons nur zulassen wenn BX40 aktiv
    ' vpp 31
    Private Sub R_BX40_Pin31VPP_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles R_BX40_Pin31VPP.CheckedChanged
        BX40RadioButtonChanged()
    End Sub

    ' Radio Buttons nur zulassen wenn BX40 aktiv
    ' vcc 32
    Private Sub R_BX40_Pin32VCC_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles R_BX40_Pin32VCC.CheckedChanged
        BX40RadioButtonChanged()
    End Sub

    ' Radio Buttons nur zulassen wenn BX40 aktiv
    ' vcc 34
    Private Sub R_BX40_Pin34VCC_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles R_BX40_Pin34VCC.CheckedChanged
        BX40RadioButtonChanged()
    End Sub

    ' Radio Buttons nur zulassen wenn BX40 aktiv
    ' vcc 36
    Private Sub R_BX40_Pin36VCC_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles R_BX40_Pin36VCC.CheckedChanged
        BX40RadioButtonChanged()
    End Sub

    ' Radio Buttons nur zulassen wenn BX40 aktiv
    ' vcc 40
    Private Sub R_BX40_Pin40VCC_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles R_BX40_Pin40VCC.CheckedChanged
        BX40RadioButtonChanged()
    End Sub

    Private Sub B_AccessSend_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles B_AccessSend.Click
        Dim register As Byte
        Dim value As Byte
        Dim converted As Boolean

        If C_LiveMode.Checked Then
            Try
                ' Only the first three characters of the address entry are converted, so the combo
                ' text must start with the address. Shorter text throws in Substring and ends in
                ' the message box. CByte throws for results above 255 or below 0, and the same
                ' Catch reports that.
                register = CByte(Formating.ConvertToDecimal(C_AccessAddress.Text.Substring(0, 3), converted))
                value = CByte(Formating.ConvertToDecimal(T_AccessData.Text, converted))
                ' Register writes happen only in live mode. Otherwise the button does nothing.
                UC_Programmer.SelectedBxProgrammer.DirectAccess(register, value)
            Catch ex As Exception
                BxMsgBox.ShowDialog(ex.Message)
            End Try
        End If
    End Sub


    Private Sub C_DigitalHigh_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles C_DigitalHigh.CheckedChanged
        BX40RadioButtonChanged()
    End Sub

    ''' <summary>
    ''' Column layout: 0 is the pin number (read-only, also kept in Tag), 1 the pin state, 2 the
    ''' minimum, 3 the maximum and 4 the measured value (read-only). UpdatePinTableValues and
    ''' StepPinStateModified address cells by these indexes, so the order must stay.
    ''' </summary>
    Private Function CreateRowPinTable(PinNumber As Integer, PinState As BxHardwareTestPinState,
                                       Minvalue As Double, MaxValue As Double, MeasuredValue As Double) As Windows.Forms.Rows.FastRow
        Dim NewRow As New Windows.Forms.Rows.FastRow
        Dim NewCell As New Windows.Forms.Cells.FastTextCell
        NewCell.Text = PinNumber.ToString
        NewCell.Tag = PinNumber
        NewCell.Readonly = True
        NewRow.Cells.Add(NewCell)
        Dim NewCombo As New Windows.Forms.Cells.FastComboboxCell
        NewCombo.DropDownStyle = ComboBoxStyle.DropDownList
        NewRow.Cells.Add(NewCombo)
        ' Changing the state recomputes that row's limits from the VPP and VCC combos.
        AddHandler NewCombo.TextChanged, AddressOf StepPinStateModified

        NewCell = New Windows.Forms.Cells.FastTextCell
        NewRow.Cells.Add(NewCell)
        ' Edits to the limit cells only set mModifiedStep. They are not parsed here.
        AddHandler NewCell.TextChanged, AddressOf CellModifiedText

        NewCell = New Windows.Forms.Cells.FastTextCell
        NewRow.Cells.Add(NewCell)
        AddHandler NewCell.TextChanged, AddressOf CellModifiedText

        NewCell = New Windows.Forms.Cells.FastTextCell
        NewCell.Readonly = True
        NewRow.Cells.Add(NewCell)
        AddHandler NewCell.TextChanged, AddressOf CellModifiedText

        Return NewRow
    End Function

    Private Sub UpdatePinTableValues()
        Dim PinNumber As Integer
        Dim PinValue As String
        Dim internCombo As Windows.Forms.Cells.FastComboboxCell
        Dim wordMode As Boolean


        ' Without a current step the grid is emptied, so no pin row outlives the step it showed.
        If mActualTestStep Is Nothing Then
            grdPins.Rows.Clear()
            Exit Sub
        End If


        For Each actRow As Windows.Forms.Rows.FastRow In grdPins.Rows
            PinNumber = CInt(Number.BxValPlus(DirectCast(actRow.Cells.Item(0), Windows.Forms.Cells.FastTextCell).Text))
            internCombo = DirectCast(actRow.Cells.Item(1), Windows.Forms.Cells.FastComboboxCell)
            ' The combo is refilled on every refresh because the allowed states depend on the
            ' programmer model, the hardware version and the mode.
            internCombo.Clear()
            For Each StateValue As BxHardwareTestPinState In [Enum].GetValues(GetType(BxHardwareTestPinState))
		        ' Mode index 0 is the 8-bit mode. Any other mode is the 16-bit (word) mode and
		        ' passes wordMode = True.
		        If cboBX40Mode.SelectedIndex = 0 Then
			        wordMode = False
		        Else
			        wordMode = True
		        End If

                ' mTestProgrammer is read without a null check, so pin rows must only be present
                ' once a programmer is set.
                If BxHardwareTestUtilities.CheckValidPinState(PinNumber, StateValue, mTestProgrammer.DeviceModel, mTestProgrammer.HardwareVersion, wordMode) = True Then
                    internCombo.Add(New BxHardwareTestPinStateItem(StateValue))
                    ' Pin numbers in column 0 start at 1, while PinState and PinVoltage start at
                    ' 0, so pin 12 reads index 11.
                    If StateValue = mActualTestStep.PinState(PinNumber - 1) Then
                        internCombo.SelectedIndex = internCombo.Count - 1
                    End If
                End If
            Next
            ' If the stored state is not among the states allowed for this pin, the first allowed
            ' state is shown instead. With no allowed state the combo stays empty.
            If internCombo.SelectedIndex = -1 And internCombo.Count > 0 Then
                internCombo.SelectedIndex = 0
            End If

            ' Min and max are written after the state combo is filled, so the step's stored limits
            ' replace whatever StepPinStateModified derived from the voltage combos while the
            ' selection was being set.
            DirectCast(actRow.Cells.Item(2), Windows.Forms.Cells.FastTextCell).Text = Format(mActualTestStep.PinVoltage(PinNumber - 1).MinValue, "0.000V")
            DirectCast(actRow.Cells.Item(3), Windows.Forms.Cells.FastTextCell).Text = Format(mActualTestStep.PinVoltage(PinNumber - 1).MaxValue, "0.000V")

            PinValue = Format(mActualTestStep.PinVoltage(PinNumber - 1).MeasuredValue, "0.000V")
            ' The range check is inclusive at both ends. With limits 4.900V to 5.200V, a reading
            ' of 5.25 shows as "5.250V!!!" and a reading of 5.2 shows without the marks.
            If mActualTestStep.PinVoltage(PinNumber - 1).MeasuredValue >= mActualTestStep.PinVoltage(PinNumber - 1).MinValue And mActualTestStep.PinVoltage(PinNumber - 1).MeasuredValue <= mActualTestStep.PinVoltage(PinNumber - 1).MaxValue Then
                DirectCast(actRow.Cells.Item(4), Windows.Forms.Cells.FastTextCell).Text = PinValue
            Else
                DirectCast(actRow.Cells.Item(4), Windows.Forms.Cells.FastTextCell).Text = PinValue & "!!!"
            End If
        Next

    End Sub

    Private Sub CellModifiedValue(sender As Object, e As Windows.Forms.Cells.FastBinCellValueChangedEventArgs)
        mModifiedStep = True
    End Sub

    Private Sub CellModifiedText(sender As Object, e As EventArgs)
        mModifiedStep = True
    End Sub

    Private Sub StepPinStateModified(sender As Object, e As EventArgs)
        Dim TheState As BxHardwareTestPinStateItem
        Dim TheCell As Windows.Forms.Cells.FastComboboxCell
        Dim CellPinNumber As Integer
        Dim MinValue As Double
        Dim MaxValue As Double

        ' The flag is set before the selection is checked, so even a cleared selection marks the
        ' step modified.
        mModifiedStep = True

        TheCell = DirectCast(sender, Windows.Forms.Cells.FastComboboxCell)
        If TheCell.SelectedItem Is Nothing = False Then
            TheState = TryCast(TheCell.SelectedItem, BxHardwareTestPinStateItem)
            MinValue = -1
            MaxValue = -1

            Select Case TheState.PinState
                Case BxHardwareTestPinState.VPP
			        If cboVpp.SelectedItem Is Nothing = False Then
				        MinValue = DirectCast(cboVpp.SelectedItem, BxVoltageItem).MinValue
				        MaxValue = DirectCast(cboVpp.SelectedItem, BxVoltageItem).MaxValue
			        End If
                Case BxHardwareTestPinState.VCC
			        If cboVcc.SelectedItem Is Nothing = False Then
				        MinValue = DirectCast(cboVcc.SelectedItem, BxVoltageItem).MinValue
				        MaxValue = DirectCast(cboVcc.SelectedItem, BxVoltageItem).MaxValue
			        End If
                ' GND accepts up to 0.2 V and digital low accepts up to 0.12 V, both fixed and
                ' independent of the voltage combos.
                Case BxHardwareTestPinState.GND
                    MinValue = 0
                    MaxValue = 0.2
                Case BxHardwareTestPinState.DigitalHigh
                    If cboVcc.SelectedItem Is Nothing = False Then
                        ' Digital high accepts 90% of the VCC lower limit up to the unchanged VCC
                        ' upper limit. A VCC item of 4.9 to 5.2 V gives 4.41 to 5.2 V.
                        MinValue = DirectCast(cboVcc.SelectedItem, BxVoltageItem).MinValue * 0.9
                        MaxValue = DirectCast(cboVcc.SelectedItem, BxVoltageItem).MaxValue * 1.0
                    End If
                Case BxHardwareTestPinState.DigitalLow
                    MinValue = 0
                    MaxValue = 0.12
                ' A pin that is not tested gets 0 to 25 V, so any reading in that span passes the
                ' check in UpdatePinTableValues.
                Case BxHardwareTestPinState.NotTested
                    MinValue = 0
                    MaxValue = 25
            End Select

            ' Same 1-based to 0-based shift as in UpdatePinTableValues.
            CellPinNumber = CInt(Number.BxValPlus(DirectCast(TheCell.Row.Cells.Item(0), Windows.Forms.Cells.FastTextCell).Text)) - 1
            ' The state is written into the current step at once. Min and max only change in the
            ' grid here.
            mActualTestStep.PinState(CellPinNumber) = TheState.PinState

            ' -1 means no limit was found. This happens for VPP or VCC when the matching voltage
            ' combo has no selection, and the column then keeps its old text. All real limits are
            ' zero or more, so the > -1 test tells the two cases apart.
            If MinValue > -1 Then
                DirectCast(TheCell.Row.Cells.Item(2), Windows.Forms.Cells.FastTextCell).Text = Format(MinValue, "0.000V")
            End If

            If MaxValue > -1 Then
                DirectCast(TheCell.Row.Cells.Item(3), Windows.Forms.Cells.FastTextCell).Text = Format(MaxValue, "0.000V")
            End If
        End If
    End Sub

    Private Sub UpdateComboboxes()
        ' Without a programmer the voltage combos keep their previous lists.
        If mTestProgrammer Is Nothing = False Then
            BxHardwareTestUtilities.SetComboBoxVppVoltages(cboVpp, mTestProgrammer.DeviceModel)
            BxHardwareTestUtilities.SetComboBoxVccVoltages(cboVcc, mTestProgrammer.DeviceModel)
        End If
    End Sub

    Private Sub btnTestStepAdd_Click(ByVal sender As Object, ByVal e As EventArgs) Handles AddStepButton.Click
        ' Without a programmer the pin count is unknown, so no step can be created.
        If mTestProgrammer Is Nothing Then
            BxMsgBox.ShowDialog("Bitte zuerst den Programmiergerätetypen auswählen!")
            Return
        End If

        ' The new step gets one entry per pin of the chosen programmer. Selecting it raises
        ' SelectedIndexChanged, which shows it through ShowTestStep.
        Dim newTestStep As New BxHardwareTestStep(mTestProgrammer.PinCount)
        lstTestSteps.Items.Add(newTestStep)
        lstTestSteps.SelectedItem = newTestStep
    End Sub

    Private Sub DeleteButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles DeleteButton.Click
        Dim indexToSelect As Integer

        indexToSelect = lstTestSteps.SelectedIndex

        lstTestSteps.Items.Remove(lstTestSteps.SelectedItem)

        If indexToSelect >= 0 AndAlso lstTestSteps.Items.Count > 0 Then
            ' Math.Min keeps the same position or moves to the new last item. Deleting index 2 of
            ' three steps selects index 1.
            lstTestSteps.SetSelected(Math.Min(indexToSelect, lstTestSteps.Items.Count - 1), True)
            ShowTestStep(TryCast(lstTestSteps.SelectedItem, BxHardwareTestStep))
        End If
    End Sub

    Private Sub lstTestSteps_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles lstTestSteps.SelectedIndexChanged
        ShowTestStep(TryCast(lstTestSteps.SelectedItem, BxHardwareTestStep))
    End Sub

    ''' <summary>
    ''' The flag is cleared in both branches, so a second call saves nothing until another edit.
    ''' </summary>
    Private Sub CheckForModifiedSteps()
        If mModifiedStep = True Then
            UpdateTestStep()
        End If
        mModifiedStep = False
    End Sub

#End Region

End Class
