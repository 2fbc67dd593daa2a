Imports System.Globalization
Imports System.Windows.Forms

Public Module BxUiScaling
    Public Const ScaleEnvVar As String = "PROG_EXPRESS_UI_SCALE"

    ''' <summary>
    ''' -1 marks "not yet read"; any positive value is returned from the cache.
    ''' </summary>
    Private _scaleFactor As Single = -1

    Public Function GetScaleFactor() As Single
        If _scaleFactor > 0 Then Return _scaleFactor

        ' Set before parsing so a missing, malformed or out-of-range value caches 1.0 and the
        ' environment is read only once.
        _scaleFactor = 1.0F

        Dim envValue As String = Environment.GetEnvironmentVariable(ScaleEnvVar)
        If Not String.IsNullOrEmpty(envValue) Then
            Dim parsed As Single
            ' Invariant culture makes "1.5" parse the same on every locale; "1,5" fails and keeps
            ' 1.0.
            If Single.TryParse(envValue.Trim(), Globalization.NumberStyles.Float, CultureInfo.InvariantCulture, parsed) Then
                ' Inclusive range 0.5 to 4.0; for example 5 falls back to 1.0.
                If parsed >= 0.5F AndAlso parsed <= 4.0F Then
                    _scaleFactor = parsed
                End If
            End If
        End If

        Return _scaleFactor
    End Function

    Public Sub ApplyScale(form As Form)
    End Sub
End Module
