Namespace Bridalio.Shared
''' <summary>
''' Inherits FileName and Reload from IObservedItem and adds loading, saving, selection and caret
''' tracking.
''' </summary>
Public Interface IEditor
    Inherits IObservedItem

    ''Events
    Event FileNameChanged As EventHandler
    ''' <summary>
    ''' IsModifiedChanged pairs with the read-only IsModified property, which callers cannot set.
    ''' </summary>
    Event IsModifiedChanged As EventHandler
    Event TextChanged As EventHandler
    Event CaretMoved As EventHandler

    ''Loadable/Savable
    Sub Load(ByVal filename As String)
    Sub Save(ByVal filename As String)
    ''' <summary>
    ''' This overload chooses the output HexFileFormat, while the single-argument Save leaves the
    ''' format to the implementation.
    ''' </summary>
    Sub Save(ByVal filename As String, ByVal format As HexFileFormat)

    ''Select
    Sub SelectText(ByVal offset As Int64, ByVal length As Int64)


    ''Properities
    Property SelectedText As String
    Property Text As String
    Property [Readonly] As Boolean
    ReadOnly Property IsModified As Boolean
    ReadOnly Property Line As Int64
    ReadOnly Property Column As Int64
    ''' <summary>
    ''' Line, Column and Offset are Int64, so positions past Int32.MaxValue fit.
    ''' </summary>
    ReadOnly Property Offset As Int64
    ReadOnly Property SearchInterface As ISupportTextSearch

End Interface
End Namespace
