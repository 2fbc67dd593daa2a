Imports System.Drawing.Imaging
Imports System.IO
Imports System.Runtime.InteropServices

Namespace Bridalio.Shared
Public Class ScreenShotGenerator

    ''' <summary>
    ''' SRCCOPY copies the pixels as they are. CAPTUREBLT also captures layered windows on top of
    ''' the area.
    ''' </summary>
    Const SRCCOPY As Integer = &HCC0020
    Const CAPTUREBLT As Integer = &H40000000
    ''' <summary>
    ''' Pixel margins added around the captured area. Positive values grow the area and negative
    ''' values shrink it.
    ''' </summary>
    Public Class SizeExtendParameters
        Public ExtendLeft As Integer
        Public ExtendTop As Integer
        Public ExtendRight As Integer
        Public ExtendBottom As Integer
        Sub New()
            'nothing to do here
        End Sub
        Sub New(Left As Integer, Top As Integer, Right As Integer, Bottom As Integer)
            ExtendLeft = Left
            ExtendTop = Top
            ExtendRight = Right
            ExtendBottom = Bottom
        End Sub
    End Class

    ''' <summary>
    ''' SavePath and SaveExtension are concatenated directly with the image name, so SavePath must
    ''' end with a separator. The file is always written as PNG, whatever the extension.
    ''' </summary>
    Public Shared SavePath As String
    Public Shared SaveExtension As String

    Public Shared Function GetScreenshot(ByVal formOrControl As Control) As Image
        ' For a top-level form, Parent is Nothing and its Location is already in screen coordinates.
        Dim Location As Point = If(formOrControl.Parent Is Nothing, formOrControl.Location, formOrControl.Parent.PointToScreen(formOrControl.Location))

        Return GetScreenshot(Location, formOrControl.Size)
    End Function

    Public Shared Function GetScreenshot(ByVal formOrControl As Control, ByVal SizeExtend As SizeExtendParameters) As Image
        Dim Location As Point = If(formOrControl.Parent Is Nothing, formOrControl.Location, formOrControl.Parent.PointToScreen(formOrControl.Location))

        Return GetScreenshot(Location, formOrControl.Size, SizeExtend)
    End Function

    Public Shared Sub GetAndSaveScreenshot(ByVal formOrControl As Control, ByVal imageName As String)
        GetAndSaveScreenshot(formOrControl, imageName, New SizeExtendParameters)
    End Sub

    Public Shared Sub GetAndSaveScreenshot(ByVal formOrControl As Control, ByVal imageName As String, SizeExtend As SizeExtendParameters)
        ' The pause and DoEvents let pending paints finish before capturing. This blocks the UI
        ' thread and must run on it.
        Threading.Thread.Sleep(300)
        Application.DoEvents()
        Dim Location As Point
        If TypeOf formOrControl Is Form Then
            ' A form's Location is already in screen coordinates.
            Location = formOrControl.Location
        Else
            Location = formOrControl.Parent.PointToScreen(formOrControl.Location)
            ' Only the listed image names get the mirror adjustment. The margin swap changes the
            ' caller's SizeExtend object, so reusing it swaps the margins back.
            If formOrControl.Parent.PointToScreen(New Point(1, 0)).X < formOrControl.Parent.PointToScreen(Point.Empty).X Then
                'attention mirrored control
                Select Case imageName
                    Case "HexEditor", "ChipProd", "ChipProg", "ChipRead", "ChipCopy", "SoftwareOptionsGeneral", "SoftwareOptionsLanguage", "SoftwareOptionsAdvanced"
                        Location.X -= formOrControl.Size.Width
                        Dim tmpExtend = SizeExtend.ExtendLeft
                        SizeExtend.ExtendLeft = SizeExtend.ExtendRight
                        SizeExtend.ExtendRight = tmpExtend
                End Select
            End If
        End If


        GetAndSaveScreenshot(Location, formOrControl.Size, imageName, SizeExtend)
    End Sub

    Private Shared Sub GetAndSaveScreenshot(ByVal location As Point, ByVal size As Size, ByVal imageName As String, ByVal sizeExtend As SizeExtendParameters)
        Dim SaveFolder As New IO.DirectoryInfo(SavePath)
        If Not SaveFolder.Exists Then SaveFolder.Create()
        Application.DoEvents()

        ' The image is disposed once it has been saved.
        Using i As Image = GetScreenshot(location, size, sizeExtend)
            i.Save(SavePath + imageName + SaveExtension, ImageFormat.Png)
        End Using


    End Sub

    Public Shared Function GetScreenshot(ByVal location As Point, ByVal size As Size) As Bitmap
        Dim TmpSizeExtend As New SizeExtendParameters
        TmpSizeExtend.ExtendLeft = 0
        TmpSizeExtend.ExtendTop = 0
        TmpSizeExtend.ExtendRight = 0
        TmpSizeExtend.ExtendBottom = 0
        Return Screenshot(location, size, TmpSizeExtend)
    End Function

    ''' <summary>
    ''' The caller owns the returned bitmap and must dispose it.
    ''' </summary>
    Public Shared Function GetScreenshot(ByVal location As Point, ByVal size As Size, ByVal sizeExtend As SizeExtendParameters) As Bitmap
        Return Screenshot(location, size, sizeExtend)
    End Function


    Private Shared Function Screenshot(ByVal location As Point, ByVal size As Size, ByVal sizeExtend As SizeExtendParameters) As Bitmap

        Dim HWND As IntPtr
        Dim WindowRECT As RECT
        WindowRECT = New RECT
        ' For example, location (100,50), size 200x80 and margins of 5 each give Left 95, Top 45,
        ' Right 305 and Bottom 135.
        WindowRECT.Left = location.X - sizeExtend.ExtendLeft
        WindowRECT.Top = location.Y - sizeExtend.ExtendTop
        WindowRECT.Right = location.X + size.Width + sizeExtend.ExtendRight
        WindowRECT.Bottom = location.Y + size.Height + sizeExtend.ExtendBottom
        GetWindowRect(HWND, WindowRECT)

        ' The size is taken before Left and Top are converted below, because that conversion does
        ' not change Right and Bottom.
        Dim oldSizeWidth As Integer = WindowRECT.Right - WindowRECT.Left
        Dim oldSizeHeight As Integer = WindowRECT.Bottom - WindowRECT.Top

        Dim ClientPOINT As POINTAPI
        ClientPOINT = New POINTAPI
        ClientPOINT.y = WindowRECT.Top
        ClientPOINT.x = WindowRECT.Left
        ScreenToClient(HWND, ClientPOINT)
        WindowRECT.Left = ClientPOINT.x
        WindowRECT.Top = ClientPOINT.y

        Dim TheDesktopBITMAP As Bitmap
        ' A width or height of zero or less makes the Bitmap constructor throw.
        TheDesktopBITMAP = New Bitmap(oldSizeWidth, oldSizeHeight)

        Using GRAPHICS As Graphics = Graphics.FromImage(TheDesktopBITMAP)
            Dim DC1 As IntPtr
            Dim DC2 As IntPtr
            DC1 = GetDC(HWND)
            DC2 = GRAPHICS.GetHdc
            ' Source and target sizes are equal, so the copy is 1:1 with no scaling.
            StretchBlt(DC2, 0, 0, oldSizeWidth, oldSizeHeight, DC1, WindowRECT.Left, WindowRECT.Top, oldSizeWidth, oldSizeHeight, SRCCOPY Or CAPTUREBLT)
            ReleaseDC(HWND, DC1)
            ' The Graphics cannot be used while its HDC is held, so the HDC must be released
            ' before the Using block disposes the Graphics.
            GRAPHICS.ReleaseHdc(DC2)

        End Using
        Return TheDesktopBITMAP
    End Function


    Private Declare Function GetDesktopWindow Lib "user32.dll" () As IntPtr
    Private Declare Function GetDC Lib "user32.dll" (ByVal hWnd As IntPtr) As IntPtr
    Private Declare Function ReleaseDC Lib "user32.dll" (ByVal HWND As IntPtr, ByVal hDC As IntPtr) As Integer

    ''' <summary>
    ''' Field order and the 32-bit types must match the Win32 RECT layout, because the structure is
    ''' passed ByRef to user32.
    ''' </summary>
    Friend Structure RECT
        Dim Left As Integer
        Dim Top As Integer
        Dim Right As Integer
        Dim Bottom As Integer
    End Structure
    Private Declare Function GetWindowRect Lib "user32.dll" (ByVal HWND As IntPtr, ByRef LPtrECT As RECT) As Integer

    ''' <summary>
    ''' Must keep the Win32 POINT layout: x, then y, both 32-bit.
    ''' </summary>
    Private Structure POINTAPI
        Dim x As Integer
        Dim y As Integer
    End Structure
    Private Declare Function ScreenToClient Lib "user32.dll" (ByVal HWND As IntPtr, ByRef lpPOINT As POINTAPI) As Integer

    Private Declare Function StretchBlt Lib "gdi32.dll" (ByVal HDCDest As IntPtr, ByVal _
               nX As Integer, ByVal _
               nY As Integer, ByVal _
               NWIDTH As Integer, ByVal _
               NHEIGHT As Integer, ByVal _
               HDCSrc As IntPtr, ByVal nXSrc As Integer, ByVal _
               nYSrc As Integer, ByVal _
               nSrcWidth As Integer, ByVal _
               nSrcHeight As Integer, ByVal _
               dwRop As Integer) As Integer

End Class
End Namespace
