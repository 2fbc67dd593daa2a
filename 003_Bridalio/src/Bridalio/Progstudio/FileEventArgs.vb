Imports System.ComponentModel

Namespace Bridalio.Progstudio

    ''' <summary>
    ''' Provides EventArgs for Files
    ''' </summary>
    Public Class FileEventArgs
        Inherits System.EventArgs

        Private _source As String

        ''' <summary>
        ''' Gets the original source file
        ''' </summary>
        Public ReadOnly Property Source As String
            <DebuggerStepThrough()> Get
                Return _source
            End Get
        End Property

        Private _cancel As Boolean


        ''' <summary>
        ''' Gets or sets a value indicating if the file event should be cancelled
        ''' </summary>
        Public Property Cancel As Boolean
            Get
                Return _cancel
            End Get
            Set(value As Boolean)
                _cancel = value
            End Set
        End Property

        ''' <summary>
        ''' Default Constructor
        ''' </summary>
        Public Sub New()

        End Sub

        ''' <summary>
        ''' Main Constructor
        ''' </summary>
        ''' <param name="source">Source</param>
        Public Sub New(source As String)
            _source = source
        End Sub

    End Class


End Namespace
