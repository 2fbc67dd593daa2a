Namespace Bridalio.Progstudio

    ''' <summary>
    ''' The element and attribute names of the system file.
    ''' </summary>
    Partial Public Class BxSystemXmlImExport

        Private Const ELEMENT_SYSTEM As String = "Systems"
        Private Const ELEMENT_SYSTEM_FOLDER_NAME As String = "System"
        Private Const ELEMENT_PROJECT_FOLDER_NAME As String = "Project"
        Private Const ELEMENT_CONFIG As String = "Config"
        Private Const ELEMENT_OUT_FILE_NODE As String = "Out"
        Private Const ELEMENT_DOC_FILE_NODE As String = "Doc"
        Private Const ELEMENT_SRC_FILE_NODE As String = "Source"
        Private Const ELEMENT_FOLDER_NODE As String = "Folder"
        Private Const ELEMENT_FILE_NODE As String = "File"
        Private Const ELEMENT_NAME As String = "Name"
        Private Const ELEMENT_EXPANDED As String = "Expanded"
        Private Const ELEMENT_VALUE As String = "Value"
        Private Const ELEMENT_INCLUDE_FILE_PATH As String = "include_file_path"
        Private Const ELEMENT_ADD_INCLUDE_FILE As String = "AddIncludeFile"
        Private Const ELEMENT_C_SYSTEM As String = "CSystem"
        Private Const ELEMENT_FREQUENCY As String = "Frequency"
        Private Const ELEMENT_FREQUENCY_DIVIDER As String = "FrequencyDivider"
        Private Const ELEMENT_CREATE_LIBRARY As String = "CreateLibrary"
        Private Const ELEMENT_USED_COMPILER As String = "UsedCompiler"
        Private Const ELEMENT_XDATA_INITIALISATION_FILE As String = "XDataInitialisationFile"
        Private Const ELEMENT_USE_XDATA_INITIALISATION_FILE As String = "UseXDataInitialisationFile"
        Private Const ELEMENT_MEMORY_SIZE As String = "MemorySize"
        Private Const ELEMENT_CREATE_CALLGRAPH_LOG_FILE As String = "CreateCallGraphLogFile"
        Private Const ELEMENT_XRAM_OFFSET As String = "XRamOffset"
        Private Const ELEMENT_XRAM_SIZE As String = "XRamSize"
        Private Const ELEMENT_BX_C51_ABORT_LEVEL As String = "BxC51AbortLevel"
        Private Const ELEMENT_SDCC_LINKER_FILE As String = "SdccLinkerArguments"
        Private Const ELEMENT_OVERWRITES_ENABLED As String = "OverwritesEnabled"
        Private Const ELEMENT_CODE_SEGMENTS_OVERWRITES As String = "CodeSegmentOverwrites"
        Private Const ELEMENT_CREATE_PREPROZESSOR_OUTPUT As String = "CreatePreprocessorOutput"
        Private Const ELEMENT_CREATE_MACRO_DUMP As String = "CreateMacroDump"
        Private Const ELEMENT_CREATE_DUMP_GOLDPARSER As String = "CreateGoldparserDump"
        Private Const ELEMENT_C51_DEBUG_FLAG As String = "C51DebugFlag"
        Private Const ELEMENT_BL51_NO_DEFAULT_LIBS As String = "BL51NoDefaultLibs"
        Private Const ELEMENT_DO_NOT_SHOW_WARNINGS As String = "DoNotShowWarnings"
        Private Const ELEMENT_CREATE_PPOUT As String = "BxAsmPPOut"

        ''' <summary>File names of the system files.</summary>
        Private NotInheritable Class Config
            Public Const SystemFileExtension As String = ".bsf"

            Private Sub New()
            End Sub
        End Class

    End Class

End Namespace
