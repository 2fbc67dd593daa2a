Imports System
Imports System.Windows.Forms

Imports Bridalio.Compiler

Namespace Bridalio.Progstudio
    ''' <summary>
    ''' Switches the SandBar and SandDock renderers as a pair, checks the matching theme button
    ''' exclusively, and saves the chosen theme.
    ''' </summary>
    Public Class ChangeThemeCommand
        Inherits BxAbstractProgStudioCommand

        Public Property NewTheme() As IDEThemes

        Private Sub ChangeRendererOnControls(ByVal coll As Control.ControlCollection, ByVal rendererSand As TD.SandBar.OfficeRendererBase, ByVal renderer As TD.SandDock.Rendering.RendererBase)
            For Each c As Control In coll
                If TypeOf c Is TD.SandBar.ToolBar Then
                    ' Toolbars take the manager's renderer rather than the parameter, so
                    ' ChangeRenderer must set SandBarManager1 before walking the controls.
                    DirectCast(c, TD.SandBar.ToolBar).Renderer = ProgStudio.SandBarManager1.Renderer
                End If
                ' Recurse so toolbars nested inside panels or containers are restyled too.
                If c.Controls.Count > 0 Then
                    ChangeRendererOnControls(c.Controls, rendererSand, renderer)
                End If
            Next
        End Sub

        Private Sub ChangeRenderer(ByVal rendererSand As TD.SandBar.OfficeRendererBase, ByVal renderer As TD.SandDock.Rendering.RendererBase)
            ProgStudio.SandBarManager1.Renderer = rendererSand
            ProgStudio.SandDockManager1.Renderer = renderer
            ChangeRendererOnControls(ProgStudio.Controls, rendererSand, renderer)
        End Sub

        Public Overrides Sub Execute()
            Dim renderer As TD.SandDock.Rendering.RendererBase = Nothing
            ' There is no Case Else, so an unlisted value leaves renderers and buttons as they
            ' were, but the value is still stored below.
            Select Case Me.NewTheme
                Case IDEThemes.ProgStudio
                    ChangeRenderer(New Bridalio.Windows.Forms.BxSandbarRenderer, New Bridalio.Windows.Forms.BxSanddockRenderer)
                    Utilities.CheckExclusively(ProgStudio.BtnProgStudio)
                Case IDEThemes.Whidbey
                    ChangeRenderer(New TD.SandBar.WhidbeyRenderer, New TD.SandDock.Rendering.WhidbeyRenderer)
                    Utilities.CheckExclusively(ProgStudio.BtnVisualStudio)
                Case IDEThemes.Office2002
                    ChangeRenderer(New TD.SandBar.Office2002Renderer, New TD.SandDock.Rendering.EverettRenderer)
                    Utilities.CheckExclusively(ProgStudio.BtnOffice2002)
                Case IDEThemes.Office2003
                    ChangeRenderer(New TD.SandBar.Office2003Renderer, New TD.SandDock.Rendering.Office2003Renderer)
                    Utilities.CheckExclusively(ProgStudio.BtnOffice2003)
                Case IDEThemes.Office2007
                    ChangeRenderer(New TD.SandBar.Office2007Renderer, New TD.SandDock.Rendering.Office2007Renderer)
                    Utilities.CheckExclusively(ProgStudio.BtnOffice2007)
            End Select

            ' The theme is written and saved on every Execute, even when it did not change.
            Software.Settings.ProgStudio.Surface.ThemeNumber = Me.NewTheme
            My.Settings.Save()

        End Sub


        Public Sub New(ByVal owner As BxProgStudio)
            MyBase.New(owner)

            ' All five buttons share one handler, which tells them apart by sender.
            AddHandler owner.BtnVisualStudio.Activate, AddressOf OnButtonClick
            AddHandler owner.BtnOffice2002.Activate, AddressOf OnButtonClick
            AddHandler owner.BtnOffice2003.Activate, AddressOf OnButtonClick
            AddHandler owner.BtnProgStudio.Activate, AddressOf OnButtonClick
            AddHandler owner.BtnOffice2007.Activate, AddressOf OnButtonClick
        End Sub

        Private Overloads Sub OnButtonClick(ByVal sender As Object, ByVal e As EventArgs)

            ' A sender that matches no button keeps the previous NewTheme, and Execute then
            ' reapplies it.
            If sender Is ProgStudio.BtnVisualStudio Then
                Me.NewTheme = IDEThemes.Whidbey
            ElseIf sender Is ProgStudio.BtnOffice2002 Then
                Me.NewTheme = IDEThemes.Office2002
            ElseIf sender Is ProgStudio.BtnOffice2003 Then
                Me.NewTheme = IDEThemes.Office2003
            ElseIf sender Is ProgStudio.BtnProgStudio Then
                Me.NewTheme = IDEThemes.ProgStudio
            ElseIf sender Is ProgStudio.BtnOffice2007 Then
                Me.NewTheme = IDEThemes.Office2007
            End If

            Execute()

        End Sub
    End Class

End Namespace
