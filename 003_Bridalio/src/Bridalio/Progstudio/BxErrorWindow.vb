Imports Bridalio.Compiler.Assembler
Imports Bridalio.Software
Imports Bridalio.Localizer
Imports Bridalio.Compiler

Namespace Bridalio.Progstudio
Public Class BxErrorWindow
    Inherits TD.SandDock.DockableWindow

    Private WithEvents myErrorList As ErrorList

    Private windowOpened As Boolean

    Property Owner As BxProgStudio

    Public ReadOnly Property List As ErrorList
        Get
            Return myErrorList
        End Get
    End Property

    Public Sub New(manager As TD.SandDock.SandDockManager, ide As BxProgStudio)
        Me.Manager = manager

        Owner = ide

        myErrorList = New ErrorList

        myErrorList.Dock = System.Windows.Forms.DockStyle.Fill

        Me.Controls.Add(myErrorList)

        ' Closing only hides the window, so the same list and its entries survive reopening.
        CloseAction = TD.SandDock.DockControlCloseAction.HideOnly

        TabImage = My.Resources.ErrorListWindow
    End Sub

    ''' <summary>
    ''' Leaves Manager and Owner unset. Only this constructor hides the options.
    ''' </summary>
    Public Sub New()
        myErrorList = New ErrorList

        myErrorList.Dock = System.Windows.Forms.DockStyle.Fill

        Me.Controls.Add(myErrorList)

        CloseAction = TD.SandDock.DockControlCloseAction.HideOnly

        TabImage = My.Resources.ErrorListWindow

        ShowOptions = False
    End Sub

    Private Sub List_AllEntryCountChanged(sender As Object, e As System.EventArgs) Handles myErrorList.AllEntryCountChanged
        ' The count is appended only when there are entries: 3 entries gives the localized title
        ' plus " (3)", and 0 gives the bare title.
        Text = StringProvider.Strings.Windows.Errors.ErrorList

        If List.AllEntryCount > 0 Then
            Text += String.Format(" ({0})", List.AllEntryCount)
        End If
    End Sub


    ''' <summary>
    ''' The first open docks the window in the center. Later opens use the default Open, which keeps
    ''' wherever the user moved it.
    ''' </summary>
    Public Overloads Sub Open(ByVal art As TD.SandDock.WindowOpenMethod)
        If Not windowOpened Then
            MyBase.OpenDocked(TD.SandDock.ContainerDockLocation.Center, art)

            windowOpened = True
        Else
            MyBase.Open(art)
        End If
    End Sub

    Public Overloads Sub Open()
        If Not windowOpened Then
            MyBase.OpenDocked(TD.SandDock.ContainerDockLocation.Center)

            windowOpened = True
        Else
            MyBase.Open()
        End If
    End Sub


End Class
End Namespace
