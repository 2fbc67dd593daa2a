Imports System
Imports System.Collections.Generic
Imports System.Linq
Imports System.Text
Imports System.Text.RegularExpressions
Imports Bridalio.Software

Namespace Bridalio.Progstudio

    ''' <summary>
    ''' Ersetzt alle Befehle aus dem BX51 durch die äquivalente Befehle für den IAR51 ASM Compiler
    ''' </summary>
    ''' <remarks></remarks>
    Public Class ImportTokenReplacer
        Inherits AbstractConverter

        ''' <summary>
        ''' Regulärer Ausdruck, um Hexadezimal Zahlen im 86 Format zu matchen
        ''' </summary>
        ''' <remarks></remarks>
        Const RE_86HEX As String = "(?<!\w)(?<number>[A-Fa-f][A-Fa-f0-9]*)[Hh](?!\w)"

        ''' <summary>
        ''' Regulärer Ausdruck, um Hexadezimal Zahlen im Assembler Format zu matchen
        ''' </summary>
        ''' <remarks></remarks>
        Const RE_ASMHEX As String = "(?<!\w)\$(?<number>[A-Fa-f0-9]+)(?!\w)"

        ''' <summary>
        ''' Regulärer Ausdruck, um Dezimal Zahlen ohne Vorzeichen matchen
        ''' </summary>
        ''' <remarks></remarks>
        Const RE_DECUNSIGNED As String = "(?<!\w)\%(?<number>[0-9]+)(?!\w)"

        ''' <summary>
        ''' Regulärer Ausdruck, um Binärzahlen zu matchen
        ''' </summary>
        ''' <remarks></remarks>
        Const RE_BINARY As String = "(?<!\w)\!(?<number>[01]+)(?!\w)"

        ''' <summary>
        ''' Regulärer Ausdruck, um nummerische Identiefeier zu matchen
        ''' </summary>
        ''' <remarks>Numbers (10, 0FFH, 101b) are no identifiers and are not matched.</remarks>
        Const RE_NUMIDENTIFIER As String = "(?<!\w)(?![0-9][0-9A-Fa-f]*[Hh](?!\w)|[01]+[Bb](?!\w))(?<identifier>[0-9]+[A-Za-z_]\w*)(?!\w)"

        ''' <summary>
        ''' Regulärer Ausdruck der den Regionsbeginn '#if' und das Ende '#end' markiert (BX51)
        ''' </summary>
        ''' <remarks></remarks>
        Const RE_REGION As String = "(?<!\w)#(?<id>if|end)(?!\w)"

        ''' <summary>
        ''' Regulärer Ausdruck, der eine Konstante herausfiltert, die in Großbuchstaben enden muss
        ''' </summary>
        ''' <remarks></remarks>
        Const RE_CONSTANTUPPERCASE As String = "(?<!\w)(?<keyword>aR[0-7]|using|fix|mod|and|andalso|or|orelse|xor|elseif|step|while|until|do|loop)(?!\w)"

        Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Konvertier Tokens
        ''' </summary>
        ''' <param name="Content"></param>
        ''' <remarks></remarks>
        Private Sub ConvertTokens(ByVal Content As FileContent)
            ' Holds the line of the last EJECT token and starts at -1, so no line is treated as
            ' handled at first.
            Dim lastLine As Integer = -1
            For index As Integer = 0 To Content.Tokens.Count - 1

                ' Once an EJECT token is found, every later token on that line is skipped and left
                ' as it is. Earlier tokens of the line were already converted.
                If Content.Tokens(index).Line = lastLine Then Continue For

                'Zeilen, die ausschließlich 'EJECT ' enthalten, werden gelöscht
                ' (the token is dropped; the line stays, empty, so later lines keep their numbers)
                If Content.Tokens(index).Type = TokenType.Other AndAlso _
                    Content.Tokens(index).Text.ToUpper.Equals("EJECT") Then
                    lastLine = Content.Tokens(index).Line
                    Content.Tokens(index).Text = String.Empty
                    Continue For
                Else
                    Select Case Content.Tokens(index).Type
                        ' Only Other and Label tokens are rewritten; every other type passes
                        ' through unchanged. The steps below run in order, each on the result of
                        ' the previous one. Per step, "FFh" becomes "0FFH" (only when the number
                        ' starts with a letter, so "0FFh" is left alone), "$1F" becomes "01FH",
                        ' "%12" becomes "12", "!101" becomes "101b" and "3ab" becomes "_AT_3ab".
                        Case TokenType.Other, TokenType.Label 'Zeichenketten werden konvertiert

                            'Konvertierung von hexadezimalen Zahlen vom Format <Zahl>h in 0<Zahl>h
                            Content.Tokens(index).Text = _
                                System.Text.RegularExpressions.Regex.Replace( _
                                    Content.Tokens(index).Text, _
                                    ImportTokenReplacer.RE_86HEX, _
                                    "0${number}H", _
                                    RegexOptions.Compiled)

                            'Konvertierung von hexadezimalen Zahlen-Konstanten vom Format $<Zahl> in 0<Zahl>h
                            Content.Tokens(index).Text = _
                                System.Text.RegularExpressions.Regex.Replace( _
                                    Content.Tokens(index).Text, _
                                    ImportTokenReplacer.RE_ASMHEX, _
                                    "0${number}H", _
                                    RegexOptions.Compiled)

                            'Konvertierung von dezimalen Zahlen mit vorzeichen %<Zahl>
                            Content.Tokens(index).Text = _
                                System.Text.RegularExpressions.Regex.Replace( _
                                    Content.Tokens(index).Text, _
                                    ImportTokenReplacer.RE_DECUNSIGNED, _
                                    "${number}", _
                                    RegexOptions.Compiled)

                            'Konvertierung von binären Zahlen mit !<Zahl>b zu <Zahl>b
                            Content.Tokens(index).Text = _
                                System.Text.RegularExpressions.Regex.Replace( _
                                    Content.Tokens(index).Text, _
                                    ImportTokenReplacer.RE_BINARY, _
                                    "${number}b", _
                                    RegexOptions.Compiled)

                            'Konvertierung der Regionsbegrenzung #if und #end des BX51
                            Content.Tokens(index).Text = _
                                System.Text.RegularExpressions.Regex.Replace( _
                                    Content.Tokens(index).Text, _
                                    ImportTokenReplacer.RE_REGION, _
                                    AddressOf RegexEvaluatorCircularIf, _
                                    RegexOptions.Compiled)

                            'Konvertierung des Identifiers, der mit einer Zahl beginnt
                            Content.Tokens(index).Text = _
                                System.Text.RegularExpressions.Regex.Replace( _
                                    Content.Tokens(index).Text, _
                                    ImportTokenReplacer.RE_NUMIDENTIFIER, _
                                    "_AT_${identifier}", _
                                    RegexOptions.IgnoreCase Or RegexOptions.Compiled)


                            'Konvertierung von Konstanten, die in Großbuchstaben stehen müssen
                            Content.Tokens(index).Text = _
                                System.Text.RegularExpressions.Regex.Replace( _
                                    Content.Tokens(index).Text, _
                                    ImportTokenReplacer.RE_CONSTANTUPPERCASE, _
                                    Function(m As Match) m.Groups("keyword").Value.ToUpper(), _
                                    RegexOptions.IgnoreCase Or RegexOptions.Compiled)

                    End Select
                End If
            Next
        End Sub


        ''' <summary>
        ''' Token texts are overwritten in place, file by file.
        ''' </summary>
        Public Overrides Sub ConvertAllContents(ByVal contents As FileContentCollection)
            For Each File As FileContent In contents
                ConvertTokens(File)
            Next
        End Sub

        ''' <summary>
        ''' Wird bei der Konvertierung von #if (bzw. elseif) und #end (bzw end elseif) durch die RegularExpression aufgerufen
        ''' </summary>
        ''' <param name="match">Gefundener Treffer, der konvertiert werden soll</param>
        ''' <returns> zu ersetzenden Text zurück</returns>
        Private Function RegexEvaluatorCircularIf(ByVal match As Match) As String
            ' RE_REGION is matched without IgnoreCase, so only lower-case "#if" and "#end" reach
            ' this function.
            Dim ExpressionMatch As String = match.Value

            'Suchen von if im Ausdruck
            If System.Text.RegularExpressions.Regex.IsMatch(ExpressionMatch, "(?<=#)(if)") Then
                Return ExpressionMatch
            End If

            'Suchen von elseif im Ausdruck
            If System.Text.RegularExpressions.Regex.IsMatch(ExpressionMatch, "(?<=#end) (elseif)") Then
                Return ExpressionMatch
            End If

            'Suchen von elseif im Ausdruck
            If System.Text.RegularExpressions.Regex.IsMatch(ExpressionMatch, "(?<=#)(elseif)") Then
                Return ExpressionMatch
            End If

            'suchen von end im Ausdruck
            If System.Text.RegularExpressions.Regex.IsMatch(ExpressionMatch, "(?<=#)(end) (elseif)") Then
                Return ExpressionMatch
            End If

            ' "#if" returns unchanged through the first check, and "#end" becomes "END#end".
            Return "END" & ExpressionMatch
        End Function
    End Class

    ''' <summary>
    ''' Ersetzt Spezielle Zeichen (Umlaute usw..)
    ''' </summary>
    ''' <remarks></remarks>
    Public Class SpecialCharReplacer
        Inherits AbstractConverter

        ''' <summary>
        ''' Alle Zeichen, die aus dem definierten Bereich herausfallen werden durch <code>ReplaceExpressionCharsBytes</code> ersetzt
        ''' </summary>
        ''' <remarks></remarks>
        Const REGEX_CHARS As String = "[^\u0020\u0022\u0023\u0024\u0027-\u005A\u005E-\u005F\u0061-\u007A\u00B2\u00B3\u00B5\u00C0-\u00FF]"

        Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Iteriert über die Tokens aller Dateien
        ''' </summary>
        ''' <param name="Content">Datei-Container der Datei</param>
        ''' <remarks></remarks>
        Private Sub ConvertTokens(ByVal Content As FileContent)
            Dim lastLine As Integer = -1
            For index As Integer = 0 To Content.Tokens.Count - 1

                ' Same skip rule as in ImportTokenReplacer, but here the line is marked by an
                ' Other token that is exactly "END" in any case. That token becomes a comment and
                ' the rest of its line is left untouched.
                If Content.Tokens(index).Line = lastLine Then Continue For

                Select Case Content.Tokens(index).Type
                    ' Characters outside REGEX_CHARS include ! % & [ \ ] ` { | } ~ and all control
                    ' characters. "@" (U+0040) lies in the ' to Z range and stays.
                    Case TokenType.Other, TokenType.Label
                        If Content.Tokens(index).Type = TokenType.Other AndAlso _
                            Content.Tokens(index).Text.ToUpper.Equals("END") Then
                            'Zeilen, die ausschließlich 'end' enthalten, sind Kommentare
                            Content.Tokens(index).Text = "; " & Content.Tokens(index).Text
                            lastLine = Content.Tokens(index).Line
                            ' Continue For also skips the umlaut and single-letter steps below for
                            ' this token.
                            Continue For
                        Else
                            'Ersetzung von allen Zeichenketten durch Bytes, das zeichen vor dem Bytesymbol ist das zu ersetzende Zeichen
                            Content.Tokens(index).Text = Regex.Replace(Content.Tokens(index).Text, SpecialCharReplacer.REGEX_CHARS, AddressOf ReplaceExpressionCharsBytes, RegexOptions.Compiled)
                        End If

                    Case TokenType.Backslash
                        ' Zeilen, die NUR mit einem '\' enden, werden als Kommentar interpretiert
                        ' Entferne alle Tokens bis zum Anfang der Zeile
                        Dim tokens As List(Of ImportToken) = GetPreceedingTokensOfSameLine(Content, index)
                        ' GetPreceedingTokensOfSameLine returns the nearest token first, so
                        ' walking from the end starts at the first token of the line. Only the
                        ' first EJECT from the line start is commented out, and the backslash
                        ' token itself stays as it is.
                        Dim found As Boolean = False
                        For x As Integer = tokens.Count - 1 To 0 Step -1
                            If tokens(x).Type = TokenType.Other AndAlso _
                                tokens(x).Text.ToUpper.Equals("EJECT") Then
                                'Kommentar einfügen
                                tokens(x).Text = "; " & tokens(x).Text
                                found = True
                                Exit For
                            End If
                        Next
                        ' Without an EJECT before it on the line, the backslash token itself
                        ' becomes the comment "; \".
                        If Not found Then
                            ' Wenn schon noch keine EJECT-Anweisung vorhandn war, füge einfach einen Kommentar
                            ' ein, der aus einem \ besteht.
                            Content.Tokens(index).Text = "; \"
                        End If
                End Select

                'Alle Umlaute werden in große Buchstaben verwandelt
                Content.Tokens(index).Text = _
                    System.Text.RegularExpressions.Regex.Replace( _
                        Content.Tokens(index).Text, _
                        "([öäü])", _
                        Function(m As Match) m.Value.ToUpper(), _
                        RegexOptions.IgnoreCase Or RegexOptions.Compiled)
                ' The inline (?-i:...) keeps this match case-sensitive despite IgnoreCase. The
                ' text quote, comma, underscore, quote, when not preceded by a word character,
                ' becomes "A_PHI",_\ with its leading quote.
                Content.Tokens(index).Text = _
                            System.Text.RegularExpressions.Regex.Replace( _
                                Content.Tokens(index).Text, _
                                "(?-i:(?<![\wa-zöäü])"",_\"")", _
                                """A_PHI"",_\", _
                                RegexOptions.IgnoreCase Or RegexOptions.Compiled)
                ' With IgnoreCase, lower-case letters and öäü match here as well. Each single
                ' letter not followed by a word character is handed to ReplaceSingleChar.
                Content.Tokens(index).Text = _
                            System.Text.RegularExpressions.Regex.Replace( _
                                Content.Tokens(index).Text, _
                                "([A-ZÖÄÜ](?!\w|_))", _
                                AddressOf ReplaceSingleChar, _
                                RegexOptions.IgnoreCase)

            Next
        End Sub

        ''' <summary>
        ''' Liefert die vorhergehenden Tokens, die zur gleichen Zeile gehören oder Lehrzeichen sind
        ''' </summary>
        ''' <remarks>
        ''' Berücksichtigt auch Tokens, die am gleichen Offset liegen, besonders interessant, wenn die Tokens durch
        ''' Makros ausgetauscht/erweitert werden.
        ''' </remarks>
        Private Function GetPreceedingTokensOfSameLine(ByVal fileContent As FileContent, ByVal index As Integer) As List(Of ImportToken)
            ' Walks backwards from index - 1 and stops at the first token on another line. Only
            ' Line is compared. The list is empty when index is 0 or the previous token lies on a
            ' different line.
            Dim tokens As New List(Of ImportToken)
            Dim line As Integer = fileContent.Tokens(index).Line
            For x As Integer = index - 1 To 0 Step -1
                If fileContent.Tokens(x).Line <> line Then Exit For
                tokens.Add(fileContent.Tokens(x))
            Next
            Return tokens
        End Function

        ''' <summary>
        ''' Ersetzt ein einzelnes gefundenes Zeichen
        ''' </summary>
        ''' <param name="match">Treffer, welcher über eine Regular Expression gefunden wurde</param>
        ''' <returns> zu ersetzenden Ausdruck zurück</returns>
        Private Function ReplaceSingleChar(ByVal match As Match) As String
            Dim result As String
            Dim value As String = match.Value
            Select Case value
                Case ""
                    result = ""
                Case ""
                    result = ""
                Case ""
                    result = ""
                Case ""
                    result = ""
                Case ""
                    result = ""
                Case ""
                    result = ""
                Case Else
                    ' Any other letter stays as it is.
                    result = value
            End Select
            Return result
        End Function

        Public Overrides Sub ConvertAllContents(ByVal contents As FileContentCollection)
            For Each Content As FileContent In contents
                'Konvertierung der Tokens
                ConvertTokens(Content)
            Next
        End Sub

        ''' <summary>
        ''' Wird zur Konvertierung der Umlaute verwendet
        ''' </summary>
        ''' <param name="match">Treffer, welcher über eine Regular Expression gefunden wurde</param>
        ''' <returns> zu ersetzenden Ausdruck zurück</returns>
        Private Function ReplaceExpressionCharsBytes(ByVal match As Match) As String
            ' Returns "${0x" followed by the hexadecimal character code from AscW and a closing
            ' brace. For example, "!" (code 33) gives "${0x21}" and a tab gives "${0x9}".
            Return "${0x" & Hex(AscW(match.Value)) & "}"
        End Function
    End Class

    Public Class BxProgStudioASTView
        Inherits Compiler.BxASTView

        Public Function GetProgStudioInstance() As BxProgStudio
            Return TryCast(TopLevelControl, BxProgStudio)
        End Function

        Private Sub UpdateIncludeDirs()
            Dim progstudio As BxProgStudio = TryCast(TopLevelControl, BxProgStudio)
            If (progstudio IsNot Nothing) Then
                ' The settings list is copied first, so unescaping the paths does not write back
                ' into the stored settings.
                Dim Items As List(Of String) = New List(Of String)(Settings.ProgStudio.Compiler.IncludeDirs)
                For x As Integer = 0 To Items.Count - 1
                    Items(x) = progstudio.Projectmanager1.UnescapePath(Items(x))
                Next
                ' The shared compiler's include directories are replaced, not merged, on every
                ' call. Nothing changes when the view is not hosted in a BxProgStudio.
                Bridalio.Compiler.BxCompiler.Singleton.AdditionalIncludeDirectories.Clear()
                Bridalio.Compiler.BxCompiler.Singleton.AdditionalIncludeDirectories.AddRange(Items.ToArray)
            End If
        End Sub

        Public Sub UpdateContent(ByVal path As String, ByVal content As String)
            Dim extension As String = IO.Path.GetExtension(path)
            ' Only .c files, compared without regard to case, are compiled; any other extension
            ' makes the call do nothing. Include directories are set before Run because the
            ' compiler instance is shared.
            If extension.Equals(".c", StringComparison.InvariantCultureIgnoreCase) Then
                UpdateIncludeDirs()
                Dim instance As Compiler.BxCompiler = Compiler.BxCompiler.Singleton
                instance.Run(path, content)

                Dim st As Compiler.AST.BxAstTranslationUnit = instance.AbstractSyntaxTree
                Dim progstudioInstance As BxProgStudio = TryCast(TopLevelControl, BxProgStudio)
                ' Without a hosting BxProgStudio the method returns before SetTranslationUnit, so
                ' the shown tree stays as it was.
                If progstudioInstance Is Nothing Then Return
                ' The error list is cleared on every run, but errors are added only when the
                ' project manager has an active system. Each entry is tagged with that system
                ' node's Name.
                progstudioInstance.WindowErrors.List.ClearAllEntrys()
                If progstudioInstance IsNot Nothing AndAlso progstudioInstance.Projectmanager1.ActiveSystem IsNot Nothing Then
                    For Each item As Compiler.BxCompilerErrorItem In instance.ErrorList
                        progstudioInstance.WindowErrors.List.AddItem(item, progstudioInstance.Projectmanager1.ActiveSystem.Name)
                    Next
                    ' The error window is opened only when errors were listed; it is never closed
                    ' here.
                    If progstudioInstance.WindowErrors.List.Errorcount > 0 Then
                        progstudioInstance.WindowErrors.Open()
                    End If
                End If
                SetTranslationUnit(st)
            End If
        End Sub


        Protected Overrides Sub OnRefreshButton_Click(ByVal sender As Object, ByVal e As System.EventArgs)
            Dim progstudioInstance As BxProgStudio = TryCast(TopLevelControl, BxProgStudio)
            If progstudioInstance IsNot Nothing Then
                ' Compiles the active editor's current text under its file name. With no active
                ' editor nothing happens.
                Dim editorView As Bridalio.Shared.IEditor = progstudioInstance.EditorInfo.ActiveEditor
                If editorView IsNot Nothing Then
                    UpdateContent(editorView.FileName, editorView.Text)
                End If
            End If
        End Sub

    End Class

    ''' <summary>
    ''' Wrapperklasse für IBuildOutput aus einem Compileroutput
    ''' </summary>
    <CLSCompliant(False)>
    Public Class BuildOutputWrapperForC
        Implements Bridalio.MCS51.Assembler.IBuildOutput
        Private mOMF As Compiler.Omf51.Nodes.Omf51Module
        Private mDebugSymbols As MCS51.Assembler.DebugSymbolLookupTable = New MCS51.Assembler.DebugSymbolLookupTable
        Private mDebugInfo As MCS51.Assembler.DebugInfoCollection = New MCS51.Assembler.DebugInfoCollection
        Private mCodeSegment As MCS51.Assembler.CodeSegment
        Private mSuccess As Boolean
        ''' <summary>
        ''' Starts empty, and nothing in this class adds to it.
        ''' </summary>
        Private mCustomCycleTimes As New Dictionary(Of Integer, Integer)

        ''' <summary>
        ''' Liefert das Codesegment
        ''' </summary>
        Public ReadOnly Property CodeSegment() As MCS51.Assembler.CodeSegment Implements Bridalio.MCS51.Assembler.IBuildOutput.CodeSegment
            Get
                Return mCodeSegment
            End Get
        End Property

        Public ReadOnly Property CustomCycleTimes() As Dictionary(Of Integer, Integer) Implements Bridalio.MCS51.Assembler.IBuildOutput.CustomCycleTimes
            Get
                Return mCustomCycleTimes
            End Get
        End Property


        Public ReadOnly Property DebugLineSymbol() As Bridalio.MCS51.Assembler.DebugInfoCollection Implements Bridalio.MCS51.Assembler.IBuildOutput.DebugLineSymbol
            Get
                Return mDebugInfo
            End Get
        End Property


        Public ReadOnly Property DebugSymbols() As Bridalio.MCS51.Assembler.DebugSymbolLookupTable Implements Bridalio.MCS51.Assembler.IBuildOutput.DebugSymbols
            Get
                Return mDebugSymbols
            End Get
        End Property


        Public ReadOnly Property Success() As Boolean Implements Bridalio.MCS51.Assembler.IBuildOutput.Success
            Get
                Return mSuccess
            End Get
        End Property

        ''' <summary>
        ''' A wrapper made this way reports Success False and has no code segment.
        ''' </summary>
        Public Sub New()
            mSuccess = False
        End Sub

        ''' <summary>
        ''' Dubliziert die Symbols aus dem Assembler
        ''' </summary>
        ''' <param name="omfFile"></param>
        ''' <param name="codeSegment"></param>
        Private Sub MyCollectSymbols(ByVal omfFile As Compiler.Omf51.Nodes.Omf51Module, ByVal codeSegment As MCS51.Assembler.CodeSegment)

        End Sub

        ''' <summary>
        ''' Erstellt ein Wrapperobjekt, das Informationen in Form des IBuildOutput liefert
        ''' </summary>
        ''' <param name="omf">OMf51-Objekt, das konvertiert werden soll</param>
        ''' <remarks>Deckt lediglich alle Sachen ab, die aktuell im Progstudio erforderlich sind.</remarks>
        Public Sub New(ByVal omf As Compiler.Omf51.Nodes.Omf51Module)
            If omf Is Nothing Then Throw New ArgumentNullException("omf")
            ' A relocatable module is not placed into memory: Success stays False, CodeSegment
            ' stays Nothing and the debug collections stay empty.
            If omf.IsRelocateable Then
                mSuccess = False
                Return
            End If
            mOMF = omf
            ' Image of 65535 bytes, all preset to 0xFF, so any address that no segment writes
            ' reads as 0xFF.
            Dim content As Byte() = Bridalio.Shared.Utitilities.BxArrayUtil.CreateArray(Of Byte)(65535, CType(255, Byte))
            For Each segment As Compiler.Omf51.Nodes.Omf51SegmentItem In omf.Segments
                Dim segCont As Compiler.Omf51.Nodes.Omf51Content = segment.GetContent
                ' Segments without content are skipped. A content without a code lookup table is
                ' still copied, just without debug entries.
                If segCont Is Nothing Then Continue For
                ' Absolute start of this content is the segment offset plus the content offset.
                ' For example, 0x100 + 0x10 writes from 0x110, and a lookup entry at offset 4 maps
                ' to address 0x114.
                Dim byteOffset As Integer = segment.Offset + segCont.Offset
                segCont.CopyTo(content, byteOffset)
                Dim lookup As Compiler.Omf51.Nodes.BxOmf51CodeLookup = segCont.GetCodeLookupTable
                If lookup Is Nothing Then Continue For
                For Each entry As Compiler.Omf51.Nodes.BxOmf51CodeLookupItem In lookup
                    Dim entryStub As New MCS51.Assembler.DebugInfoEntry( _
                        byteOffset + entry.Offset, _
                        omf.FileLookup.GetPath(entry.FileID), _
                        entry.Line, _
                        entry.Column, _
                        entry.Length, _
                        True, _
                        False, _
                        False, _
                        False)
                    mDebugInfo.Add(entryStub)
                Next entry
            Next segment
            ' After a successful wrap the symbol table always holds exactly this one entry.
            mDebugSymbols.Add("DUMMY", New Bridalio.MCS51.Assembler.MemorySymbol("R0", Bridalio.MCS51.Assembler.MemorySegment.Data, &HE0))
            mSuccess = True

            ' Created only after every segment has been copied into the image.
            mCodeSegment = New MCS51.Assembler.CodeSegment(content)
        End Sub
    End Class

End Namespace
