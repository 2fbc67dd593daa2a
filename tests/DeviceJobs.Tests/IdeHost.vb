Imports System.IO
Imports System.Threading
Imports Bridalio.Progstudio
Imports Bridalio.Software

''' <summary>
''' The IDE as a program of its own, for the device jobs: the ISP command looks for
''' atmelflip/batchisp.exe and the Cypress bridge for Tools/intermediate.hex beside the program
''' (Application.StartupPath), which in a test run is the test runner's folder. The tests therefore
''' start this assembly as the program (`mono DeviceJobs.Tests.dll job folder [arguments]`): it opens
''' the IDE window with a new assembler project in folder, builds it, presses the job's button and
''' waits until the job has reported; message boxes are answered (the ISP dialog with Yes, the
''' others with No) and written to standard output as "MSGBOX: caption | text", then the output
''' window's lines as "OUT: line". Jobs: isp part level (the controller and read protection level
''' in the ISP options), cypress ram|eeprom, silabs.
''' </summary>
Public Module IdeHost

    ''' <summary>The program the IDE builds (after the chip's include line): LJMP 30h, then at 30h MOV P1,#0AAh; CPL A; SJMP 30h.</summary>
    Public ReadOnly Program As String() = {
        "        ORG 0",
        "        LJMP START",
        "        ORG 30h",
        "START:  MOV P1,#0AAh",
        "        CPL A",
        "        SJMP START"}

    ''' <summary>The message boxes answered: "caption | text".</summary>
    Friend ReadOnly Messages As New List(Of String)

    Public Function Main(args As String()) As Integer
        RuntimeAccess.BxRuntimeAccess.SkipUserSettings = True
        Settings.Load()
        Settings.ProgStudio.Assembler.CreateIntelHexOutput = True
        Settings.ProgStudio.Assembler.IntelHexExtention = ".hex"
        Settings.ProgStudio.Assembler.CreateBinaryOutput = False
        Settings.ProgStudio.Assembler.CreateMotorolaSRecordOutput = False
        Settings.ProgStudio.Cypress.BuildBeforeLoad = False
        Settings.ProgStudio.Silabs.BuildBeforeISP = False

        ' A first start within the trial period, so that the window opens.
        Settings.ProgStudio.Surface.DockingLayout = ""
        Settings.ProgStudio.Surface.LastWindowBounds = Rectangle.Empty
        Settings.ProgStudio.Statistics.FirstProgramStart = Now
        Settings.ProgStudio.Statistics.LastProgramStart = Now.AddMinutes(-1)

        Dim studio As New BxProgStudio()
        studio.Show()
        Application.DoEvents()
        Using timer As New System.Windows.Forms.Timer With {.Interval = 50}
            AddHandler timer.Tick, AddressOf AnswerDialogs
            timer.Start()

            Dim manager As BxProjectmanager = studio.Projectmanager1
            Dim chip As BxMcs51Chip = BxMcs51ChipManufacturerList.GetInstance().Default8052
            manager.NewProject(New Projectnode("Target", "Target", Path.Combine(args(1), "Target.prjx"), False, chip))
            File.WriteAllText(Path.Combine(manager.ActiveSystem.Src.FileSystemPath, "MAIN.ASM"), "#include """ & chip.IncludeFile & """" & vbCrLf & String.Join(vbCrLf, Program) & vbCrLf)
            Dim build As BuildCommand = BuildCommand.GetCommand(studio)
            build.Execute()
            Pump(Function() Not build.IsBusy)

            Select Case args(0)
                Case "isp"
                    ' The controller and the read protection level are chosen on the ISP option pages.
                    Using general As New AtmelFlipGeneralOptions(), security As New AtmelFlipSecurityOptions()
                        general.InitializeOptions()
                        security.InitializeOptions()
                        general.ComboMicrocontroller.SelectedItem = args(2)
                        general.USBRadioButton.Checked = True
                        general.BxCheckOneClickISP.Checked = False
                        security.ComboBoxLevel.SelectedIndex = Integer.Parse(args(3))
                        general.ApplyChangedOptions()
                        security.ApplyChangedOptions()
                    End Using
                    studio.BtnISP.PerformActivate()
                    Pump(Function() studio.OutputList.Lines.Any(Function(l) l.StartsWith("Summary:") OrElse l.StartsWith("Error:")))
                Case "cypress"
                    Settings.ProgStudio.Cypress.ProgrammEEProm = (args(2) = "eeprom")
                    Dim before As Integer = studio.OutputList.Lines.Length
                    studio.CypressBrigdeButton.PerformActivate()
                    Pump(Function() Messages.Count > 0 OrElse studio.OutputList.Lines.Length > before + 1)
                Case "silabs"
                    Dim before As Integer = studio.OutputList.Lines.Length
                    studio.SilabsBridgeButton.PerformActivate()
                    Pump(Function() Messages.Count > 0 OrElse studio.OutputList.Lines.Length > before + 1)
            End Select
            timer.Stop()
        End Using

        For Each m As String In Messages
            Console.WriteLine("MSGBOX: " & m)
        Next
        For Each line As String In studio.OutputList.Lines
            Console.WriteLine("OUT: " & line)
        Next
        studio.Dispose()
        Return 0
    End Function

    ''' <summary>Lets the window work until done holds (at most 60 seconds), then a little longer.</summary>
    Friend Sub Pump(done As Func(Of Boolean))
        Dim until As Date = Date.Now.AddSeconds(60)
        While Not done() AndAlso Date.Now < until
            Application.DoEvents()
            Thread.Sleep(10)
        End While
        Dim settle As Date = Date.Now.AddMilliseconds(300)
        While Date.Now < settle
            Application.DoEvents()
            Thread.Sleep(10)
        End While
    End Sub

    ''' <summary>Answers the open modal dialogs and keeps their caption and text.</summary>
    Friend Sub AnswerDialogs(sender As Object, e As EventArgs)
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            If Not f.Modal OrElse f.Tag Is Messages Then Continue For
            f.Tag = Messages
            Messages.Add(f.Text & " | " & DialogText(f))
            Dim yes As Control() = f.Controls.Find("OK_Button", True)
            If TypeOf f Is IspDialog AndAlso yes.Length = 1 Then
                DirectCast(yes(0), Button).PerformClick()
            Else
                f.DialogResult = DialogResult.No
            End If
        Next
    End Sub

    ''' <summary>A message box's text (Mono's message box keeps it in a field), else the texts of the dialog's labels.</summary>
    Friend Function DialogText(f As Form) As String
        Dim field = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        If field IsNot Nothing Then Return CStr(field.GetValue(f))
        Dim texts As New List(Of String)
        AddLabelTexts(f, texts)
        Return String.Join(" ", texts)
    End Function

    Private Sub AddLabelTexts(parent As Control, texts As List(Of String))
        For Each c As Control In parent.Controls
            If TypeOf c Is Label Then texts.Add(c.Text)
            AddLabelTexts(c, texts)
        Next
    End Sub

End Module
