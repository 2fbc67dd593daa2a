''' <summary>
''' Stands in for the compiler's string resources (SR), which are not part of the sources. Each
''' property returns a neutral marker of its name, e.g. "[TreenodeVariableImage]", never the text.
''' </summary>
Friend NotInheritable Class SR

    Private Sub New()
    End Sub

    Private Shared Function Marker(ByVal name As String) As String
        Return "[" & name & "]"
    End Function

    Friend Shared ReadOnly Property DeclarationQuickinfoInitEnd As String
        Get
            Return Marker("DeclarationQuickinfoInitEnd")
        End Get
    End Property

    Friend Shared ReadOnly Property DeclarationQuickinfoInitStart As String
        Get
            Return Marker("DeclarationQuickinfoInitStart")
        End Get
    End Property

    Friend Shared ReadOnly Property DeclarationQuickinfoZero As String
        Get
            Return Marker("DeclarationQuickinfoZero")
        End Get
    End Property

    Friend Shared ReadOnly Property SFRConstantToLarge As String
        Get
            Return Marker("SFRConstantToLarge")
        End Get
    End Property

    Friend Shared ReadOnly Property SFRDeclarationOutOfRangeEnd As String
        Get
            Return Marker("SFRDeclarationOutOfRangeEnd")
        End Get
    End Property

    Friend Shared ReadOnly Property SFRDeclarationOutOfRangeInside As String
        Get
            Return Marker("SFRDeclarationOutOfRangeInside")
        End Get
    End Property

    Friend Shared ReadOnly Property SFRDeclarationOutOfRangeMiddle As String
        Get
            Return Marker("SFRDeclarationOutOfRangeMiddle")
        End Get
    End Property

    Friend Shared ReadOnly Property SFRDeclarationOutOfRangeOutside As String
        Get
            Return Marker("SFRDeclarationOutOfRangeOutside")
        End Get
    End Property

    Friend Shared ReadOnly Property SFRDeclarationOutOfRangeStart As String
        Get
            Return Marker("SFRDeclarationOutOfRangeStart")
        End Get
    End Property

    Friend Shared ReadOnly Property ToStringJoindeclarations As String
        Get
            Return Marker("ToStringJoindeclarations")
        End Get
    End Property

    Friend Shared ReadOnly Property TranslationUnitFullpathIsEmpty As String
        Get
            Return Marker("TranslationUnitFullpathIsEmpty")
        End Get
    End Property

    Friend Shared ReadOnly Property TranslationUnitFullpathIsNothing As String
        Get
            Return Marker("TranslationUnitFullpathIsNothing")
        End Get
    End Property

    Friend Shared ReadOnly Property TranslationunitQuickinfoDate As String
        Get
            Return Marker("TranslationunitQuickinfoDate")
        End Get
    End Property

    Friend Shared ReadOnly Property TranslationunitQuickinfoFilesize As String
        Get
            Return Marker("TranslationunitQuickinfoFilesize")
        End Get
    End Property

    Friend Shared ReadOnly Property TranslationunitQuickinfoFilesizeSuffix As String
        Get
            Return Marker("TranslationunitQuickinfoFilesizeSuffix")
        End Get
    End Property

    Friend Shared ReadOnly Property TranslationunitQuickinfoFilesizeUnit As String
        Get
            Return Marker("TranslationunitQuickinfoFilesizeUnit")
        End Get
    End Property

    Friend Shared ReadOnly Property TranslationunitQuickinfoLineNumbers As String
        Get
            Return Marker("TranslationunitQuickinfoLineNumbers")
        End Get
    End Property

    Friend Shared ReadOnly Property TranslationunitQuickinfoName As String
        Get
            Return Marker("TranslationunitQuickinfoName")
        End Get
    End Property

    Friend Shared ReadOnly Property TranslationunitQuickinfoPath As String
        Get
            Return Marker("TranslationunitQuickinfoPath")
        End Get
    End Property

    Friend Shared ReadOnly Property TranslationunitQuickinfoPubSymbols As String
        Get
            Return Marker("TranslationunitQuickinfoPubSymbols")
        End Get
    End Property

    Friend Shared ReadOnly Property TranslationunitQuickinfoTime As String
        Get
            Return Marker("TranslationunitQuickinfoTime")
        End Get
    End Property

    Friend Shared ReadOnly Property TranslationunitQuickinfoTypedefs As String
        Get
            Return Marker("TranslationunitQuickinfoTypedefs")
        End Get
    End Property

    Friend Shared ReadOnly Property TreenodeExternvariable As String
        Get
            Return Marker("TreenodeExternvariable")
        End Get
    End Property

    Friend Shared ReadOnly Property TreenodeExternvariableSelected As String
        Get
            Return Marker("TreenodeExternvariableSelected")
        End Get
    End Property

    Friend Shared ReadOnly Property TreenodeVariableImage As String
        Get
            Return Marker("TreenodeVariableImage")
        End Get
    End Property

    Friend Shared ReadOnly Property TreenodeVariableImageSelected As String
        Get
            Return Marker("TreenodeVariableImageSelected")
        End Get
    End Property
End Class
