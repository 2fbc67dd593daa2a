Public Interface ICellEditor

    ReadOnly Property EditedCell As Cells.AbstractCell

    ''' <summary>
    ''' Declared here so an editor can be released through this interface alone.
    ''' </summary>
    Sub Dispose()

End Interface
