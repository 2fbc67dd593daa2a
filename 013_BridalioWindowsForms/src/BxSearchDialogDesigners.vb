Imports System.Windows.Forms.Design

''' <summary>
''' Design-time support of the search dialog's parts that keep their height (search text box,
''' buttons, location chooser): they can be moved and widened, not made taller or shorter.
''' </summary>
Friend Class BxSearchDialogLocationDesigner
    Inherits ControlDesigner

    Public Overrides ReadOnly Property SelectionRules As SelectionRules
        Get
            Return MyBase.SelectionRules And Not (SelectionRules.TopSizeable Or SelectionRules.BottomSizeable)
        End Get
    End Property
End Class

''' <summary>
''' Design-time support of the search options panel: its height follows its expanded state, so
''' only the width can be changed.
''' </summary>
Friend Class BxSearchDialogOptionsDesigner
    Inherits ControlDesigner

    Public Overrides ReadOnly Property SelectionRules As SelectionRules
        Get
            Return MyBase.SelectionRules And Not (SelectionRules.TopSizeable Or SelectionRules.BottomSizeable)
        End Get
    End Property
End Class
