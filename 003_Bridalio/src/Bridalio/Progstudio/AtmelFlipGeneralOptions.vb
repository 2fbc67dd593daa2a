Namespace Bridalio.Progstudio
Public Class AtmelFlipGeneralOptions
    Implements IOptionsPage, Bridalio.Localizer.ILanguageObserver

    ''' <summary>
    ''' Wird ausgelöst, wenn die Setup-BxBoard Seite befüllt werden soll
    ''' </summary>
    Public Event SetupBridalioISPBoardClicked As EventHandler

    ''' <summary>
    ''' Erzeugt die allgemeine Optionsseite
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        FillControllerComboBox()
        FillV24PortComboBox()
        FillSpeedCombo()

        Bridalio.Localizer.StringProvider.AddLanguageObserver(Me)

        ' Shrinks the group box from its designer height to the USB layout, since USB is checked
        ' by default. The size change raises SizeChanged, which moves Panel1 up.
        InterfaceGroupBox.Height = 103

        Me.Height = Panel1.Bottom + 8
    End Sub

    ''' <summary>
    ''' Füllt die Combobox mit den möglichen Pinouts des Atmel Flip
    ''' </summary>
    Private Sub FillControllerComboBox()
        ComboMicrocontroller.BeginUpdate()
        Dim devices() As String = [Enum].GetNames(GetType(ISPDevice))
        ComboMicrocontroller.Items.AddRange(devices)
        ComboMicrocontroller.SelectedIndex = 0
        ComboMicrocontroller.EndUpdate()
    End Sub

    ''' <summary>
    ''' füllt die Combobox mit den im System verfügbaren Schnittstellen
    ''' </summary>
    Private Sub FillV24PortComboBox()
        ComboV24Port.BeginUpdate()
        Dim devices() As String = [Enum].GetNames(GetType(ISPPort))
        ComboV24Port.Items.AddRange(devices)
        ComboV24Port.SelectedIndex = 0
        ComboV24Port.EndUpdate()
    End Sub

    ''' <summary>
    ''' Liest die auszuwählende Geschwindigkeit des Atmel Flip ein
    ''' </summary>
    Private Sub FillSpeedCombo()
        ComboV24Speed.BeginUpdate()
        For Each item As Integer In BxAtmelFlipBridge.V24SpeedList
            ' Speeds are stored as text, so FindSpeedIndex matches the saved string against these
            ' items.
            ComboV24Speed.Items.Add(item.ToString)
        Next
        ComboV24Speed.SelectedIndex = 0
        ComboV24Speed.EndUpdate()
    End Sub

    ''' <summary>
    ''' Sucht den Index des ausgewählten Controllers aus der Combobox
    ''' </summary>
    Private Function FindControllerIndex() As Integer
        Dim value As String = Bridalio.Software.Settings.ProgStudio.AtmelFlip.Controller
        Dim controller_index As Integer = -1
        If Not String.IsNullOrEmpty(value) Then
            controller_index = ComboMicrocontroller.Items.IndexOf(value)
        End If
        Return controller_index
    End Function

    ''' <summary>
    ''' Sucht den Listenindex zur ausgewählten Geschwindigkeit
    ''' </summary>
    Private Function FindSpeedIndex() As Integer
        Dim speed_index As Integer = -1
        Dim value As String = Bridalio.Software.Settings.ProgStudio.AtmelFlip.V24Speed
        If Not String.IsNullOrEmpty(value) Then
            speed_index = ComboV24Speed.Items.IndexOf(value)
        End If
        Return speed_index
    End Function

    ''' <summary>
    ''' Übernimmt die Werte aus der Dialogseite in die Einstellungen
    ''' </summary>
    Public Sub ApplyChangedOptions() Implements IOptionsPage.ApplyChangedOptions
        ' Needs a selected item. The fill methods select index 0, and DropDownList keeps a
        ' selection.
        Bridalio.Software.Settings.ProgStudio.AtmelFlip.Controller = CStr(ComboMicrocontroller.Items.Item(ComboMicrocontroller.SelectedIndex))
        Bridalio.Software.Settings.ProgStudio.AtmelFlip.OneClickISP = BxCheckOneClickISP.Checked
        Bridalio.Software.Settings.ProgStudio.AtmelFlip.V24Speed = CStr(ComboV24Speed.Items(ComboV24Speed.SelectedIndex))
        ' The port is stored as a list index, not a name, and is read back as an index.
        Bridalio.Software.Settings.ProgStudio.AtmelFlip.V24Port = ComboV24Port.SelectedIndex
        If USBRadioButton.Checked Then
            ' 0 means USB. InitializeOptions treats any other value as RS232.
            Bridalio.Software.Settings.ProgStudio.AtmelFlip.Interface = 0
        Else
            Bridalio.Software.Settings.ProgStudio.AtmelFlip.Interface = 1
        End If
    End Sub

    ''' <summary>
    ''' Liest die entsprechenden Werte aus den Einstellungen und befüllt die Dialogseite damit
    ''' </summary>
    Public Sub InitializeOptions() Implements IOptionsPage.InitializeOptions
        ' A missing or unknown stored name gives -1, which falls back to the first entry.
        ComboMicrocontroller.SelectedIndex = Math.Max(0, FindControllerIndex())
        BxCheckOneClickISP.Checked = Bridalio.Software.Settings.ProgStudio.AtmelFlip.OneClickISP
        ComboV24Speed.SelectedIndex = Math.Max(0, FindSpeedIndex())
        ComboV24Port.SelectedIndex = Math.Max(0, Bridalio.Software.Settings.ProgStudio.AtmelFlip.V24Port)
        Dim hwtype As ISPHardware = CType(Bridalio.Software.Settings.ProgStudio.AtmelFlip.Interface, ISPHardware)
        If Bridalio.Software.Settings.ProgStudio.AtmelFlip.Interface = 0 Then USBRadioButton.Checked = True Else RS232RadioButton.Checked = True
    End Sub

    ''' <summary>
    ''' Aktion beim Drücken des linkBBoardSetup Labels auf der Optionsseite
    ''' </summary>
    Private Sub BxLinkLabel1_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles BxLinkLabel1.LinkClicked
        BxCheckOneClickISP.Checked = True
        ' The combo items are ISPDevice enum names, so this string must match one exactly.
        ComboMicrocontroller.SelectedItem = "AT89C51CC01"
        ' Raises CheckedChanged, which shows the RS232 panel and enlarges the group box.
        RS232RadioButton.Checked = True
        ComboV24Port.SelectedIndex = 0
        ' Picks the second entry of V24SpeedList. The link names 115200 Baud, so this preset
        ' relies on the list order.
        ComboV24Speed.SelectedIndex = 1
        RaiseEvent SetupBridalioISPBoardClicked(Me, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' ändert die Sichtbarkeit des V24 Panels abhängig von der Schnittstellenauswahl
    ''' </summary>
    Private Sub RadioButtons_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles USBRadioButton.CheckedChanged, RS232RadioButton.CheckedChanged
        PanelV24Settings.Visible = RS232RadioButton.Checked
        ' Setting the height raises SizeChanged, so ReflowLayout repositions Panel1 after every
        ' interface switch.
        If RS232RadioButton.Checked Then InterfaceGroupBox.Height = 213 Else InterfaceGroupBox.Height = 103
    End Sub

    ''' <summary>
    ''' Empty implementation.
    ''' </summary>
    Public Sub LanguageChanged(ByVal sender As Object) Implements Bridalio.Localizer.ILanguageObserver.LanguageChanged
    End Sub

    ''' <summary>
    ''' Keeps Panel1 8 px below the group box and the control 8 px below Panel1. With USB: group
    ''' bottom 84+103=187, Panel1 top 195, bottom 258, height 266.
    ''' </summary>
    Private Sub ReflowLayout(ByVal sender As Object, ByVal e As System.EventArgs) Handles InterfaceGroupBox.SizeChanged
        Panel1.Location = New Point(Panel1.Location.X, InterfaceGroupBox.Bottom + 8)
        Me.Height = Panel1.Bottom + 8
    End Sub

End Class
End Namespace
