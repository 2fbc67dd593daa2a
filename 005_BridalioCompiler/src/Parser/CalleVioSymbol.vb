Imports System.Text

Namespace Parser

    ''' <summary>
    ''' Grammar symbol whose equality depends on name and kind only.
    ''' </summary>
    Public Class CalleVioSymbol
        Private Const specials As String = "|-+*?()[]}<>!\x0022"

        ' only used internally to access rules through this index
        Private m_tableIndex As Integer

        ' the name of the symbol
        Private m_Name As String

        ' kind of the symbol
        Private m_kind As CalleVioSymbolType

        ' constructors
        Friend Sub New(ByVal tableIndex As Integer, ByVal name As String, ByVal kind As CalleVioSymbolType)
            m_tableIndex = tableIndex
            m_Name = name
            m_kind = kind
        End Sub
        Protected Friend Sub New()
            ' Placeholder symbol with index -1, an empty name and Error kind.
            Me.New(-1, "", CalleVioSymbolType.Error)
        End Sub

        ' TableIndex
        Public ReadOnly Property TableIndex() As Integer
            Get
                Return m_tableIndex
            End Get
        End Property

        ' Name
        Public Property Name() As String
            Get
                Return m_Name
            End Get

            Set(ByVal value As String)
                m_Name = value
            End Set
        End Property

        ' Kind
        Public ReadOnly Property Kind() As CalleVioSymbolType
            Get
                Return m_kind
            End Get
        End Property

        ' equals
        Public Overloads Function Equals(ByVal sym As CalleVioSymbol) As Boolean

            If (sym Is Nothing) Then
                Return False
            End If

            Return (Me.m_Name = sym.m_Name) AndAlso _
                                     (Me.m_kind = sym.m_kind)
        End Function

        ' gethashcode
        Public Overrides Function GetHashCode() As Integer
            ' Hashes name and kind like Equals does, so Name must not be Nothing here.
            Return Me.m_Name.GetHashCode() Xor CalleVioSymbolType.NonTerminal.GetHashCode() Xor Me.m_kind.GetHashCode()
        End Function

        ' ToString
        Public Overrides Function ToString() As String

            Dim sb As StringBuilder = New StringBuilder()
            ' Nonterminals print as <name>, terminals bare, and every other kind wrapped in #,
            ' e.g. #_Empty_#.
            If (Me.m_kind = CalleVioSymbolType.NonTerminal) Then
                sb.Append("<").Append(Me.m_Name).Append(">")
            ElseIf (Me.m_kind = CalleVioSymbolType.Terminal) Then
                sb.Append(Me.m_Name)
            Else
                sb.Append("#").Append(Me.m_Name).Append("#")
            End If

            Return sb.ToString()
        End Function

        ''' <summary>
        ''' Overwrites name, kind and table index from obj; a null obj throws ArgumentNullException.
        ''' </summary>
        Protected Friend Sub CopyData(ByVal obj As CalleVioSymbol)

            If (obj Is Nothing) Then
                Throw New ArgumentNullException("obj")
            End If

            Me.m_Name = obj.m_Name
            Me.m_kind = obj.m_kind
            Me.m_tableIndex = obj.m_tableIndex
        End Sub

    End Class

End Namespace
