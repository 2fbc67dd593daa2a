Imports Bridalio.Parser

Namespace Bridalio.MCS51.Assembler

''' <summary>
''' Klasse zur Berechnung von arithmetischen Ausdrücken
''' </summary>
Public Class ExpressionValue


    ''' <summary>
    ''' The token is required here. Line and file are read from its first terminal token, so a
    ''' nonterminal reports the position where its text begins.
    ''' </summary>
    Sub New(ByVal aParent As ExpressionValue, ByVal aType As ExpressionType, ByVal aValue As Integer, ByVal aText As String, ByVal theToken As Parser.Token)
        If theToken Is Nothing Then
            Stop
        End If
        Me.m_Token = theToken
        Dim firstToken As TerminalToken = theToken.GetFirstTerminalToken()
        If firstToken Is Nothing Then
            Stop
        End If
        Me.m_LineNumber = firstToken.Location.OriginalLineNumber
        Me.m_Filepath = firstToken.Location.OriginalFilePath
        m_Value = aValue
        m_Text = aText
        m_Typ = aType
    End Sub

    ''' <summary>
    ''' The token may be Nothing here. Then Token, Filepath and LineNumber keep their defaults of
    ''' Nothing, Nothing and 0.
    ''' </summary>
    Sub New(ByVal aType As ExpressionType, ByVal aValue As Integer, ByVal aText As String, ByVal theToken As Parser.Token)
        If theToken Is Nothing Then
        Else
            Me.m_Token = theToken
            Dim firstToken As TerminalToken = theToken.GetFirstTerminalToken()
            If firstToken Is Nothing Then
                Stop
            End If
            Me.m_LineNumber = firstToken.Location.OriginalLineNumber
            Me.m_Filepath = firstToken.Location.OriginalFilePath

        End If

        m_Typ = aType
        m_Value = aValue
        m_Text = aText

    End Sub


#Region " Interface Properties "


    Dim m_Token As Parser.Token
    ''' <summary>
    ''' Token
    ''' </summary>
    Public ReadOnly Property Token As Parser.Token
        Get
            Return m_Token
        End Get
    End Property

    <CLSCompliant(False)>
    Public Property OriginalPosition As LineFileInfo


    Dim m_Filepath As String
    ''' <summary>
    ''' Original Filepath
    ''' </summary>
    Public ReadOnly Property Filepath As String
        Get
            Return m_Filepath
        End Get
    End Property


    Dim m_Text As String
    Public ReadOnly Property Text As String
        Get
            Return m_Text
        End Get

    End Property

    Dim m_LineNumber As Integer
    Public ReadOnly Property LineNumber As Integer
        Get
            Return m_LineNumber
        End Get

    End Property

    Dim m_ColumnNumber As Integer
    Public ReadOnly Property ColumnNumber As Integer
        Get
            Return m_ColumnNumber
        End Get

    End Property

    Dim m_Typ As ExpressionType
    Public ReadOnly Property Typ As ExpressionType
        Get
            Return m_Typ
        End Get

    End Property

    Dim m_Value As Integer
    Public ReadOnly Property Value As Integer
        Get
            Return m_Value
        End Get

    End Property

    ''' <summary>
    ''' String für Text-Literale
    ''' </summary>
    Public Property StringLiteral As String

    Public Property CastToConstData As Boolean

    ''' <summary>
    ''' The definition directives set this to the symbol name as written, while the symbol table key
    ''' is the upper-cased form.
    ''' </summary>
    Public Property OrinalName As String

    Public Property PostExpression As String


#End Region


    ''' <summary>
    ''' Fabriziert eine String-Repräsentation
    ''' </summary>
    Public Overrides Function ToString() As String

        ' Prints the type name and then the value, each padded or cut to 20 characters. For
        ' example, Constant with value 255 gives "Constant" padded to 20, then "0x000000ff" padded
        ' to 20. Negative values show in two's complement, so -1 prints as 0xffffffff.
        Return LSet(System.Enum.GetName(GetType(ExpressionType), Me.m_Typ), 20) & LSet(String.Format("0x{0:x8}", Value), 20)

    End Function


    ''' <summary>
    ''' Fabriziert ein neues String-Objekt das beschreibt was die Expression ERGIBT
    ''' </summary>
    Public Function GetStringRepräsentation() As String
        ' When PostExpression is set, it takes precedence over the type.
        If PostExpression IsNot Nothing Then
            Return PostExpression

        End If

        Select Case Typ

            Case ExpressionType.UnknownIdentifier
                Return StringLiteral
            Case ExpressionType.CURRENT_ADR

                Return "$"
            Case ExpressionType.Constant, _
                ExpressionType.ConstantData, _
                ExpressionType.ADR2K, _
                ExpressionType.STACK_DOWN, _
                ExpressionType.STACK_UP, _
                 ExpressionType.aR0, _
                 ExpressionType.aR1, _
                 ExpressionType.aR2, _
                 ExpressionType.aR3, _
                 ExpressionType.aR4, _
                 ExpressionType.aR5, _
                 ExpressionType.aR6, _
                 ExpressionType.aR7, _
                ExpressionType.DATA, _
                ExpressionType.IDATA, _
                ExpressionType.XDATA, _
                ExpressionType.BIT
                ' These types print the decimal Value, so aR0 to aR7 print a number, not a
                ' register name.
                Return Value.ToString
            Case ExpressionType.Accu
                Return "Accu"
            Case ExpressionType.AtDPTR
                Return "@DPTR"
            Case ExpressionType.AtR0, _
                 ExpressionType.AtR1
                ' The digit is the enum value minus 20. This prints @R0 and @R1 only while AtR0
                ' and AtR1 have the values 20 and 21 in ExpressionType.
                Return "@R" & (CInt(Typ - 20))

            Case ExpressionType.R0, _
                ExpressionType.R1, _
                           ExpressionType.R2, _
               ExpressionType.R3, _
               ExpressionType.R4, _
               ExpressionType.R5, _
               ExpressionType.R6, _
               ExpressionType.R7

                ' In the same way, R0 to R7 must keep the enum values 4 to 11 for the digit to
                ' match the register.
                Return "R" & (CInt(Typ - 4))
            Case Else
                Return Value.ToString
        End Select
    End Function


End Class

End Namespace
