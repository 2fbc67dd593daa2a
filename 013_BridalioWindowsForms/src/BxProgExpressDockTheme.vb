Imports System.Drawing
Imports System.Reflection
Imports System.Runtime.CompilerServices
Imports WeifenLuo.WinFormsUI.Docking

''' <summary>
''' Dock theme with the ProgExpress light dock palette.
''' It derives from <see cref="VS2015LightTheme"/> and overrides a few properties
''' to follow the ProgExpress warm, light tones when activated.
''' </summary>
''' <remarks>
''' To apply this theme at runtime, set the <c>Theme</c> property of your
''' <see cref="DockPanel"/> to an instance of this class.
''' Example:
'''     dockPanel.Theme = New BxProgExpressDockTheme()
''' </remarks>
Public Class BxProgExpressDockTheme
    Inherits VS2015LightTheme

    ''' <summary>
    ''' The palette is recoloured before the close images are redrawn; the two steps touch separate
    ''' objects. Every member is reached by name through reflection, and names the theme lacks are
    ''' skipped.
    ''' </summary>
    Public Sub New()
        ' Apply ProgExpress-inspired color palette using the theme's ColorPalette.
        ApplyProgExpressPalette(Me)
        ' Ensure the close (X) images use the palette colors so hover/press
        ' effects are visible in the header/tabs.
        OverrideCloseImages(Me)
    End Sub

    Private Shared Sub RecreateImageService(ByVal theme As Object)
        If theme Is Nothing Then
            Return
        End If

        Dim imageService As Object = Nothing

        Try
            imageService = GetPropValue(theme, "ImageService")
        Catch ex As Exception
            Debug.WriteLine("RecreateImageService: failed to read ImageService: " & ex.Message)
            ' Could not access the property, nothing to do
            imageService = Nothing
        End Try

        If imageService Is Nothing Then
            Return
        End If

        Dim svcType As Type = imageService.GetType()

        Dim newService As Object = Nothing
        Try
            ' The service type must have a constructor that takes the theme. If none fits, the old
            ' service is kept.
            newService = Activator.CreateInstance(svcType, theme)
        Catch ex As Exception
            Debug.WriteLine("RecreateImageService: failed to create service instance: " & ex.Message)
            newService = Nothing
        End Try

        If newService Is Nothing Then
            ' Could not find suitable constructor, bail out
            Return
        End If

        ' The old service is disposed only after its replacement has been built, so a failed
        ' construction never leaves the theme without one.
        Try
            Dim disp As IDisposable = TryCast(imageService, IDisposable)
            If disp IsNot Nothing Then
                disp.Dispose()
            End If
        Catch ex As Exception
            Debug.WriteLine("RecreateImageService: failed to dispose ImageService: " & ex.Message)
            ' Ignore disposal errors
        End Try

        Try
            SetPropValueByName(theme, "ImageService", newService)
        Catch ex As Exception
            Debug.WriteLine("RecreateImageService: failed to set new ImageService: " & ex.Message)
            ' Ignore assignment errors
        End Try
    End Sub

    ''' <summary>
    ''' Replace key close-button images (design / animation frames) with simple X images
    ''' that use the palette colors so pressed/hover states are visible in the theme.
    ''' </summary>
    Private Shared Sub OverrideCloseImages(ByVal theme As Object)
        If theme Is Nothing Then
            Return
        End If

        Dim imageService As Object = Nothing

        Try
            imageService = GetPropValue(theme, "ImageService")
        Catch ex As Exception
            Debug.WriteLine("OverrideCloseImages: failed to read ImageService: " & ex.Message)
            imageService = Nothing
        End Try

        If imageService Is Nothing Then
            Return
        End If

        ' Colors from the palette
        Dim iconBg As Color = Color.FromArgb(255, 252, 249, 243)
        Dim pressedBg As Color = Color.FromArgb(255, 245, 239, 225)
        Dim pressedBorder As Color = Color.FromArgb(255, 212, 202, 181)
        Dim activeGlyph As Color = Color.Black
        ' Alpha 140 of 255 gives a dimmed black glyph for unfocused tabs and panes.
        Dim inactiveGlyph As Color = Color.FromArgb(140, Color.Black)

        ' Tab close images
        ReplaceImageIfPresent(imageService, "TabActive_Close", pressedBg, Color.Empty, activeGlyph)
        ReplaceImageIfPresent(imageService, "TabInactive_Close", iconBg, Color.Empty, inactiveGlyph)
        ReplaceImageIfPresent(imageService, "TabLostFocus_Close", iconBg, Color.Empty, inactiveGlyph)
        ' Hover states add the border so the button edge appears. Press states below fill with the
        ' border colour itself, so a press reads darker than a hover.
        ReplaceImageIfPresent(imageService, "TabHoverActive_Close", pressedBg, pressedBorder, activeGlyph)
        ReplaceImageIfPresent(imageService, "TabHoverInactive_Close", pressedBg, pressedBorder, activeGlyph)
        ReplaceImageIfPresent(imageService, "TabHoverLostFocus_Close", pressedBg, pressedBorder, activeGlyph)
        ReplaceImageIfPresent(imageService, "TabPressActive_Close", pressedBorder, pressedBorder, activeGlyph)
        ReplaceImageIfPresent(imageService, "TabPressInactive_Close", pressedBorder, pressedBorder, activeGlyph)
        ReplaceImageIfPresent(imageService, "TabPressLostFocus_Close", pressedBorder, pressedBorder, activeGlyph)

        ' Pane (tool window) close images
        ReplaceImageIfPresent(imageService, "DockPane_Close", iconBg, Color.Empty, inactiveGlyph)
        ReplaceImageIfPresent(imageService, "DockPaneActive_Close", pressedBg, Color.Empty, activeGlyph)
        ReplaceImageIfPresent(imageService, "DockPaneHover_Close", pressedBg, pressedBorder, activeGlyph)
        ReplaceImageIfPresent(imageService, "DockPaneActiveHover_Close", pressedBg, pressedBorder, activeGlyph)
        ReplaceImageIfPresent(imageService, "DockPanePress_Close", pressedBorder, pressedBorder, activeGlyph)
    End Sub

    Private Shared Sub ReplaceImageIfPresent(ByVal imageService As Object, ByVal propName As String, ByVal backColor As Color, ByVal borderColor As Color, ByVal glyphColor As Color)
        If imageService Is Nothing Then
            Return
        End If

        Dim currentImage As Object = Nothing
        Try
            currentImage = GetPropValueByName(imageService, propName)
        Catch ex As Exception
            Debug.WriteLine("ReplaceImageIfPresent reading image '" & propName & "' failed: " & ex.Message)
            currentImage = Nothing
        End Try

        ' Only images the service already holds are replaced; an absent or null slot stays empty.
        If currentImage Is Nothing Then
            Return
        End If

        ' 16x16 is the fallback size when the current value is not an Image.
        Dim targetWidth As Integer = 16
        Dim targetHeight As Integer = 16

        Dim imgObj = TryCast(currentImage, Image)
        If imgObj IsNot Nothing Then
            Try
                ' The minimum of 8 keeps the glyph drawable with the 3-pixel minimum inset. At 8x8
                ' the stroke still runs from 3 to 4.
                targetWidth = Math.Max(8, imgObj.Width)
                targetHeight = Math.Max(8, imgObj.Height)
            Catch ex As Exception
                Debug.WriteLine("ReplaceImageIfPresent determining image size for '" & propName & "' failed: " & ex.Message)
                targetWidth = 16
                targetHeight = 16
            End Try
        End If

        ' The new glyph takes the size of the image it replaces, so layout sized to the old image
        ' still fits.
        Dim newImage As Bitmap = CreateCloseBitmap(targetWidth, targetHeight, backColor, borderColor, glyphColor)

        Try
            SetPropValueByName(imageService, propName, newImage)
        Catch ex As Exception
            Debug.WriteLine("ReplaceImageIfPresent replacing image '" & propName & "' failed: " & ex.Message)
            Try
                ' Free the bitmap if the assignment throws, since nothing else references it.
                newImage.Dispose()
            Catch ex2 As Exception
                Debug.WriteLine("ReplaceImageIfPresent cleanup image '" & propName & "' failed: " & ex2.Message)
            End Try
        End Try
    End Sub

    Private Shared Function CreateCloseBitmap(ByVal width As Integer, ByVal height As Integer, ByVal backColor As Color, ByVal borderColor As Color, ByVal glyphColor As Color) As Bitmap
        Dim bmp As Bitmap = New Bitmap(width, height, System.Drawing.Imaging.PixelFormat.Format32bppArgb)
        Using g As Graphics = Graphics.FromImage(bmp)
            g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
            ' The bitmap starts transparent, so when the background is skipped the button shows
            ' the tab colour behind it.
            g.Clear(Color.Transparent)

            ' The rectangle is one pixel smaller than the bitmap. DrawRectangle covers width+1
            ' pixels, so this keeps the right and bottom border edges inside the image.
            Dim rect As Rectangle = New Rectangle(0, 0, width - 1, height - 1)
            ' Color.Empty has alpha 0, so passing it skips the fill or the border entirely.
            If backColor.A > 0 Then
                Using brush As SolidBrush = New SolidBrush(backColor)
                    g.FillRectangle(brush, rect)
                End Using
            End If

            If borderColor.A > 0 Then
                Using pen As Pen = New Pen(borderColor, 1.0F)
                    g.DrawRectangle(pen, rect)
                End Using
            End If

            ' For a 16x16 image the inset is 16 * 0.28 = 4.48. The diagonals run from 4.48 to 15 -
            ' 4.48 = 10.52, drawn with a 1.6 pen, which is max(1.6, 16 * 0.1).
            Dim inset As Single = Math.Min(width, height) * 0.28F
            If inset < 3.0F Then
                inset = 3.0F
            End If

            Dim x1 As Single = inset
            Dim y1 As Single = inset
            Dim x2 As Single = width - 1 - inset
            Dim y2 As Single = height - 1 - inset

            Using pen2 As Pen = New Pen(glyphColor, Math.Max(1.6F, Math.Min(width, height) * 0.1F))
                pen2.StartCap = Drawing2D.LineCap.Round
                pen2.EndCap = Drawing2D.LineCap.Round
                g.DrawLine(pen2, x1, y1, x2, y2)
                g.DrawLine(pen2, x2, y1, x1, y2)
            End Using
        End Using

        Return bmp
    End Function

    Private Shared Sub ApplyProgExpressPalette(theme As Object)
        If theme Is Nothing Then
            Return
        End If

        ' This lookup matches the name exactly. The nested lookups in SetPropValue ignore case.
        Dim palette As Object = GetPropValue(theme, "ColorPalette")
        If palette Is Nothing Then
            Return
        End If

        ' Tones of the ProgExpress light theme colors.
        Dim mainBack As Color = Color.FromArgb(255, 252, 249, 243)
        Dim dockStripBack As Color = Color.FromArgb(255, 236, 225, 201)
        Dim dockBorder As Color = Color.FromArgb(255, 212, 202, 181)
        ' Alpha 140 gives dimmed text for inactive items. Alpha 240 gives near-opaque text for
        ' active ones.
        Dim inactiveText As Color = Color.FromArgb(140, Color.Black)
        Dim activeText As Color = Color.FromArgb(240, Color.Black)
        Dim activeTabBack As Color = Color.White
        Dim inactiveTabBack As Color = Color.FromArgb(255, 252, 250, 250)
        Dim hoveredTabBack As Color = Color.FromArgb(255, 252, 249, 243)
        Dim hoveredTabInactiveBack As Color = Color.FromArgb(255, 236, 226, 202)
        Dim hoverTabBack As Color = Color.FromArgb(255, 245, 239, 225)
        Dim hoverTabBorder As Color = Color.FromArgb(255, 212, 202, 181)

        SetPropValue(palette, "MainWindowActive.Background", mainBack)
        SetPropValue(palette, "MainWindowInactive.Background", mainBack)

        SetPropValue(palette, "DockStrip.Background", dockStripBack)
        SetPropValue(palette, "DockStrip.Border", dockBorder)

        SetPropValue(palette, "DocumentTabActive.Background", activeTabBack)
        SetPropValue(palette, "DocumentTabActive.Border", dockBorder)
        SetPropValue(palette, "DocumentTabActive.Text", activeText)

        SetPropValue(palette, "DocumentTabInactive.Background", hoveredTabBack)
        SetPropValue(palette, "DocumentTabInactive.Border", dockBorder)
        SetPropValue(palette, "DocumentTabInactive.Text", inactiveText)


        SetPropValue(palette, "DocumentTabInactiveHovered.Background", hoverTabBack)
        SetPropValue(palette, "DocumentTabInactiveHovered.Border", hoverTabBorder)
        SetPropValue(palette, "DocumentTabInactiveHovered.Text", Color.Black)

        SetPropValue(palette, "DocumentTabActive.GradientStart", activeTabBack)
        ' Each gradient pairs two of the warm tones defined above, so tab fills stay within the
        ' palette.
        SetPropValue(palette, "DocumentTabActive.GradientEnd", inactiveTabBack)
        SetPropValue(palette, "DocumentTabInactive.GradientStart", hoveredTabBack)
        SetPropValue(palette, "DocumentTabInactive.GradientEnd", hoveredTabInactiveBack)


        SetPropValue(palette, "DockStrip.GradientStart", dockStripBack)
        ' Start and end are the same colour, so the dock strip is drawn flat.
        SetPropValue(palette, "DockStrip.GradientEnd", dockStripBack)

        SetPropValue(palette, "ToolWindowCaptionActive.Background", dockStripBack)
        SetPropValue(palette, "ToolWindowCaptionActive.Text", Color.Black)
        SetPropValue(palette, "ToolWindowCaptionInactive.Background", mainBack)
        SetPropValue(palette, "ToolWindowCaptionInactive.Text", inactiveText)

        SetPropValue(palette, "ToolWindowTabSelectedActive.Background", activeTabBack)
        SetPropValue(palette, "ToolWindowTabSelectedActive.Text", activeText)
        SetPropValue(palette, "ToolWindowTabUnselected.Background", hoveredTabBack)
        SetPropValue(palette, "ToolWindowTabUnselected.Text", inactiveText)

        SetPropValue(palette, "ToolWindowTabUnselectedHovered.Background", hoverTabBack)
        SetPropValue(palette, "ToolWindowTabUnselectedHovered.Text", Color.Black)

        ' Hover/active hovered states for document tabs
        SetPropValue(palette, "DocumentTabActiveHovered.Background", hoverTabBack)
        SetPropValue(palette, "DocumentTabActiveHovered.Border", hoverTabBorder)

        ' Tool window explicit hovered states
        SetPropValue(palette, "ToolWindowTabSelectedActiveHovered.Background", hoverTabBack)
        SetPropValue(palette, "ToolWindowTabSelectedActiveHovered.Text", Color.Black)
        SetPropValue(palette, "ToolWindowTabSelectedInactive.Background", hoveredTabBack)
        SetPropValue(palette, "ToolWindowTabSelectedInactive.Text", inactiveText)
        SetPropValue(palette, "ToolWindowTabSelectedInactiveHovered.Background", hoverTabBack)
        SetPropValue(palette, "ToolWindowTabSelectedInactiveHovered.Text", Color.Black)

        ' Tab group selected/unselected button colors
        SetPropValue(palette, "TabSelectedActive.Background", activeTabBack)
        SetPropValue(palette, "TabSelectedActive.Button", Color.Black)
        SetPropValue(palette, "TabSelectedInactive.Background", hoveredTabBack)
        SetPropValue(palette, "TabSelectedInactive.Button", Color.Black)
        SetPropValue(palette, "TabUnselectedHovered.Background", hoverTabBack)
        SetPropValue(palette, "TabUnselectedHovered.Button", Color.Black)

        ' Tab strip close-button colors (hover/pressed)
        SetPropValue(palette, "TabButtonSelectedActiveHovered.Background", hoverTabBack)
        SetPropValue(palette, "TabButtonSelectedActiveHovered.Border", hoverTabBorder)
        SetPropValue(palette, "TabButtonSelectedActiveHovered.Glyph", Color.Black)

        SetPropValue(palette, "TabButtonSelectedActivePressed.Background", hoverTabBack)
        SetPropValue(palette, "TabButtonSelectedActivePressed.Border", hoverTabBorder)
        SetPropValue(palette, "TabButtonSelectedActivePressed.Glyph", Color.Black)

        SetPropValue(palette, "TabButtonSelectedInactiveHovered.Background", hoverTabBack)
        SetPropValue(palette, "TabButtonSelectedInactiveHovered.Border", hoverTabBorder)
        SetPropValue(palette, "TabButtonSelectedInactiveHovered.Glyph", Color.Black)

        SetPropValue(palette, "TabButtonSelectedInactivePressed.Background", hoverTabBack)
        SetPropValue(palette, "TabButtonSelectedInactivePressed.Border", hoverTabBorder)
        SetPropValue(palette, "TabButtonSelectedInactivePressed.Glyph", Color.Black)

        SetPropValue(palette, "TabButtonUnselectedTabHoveredButtonHovered.Background", hoverTabBack)
        SetPropValue(palette, "TabButtonUnselectedTabHoveredButtonHovered.Border", hoverTabBorder)
        SetPropValue(palette, "TabButtonUnselectedTabHoveredButtonHovered.Glyph", Color.Black)

        SetPropValue(palette, "TabButtonUnselectedTabHoveredButtonPressed.Background", hoverTabBack)
        SetPropValue(palette, "TabButtonUnselectedTabHoveredButtonPressed.Border", hoverTabBorder)
        SetPropValue(palette, "TabButtonUnselectedTabHoveredButtonPressed.Glyph", Color.Black)

        SetPropValue(palette, "Separator", dockBorder)
        SetPropValue(palette, "Text", Color.Black)

        ' Replace any remaining "blue" accent (VS2015-style) colors with palette tones.
        ReplaceBlueAccents(palette, hoverTabBack, hoverTabBorder)

        ' Finally, ensure any color used as text is not too light for our light background.
        ForceReadableTextColors(palette, activeText, inactiveText)
    End Sub

    ''' <summary>
    ''' Iterates over nested palette objects and checks only those properties
    ''' that are likely used as text (name contains 'Text', 'Fore' or 'Foreground'),
    ''' replacing too-light text colors with palette-appropriate text colors.
    ''' </summary>
    Private Shared Sub ForceReadableTextColors(root As Object, activeText As Color, inactiveText As Color)
        ' Objects are tracked by identity hash, not by Equals, so palette objects that refer back
        ' to each other are visited once and the walk cannot loop.
        Dim visited As New HashSet(Of Integer)()
        ForceReadableTextColorsInternal(root, activeText, inactiveText, visited, 0)
    End Sub

    Private Shared Sub ForceReadableTextColorsInternal(instance As Object, activeText As Color, inactiveText As Color, visited As HashSet(Of Integer), depth As Integer)
        ' Depth 0 is the palette itself, so at most seven levels are walked; this bounds the
        ' recursion into large object graphs hung off the palette.
        If instance Is Nothing OrElse depth > 6 Then
            Return
        End If

        Dim hash As Integer = RuntimeHelpers.GetHashCode(instance)
        If visited.Contains(hash) Then
            Return
        End If
        visited.Add(hash)

        Dim t As Type = instance.GetType()
        ' Non-public properties are included, so internal colour holders are adjusted as well as
        ' public ones.
        Dim pis() As PropertyInfo = t.GetProperties(BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic)

        For Each pi As PropertyInfo In pis
            If pi Is Nothing OrElse Not pi.CanRead Then
                Continue For
            End If

            Dim val As Object = Nothing
            Try
                ' Indexed properties throw here because no index is passed; the catch skips them.
                val = pi.GetValue(instance)
            Catch ex As Exception
                Debug.WriteLine("ForceReadableTextColorsInternal failed to read property '" & pi.Name & "': " & ex.Message)
                Continue For
            End Try

            If val Is Nothing Then
                Continue For
            End If

            ' Read-only colours are left as they are. Only Color-typed properties are tested;
            ' other structures are not entered.
            If pi.PropertyType Is GetType(Color) AndAlso pi.CanWrite Then
                Dim pname As String = pi.Name
                Dim col As Color = CType(val, Color)

                ' A name containing "text" or "fore" marks a text colour, matched without regard
                ' to case.
                If (pname.IndexOf("text", StringComparison.OrdinalIgnoreCase) >= 0 OrElse pname.IndexOf("fore", StringComparison.OrdinalIgnoreCase) >= 0) OrElse (pname.IndexOf("foreground", StringComparison.OrdinalIgnoreCase) >= 0) Then

                    If IsTooLightForText(col) Then
                        ' Names containing "inactive" get the semi-transparent text colour, all
                        ' others get the near-opaque one.
                        Dim newText As Color = If(pname.IndexOf("inactive", StringComparison.OrdinalIgnoreCase) >= 0, inactiveText, activeText)
                        Try
                            pi.SetValue(instance, newText)
                        Catch ex As Exception
                            Debug.WriteLine("ForceReadableTextColorsInternal failed to set property '" & pi.Name & "': " & ex.Message)
                            ' ignore set failures
                        End Try
                    End If
                End If
            ElseIf pi.PropertyType.IsClass AndAlso Not (TypeOf val Is String) Then
                ' Only class-typed values are walked into. Strings are classes but hold no
                ' colours, so they are excluded.
                ForceReadableTextColorsInternal(val, activeText, inactiveText, visited, depth + 1)
            End If
        Next
    End Sub

    ''' <summary>
    ''' A colour counts as too light only when all three channels exceed 220. For example,
    ''' (252,249,243), the main background, is too light. (212,202,181), the border, is not. Fully
    ''' transparent colours are never flagged.
    ''' </summary>
    Private Shared Function IsTooLightForText(c As Color) As Boolean
        ' Very light colors (near white) are not good for text on our light background.
        If c.A = 0 Then
            Return False
        End If
        Dim r As Integer = CInt(c.R)
        Dim g As Integer = CInt(c.G)
        Dim b As Integer = CInt(c.B)
        Return (r > 220 AndAlso g > 220 AndAlso b > 220)
    End Function

    ''' <summary>
    ''' Walks nested palette objects and replaces colors that look like VS2015's
    ''' blue accent with sensible palette equivalents.
    ''' </summary>
    Private Shared Sub ReplaceBlueAccents(root As Object, replacementBackground As Color, replacementBorder As Color)
        Dim visited As New HashSet(Of Integer)()
        ReplaceBlueAccentsInternal(root, replacementBackground, replacementBorder, visited, 0)
    End Sub

    Private Shared Sub ReplaceBlueAccentsInternal(instance As Object, replacementBackground As Color, replacementBorder As Color, visited As HashSet(Of Integer), depth As Integer)
        If instance Is Nothing OrElse depth > 6 Then
            Return
        End If

        ' Same identity-based visited set and depth cap as the text walk, for the same reason.
        Dim hash As Integer = RuntimeHelpers.GetHashCode(instance)
        If visited.Contains(hash) Then
            Return
        End If
        visited.Add(hash)

        Dim t As Type = instance.GetType()
        Dim pis() As PropertyInfo = t.GetProperties(BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic)

        For Each pi As PropertyInfo In pis
            If pi Is Nothing OrElse Not pi.CanRead Then
                Continue For
            End If

            Dim val As Object = Nothing
            Try
                val = pi.GetValue(instance)
            Catch ex As Exception
                Debug.WriteLine("ReplaceBlueAccentsInternal failed to read property '" & pi.Name & "': " & ex.Message)
                Continue For
            End Try

            If val Is Nothing Then
                Continue For
            End If

            If pi.PropertyType Is GetType(Color) AndAlso pi.CanWrite Then
                Dim col As Color = CType(val, Color)
                If IsBlueAccent(col) Then
                    Dim pname As String = pi.Name
                    Dim newColor As Color

                    ' The order of these checks decides the result. A "CloseText" property becomes
                    ' black before the button rule is reached. A "ButtonBorder" property gets the
                    ' border colour either way.
                    If pname.IndexOf("text", StringComparison.OrdinalIgnoreCase) >= 0 OrElse pname.IndexOf("fore", StringComparison.OrdinalIgnoreCase) >= 0 OrElse pname.IndexOf("foreground", StringComparison.OrdinalIgnoreCase) >= 0 OrElse pname.IndexOf("glyph", StringComparison.OrdinalIgnoreCase) >= 0 Then
                        newColor = Color.Black
                    ElseIf pname.IndexOf("border", StringComparison.OrdinalIgnoreCase) >= 0 Then
                        newColor = replacementBorder
                    ElseIf pname.IndexOf("button", StringComparison.OrdinalIgnoreCase) >= 0 OrElse pname.IndexOf("close", StringComparison.OrdinalIgnoreCase) >= 0 OrElse pname.IndexOf("command", StringComparison.OrdinalIgnoreCase) >= 0 Then
                        newColor = replacementBorder
                    Else
                        newColor = replacementBackground
                    End If

                    Try
                        pi.SetValue(instance, newColor)
                    Catch ex As Exception
                        Debug.WriteLine("ReplaceBlueAccentsInternal failed to set property '" & pi.Name & "': " & ex.Message)
                        ' ignore unsettable props
                    End Try
                End If
            ElseIf pi.PropertyType.IsClass AndAlso Not (TypeOf val Is String) Then
                ReplaceBlueAccentsInternal(val, replacementBackground, replacementBorder, visited, depth + 1)
            End If
        Next
    End Sub

    ''' <summary>
    ''' A colour must beat both red and green by a margin to count as blue. Neutral greys and the
    ''' warm palette tones fail that test. For example, white gives blue minus red = 0.
    ''' </summary>
    Private Shared Function IsBlueAccent(c As Color) As Boolean
        ' Common VS2015 accent blue: RGB(0,122,204)
        If c.A = 0 Then
            Return False
        End If

        If c.R = 0 AndAlso c.G = 122 AndAlso c.B = 204 Then
            Return True
        End If

        Dim r As Integer = CInt(c.R)
        Dim g As Integer = CInt(c.G)
        Dim b As Integer = CInt(c.B)

        ' Heuristic: strongly blue-ish and low red -> treat as accent
        If b > 170 AndAlso r < 120 AndAlso g < 170 AndAlso (b - r) > 60 AndAlso (b - g) > 30 Then
            Return True
        End If

        ' Also handle lighter sky-blue accents
        If b > 200 AndAlso r > 180 AndAlso g > 210 AndAlso (b - r) > 10 AndAlso (b - g) > 10 Then
            Return True
        End If

        Return False
    End Function

#Region "Reflection helpers"

    Private Shared Function GetPropValue(instance As Object, propName As String) As Object
        Dim t As Type = instance.GetType()
        Dim pi As PropertyInfo = t.GetProperty(propName, BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic)
        If pi Is Nothing Then
            Return Nothing
        End If
        Return pi.GetValue(instance)
    End Function

    ''' <summary>
    ''' The path is split on dots; each part but the last is read as a nested property. If any step
    ''' yields null, the set is dropped without error, for example "DockStrip.Border" when DockStrip
    ''' is null.
    ''' </summary>
    Private Shared Sub SetPropValue(root As Object, path As String, value As Object)
        If root Is Nothing OrElse String.IsNullOrEmpty(path) Then
            Return
        End If

        Dim parts() As String = path.Split("."c)
        Dim current As Object = root

        For i As Integer = 0 To parts.Length - 2
            current = GetPropValueByName(current, parts(i))
            If current Is Nothing Then
                Return
            End If
        Next

        SetPropValueByName(current, parts(parts.Length - 1), value)
    End Sub

    Private Shared Function GetPropValueByName(instance As Object, propName As String) As Object
        If instance Is Nothing Then
            Return Nothing
        End If

        Dim t As Type = instance.GetType()
        ' Matching ignores case and includes non-public members.
        Dim pi As PropertyInfo = t.GetProperty(propName, BindingFlags.IgnoreCase Or BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic)

        If pi Is Nothing Then
            Return Nothing
        End If

        Return pi.GetValue(instance)
    End Function

    Private Shared Sub SetPropValueByName(instance As Object, propName As String, value As Object)
        If instance Is Nothing Then
            Return
        End If

        Dim t As Type = instance.GetType()
        Dim pi As PropertyInfo = t.GetProperty(propName, BindingFlags.IgnoreCase Or BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic)

        ' Names the type lacks, and read-only properties, are no-ops. This lets one list of
        ' palette names run against palettes that do not define all of them.
        If pi Is Nothing OrElse Not pi.CanWrite Then
            Return
        End If

        Try
            ' A null value is passed straight through. Otherwise the value's type must fit the
            ' property, or nothing is written.
            If value Is Nothing OrElse pi.PropertyType.IsAssignableFrom(value.GetType()) Then
                pi.SetValue(instance, value)
            ElseIf pi.PropertyType Is GetType(Color) AndAlso TypeOf value Is Color Then
                pi.SetValue(instance, value)
            Else
                ' Type mismatch; do not attempt to set
                Return
            End If
        Catch ex As Exception
            Debug.WriteLine("SetPropValueByName failed to set '" & propName & "': " & ex.Message)
            ' Swallow errors so theming does not crash the application
        End Try
    End Sub

#End Region

End Class
