Imports System.Data.SQLite
Imports System.Drawing
Imports System.IO
Imports System.Windows.Forms
Imports Bridalio.Software
Imports Bridalio.Software.RuntimeAccess
Imports Xunit

' The settings live in one shared store (BxRuntimeAccess), so these tests stay in one class and run
' one after another. Each starts without a settings file, as a first start of the program does.
Public Class SettingsTests
    Implements IDisposable

    ' Where BxRuntimeAccess keeps its file: beside the version folder of the user's app data.
    Private ReadOnly dbPath As String = Path.Combine(New DirectoryInfo(Application.LocalUserAppDataPath).Parent.FullName, "settings.db3")

    Public Sub New()
        BxRuntimeAccess.SkipUserSettings = False
        File.Delete(dbPath)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        BxRuntimeAccess.SkipUserSettings = False
        File.Delete(dbPath)
    End Sub

    <Fact>
    Public Sub FirstStartCreatesTheFileWithTheDefaults()
        Settings.Load()

        Assert.True(File.Exists(dbPath))
        Assert.Equal("AT89C5114", BxRuntimeAccess.SettingsLookup(20))
        Assert.Equal("AT89C5114", Settings.ProgStudio.AtmelFlip.Controller)
        Assert.Equal(4, Settings.ProgStudio.SourceEditor.TabWidth)
        ' The new user's rows are written at once, with each setting's type.
        Using db As New SQLiteConnection("Data Source=" & dbPath)
            db.Open()
            Using cmd As SQLiteCommand = db.CreateCommand()
                cmd.CommandText = "SELECT Value || '/' || Type FROM SettingsValue WHERE SettingID = 52"
                Assert.Equal("4/1", CStr(cmd.ExecuteScalar()))
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub SavedChangeIsThereAfterLoadingAgain()
        Settings.Load()
        Settings.ProgStudio.SourceEditor.TabWidth = 8
        Settings.ProgExpress.Other.Language = "German_Standard"
        Settings.ProgExpress.OperatorMode.LockPasswordHash = "it's"
        Settings.Save()
        ' An unsaved change is dropped by Load.
        Settings.ProgStudio.Surface.RecentFileCount = 3

        Settings.Load()

        Assert.Equal(8, Settings.ProgStudio.SourceEditor.TabWidth)
        Assert.Equal("German_Standard", Settings.ProgExpress.Other.Language)
        Assert.Equal("it's", Settings.ProgExpress.OperatorMode.LockPasswordHash)
        Assert.Equal(10, Settings.ProgStudio.Surface.RecentFileCount)
    End Sub

    <Fact>
    Public Sub SkipUserSettingsKeepsTheDefaults()
        Settings.Load()
        Settings.ProgStudio.SourceEditor.TabWidth = 8
        Settings.Save()

        BxRuntimeAccess.SkipUserSettings = True
        Settings.Load()

        Assert.Equal(4, Settings.ProgStudio.SourceEditor.TabWidth)
    End Sub

    <Fact>
    Public Sub ValuesKeepTheirFormThroughTheStore()
        Settings.Load()
        ' The stored default "Courier New,8.25,3,1#255;255;255;255#255;128;64;0" is a bold font
        ' on a white back colour with a brown fore colour.
        Dim style As ColoredFont = Settings.ProgStudio.SourceEditor.Styles.AssemblerKeyword
        Assert.True(style.Font.Bold)
        Assert.Equal(8.25F, style.Font.Size)
        Assert.Equal(Color.FromArgb(255, 128, 64, 0).ToArgb(), style.Forecolor.ToArgb())
        Assert.Equal(Color.White.ToArgb(), style.Backcolor.ToArgb())

        Settings.ProgStudio.SourceEditor.Styles.Comment = New ColoredFont(New Font("Courier New", 10.5F, FontStyle.Italic), Color.Red, Color.Yellow)
        Settings.ProgStudio.Compiler.IncludeDirs = New String() {"inc;lib", "c:\sdcc"}
        Settings.ProgStudio.Surface.LastWindowState = FormWindowState.Maximized

        Dim comment As ColoredFont = Settings.ProgStudio.SourceEditor.Styles.Comment
        Assert.True(comment.Font.Italic)
        Assert.Equal(10.5F, comment.Font.Size)
        Assert.Equal(Color.Red.ToArgb(), comment.Forecolor.ToArgb())
        Assert.Equal(Color.Yellow.ToArgb(), comment.Backcolor.ToArgb())
        Assert.Equal(New String() {"inc;lib", "c:\sdcc"}, Settings.ProgStudio.Compiler.IncludeDirs)
        Assert.Equal("Maximized", BxRuntimeAccess.SettingsLookup(81))
        Assert.Equal(FormWindowState.Maximized, Settings.ProgStudio.Surface.LastWindowState)
    End Sub

    <Fact>
    Public Sub SavedChangeOutlastsAnOlderOrNewerSettingsFile()
        Settings.Load()
        Settings.ProgStudio.SourceEditor.TabWidth = 8
        Settings.Save()

        ' The file of the version before: its export number is lower, so the start migrates it.
        RunSql("UPDATE Exports SET Nummer = 51")
        Settings.Load()
        Assert.Equal(8, Settings.ProgStudio.SourceEditor.TabWidth)

        ' A newer version has run on the same file since.
        RunSql("INSERT INTO Exports (Nummer, UserID, Datum) VALUES (53, 0, datetime('now'))")
        Settings.Load()
        Assert.Equal(8, Settings.ProgStudio.SourceEditor.TabWidth)
    End Sub

    Private Sub RunSql(sql As String)
        Using db As New SQLiteConnection("Data Source=" & dbPath)
            db.Open()
            Using cmd As SQLiteCommand = db.CreateCommand()
                cmd.CommandText = sql
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

End Class
