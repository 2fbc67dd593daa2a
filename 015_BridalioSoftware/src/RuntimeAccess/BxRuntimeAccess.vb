Option Strict On
Option Explicit On
Option Infer Off

Imports System.Collections.Generic
Imports System.Collections.ObjectModel
Imports System.Data.SQLite
Imports System.IO
Imports System.Security
Imports System.Security.Principal
Imports System.Text
Imports System.Windows.Forms

Namespace RuntimeAccess

''' <summary>
''' Holds each Windows user's settings in one SQLite file. Values live in a shared dictionary; each
''' instance only opens a connection, does one job and closes it.
''' </summary>
Public NotInheritable Class BxRuntimeAccess

    Private db As SQLiteConnection
    ''' <summary>
    ''' Application.LocalUserAppDataPath ends in a version folder. Taking its parent keeps one
    ''' settings file for all versions. The path is worked out once and cached.
    ''' </summary>
    Private ReadOnly Property db_path() As String
        Get
            If _dbPath Is Nothing Then
                Try
                    _dbPath = Path.Combine(New DirectoryInfo(Application.LocalUserAppDataPath).Parent.FullName, "settings.db3")
                Catch ex As Exception
                    _dbPath = ""
                End Try
            End If
            Return _dbPath
        End Get
    End Property
    Private _dbPath As String
    Private currentUserID As Integer

    Private Shared _SettingsLookup As SortedDictionary(Of Integer, String)
    Private _DBIsEmpty As Boolean

    ''' <summary>
    ''' Builds the lookup only once. Later calls do nothing until the dictionary is set again.
    ''' </summary>
    Public Shared Sub Initialize()
        If _SettingsLookup Is Nothing Then
            With New BxRuntimeAccess
                .CreateDBOnDemand()
            End With
        End If
    End Sub

    ''' <summary>
    ''' Drops the lookup and builds it again from the file, as on a new start.
    ''' </summary>
    Public Shared Sub Reload()
        _SettingsLookup = Nothing
        Initialize()
    End Sub

    Public Shared Sub SaveSettings()
        With New BxRuntimeAccess
            .Save()
        End With
    End Sub

    Private Shared mSkipUserSettings As Boolean

    'bei true werden keine Userspeziefischen Settings geladen
    Public Shared Property SkipUserSettings() As Boolean
        Get
            Return mSkipUserSettings
        End Get
        Set(ByVal value As Boolean)
            mSkipUserSettings = value
        End Set
    End Property


    ''' <summary>
    ''' Exports holds the schema number the stored settings match. An empty table means a new file,
    ''' which already matches, so the number is only recorded. Any other stored number, higher or
    ''' lower, starts a migration.
    ''' </summary>
    Private Sub CheckExportVersions()

        Dim isModified As Boolean = False

        Using cmd As SQLiteCommand = db.CreateCommand
            cmd.CommandText = "SELECT max(Nummer) FROM Exports"
            Dim result As Object = cmd.ExecuteScalar()
            If Not result Is Nothing AndAlso Not TypeOf result Is DBNull Then

                Dim lastExport As Integer = CInt(CStr(result))
                If lastExport <> ExportNumber Then
                    HandleRuntimeVersionConflict()
                End If
                Return
            Else
                cmd.CommandText = "INSERT INTO Exports (Nummer,UserID,Datum) VALUES (" & ExportNumber & ", 0, datetime('now', 'localtime'));"
                cmd.ExecuteNonQuery()
            End If
        End Using
    End Sub


    Private Sub Save()
        Dim sb As New StringBuilder

        Try
            CreateAndOpenDB()
            ' Each call uses a new instance, so the user ID has to be looked up again before
            ' writing.
            CheckUserID()
            Using cmd As SQLiteCommand = db.CreateCommand
                ' All rows are written in one batch inside one transaction.
                cmd.CommandText = "BEGIN EXCLUSIVE TRANSACTION"
                cmd.ExecuteNonQuery()

                For Each kv As KeyValuePair(Of Integer, String) In _SettingsLookup

                    ' This throws before the batch runs, so a null value means no setting is
                    ' written at all.
                    If kv.Value Is Nothing Then
                        Throw New NullReferenceException
                    End If
                    ' Single quotes are doubled so the value stays inside the SQL literal, for
                    ' example O'Neil becomes 'O''Neil'.
                    sb.AppendLine("Replace INTO SettingsValue (SettingID, UserId, Value, Type) VALUES (" & kv.Key & ", " & currentUserID & ", '" & kv.Value.Replace("'", "''") & "', COALESCE((SELECT Type FROM SettingsValue WHERE SettingID == " & kv.Key & " AND UserID == " & currentUserID & "), 0));")
                Next

                cmd.CommandText = sb.ToString
                cmd.ExecuteNonQuery()
                cmd.CommandText = "COMMIT TRANSACTION"
                cmd.ExecuteNonQuery()
            End Using
        Catch ex As Exception
        Finally
            ' The connection is closed whether or not the write succeeded.
            CloseAndDisposeDB()
        End Try


    End Sub

    Public Shared ReadOnly Property SettingsLookup() As SortedDictionary(Of Integer, String)
        Get
            If _SettingsLookup Is Nothing Then
                Initialize()
            End If
            Return _SettingsLookup
        End Get
    End Property

    Private Sub CreateAndOpenDB()
        Dim connStr As String = "Data Source=" & db_path

        ' SQLite creates a missing file on Open, so the check has to come first.
        If File.Exists(db_path) = False Then
            _DBIsEmpty = True
        End If
        db = New SQLiteConnection(connStr)
        db.Open()
    End Sub

    Private Sub CreateTables()
        ' The key (SettingID, UserID) lets REPLACE keep one value for each user and setting.
        Dim sql As String = "CREATE TABLE User (" & _
        "UserID INTEGER PRIMARY KEY NOT NULL," & _
        "Name TEXT UNIQUE NOT NULL, " & _
        "PasswordHash  text NOT NULL" & _
        ");" & _
        "CREATE TABLE SettingsValue ( " & _
        "SettingID INTEGER NOT NULL, " & _
        "UserID INTEGER NOT NULL, " & _
        "Value TEXT NOT NULL, " & _
        "Type INTEGER NOT NULL DEFAULT 0, " & _
        "PRIMARY KEY (SettingID, UserID)" & _
        ");" & _
        "CREATE TABLE Exports ( " & _
        "Nummer  integer PRIMARY KEY AUTOINCREMENT NOT NULL, " & _
        "UserID  integer NOT NULL, " & _
        "Datum timestamp NOT NULL" & _
        ");"

        Using cmd As SQLiteCommand = db.CreateCommand
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    Private Sub CloseAndDisposeDB()
        db.Close()
        db.Dispose()
    End Sub

    ''' <summary>
    ''' Order matters. Tables must exist before the version check. Migration runs before a new user
    ''' is seeded with the current defaults. The lookup needs currentUserID.
    ''' </summary>
    Private Sub CreateDBOnDemand()
        Dim connStr As String = "Data Source=" & db_path

        If File.Exists(db_path) = False Then
            _DBIsEmpty = True
        End If
        db = New SQLiteConnection(connStr)
        db.Open()
        Try
            If _DBIsEmpty Then
                CreateTables()
            End If
            CheckExportVersions()
            CheckUserID()
            InitializeLookup()
        Finally
            CloseAndDisposeDB()
        End Try
    End Sub


    Private Sub CheckUserID()
        ' Only the part after the domain is stored, so the same name in two domains shares one
        ' row.
        Dim windowsUsername As String = GetWindowsUserName()

        Using cmd As SQLiteCommand = db.CreateCommand
            windowsUsername = windowsUsername.Replace("'", "''")
            cmd.CommandText = "SELECT UserID FROM User WHERE Name == '" & windowsUsername & "'"
            Dim userIdValue As Object = cmd.ExecuteScalar()
            If Not userIdValue Is Nothing Then
                currentUserID = CInt(userIdValue)
                Return
            Else
                'Create new User
                cmd.CommandText = "REPLACE INTO User (Name, PasswordHash) VALUES ('" & windowsUsername & "', '')"
                cmd.ExecuteNonQuery()

                cmd.CommandText = "SELECT UserID FROM User WHERE Name == '" & windowsUsername & "'"
                userIdValue = cmd.ExecuteScalar()
                If userIdValue Is Nothing Then
                    Throw New SecurityException("Es konnte kein neuer Benutzer angelegt werden")
                End If
                currentUserID = CInt(userIdValue)
                ' Only a newly created user gets default rows here.
                CreateUserData(currentUserID)
            End If

        End Using

    End Sub

    ''' <summary>
    ''' Defaults are loaded first and stored values then override them. Stored IDs with no default
    ''' are added as well.
    ''' </summary>
    Private Sub InitializeLookup()
        _SettingsLookup = New SortedDictionary(Of Integer, String)()
        For Each item As SettingItem In DefaultSettings
            _SettingsLookup.Add(item.ID, item.Value)
        Next

        If mSkipUserSettings = False Then
            Using cmd As SQLiteCommand = db.CreateCommand
                cmd.CommandText = "SELECT SettingID, Value FROM SettingsValue WHERE UserID == " & currentUserID
                Using rdr As SQLiteDataReader = cmd.ExecuteReader
                Dim id As Integer
                Dim value As String

                While rdr.Read
                    id = CInt(rdr("SettingID"))
                    value = CStr(rdr("Value"))
                    If _SettingsLookup.ContainsKey(id) Then
                        If _SettingsLookup(id) <> value Then
                            _SettingsLookup(id) = value
                        End If
                    Else
                        _SettingsLookup.Add(id, value)
                    End If
                End While
                End Using
            End Using
        End If
    End Sub

    Private Function GetWindowsUserName() As String
        Dim userName As String = WindowsIdentity.GetCurrent().Name
        ' "DOMAIN\jdoe" gives "jdoe". With no backslash, LastIndexOf returns -1, so the whole name
        ' is kept.
        Return userName.Substring(userName.LastIndexOf("\") + 1)
    End Function

    Private Sub New()
        'this stops Codeanalysis from complaining about a missing ctor
    End Sub

    ''' <summary>
    ''' Each entry is ID, type and default value. IDs must be unique, or InitializeLookup throws on
    ''' Add. This list decides which setting IDs survive a migration. Changes to it reach existing
    ''' files only when ExportNumber changes.
    ''' </summary>
    Private DefaultSettings As New ReadOnlyCollection(Of SettingItem)(New SettingItem() { _
        New SettingItem(14, 2, "True"), New SettingItem(15, 2, "True"), _
        New SettingItem(16, 2, "True"), New SettingItem(17, 2, "True"), _
        New SettingItem(18, 2, "False"), New SettingItem(19, 1, "0"), _
        New SettingItem(20, 0, "AT89C5114"), New SettingItem(21, 0, "115200"), _
        New SettingItem(22, 1, "0"), New SettingItem(23, 2, "False"), _
        New SettingItem(24, 1, "0"), New SettingItem(25, 2, "False"), New SettingItem(26, 2, "False"), _
        New SettingItem(27, 2, "True"), New SettingItem(28, 2, "True"), New SettingItem(29, 2, "True"), _
        New SettingItem(30, 2, "True"), New SettingItem(31, 2, "True"), New SettingItem(32, 2, "False"), _
        New SettingItem(33, 2, "True"), New SettingItem(34, 2, "False"), New SettingItem(35, 1, "0"), _
        New SettingItem(36, 1, "100"), New SettingItem(37, 2, "False"), New SettingItem(38, 2, "True"), _
        New SettingItem(39, 2, "False"), New SettingItem(40, 2, "True"), New SettingItem(41, 2, "True"), _
        New SettingItem(42, 2, "True"), New SettingItem(43, 2, "True"), New SettingItem(44, 2, "True"), _
        New SettingItem(45, 2, "True"), New SettingItem(46, 2, "True"), New SettingItem(47, 2, "True"), _
        New SettingItem(48, 2, "True"), New SettingItem(49, 2, "False"), New SettingItem(50, 2, "False"), _
        New SettingItem(51, 2, "False"), New SettingItem(52, 1, "4"), New SettingItem(53, 2, "False"), _
        New SettingItem(54, 2, "True"), New SettingItem(55, 2, "True"), New SettingItem(56, 2, "True"), _
        New SettingItem(57, 2, "True"), New SettingItem(58, 1, "10"), New SettingItem(59, 0, "Automatic"), _
        New SettingItem(61, 10, "Courier New,8.25,3,0#255;255;255;255#255;0;0;0"), _
        New SettingItem(62, 10, "Courier New,8.25,3,0#255;255;255;255#255;0;128;255"), _
        New SettingItem(63, 10, "Courier New,8.25,3,1#255;255;255;255#255;128;64;0"), _
        New SettingItem(64, 10, "Courier New,8.25,3,0#255;255;255;255#255;0;0;0"), _
        New SettingItem(65, 10, "Courier New,8.25,3,0#255;255;255;255#255;255;0;0"), _
        New SettingItem(66, 10, "Courier New,8.25,3,0#255;255;255;255#255;0;128;128"), _
        New SettingItem(67, 10, "Courier New,8.25,3,0#255;255;255;255#255;0;128;0"), _
        New SettingItem(68, 10, "Courier New,8.25,3,0#255;255;255;255#255;0;128;0"), _
        New SettingItem(69, 10, "Courier New,8.25,3,0#255;255;255;255#255;0;128;0"), _
        New SettingItem(70, 2, "True"), New SettingItem(71, 1, "0"), New SettingItem(72, 0, ""), _
        New SettingItem(73, 2, "True"), New SettingItem(74, 2, "False"), New SettingItem(75, 2, "False"), _
        New SettingItem(76, 2, "False"), New SettingItem(77, 0, ""), New SettingItem(78, 2, "False"), _
        New SettingItem(79, 2, "False"), New SettingItem(80, 3, "0;0;0;0"), _
        New SettingItem(81, 0, "Normal"), New SettingItem(82, 3, "0;0;0;0"), _
        New SettingItem(83, 0, "Normal"), New SettingItem(84, 0, ""), New SettingItem(85, 1, "0"), _
        New SettingItem(86, 1, "255"), New SettingItem(87, 2, "False"), New SettingItem(88, 2, "False"), _
        New SettingItem(89, 2, "True"), New SettingItem(90, 11, "-1"), New SettingItem(91, 7, ""), _
        New SettingItem(92, 7, ""), New SettingItem(93, 7, ""), New SettingItem(94, 7, ";"), _
        New SettingItem(95, 1, "10"), New SettingItem(96, 1, "10"), New SettingItem(97, 1, "10"), _
        New SettingItem(98, 1, "10"), New SettingItem(99, 2, "True"), New SettingItem(100, 2, "True"), _
        New SettingItem(101, 2, "True"), New SettingItem(102, 0, "Sounds\Error1.wav"), _
        New SettingItem(103, 0, "Sounds\Plop.wav"), New SettingItem(104, 0, ""), New SettingItem(105, 0, ""), _
        New SettingItem(106, 0, ""), New SettingItem(107, 0, ""), New SettingItem(108, 0, ""), _
        New SettingItem(109, 6, "633335862170268400"), New SettingItem(110, 7, ""), New SettingItem(111, 7, ""), _
        New SettingItem(112, 0, ""), New SettingItem(113, 0, ""), New SettingItem(114, 0, ""), _
        New SettingItem(115, 3, "0;0;0;0"), New SettingItem(116, 12, "Normal"), New SettingItem(117, 1, "0"), _
        New SettingItem(118, 6, "633353881944670870"), New SettingItem(119, 2, "False"), _
        New SettingItem(120, 2, "False"), New SettingItem(121, 0, ""), New SettingItem(122, 2, "False"), _
        New SettingItem(123, 2, "True"), New SettingItem(124, 2, "False"), New SettingItem(125, 1, "0"), _
        New SettingItem(126, 0, ""), New SettingItem(127, 1, "10"), New SettingItem(128, 2, "True"), _
        New SettingItem(129, 1, "0"), New SettingItem(130, 1, "0"), New SettingItem(131, 1, "0"), _
        New SettingItem(132, 2, "True"), New SettingItem(133, 2, "True"), New SettingItem(134, 0, ""), _
        New SettingItem(135, 7, ""), New SettingItem(136, 2, "False"), New SettingItem(137, 2, "False"), _
        New SettingItem(138, 1, "1"), New SettingItem(139, 1, "1"), New SettingItem(140, 0, ".ihx"), _
        New SettingItem(141, 0, ".mhx"), New SettingItem(142, 0, ".bin"), New SettingItem(143, 0, ""), _
        New SettingItem(144, 2, "True"), New SettingItem(145, 2, "True"), New SettingItem(146, 1, "0"), _
        New SettingItem(148, 1, "3000"), New SettingItem(149, 7, ""), New SettingItem(150, 2, "False"), _
        New SettingItem(151, 2, "True"), New SettingItem(152, 2, "False"), New SettingItem(153, 2, "False"), _
        New SettingItem(154, 0, ""), New SettingItem(155, 1, "0"), New SettingItem(156, 2, "True"), _
        New SettingItem(157, 1, "0"), New SettingItem(158, 0, ""), New SettingItem(159, 2, "True"), _
        New SettingItem(160, 2, "True"), New SettingItem(161, 2, "False"), New SettingItem(162, 0, ""), _
        New SettingItem(163, 2, "False"), New SettingItem(164, 1, "5"), New SettingItem(165, 1, "1"), _
        New SettingItem(166, 1, "1"), New SettingItem(167, 1, "1"), New SettingItem(168, 1, "1"), _
        New SettingItem(169, 1, "1"), New SettingItem(170, 1, "2"), New SettingItem(171, 2, "True"), _
        New SettingItem(172, 2, "True"), New SettingItem(173, 11, "0"), New SettingItem(174, 1, "32"), _
        New SettingItem(175, 2, "False"), New SettingItem(176, 0, ""), New SettingItem(177, 2, "False"), _
        New SettingItem(178, 0, "%USERPROFILE%\Bridalio\logs"), New SettingItem(179, 2, "True"), _
        New SettingItem(180, 2, "True"), New SettingItem(181, 2, "False"), New SettingItem(182, 2, "False"), _
        New SettingItem(183, 2, "False"), New SettingItem(184, 0, ""), New SettingItem(185, 1, "0"), _
        New SettingItem(186, 1, "0"), New SettingItem(187, 2, "False"), New SettingItem(188, 0, "global label.txt")})


    Private Sub CreateUserData(ByVal userID As Integer)
        Using cmd As SQLiteCommand = db.CreateCommand
            ' One prepared command is reused. Only the parameter values change for each item.
            cmd.CommandText = "REPLACE INTO SettingsValue (SettingID, UserID, Value, Type) VALUES (@1, @2,@3,@4)"
            Dim p1 As New SQLiteParameter("@1", System.Data.DbType.Int32)
            Dim p2 As New SQLiteParameter("@2", System.Data.DbType.Int32)
            Dim p3 As New SQLiteParameter("@3", System.Data.DbType.String)
            Dim p4 As New SQLiteParameter("@4", System.Data.DbType.Int32)
            cmd.Parameters.Add(p1)
            cmd.Parameters.Add(p2)
            cmd.Parameters.Add(p3)
            cmd.Parameters.Add(p4)

            For Each item As SettingItem In DefaultSettings
                p1.Value = item.ID
                p2.Value = userID
                p3.Value = item.Value
                p4.Value = item.Type
                cmd.ExecuteNonQuery()
            Next
        End Using
    End Sub

    ''' <summary>
    ''' Compared with the highest number in Exports on every start. Change it whenever
    ''' DefaultSettings changes so existing files are migrated.
    ''' </summary>
    Private Const ExportNumber As Integer = 52

    ''' <summary>
    ''' For IDs 14 and 15 this gives "14, 15". The trailing ", " is cut off.
    ''' </summary>
    Private Function GetSettingIdList() As String
        Dim sb As New StringBuilder

        For Each item As SettingItem In DefaultSettings
            sb.Append(CStr(item.ID) & ", ")
        Next
        If sb.Length > 0 Then
            sb.Length -= 2
        End If
        Return sb.ToString
    End Function

    Private Sub HandleRuntimeVersionConflict()
        Dim userList As New List(Of Integer)
        Dim userReader As SQLiteDataReader

        Using cmd As SQLiteCommand = db.CreateCommand()
            cmd.CommandText = "SELECT UserID FROM User"
            ' All user IDs are read and the reader is closed before the same command runs anything
            ' else.
            userReader = cmd.ExecuteReader()

            While userReader.Read()
                userList.Add(CInt(userReader("UserID")))
            End While
            userReader.Close()

            Dim SB As New StringBuilder

            ' Removes stored values whose ID is no longer in DefaultSettings.
            cmd.CommandText = "DELETE FROM SettingsValue WHERE NOT SettingID IN ( " & GetSettingIdList() & " )"
            cmd.ExecuteNonQuery()


            For Each item As SettingItem In DefaultSettings

                ' Counts across all users. If at least one row already has this ID with the
                ' current type, the ID is left alone.
                cmd.CommandText = "SELECT Count(*) FROM SettingsValue WHERE SettingID == " & item.ID.ToString & " AND Type == " & item.Type
                Dim result As Integer = CInt(cmd.ExecuteScalar)

                ' The ID is new or its type changed. Every user's value is reset to the default,
                ' including values the user had changed.
                If result = 0 Then
                    cmd.CommandText = "DELETE FROM SettingsValue WHERE SettingID == " & item.ID.ToString
                    cmd.ExecuteNonQuery()
                    For Each userID As Integer In userList
                        SB.AppendLine("INSERT INTO SettingsValue (SettingID, UserID, Value, Type) VALUES ( " & item.ID & ", " & userID & ", '" & item.Value & "' , " & item.Type & " );")
                    Next
                End If
            Next
            ' The new number is written in the same batch as the reset rows.
            SB.AppendLine("INSERT OR REPLACE INTO Exports (Nummer,UserID,Datum) VALUES (" & ExportNumber & ", " & currentUserID & ", datetime('now'));")
            cmd.CommandText = SB.ToString
            cmd.ExecuteNonQuery()
        End Using

    End Sub

End Class

End Namespace
