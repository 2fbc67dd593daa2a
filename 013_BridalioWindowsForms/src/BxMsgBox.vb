Imports System.Text.RegularExpressions
Imports Bridalio.Localizer

''' <summary>
''' The programs' message box. With MsgBoxStyle BxMsgBox (or whenever a check box is asked for) it
''' shows its own dialog with MsgBoxIcon as window icon; otherwise the system message box.
''' CheckBoxResult tells whether the check box of the last dialog was ticked.
''' </summary>
Public NotInheritable Class BxMsgBox

    Public Enum MsgBoxStyleEnum
        ''' <summary>The system message box.</summary>
        Windows
        ''' <summary>The programs' own message dialog.</summary>
        BxMsgBox
    End Enum

    Private Const OkStringID As Integer = 148
    Private Const CancelStringID As Integer = 544

    Private Sub New()
    End Sub

    Public Shared Property MsgBoxStyle As MsgBoxStyleEnum = MsgBoxStyleEnum.Windows

    ''' <summary>Window icon of the own message dialog.</summary>
    Public Shared Property MsgBoxIcon As Icon

    ''' <summary>True when the check box of the last dialog was ticked.</summary>
    Public Shared Property CheckBoxResult As Boolean

    ''' <summary>
    ''' Shows text with the given buttons. image is shown beside the text; checkBoxText, when
    ''' given, adds a check box whose state CheckBoxResult returns; caption defaults to the
    ''' product name.
    ''' </summary>
    Public Shared Function ShowDialog(text As String,
                                      Optional buttons As MessageBoxButtons = MessageBoxButtons.OK,
                                      Optional image As Image = Nothing,
                                      Optional defaultButton As MessageBoxDefaultButton = MessageBoxDefaultButton.Button1,
                                      Optional checkBoxText As String = Nothing,
                                      Optional caption As String = Nothing,
                                      Optional owner As IWin32Window = Nothing) As DialogResult
        CheckBoxResult = False
        If String.IsNullOrEmpty(caption) Then caption = Application.ProductName
        If MsgBoxStyle = MsgBoxStyleEnum.Windows AndAlso image Is Nothing AndAlso String.IsNullOrEmpty(checkBoxText) Then
            Return MessageBox.Show(owner, text, caption, buttons, MessageBoxIcon.None, defaultButton)
        End If
        Using dialog As New BxMsgBoxForm(text, caption, buttons, image, defaultButton, checkBoxText)
            Dim result = dialog.ShowDialog(owner)
            CheckBoxResult = dialog.CheckBoxChecked
            Return result
        End Using
    End Function

    ''' <summary>
    ''' Shows an error: each "%v" in format takes the next of args in turn, and "{0}"-style
    ''' placeholders take them as in String.Format.
    ''' </summary>
    Public Shared Sub ShowErrorDialog(owner As IWin32Window, format As String, ParamArray args As Object())
        ShowDialog(FormatMessage(format, args), MessageBoxButtons.OK, SystemIcons.Error.ToBitmap(), MessageBoxDefaultButton.Button1, Nothing, Nothing, owner)
    End Sub

    ''' <summary>Shows an information; format and args as in ShowErrorDialog.</summary>
    Public Shared Sub ShowInfoDialog(owner As IWin32Window, format As String, ParamArray args As Object())
        ShowDialog(FormatMessage(format, args), MessageBoxButtons.OK, SystemIcons.Information.ToBitmap(), MessageBoxDefaultButton.Button1, Nothing, Nothing, owner)
    End Sub

    Friend Shared Function FormatMessage(format As String, args As Object()) As String
        Dim text As String = If(format, "")
        If args Is Nothing OrElse args.Length = 0 Then Return text
        Dim nextArg As Integer = 0
        text = Regex.Replace(text, "%v", Function(m)
                                               If nextArg >= args.Length Then Return m.Value
                                               Dim value = args(nextArg)
                                               nextArg += 1
                                               Return If(value Is Nothing, "", value.ToString())
                                           End Function)
        If Regex.IsMatch(text, "\{\d+(,[^}]*)?(:[^}]*)?\}") Then
            Try
                text = String.Format(text, args)
            Catch ex As FormatException
                ' A brace that is no placeholder keeps the text as it is.
            End Try
        End If
        Return text
    End Function

    Friend Shared Function ButtonText(result As DialogResult) As String
        Select Case result
            Case DialogResult.OK : Return StringProvider.GetStringByID(OkStringID, False)
            Case DialogResult.Cancel : Return StringProvider.GetStringByID(CancelStringID, False)
            Case DialogResult.Yes : Return StringProvider.Strings.Common.Yes
            Case DialogResult.No : Return StringProvider.Strings.Common.No
            Case DialogResult.Abort : Return "Abort"
            Case DialogResult.Retry : Return "Retry"
            Case Else : Return "Ignore"
        End Select
    End Function
End Class

''' <summary>
''' The dialog of BxMsgBox: image, text, optional check box and the buttons.
''' </summary>
Friend Class BxMsgBoxForm
    Inherits Form

    Private ReadOnly myCheckBox As CheckBox

    Public Sub New(text As String, caption As String, buttons As MessageBoxButtons, image As Image, defaultButton As MessageBoxDefaultButton, checkBoxText As String)
        MyBase.New()
        Me.Text = caption
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterParent
        AutoSize = True
        AutoSizeMode = AutoSizeMode.GrowAndShrink
        Padding = New Padding(12)
        If BxMsgBox.MsgBoxIcon IsNot Nothing Then Icon = BxMsgBox.MsgBoxIcon Else ShowIcon = False

        Dim layout As New TableLayoutPanel() With {.AutoSize = True, .ColumnCount = 2, .RowCount = 3, .Dock = DockStyle.Fill}
        layout.ColumnStyles.Add(New ColumnStyle(SizeType.AutoSize))
        layout.ColumnStyles.Add(New ColumnStyle(SizeType.AutoSize))
        If image IsNot Nothing Then
            layout.Controls.Add(New PictureBox() With {.Image = image, .SizeMode = PictureBoxSizeMode.AutoSize, .Margin = New Padding(0, 0, 12, 0)}, 0, 0)
        End If
        Dim label As New Label() With {.Text = text, .AutoSize = True, .MaximumSize = New Size(480, 0), .Margin = New Padding(0, 4, 0, 12), .Name = "MessageLabel"}
        layout.Controls.Add(label, 1, 0)

        If Not String.IsNullOrEmpty(checkBoxText) Then
            myCheckBox = New CheckBox() With {.Text = checkBoxText, .AutoSize = True, .Margin = New Padding(0, 0, 0, 12)}
            layout.Controls.Add(myCheckBox, 1, 1)
        End If

        Dim buttonPanel As New FlowLayoutPanel() With {.AutoSize = True, .FlowDirection = FlowDirection.RightToLeft, .Dock = DockStyle.Fill, .Margin = Padding.Empty}
        Dim results As DialogResult()
        Select Case buttons
            Case MessageBoxButtons.OKCancel : results = {DialogResult.OK, DialogResult.Cancel}
            Case MessageBoxButtons.YesNo : results = {DialogResult.Yes, DialogResult.No}
            Case MessageBoxButtons.YesNoCancel : results = {DialogResult.Yes, DialogResult.No, DialogResult.Cancel}
            Case MessageBoxButtons.RetryCancel : results = {DialogResult.Retry, DialogResult.Cancel}
            Case MessageBoxButtons.AbortRetryIgnore : results = {DialogResult.Abort, DialogResult.Retry, DialogResult.Ignore}
            Case Else : results = {DialogResult.OK}
        End Select
        Dim created As New List(Of Button)
        For i As Integer = results.Length - 1 To 0 Step -1
            Dim b As New Button() With {.Text = BxMsgBox.ButtonText(results(i)), .DialogResult = results(i), .MinimumSize = New Size(80, 25), .AutoSize = True, .UseVisualStyleBackColor = True}
            buttonPanel.Controls.Add(b)
            created.Insert(0, b)
        Next
        layout.Controls.Add(buttonPanel, 0, 2)
        layout.SetColumnSpan(buttonPanel, 2)
        Controls.Add(layout)

        Dim defaultIndex As Integer = 0
        Select Case defaultButton
            Case MessageBoxDefaultButton.Button2 : defaultIndex = 1
            Case MessageBoxDefaultButton.Button3 : defaultIndex = 2
        End Select
        AcceptButton = created(Math.Min(defaultIndex, created.Count - 1))
        ActiveControl = created(Math.Min(defaultIndex, created.Count - 1))
        ' Escape answers Cancel (or No when there is no Cancel), like the system message box.
        Dim escape = created.Find(Function(b) b.DialogResult = DialogResult.Cancel)
        If escape Is Nothing AndAlso created.Count = 1 Then escape = created(0)
        If escape IsNot Nothing Then CancelButton = escape
    End Sub

    Public ReadOnly Property CheckBoxChecked As Boolean
        Get
            Return myCheckBox IsNot Nothing AndAlso myCheckBox.Checked
        End Get
    End Property
End Class
