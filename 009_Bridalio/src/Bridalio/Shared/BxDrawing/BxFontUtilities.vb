Imports System.Drawing.Font
Imports System.Globalization
Namespace Bridalio.[Shared].BxDrawing
Public Class BxFontUtilities

    Private Declare Function SelectObject Lib "gdi32.dll" (ByVal hdc As IntPtr, ByVal hObject As IntPtr) As IntPtr
    Private Declare Function GetOutlineTextMetrics Lib "gdi32.dll" Alias "GetOutlineTextMetricsA" (ByVal hdc As IntPtr, ByVal cbData As Integer, ByVal lpotm As IntPtr) As IntPtr
    Private Declare Function DeleteObject Lib "gdi32.dll" (ByVal hObject As IntPtr) As Boolean

    ''' <summary>
    ''' Format is "Family,Size,Unit,Style", for example "Arial,9.75,3,1" for a bold 9.75 pt font.
    ''' Size uses the invariant culture so a comma decimal separator cannot add a field.
    ''' </summary>
    Public Shared Function SerializeFontObjectToString(value As Font) As String
        Return String.Join(",",
               value.FontFamily.Name,
               value.Size.ToString(NumberFormatInfo.InvariantInfo),
               CInt(value.Unit).ToString(),
               CInt(value.Style).ToString)
    End Function

    Public Shared Function DeserializeStringToFontObject(ByVal value As String) As Font
        Dim cfg() As String

        If value Is Nothing Then Throw New ArgumentNullException("value")

        cfg = Split(value, ",")

        ' Exactly four fields are accepted, so a family name containing a comma is rejected.
        If cfg.Length <> 4 Then Throw New ArgumentOutOfRangeException("value")

        Dim FontName As String = cfg(0)
        Dim FontSize As Single = Single.Parse(cfg(1), NumberFormatInfo.InvariantInfo)
        ' Field 3 holds the style and field 2 holds the unit, both written as integers.
        Dim FontStyle As FontStyle = CType(cfg(3), FontStyle)
        Dim GraphicsUnit As GraphicsUnit = CType(cfg(2), GraphicsUnit)

        Return New Font(FontName, FontSize, FontStyle, GraphicsUnit)
    End Function

    ''' <summary>
    ''' Selects the font into the device context and reads the outline text metrics. The old font
    ''' must be selected back and the HDC released before returning.
    ''' </summary>
    Public Shared Function ReadPanoseNumber(ByVal g As System.Drawing.Graphics, ByVal font As Font) As PanoseFontFamilyType
        Dim ptrFont As IntPtr = g.GetHdc()

        Dim ptrHFont As IntPtr = font.ToHfont()
        Dim ptrOldFont As IntPtr = SelectObject(ptrFont, ptrHFont)

        ' With a null buffer the call returns the required buffer size.
        Dim pAddrOTM As IntPtr = GetOutlineTextMetrics(ptrFont, 0, IntPtr.Zero)
        Dim lpBufSize As Integer = pAddrOTM.ToInt32()
        Dim pAddrBuffer As IntPtr = Runtime.InteropServices.Marshal.AllocCoTaskMem(lpBufSize)
        ' Stores the buffer size in the first four bytes of the buffer before the second call.
        Runtime.InteropServices.Marshal.WriteInt32(pAddrBuffer, lpBufSize)
        Dim Result As Integer = GetOutlineTextMetrics(ptrFont, lpBufSize, pAddrBuffer).ToInt32()

        Dim retByte As PanoseFontFamilyType

        ' Zero means the call failed. In that case the result stays at the enum's zero value.
        If Result <> 0 Then
            retByte = CType(Runtime.InteropServices.Marshal.ReadByte(pAddrBuffer, 61), PanoseFontFamilyType)
        End If

        Runtime.InteropServices.Marshal.FreeCoTaskMem(pAddrBuffer)

        '4. Wiederherstellen des ursprünglichen Fonts
        SelectObject(ptrFont, ptrOldFont)
        DeleteObject(ptrHFont)

        ' GetHdc locks the Graphics, so it cannot draw until the HDC is released.
        g.ReleaseHdc(ptrFont)

        Return retByte

    End Function

    ''' <summary>
    ''' Equal widths of "i" and "W" are taken as monospaced. The widths are compared as exact
    ''' floats.
    ''' </summary>
    Public Shared Function IsMonospaced(g As Graphics, f As Font) As Boolean
        Return g.MeasureString("i", f).Width = g.MeasureString("W", f).Width
    End Function

    ''' <summary>
    ''' Creates and disposes a temporary Graphics, so the control needs a window handle.
    ''' </summary>
    Public Shared Function MeasureStringWidth(ByVal text As String, ByVal control As Control) As Single
        Dim w As Single

        Using g As Graphics = control.CreateGraphics
            w = g.MeasureString(text, control.Font).Width
        End Using

        Return w
    End Function

    ''' <summary>
    ''' Ascent plus descent in design units, scaled by Size / EmHeight. Example: 1854 + 434 = 2288,
    ''' em 2048, size 12 gives 13.4, then 17.9 px.
    ''' </summary>
    Public Shared Function GetPixelHeight(g As Graphics, f As Font) As Single
        Dim pixHeight As Single

        Dim lineSpacin As Integer = f.FontFamily.GetCellAscent(f.Style)
        Dim liensdHight As Integer = f.FontFamily.GetCellDescent(f.Style)
        Dim EmHeight As Integer = f.FontFamily.GetEmHeight(f.Style)
        Dim sCompare As Single = f.Size()
        Dim RowHeight As Single = lineSpacin + liensdHight
        Dim RowMaxHeight As Single = RowHeight * (sCompare / EmHeight)

        ' 1.333333 is 96 / 72. This treats Size as points at 96 DPI, whatever f.Unit and g say.
        pixHeight = RowMaxHeight * 1.333333F

        Return pixHeight

    End Function
End Class
End Namespace
