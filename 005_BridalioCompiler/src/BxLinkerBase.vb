Partial Public Class BxLinker

#Region " Singelton Pattern "

    Private Shared m_instance As BxLinker

    ''' <summary>
    ''' Created on first access. The constructor is private, so this is the only instance, and every
    ''' static AddError, AddWarning and AddMessage call writes to its list.
    ''' </summary>
    Public Shared ReadOnly Property Instance() As BxLinker
        Get
            If (m_instance Is Nothing) Then
                m_instance = New BxLinker
            End If
            Return m_instance
        End Get
    End Property

    ''' <summary>
    ''' Steps are registered in run order, and each one reads state set earlier. AnalyseCallGraph
    ''' fills m_cgTable, and the data layout steps place blocks by it. DissolvePackage writes
    ''' m_modul after the fixups are patched, and WriteCallGraphLog prints the map that LinkSegments
    ''' built.
    ''' </summary>
    Private Sub New()
        m_lnkActions = New Bridalio.Shared.BxActionGroup
        m_lnkActions.Add(AddressOf Me.PerformInit)
        m_lnkActions.Add(AddressOf ReadInputModules)
        m_lnkActions.Add(AddressOf PerformExit)
        m_lnkActions.Add(AddressOf LoadInput)
        m_lnkActions.Add(AddressOf AnalyseCallGraph)
        m_lnkActions.Add(AddressOf LayoutOverlayableFunction)
        m_lnkActions.Add(AddressOf LinkSegments)
        m_lnkActions.Add(AddressOf DissolvePackage)
        m_lnkActions.Add(AddressOf WriteCallGraphLog)
    End Sub

    <DebuggerStepThrough()>
    Public Shared Sub AddError(ByVal msg As String)
        Instance.Errors.Add(Compiler.BxErrorType.Error, msg)
    End Sub

    <DebuggerStepThrough()>
    Public Shared Sub AddError(ByVal formatedMessage As String, ByVal ParamArray args As Object())
        Instance.Errors.AddFormat(Compiler.BxErrorType.Error, formatedMessage, args)
    End Sub

    <DebuggerStepThrough()>
    Public Shared Sub AddWarning(ByVal msg As String)
        Instance.Errors.Add(Compiler.BxErrorType.Warning, msg)
    End Sub

    <DebuggerStepThrough()>
    Public Shared Sub AddMessage(ByVal msg As String)
        Instance.Errors.Add(Compiler.BxErrorType.Message, msg)
    End Sub

    Private Shared Function GetLibraryDirectory() As System.IO.DirectoryInfo
        Dim directoryPath As String = System.Windows.Forms.Application.StartupPath
        directoryPath = directoryPath.Substring(0, directoryPath.LastIndexOf(""))
        directoryPath = directoryPath.Substring(0, directoryPath.LastIndexOf(""))
        directoryPath = directoryPath.Substring(0, directoryPath.LastIndexOf(""))
        directoryPath = directoryPath.Substring(0, directoryPath.LastIndexOf(""))
        directoryPath = directoryPath.Substring(0, directoryPath.LastIndexOf(""))
        directoryPath &= ""
        If Not System.IO.Directory.Exists(directoryPath) Then
            Instance.Errors.Add(Compiler.BxErrorType.Error, "")
        End If
        Return New System.IO.DirectoryInfo(directoryPath)
    End Function

#End Region

#Region " Privates Properties "

    Private Delegate Sub Action()

    Private m_lnkActions As Bridalio.Shared.BxActionGroup
    Private m_config As BxLinkerConfig
    Private m_errors As New BxCompilerErrorList

    Private m_segmentsTable As BxLinkSegmentTable
    Private m_cgTable As BxCallGraphTable

#End Region

#Region " Public Properties "

    Public Property Config() As BxLinkerConfig
        Get
            Return m_config
        End Get
        Set(ByVal value As BxLinkerConfig)
            If (value Is Nothing) Then
                Throw New ArgumentNullException("")
            End If
            m_config = value
        End Set
    End Property

    Public ReadOnly Property Errors() As BxCompilerErrorList
        Get
            Return m_errors
        End Get
    End Property


#End Region

#Region " Public Functions "

    Public Function Link() As Omf51.Nodes.Omf51Module
        ' A Static local keeps its value between calls on this instance; Finally clears it.
        Static Linking As Boolean = False
        Try
            If (Linking) Then
                Throw New NotSupportedException("")
            End If
            If (m_config Is Nothing) Then
                Throw New ArgumentNullException("")
            End If
            Linking = True
            m_lnkActions.Execute()
        Catch ex As Exception
            ' Any exception from any step becomes this one error, with its message. Link then
            ' returns Nothing, because m_modul may be partial or left from an earlier run.
            Errors.Add(Compiler.BxErrorType.Error, "Linking failed due to exception: " & ex.Message)
            Return Nothing
        Finally
            Linking = False
        End Try
        Return m_modul
    End Function

#End Region

    Private Sub PerformInit()
        ' Clearing here keeps the errors and inputs of an earlier Link call out of this one.
        m_errors.Clear()
        m_moduleList.Clear()
        m_fileList.Clear()
    End Sub


    Private Sub PerformExit()

    End Sub


End Class
