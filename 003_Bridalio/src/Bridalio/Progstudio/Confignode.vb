Namespace Bridalio.Progstudio

    ''' <summary>
    ''' Settings node of a project. Its four child nodes sit at fixed positions (0 frequency, 1
    ''' divider, 2 memory, 3 external RAM), and several properties read them by index.
    ''' </summary>
    Public Class Confignode : Inherits BaseNode

        Private m_CreateLibrary As Boolean
        Private m_CreateCallGraph As Boolean
        Private m_createPreprozessorOut As Boolean
        Private m_DoNotShowWarnings As Boolean

        Private m_createPreprocessorMacroDump As Boolean
        Private m_CreateGoldparserDump As Boolean

        Private m_AbortLevel As Integer

        Private m_UsedCompiler As BxCompilerType
        ''' <summary>
        ''' On by default, so a new config node builds with the debug flag set unless it is cleared.
        ''' </summary>
        Private m_CreateDebugFlag As Boolean = True

        Private m_BL51NoDefaultLibs As Boolean = True

        Private m_AsmPPOut As Boolean

        Private m_OverwritesEnabled As Boolean


        Private m_SdccLinkerArguments As String = String.Empty

        Private m_CodeSegementOverwrites As String = String.Empty


        Private m_XDataInitializationFile As String

        Private m_UseXDataInitializationFile As Boolean


        Public Property XDataInitializationFile As String
            Get
                Return m_XDataInitializationFile
            End Get
            Set(value As String)
                If m_XDataInitializationFile = value Then
                    Return
                End If

                m_XDataInitializationFile = value

            End Set
        End Property

        Public Property UseXDataInitializationFile As Boolean
            Get
                Return m_UseXDataInitializationFile
            End Get
            Set(value As Boolean)
                If m_UseXDataInitializationFile = value Then
                    Return
                End If

                m_UseXDataInitializationFile = value

            End Set
        End Property

        Public Property BxAsmPPOut As Boolean
            Get
                Return m_AsmPPOut
            End Get
            Set(ByVal value As Boolean)
                m_AsmPPOut = value
            End Set
        End Property

        Public Property BL51NoDefaultLibs As Boolean
            Get
                Return Me.m_BL51NoDefaultLibs
            End Get
            Set(ByVal value As Boolean)
                m_BL51NoDefaultLibs = value
            End Set
        End Property

        Public Property C51DebugFlag As Boolean
            Get
                Return Me.m_CreateDebugFlag
            End Get
            Set(ByVal value As Boolean)
                m_CreateDebugFlag = value
            End Set
        End Property

        Public Property OverwritesEnabled As Boolean
            Get
                Return Me.m_OverwritesEnabled
            End Get
            Set(ByVal value As Boolean)
                Me.m_OverwritesEnabled = value
            End Set
        End Property

        Public Property SdccLinkerArguments As String
            Get
                Return Me.m_SdccLinkerArguments
            End Get
            Set(value As String)
                ' Nothing is ignored and the previous value stays, so this property never returns
                ' Nothing.
                If value Is Nothing Then
                    Return
                End If

                Me.m_SdccLinkerArguments = value
            End Set
        End Property

        Public Property CodeSegementOverwrites As String
            Get
                Return m_CodeSegementOverwrites
            End Get
            Set(value As String)
                ' Nothing is ignored, so this string starts empty and never becomes Nothing.
                If value Is Nothing Then
                    Return
                End If

                m_CodeSegementOverwrites = value
            End Set
        End Property

        Public Sub New()
            MyBase.New()

            ' The label is set here, so the node has its localized text from creation on.
            RefreshProjectLabel()

            Me.ImageKey = "ConfigFile.ico"
            Me.SelectedImageKey = Me.ImageKey

            ' The order of this array fixes the child indices that Frequency, FrequencyDivider,
            ' MemorySize and XRamSegment cast by. Reordering it makes those casts throw
            ' InvalidCastException.
            Me.Nodes.AddRange(New TreeNode() {New Frequencynode, New Factornode(), New Memorynode(), New XRamNode()})

            Me.Locked = True
            Me.Readonly = True
        End Sub

        Public Overrides Sub RefreshProjectLabel()
            Me.Text = Localizer.StringProvider.Strings.Common.Config
        End Sub


        Public Property BxC51AbortLevel As Integer
            Get
                Return Me.m_AbortLevel
            End Get
            Set(ByVal value As Integer)
                Me.m_AbortLevel = value
            End Set
        End Property


        Public Property UsedCompiler As BxCompilerType
            Get
                Return Me.m_UsedCompiler
            End Get
            Set(ByVal value As BxCompilerType)
                Me.m_UsedCompiler = value
            End Set
        End Property

        Public Property CreateGoldparserDump As Boolean
            Get
                Return Me.m_CreateGoldparserDump
            End Get
            Set(ByVal value As Boolean)
                Me.m_CreateGoldparserDump = value
            End Set
        End Property

        Public Property CreateDumpOfAllPreprocessorMacros As Boolean
            Get
                Return Me.m_createPreprocessorMacroDump
            End Get
            Set(ByVal value As Boolean)
                Me.m_createPreprocessorMacroDump = value
            End Set
        End Property


        Private ReadOnly Property XRamSegment As XRamNode
            Get
                ' Index 3 holds only because of the order in the constructor.
                Return CType(Me.Nodes(3), XRamNode)
            End Get
        End Property


        Public Property XRamOffset As Integer
            Get
                Return Me.XRamSegment.XRamOffset
            End Get
            Set(value As Integer)
                Me.XRamSegment.XRamOffset = value
            End Set
        End Property

        Public Property XRamSize As Integer
            Get
                Return Me.XRamSegment.XRamSize
            End Get
            Set(value As Integer)
                Me.XRamSegment.XRamSize = value
            End Set
        End Property

        Public Property DoNotShowWarnings As Boolean
            Get
                Return Me.m_DoNotShowWarnings
            End Get
            Set(ByVal value As Boolean)
                Me.m_DoNotShowWarnings = value
            End Set
        End Property


        Public Property CreatePreprozessorOutput As Boolean
            Get
                Return Me.m_createPreprozessorOut
            End Get
            Set(ByVal value As Boolean)
                Me.m_createPreprozessorOut = value
            End Set
        End Property

        Public ReadOnly Property CycleFrequency As Double
            Get
                ' The cycle rate is the clock divided by the divider, e.g. 12000000 / 12 =
                ' 1000000. VB "/" gives a Double, so a divider of 0 yields Infinity or NaN instead
                ' of an exception.
                Return Me.Frequency / Me.FrequencyDivider
            End Get
        End Property

        ''' <summary>
        ''' The frequency of the hardware
        ''' </summary>
        ''' <value>The frequency.</value>
        Public Property Frequency As Double
            Get
                Return CType(Me.Nodes.Item(0), Frequencynode).Value
            End Get
            Set(ByVal Value As Double)
                CType(Me.Nodes.Item(0), Frequencynode).Value = Value
            End Set
        End Property

        Public Property FrequencyDivider As Integer
            Get
                Return CType(Me.Nodes.Item(1), Factornode).Value
            End Get
            Set(ByVal Value As Integer)
                CType(Me.Nodes.Item(1), Factornode).Value = Value
            End Set
        End Property

        Public Property MemorySize As Integer
            Get
                Return CType(Me.Nodes.Item(2), Memorynode).Value
            End Get
            Set(ByVal Value As Integer)
                CType(Me.Nodes.Item(2), Memorynode).Value = Value
            End Set
        End Property

        Public Property CreateLibrary As Boolean
            Get
                Return Me.m_CreateLibrary
            End Get
            Set(ByVal value As Boolean)
                Me.m_CreateLibrary = value
            End Set
        End Property

        Public Property CreateCallGraphLogFile As Boolean
            Get
                Return Me.m_CreateCallGraph
            End Get
            Set(ByVal value As Boolean)
                Me.m_CreateCallGraph = value
            End Set
        End Property


        ''' <summary>
        ''' Copies settings onto another node one by one. A setting is carried over only if it has a
        ''' line here, so each new property needs one. Nothing else is copied.
        ''' </summary>
        Public Sub ApplyAllSettingsTo(ByVal anotherNode As Confignode)
            anotherNode.BL51NoDefaultLibs = Me.BL51NoDefaultLibs
            anotherNode.BxAsmPPOut = Me.BxAsmPPOut
            anotherNode.BxC51AbortLevel = Me.BxC51AbortLevel
            anotherNode.C51DebugFlag = Me.C51DebugFlag
            anotherNode.CodeSegementOverwrites = Me.CodeSegementOverwrites
            anotherNode.CreateCallGraphLogFile = Me.CreateCallGraphLogFile
            anotherNode.CreateDumpOfAllPreprocessorMacros = Me.CreateDumpOfAllPreprocessorMacros
            anotherNode.CreateGoldparserDump = Me.CreateGoldparserDump
            anotherNode.CreateLibrary = Me.CreateLibrary
            anotherNode.CreatePreprozessorOutput = Me.CreatePreprozessorOutput
            anotherNode.DoNotShowWarnings = Me.DoNotShowWarnings
            ' This writes the value into the target's own child node. The target's child nodes
            ' stay where they are.
            anotherNode.Frequency = Me.Frequency
            anotherNode.FrequencyDivider = Me.FrequencyDivider
            anotherNode.SdccLinkerArguments = Me.SdccLinkerArguments
            anotherNode.UsedCompiler = Me.UsedCompiler
            anotherNode.XRamOffset = Me.XRamOffset
            anotherNode.XRamSize = Me.XRamSize
            anotherNode.OverwritesEnabled = Me.OverwritesEnabled
            anotherNode.XDataInitializationFile = Me.XDataInitializationFile
            anotherNode.UseXDataInitializationFile = Me.UseXDataInitializationFile

            anotherNode.MemorySize = Me.MemorySize
        End Sub


    End Class

End Namespace
