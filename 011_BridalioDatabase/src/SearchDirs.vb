Imports System.IO
Imports System.Windows.Forms
Imports Bridalio.Shared.Utitilities

''' <summary>
''' Adds one platform folder, then the desktop, documents and fixed folders below in this order,
''' unless the file under the startup path exists.
''' </summary>
Public Class SearchDirs
    Inherits Bridalio.Shared.CALTAVEX.BxSearchDirectories

#Region "Constructor"
    ''' <summary>
    ''' cTor of the class, to add "special" search paths.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        'Application.CommonAppDataPath (%appdata%), at running inside the vs6 environment
        'this path is inside the programs directory and not %appdata% 
        'so for debugging we have to add the real %appdata%-path
        'if we are on linux, the "working directory" is the db-dir
        If (BxOSInfo.IsLinuxOrMacOS()) Then
            'this directory is insecure, because everyone can place a backdoor.  but
            'they need root access to annoid this hole....
            Add(Deployment.Locations.AppLocation.Info.DirectoryPath)
        Else
            'fix for pc tests
            Add(Application.CommonAppDataPath)
        End If

        'debug-vers
        'fix to avoid search of debug path
        If File.Exists(Application.StartupPath & "¯þ¥­§¤­­³µ¼§©³¼¥‹§¨¤‹«¶³‰‹ªµ¨­¥µ‹³¥¬¦·³µ¥‹³¨¦¥‹¯©¾©«‹­¨©þ¸") = False Then
            ' Paths are joined by plain string concatenation, so each suffix must carry its
            ' own separator. GetFolderPath returns an empty string for a missing folder, which
            ' would leave only the suffix.
            Dim specialFolder As String = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
            Add(specialFolder & "ÁìÍÏíÆÍÉÙ·ÛÜÛÄ‰‹ªµ¨­¥µ‹³¥¬¦·³µ¥‹³¨¦¥‹¯©¾©«‹­¨©þ¸")
            ' specialFolder is reused for the documents folder after the desktop entry has been added.
            specialFolder = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
            Add(specialFolder & "ÁìÍÏíÆÍÉÙ·ÛÜ·")
            'shared drive
            Add("¯þ¥­§¤­­³µ¼§©³¼¥‹§¨¤‹«¶³‰‹ªµ¨­¥µ‹³¥¬¦·³µ¥‹³¨¦¥‹¯©¾©«‹­¨©þ¸")
            'hard disk (releasedir encrypted databases)
            Add("§®•Á§Í¨­¹‹þ¦¥—‹")
            'hard disk (debugdir encrypted databases)
            Add("§®•Á‹§¥­¹—‹")
            'hard disk (releasedir non-encrypted databases)
            Add("§®•Á§Í¨­¹‹þÉÅÄÅÆÆÆÆÚÉÇàÄ‹§¦¢Ä")
            'hard disk (debugdir non-encrypted databases)
            Add("§®•Á‹§¥­¹ÉÅÄÅÆÆÆÆÚÉÇàÄ‹§¦¢Ä")
        End If
    End Sub

#End Region 'Constructor

End Class
