Namespace App.Assembler.OperandModels
''' <summary>
''' Carries both operands of one instruction together with the source position used when reporting
''' errors.
''' </summary>
Friend Class OperandPair
    Private _firstOperand As Bridalio.MCS51.Assembler.ExpressionValue
    Private _secondOperand As Bridalio.MCS51.Assembler.ExpressionValue
    Private _position As Bridalio.Shared.Text.BxRawTextPosition

#Region "Ctor's"

    ''' <summary>
    ''' Leaves every field as Nothing. MoveOperandDispatcher.Handle reads FirstOperand.Typ, so this
    ''' needs the populated constructor.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' target becomes FirstOperand and source becomes SecondOperand.
    ''' </summary>
    Public Sub New(target As Bridalio.MCS51.Assembler.ExpressionValue, source As Bridalio.MCS51.Assembler.ExpressionValue, location As Bridalio.Shared.Text.BxRawTextPosition)
        MyBase.New()

        Me._firstOperand = target
        Me._position = location
        Me._secondOperand = source

    End Sub

#End Region

#Region "Properties"

    Public ReadOnly Property FirstOperand As Bridalio.MCS51.Assembler.ExpressionValue
        Get
            Return Me._firstOperand
        End Get
    End Property
    Public ReadOnly Property SecondOperand As Bridalio.MCS51.Assembler.ExpressionValue
        Get
            Return Me._secondOperand
        End Get
    End Property

    Public ReadOnly Property Position As Bridalio.Shared.Text.BxRawTextPosition
        Get
            Return _position
        End Get
    End Property

#End Region

End Class
End Namespace
