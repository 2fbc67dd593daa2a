' The assembler code fragments of Resource.resx.
Public NotInheritable Class Resource

    Private Shared _resourceManager As Global.System.Resources.ResourceManager
    Private Shared _culture As Global.System.Globalization.CultureInfo

    Private Sub New()
    End Sub

    Public Shared ReadOnly Property ResourceManager As Global.System.Resources.ResourceManager
        Get
            If _resourceManager Is Nothing Then
                _resourceManager = New Global.System.Resources.ResourceManager("Bridalio.Localizer.Resource", GetType(Resource).Assembly)
            End If
            Return _resourceManager
        End Get
    End Property

    Public Shared Property Culture As Global.System.Globalization.CultureInfo
        Get
            Return _culture
        End Get
        Set(ByVal value As Global.System.Globalization.CultureInfo)
            _culture = value
        End Set
    End Property

    Public Shared ReadOnly Property SMovR31 As String
        Get
            Return ResourceManager.GetString("SMovR31", Culture)
        End Get
    End Property

    Public Shared ReadOnly Property SMovR30 As String
        Get
            Return ResourceManager.GetString("SMovR30", Culture)
        End Get
    End Property

    Public Shared ReadOnly Property SMovR29 As String
        Get
            Return ResourceManager.GetString("SMovR29", Culture)
        End Get
    End Property

    Public Shared ReadOnly Property SRegR31 As String
        Get
            Return ResourceManager.GetString("SRegR31", Culture)
        End Get
    End Property

    Public Shared ReadOnly Property SRegR30 As String
        Get
            Return ResourceManager.GetString("SRegR30", Culture)
        End Get
    End Property

    Public Shared ReadOnly Property SRegR29 As String
        Get
            Return ResourceManager.GetString("SRegR29", Culture)
        End Get
    End Property

    Public Shared ReadOnly Property SImmediatePrefix As String
        Get
            Return ResourceManager.GetString("SImmediatePrefix", Culture)
        End Get
    End Property

    Public Shared ReadOnly Property SDecR31 As String
        Get
            Return ResourceManager.GetString("SDecR31", Culture)
        End Get
    End Property

    Public Shared ReadOnly Property SEmptyCodeLine As String
        Get
            Return ResourceManager.GetString("SEmptyCodeLine", Culture)
        End Get
    End Property

    Public Shared ReadOnly Property SJNZR31 As String
        Get
            Return ResourceManager.GetString("SJNZR31", Culture)
        End Get
    End Property

    Public Shared ReadOnly Property SDjnzR30 As String
        Get
            Return ResourceManager.GetString("SDjnzR30", Culture)
        End Get
    End Property

    Public Shared ReadOnly Property SDjnzR29 As String
        Get
            Return ResourceManager.GetString("SDjnzR29", Culture)
        End Get
    End Property

    Public Shared ReadOnly Property SWaitR31Loop As String
        Get
            Return ResourceManager.GetString("SWaitR31Loop", Culture)
        End Get
    End Property

    Public Shared ReadOnly Property SWaitR31Loop2 As String
        Get
            Return ResourceManager.GetString("SWaitR31Loop2", Culture)
        End Get
    End Property

    Public Shared ReadOnly Property SWaitR31Code As String
        Get
            Return ResourceManager.GetString("SWaitR31Code", Culture)
        End Get
    End Property

    Public Shared ReadOnly Property SWaitR31Entry As String
        Get
            Return ResourceManager.GetString("SWaitR31Entry", Culture)
        End Get
    End Property

    Public Shared ReadOnly Property SWaitR31Saved1 As String
        Get
            Return ResourceManager.GetString("SWaitR31Saved1", Culture)
        End Get
    End Property

    Public Shared ReadOnly Property SWaitR31Saved2 As String
        Get
            Return ResourceManager.GetString("SWaitR31Saved2", Culture)
        End Get
    End Property

    Public Shared ReadOnly Property SWaitR31Saved3 As String
        Get
            Return ResourceManager.GetString("SWaitR31Saved3", Culture)
        End Get
    End Property

    Public Shared ReadOnly Property SWaitR31Saved4 As String
        Get
            Return ResourceManager.GetString("SWaitR31Saved4", Culture)
        End Get
    End Property

    Public Shared ReadOnly Property SWaitR31Enter2 As String
        Get
            Return ResourceManager.GetString("SWaitR31Enter2", Culture)
        End Get
    End Property

    Public Shared ReadOnly Property SWaitR31Enter3 As String
        Get
            Return ResourceManager.GetString("SWaitR31Enter3", Culture)
        End Get
    End Property

    Public Shared ReadOnly Property SWaitR31Enter4 As String
        Get
            Return ResourceManager.GetString("SWaitR31Enter4", Culture)
        End Get
    End Property

    Public Shared ReadOnly Property SWaitR31AfterDelayname As String
        Get
            Return ResourceManager.GetString("SWaitR31AfterDelayname", Culture)
        End Get
    End Property

    Public Shared ReadOnly Property SWaitRestPrefix As String
        Get
            Return ResourceManager.GetString("SWaitRestPrefix", Culture)
        End Get
    End Property

    Public Shared ReadOnly Property SWaitRestSuffix As String
        Get
            Return ResourceManager.GetString("SWaitRestSuffix", Culture)
        End Get
    End Property

    Public Shared ReadOnly Property SListend As String
        Get
            Return ResourceManager.GetString("SListend", Culture)
        End Get
    End Property

    Public Shared ReadOnly Property SListendOperand As String
        Get
            Return ResourceManager.GetString("SListendOperand", Culture)
        End Get
    End Property

End Class
