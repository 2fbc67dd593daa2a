Imports System.ComponentModel
Imports Bridalio.Compiler
Imports Bridalio.Mcs51.Assembler

Namespace Bridalio.Progstudio
Public Class BxBridalioToolchainProperties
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

        ' InitializeProperties reads SelectedSystem.Config, so properties and its selected system
        ' must not be Nothing.
        Me.InitializeProperties(properties)
    End Sub

    ''' <summary>
    ''' Holds a reference to the global bxSystemProperty instance
    ''' </summary>
    ''' <value>projer instance</value>
    ''' <returns>properies instance of current project</returns>
    Public Property SystemProperties() As BxSystemProperties
        Get
            Return m_systemProperties
        End Get
        Set(ByVal value As BxSystemProperties)
            ' Assigning the same instance does not reload the checkbox. Nothing is stored without
            ' touching the checkbox.
            If value IsNot m_systemProperties Then
                m_systemProperties = value
                If m_systemProperties IsNot Nothing Then
                    Me.InitializeProperties(m_systemProperties)
                End If
            End If
        End Set
    End Property
    Private m_systemProperties As BxSystemProperties

    ''' <summary>
    ''' Current instance of ProgStudio Application
    ''' </summary>
    Private ReadOnly Property ProgStudio() As BxProgStudio
        Get
            ' TopLevelControl is Nothing until this control sits on a form. A failed lookup is not
            ' cached, so later calls retry.
            If m_progstudio Is Nothing Then m_progstudio = TryCast(Me.TopLevelControl, BxProgStudio)
            Return m_progstudio
        End Get
    End Property
    Private m_progstudio As BxProgStudio

    ''' <summary>
    ''' Set a property while chanign the chechkbox state 
    ''' of this option
    ''' </summary>
    Private Sub CreateAsmOutCheckbox_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CreateBxAsmOutCheckbox.CheckedChanged
        ' Apply BxAsmOut setting to selected system
        Me.SystemProperties.SelectedSystem.Config.BxAsmPPOut = Me.CreateBxAsmOutCheckbox.Checked

    End Sub
    ''' <summary>
    ''' Initialize this control with properties
    ''' </summary>
    Public Sub InitializeProperties(ByVal properties As BxSystemProperties)
        ' The field is set directly rather than through the setter, which would call this method
        ' again. It must be set before Checked changes, because CheckedChanged writes back through
        ' SystemProperties.
        m_systemProperties = properties

        ' Initialize this checkbox
        Me.CreateBxAsmOutCheckbox.Checked = Me.SystemProperties.SelectedSystem.Config.BxAsmPPOut

    End Sub
End Class
End Namespace
