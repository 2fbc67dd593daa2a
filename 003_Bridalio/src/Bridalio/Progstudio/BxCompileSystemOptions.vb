Imports System.ComponentModel
Imports Bridalio.Windows.Forms

Namespace Bridalio.Progstudio
Public Class BxCompileSystemOptions
    ''' <summary>
    ''' Default Constructor
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub
    ''' <summary>
    ''' Initialize new options control
    ''' </summary>
    Public Sub New(ByVal properties As BxSystemProperties)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        Me.SystemProperties = properties


        ' Setting the index raises SelectedIndexChanged, which builds the toolchain panel from
        ' SystemProperties, so SystemProperties has to be assigned first.
        Me.BxComboBox1.SelectedIndex = 0
    End Sub

    Public Property SystemProperties As BxSystemProperties

    ''' <summary>
    ''' Panel2 is emptied on every selection change, so it shows at most one toolchain panel at a
    ''' time.
    ''' </summary>
    Private Sub BxComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BxComboBox1.SelectedIndexChanged
        ' Clear our panel 
        Do While Me.Panel2.Controls.Count > 0
            Me.Panel2.Controls(0).Dispose()
        Loop
        Me.Panel2.Controls.Clear()

        If Me.BxComboBox1.SelectedIndex = 0 Then
            ' Bridalio Toolchain
            Dim p As New BxBridalioToolchainProperties(Me.SystemProperties)
            p.Dock = System.Windows.Forms.DockStyle.Fill
            Me.Panel2.Controls.Add(p)
        ElseIf Me.BxComboBox1.SelectedIndex = 1 Then
            ' SDCC
            Dim sdcc As New BxSDCCOptions
            sdcc.Dock = System.Windows.Forms.DockStyle.Fill
            Me.Panel2.Controls.Add(sdcc)
        End If

    End Sub
End Class
End Namespace
