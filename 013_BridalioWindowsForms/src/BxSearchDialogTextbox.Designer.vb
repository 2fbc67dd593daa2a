<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BxSearchDialogTextbox
    Inherits UserControl

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.MenuBar1 = New TD.SandBar.MenuBar()
        Me.ContextMenuRegular = New TD.SandBar.MenuBarItem()
        Me.ContextmenuWildcards = New TD.SandBar.MenuBarItem()
        Me.ContextmenuReplace = New TD.SandBar.MenuBarItem()
        Me.BxLabel1 = New Bridalio.Windows.Forms.BxLabel()
        Me.BtnRegExAnySingleCharacter = New Bridalio.Windows.Forms.BxSandbarMenuButton()
        Me.BtnRegExZeroOrMore = New Bridalio.Windows.Forms.BxSandbarMenuButton()
        Me.BtnRegExOneOrMore = New Bridalio.Windows.Forms.BxSandbarMenuButton()
        Me.BxRegexGroup = New Bridalio.Windows.Forms.BxSandbarMenuButton()
        Me.BxRegExBeginnigOfLine = New Bridalio.Windows.Forms.BxSandbarMenuButton()
        Me.BxRegExEndOfLine = New Bridalio.Windows.Forms.BxSandbarMenuButton()
        Me.BxRegExWordBoundery = New Bridalio.Windows.Forms.BxSandbarMenuButton()
        Me.BxRegExWhitespace = New Bridalio.Windows.Forms.BxSandbarMenuButton()
        Me.BxRegExNewline = New Bridalio.Windows.Forms.BxSandbarMenuButton()
        Me.BxRegExAnyInGroup = New Bridalio.Windows.Forms.BxSandbarMenuButton()
        Me.BxRegExAnyNotInGroup = New Bridalio.Windows.Forms.BxSandbarMenuButton()
        Me.BxRegExOr = New Bridalio.Windows.Forms.BxSandbarMenuButton()
        Me.BxRegExEscapeSpecialChar = New Bridalio.Windows.Forms.BxSandbarMenuButton()
        Me.BxWildCard1 = New Bridalio.Windows.Forms.BxSandbarMenuButton()
        Me.BxWildCard2 = New Bridalio.Windows.Forms.BxSandbarMenuButton()
        Me.BxWildCard3 = New Bridalio.Windows.Forms.BxSandbarMenuButton()
        Me.BxWildCard4 = New Bridalio.Windows.Forms.BxSandbarMenuButton()
        Me.BxWildCard5 = New Bridalio.Windows.Forms.BxSandbarMenuButton()
        Me.BxSandbarMenuButton1 = New Bridalio.Windows.Forms.BxSandbarMenuButton()
        Me.BxSandbarMenuButton2 = New Bridalio.Windows.Forms.BxSandbarMenuButton()
        Me.BxSandbarMenuButton3 = New Bridalio.Windows.Forms.BxSandbarMenuButton()
        Me.BxSandbarMenuButton4 = New Bridalio.Windows.Forms.BxSandbarMenuButton()
        Me.BxSandbarMenuButton6 = New Bridalio.Windows.Forms.BxSandbarMenuButton()
        Me.BxSandbarMenuButton7 = New Bridalio.Windows.Forms.BxSandbarMenuButton()
        Me.BxSandbarMenuButton8 = New Bridalio.Windows.Forms.BxSandbarMenuButton()
        Me.BxSandbarMenuButton9 = New Bridalio.Windows.Forms.BxSandbarMenuButton()
        Me.BxSandbarMenuButton5 = New Bridalio.Windows.Forms.BxSandbarMenuButton()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Button1
        '
        Me.Button1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Button1.Enabled = False
        Me.Button1.Font = New System.Drawing.Font("Wingdings 3", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Button1.Location = New System.Drawing.Point(5, 0)
        Me.Button1.Margin = New System.Windows.Forms.Padding(5, 3, 3, 3)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(33, 21)
        Me.Button1.TabIndex = 1
        Me.Button1.Text = "}"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'ComboBox1
        '
        Me.ComboBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Location = New System.Drawing.Point(5, 39)
        Me.ComboBox1.Margin = New System.Windows.Forms.Padding(3, 3, 5, 3)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(258, 21)
        Me.ComboBox1.TabIndex = 2
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Button1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel1.Location = New System.Drawing.Point(263, 39)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Padding = New System.Windows.Forms.Padding(5, 0, 0, 0)
        Me.Panel1.Size = New System.Drawing.Size(38, 21)
        Me.Panel1.TabIndex = 3
        '
        'MenuBar1
        '
        Me.MenuBar1.Guid = New System.Guid("e9d29f98-d91a-45a6-b278-d1074d97aed3")
        Me.MenuBar1.Items.AddRange(New TD.SandBar.ToolbarItemBase() {Me.ContextMenuRegular, Me.ContextmenuWildcards, Me.ContextmenuReplace})
        Me.MenuBar1.Location = New System.Drawing.Point(5, 5)
        Me.MenuBar1.Name = "MenuBar1"
        Me.MenuBar1.OwnerForm = Nothing
        Me.MenuBar1.Size = New System.Drawing.Size(296, 21)
        Me.MenuBar1.TabIndex = 4
        Me.MenuBar1.Text = "MenuBar1"
        Me.MenuBar1.Visible = False
        '
        'ContextMenuRegular
        '
        Me.ContextMenuRegular.Items.AddRange(New TD.SandBar.ToolbarItemBase() {Me.BtnRegExAnySingleCharacter, Me.BtnRegExZeroOrMore, Me.BtnRegExOneOrMore, Me.BxRegexGroup, Me.BxRegExBeginnigOfLine, Me.BxRegExEndOfLine, Me.BxRegExWordBoundery, Me.BxRegExWhitespace, Me.BxRegExNewline, Me.BxRegExAnyInGroup, Me.BxRegExAnyNotInGroup, Me.BxRegExOr, Me.BxRegExEscapeSpecialChar})
        Me.ContextMenuRegular.Text = "RegEx"
        '
        'ContextmenuWildcards
        '
        Me.ContextmenuWildcards.Items.AddRange(New TD.SandBar.ToolbarItemBase() {Me.BxWildCard1, Me.BxWildCard2, Me.BxWildCard3, Me.BxWildCard4, Me.BxWildCard5})
        Me.ContextmenuWildcards.Text = "Wildcards"
        '
        'ContextmenuReplace
        '
        Me.ContextmenuReplace.Items.AddRange(New TD.SandBar.ToolbarItemBase() {Me.BxSandbarMenuButton1, Me.BxSandbarMenuButton2, Me.BxSandbarMenuButton3, Me.BxSandbarMenuButton4, Me.BxSandbarMenuButton6, Me.BxSandbarMenuButton7, Me.BxSandbarMenuButton8, Me.BxSandbarMenuButton9})
        Me.ContextmenuReplace.Text = "Replace"
        '
        'BxLabel1
        '
        Me.BxLabel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.BxLabel1.Location = New System.Drawing.Point(5, 26)
        Me.BxLabel1.Name = "BxLabel1"
        Me.BxLabel1.Size = New System.Drawing.Size(296, 13)
        Me.BxLabel1.TabIndex = 0
        Me.BxLabel1.Text = "Search for: "
        Me.BxLabel1.TextStringID = 181
        Me.BxLabel1.TextWithColon = True
        '
        'BtnRegExAnySingleCharacter
        '
        Me.BtnRegExAnySingleCharacter.ExtraText = "."
        Me.BtnRegExAnySingleCharacter.Text = ". Any single character"
        Me.BtnRegExAnySingleCharacter.TextStringID = 951
        '
        'BtnRegExZeroOrMore
        '
        Me.BtnRegExZeroOrMore.ExtraText = "*"
        Me.BtnRegExZeroOrMore.Text = "* Zero or more"
        Me.BtnRegExZeroOrMore.TextStringID = 1012
        '
        'BtnRegExOneOrMore
        '
        Me.BtnRegExOneOrMore.ExtraText = "+"
        Me.BtnRegExOneOrMore.Text = "+ One or more"
        Me.BtnRegExOneOrMore.TextStringID = 979
        '
        'BxRegexGroup
        '
        Me.BxRegexGroup.ExtraText = "()"
        Me.BxRegexGroup.Text = "() Group (also for replacing)"
        Me.BxRegexGroup.TextStringID = 966
        '
        'BxRegExBeginnigOfLine
        '
        Me.BxRegExBeginnigOfLine.ExtraText = "^"
        Me.BxRegExBeginnigOfLine.Text = "^ Beginning of line"
        Me.BxRegExBeginnigOfLine.TextStringID = 953
        '
        'BxRegExEndOfLine
        '
        Me.BxRegExEndOfLine.ExtraText = "$"
        Me.BxRegExEndOfLine.Text = "$ End of line"
        Me.BxRegExEndOfLine.TextStringID = 961
        '
        'BxRegExWordBoundery
        '
        Me.BxRegExWordBoundery.ExtraText = "\b"
        Me.BxRegExWordBoundery.Text = "\b Word boundary"
        Me.BxRegExWordBoundery.TextStringID = 1011
        '
        'BxRegExWhitespace
        '
        Me.BxRegExWhitespace.ExtraText = "\s"
        Me.BxRegExWhitespace.Text = "\s Whitespace"
        Me.BxRegExWhitespace.TextStringID = 1003
        '
        'BxRegExNewline
        '
        Me.BxRegExNewline.ExtraText = "\n"
        Me.BxRegExNewline.Text = "\n Newline"
        Me.BxRegExNewline.TextStringID = 972
        '
        'BxRegExAnyInGroup
        '
        Me.BxRegExAnyInGroup.ExtraText = "[]"
        Me.BxRegExAnyInGroup.Text = "[] Any one character in the set"
        Me.BxRegExAnyInGroup.TextStringID = 950
        '
        'BxRegExAnyNotInGroup
        '
        Me.BxRegExAnyNotInGroup.ExtraText = "[^]"
        Me.BxRegExAnyNotInGroup.Text = "[^]Any one character not in the set"
        Me.BxRegExAnyNotInGroup.TextStringID = 949
        '
        'BxRegExOr
        '
        Me.BxRegExOr.ExtraText = "|"
        Me.BxRegExOr.Text = "| Or"
        Me.BxRegExOr.TextStringID = 980
        '
        'BxRegExEscapeSpecialChar
        '
        Me.BxRegExEscapeSpecialChar.ExtraText = "\"
        Me.BxRegExEscapeSpecialChar.Text = "\ Escape special character"
        Me.BxRegExEscapeSpecialChar.TextStringID = 963
        '
        'BxWildCard1
        '
        Me.BxWildCard1.ExtraText = "*"
        Me.BxWildCard1.Text = "* Zero or more of any character"
        Me.BxWildCard1.TextStringID = 1009
        '
        'BxWildCard2
        '
        Me.BxWildCard2.ExtraText = "?"
        Me.BxWildCard2.Text = "? Any single character"
        Me.BxWildCard2.TextStringID = 1006
        '
        'BxWildCard3
        '
        Me.BxWildCard3.ExtraText = "#"
        Me.BxWildCard3.Text = "# Any single digit"
        Me.BxWildCard3.TextStringID = 1007
        '
        'BxWildCard4
        '
        Me.BxWildCard4.ExtraText = "[]"
        Me.BxWildCard4.Text = "[] Any one character in the set"
        Me.BxWildCard4.TextStringID = 950
        '
        'BxWildCard5
        '
        Me.BxWildCard5.ExtraText = "[!]"
        Me.BxWildCard5.Text = "[!] Any one character not in set"
        Me.BxWildCard5.TextStringID = 1005
        '
        'BxSandbarMenuButton1
        '
        Me.BxSandbarMenuButton1.ExtraText = "$1"
        Me.BxSandbarMenuButton1.Text = "Match Group"
        Me.BxSandbarMenuButton1.TextStringID = 973
        '
        'BxSandbarMenuButton2
        '
        Me.BxSandbarMenuButton2.ExtraText = "$2"
        Me.BxSandbarMenuButton2.Text = "Match Group"
        Me.BxSandbarMenuButton2.TextStringID = 973
        '
        'BxSandbarMenuButton3
        '
        Me.BxSandbarMenuButton3.ExtraText = "$3"
        Me.BxSandbarMenuButton3.Text = "Match Group"
        Me.BxSandbarMenuButton3.TextStringID = 973
        '
        'BxSandbarMenuButton4
        '
        Me.BxSandbarMenuButton4.ExtraText = "$4"
        Me.BxSandbarMenuButton4.Text = "Match Group"
        Me.BxSandbarMenuButton4.TextStringID = 973
        '
        'BxSandbarMenuButton6
        '
        Me.BxSandbarMenuButton6.ExtraText = "$5"
        Me.BxSandbarMenuButton6.Text = "Match Group"
        Me.BxSandbarMenuButton6.TextStringID = 973
        '
        'BxSandbarMenuButton7
        '
        Me.BxSandbarMenuButton7.ExtraText = "$6"
        Me.BxSandbarMenuButton7.Text = "Match Group"
        Me.BxSandbarMenuButton7.TextStringID = 973
        '
        'BxSandbarMenuButton8
        '
        Me.BxSandbarMenuButton8.BeginGroup = True
        Me.BxSandbarMenuButton8.ExtraText = "$0"
        Me.BxSandbarMenuButton8.Text = "$0 Whole Match"
        Me.BxSandbarMenuButton8.TextStringID = 1004
        '
        'BxSandbarMenuButton9
        '
        Me.BxSandbarMenuButton9.BeginGroup = True
        Me.BxSandbarMenuButton9.ExtraText = "$$"
        Me.BxSandbarMenuButton9.Text = "$$ Insert dollar character"
        Me.BxSandbarMenuButton9.TextStringID = 959
        '
        'BxSandbarMenuButton5
        '
        Me.BxSandbarMenuButton5.ExtraText = ""
        Me.BxSandbarMenuButton5.Text = ". Any single character"
        Me.BxSandbarMenuButton5.TextStringID = 951
        '
        'BxSearchDialogTextbox
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ComboBox1)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.BxLabel1)
        Me.Controls.Add(Me.MenuBar1)
        Me.Name = "BxSearchDialogTextbox"
        Me.Padding = New System.Windows.Forms.Padding(5)
        Me.Size = New System.Drawing.Size(306, 65)
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents BxLabel1 As BxLabel
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents MenuBar1 As TD.SandBar.MenuBar
    Friend WithEvents ContextMenuRegular As TD.SandBar.MenuBarItem
    Friend WithEvents BtnRegExAnySingleCharacter As Bridalio.Windows.Forms.BxSandbarMenuButton
    Friend WithEvents BtnRegExZeroOrMore As Bridalio.Windows.Forms.BxSandbarMenuButton
    Friend WithEvents BtnRegExOneOrMore As Bridalio.Windows.Forms.BxSandbarMenuButton
    Friend WithEvents BxRegexGroup As Bridalio.Windows.Forms.BxSandbarMenuButton
    Friend WithEvents BxRegExBeginnigOfLine As Bridalio.Windows.Forms.BxSandbarMenuButton
    Friend WithEvents BxRegExEndOfLine As Bridalio.Windows.Forms.BxSandbarMenuButton
    Friend WithEvents BxRegExWordBoundery As Bridalio.Windows.Forms.BxSandbarMenuButton
    Friend WithEvents BxRegExWhitespace As Bridalio.Windows.Forms.BxSandbarMenuButton
    Friend WithEvents BxRegExNewline As Bridalio.Windows.Forms.BxSandbarMenuButton
    Friend WithEvents BxRegExAnyInGroup As Bridalio.Windows.Forms.BxSandbarMenuButton
    Friend WithEvents BxRegExAnyNotInGroup As Bridalio.Windows.Forms.BxSandbarMenuButton
    Friend WithEvents BxRegExOr As Bridalio.Windows.Forms.BxSandbarMenuButton
    Friend WithEvents BxRegExEscapeSpecialChar As Bridalio.Windows.Forms.BxSandbarMenuButton
    Friend WithEvents BxSandbarMenuButton5 As Bridalio.Windows.Forms.BxSandbarMenuButton
    Friend WithEvents ContextmenuWildcards As TD.SandBar.MenuBarItem
    Friend WithEvents BxWildCard1 As Bridalio.Windows.Forms.BxSandbarMenuButton
    Friend WithEvents BxWildCard2 As Bridalio.Windows.Forms.BxSandbarMenuButton
    Friend WithEvents BxWildCard3 As Bridalio.Windows.Forms.BxSandbarMenuButton
    Friend WithEvents BxWildCard4 As Bridalio.Windows.Forms.BxSandbarMenuButton
    Friend WithEvents BxWildCard5 As Bridalio.Windows.Forms.BxSandbarMenuButton
    Friend WithEvents ContextmenuReplace As TD.SandBar.MenuBarItem
    Friend WithEvents BxSandbarMenuButton1 As Bridalio.Windows.Forms.BxSandbarMenuButton
    Friend WithEvents BxSandbarMenuButton2 As Bridalio.Windows.Forms.BxSandbarMenuButton
    Friend WithEvents BxSandbarMenuButton3 As Bridalio.Windows.Forms.BxSandbarMenuButton
    Friend WithEvents BxSandbarMenuButton4 As Bridalio.Windows.Forms.BxSandbarMenuButton
    Friend WithEvents BxSandbarMenuButton6 As Bridalio.Windows.Forms.BxSandbarMenuButton
    Friend WithEvents BxSandbarMenuButton7 As Bridalio.Windows.Forms.BxSandbarMenuButton
    Friend WithEvents BxSandbarMenuButton8 As Bridalio.Windows.Forms.BxSandbarMenuButton
    Friend WithEvents BxSandbarMenuButton9 As Bridalio.Windows.Forms.BxSandbarMenuButton
End Class
