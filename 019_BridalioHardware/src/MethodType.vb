Public Class MethodType

#Region " Properties "
    Private mType As MethodTypes

    Public ReadOnly Property Type() As MethodTypes
        Get
            Return mType
        End Get
    End Property

    Private mCommandByte As Byte

    Public ReadOnly Property CommandByte() As Byte
        Get
            Return mCommandByte
        End Get
    End Property

    ''' <summary>
    ''' Uses the Type passed in, not this object's own Type, so CommandByte can end up belonging
    ''' to another operation while Type and SequenceIdColumnName stay the same. A value matching
    ''' no case leaves the byte as it was.
    ''' </summary>
    Public Sub OverWriteCommandByte(ByVal Type As MethodType.MethodTypes)
        Select Case Type
            Case MethodTypes.ReadSigID
                mCommandByte = &H30
            Case MethodTypes.ReadChip
                mCommandByte = &H20
            Case MethodTypes.ProgramChip
                mCommandByte = &H50
            Case MethodTypes.EraseChip
                mCommandByte = &H40
            Case MethodTypes.ProtectChip
                mCommandByte = &H45
            Case MethodTypes.UnprotectChip
                mCommandByte = &H46
            Case MethodTypes.ReadChipOptions
                mCommandByte = &H34
        End Select
    End Sub

    Private mSequenceIdColumnName As String
    Public ReadOnly Property SequenceIdColumnName() As String
        Get
            Return mSequenceIdColumnName
        End Get
    End Property

#End Region

#Region " Initialization "
    ''' <summary>
    ''' Stops construction without a type, which would leave every field unset.
    ''' </summary>
    Private Sub New()
    End Sub

    Sub New(ByVal TypeNumber As Integer)
        ' CType does not check the range, so a number outside 0 to 6 matches no case in
        ' SetType, leaving CommandByte at 0 and SequenceIdColumnName at Nothing.
        SetType(CType(TypeNumber, MethodType.MethodTypes))
    End Sub

    Sub New(ByVal Type As MethodType.MethodTypes)
        SetType(Type)
    End Sub

    ''' <summary>
    ''' The column-name indices are not the enum values: the first four use 0 to 3, the last
    ''' three use 10 to 12.
    ''' </summary>
    Private Sub SetType(ByVal e As MethodType.MethodTypes)
        mType = e
        Select Case mType
            Case MethodTypes.ReadSigID
                mCommandByte = &H30
                mSequenceIdColumnName = ResourceTable.T(0)
            Case MethodTypes.ReadChip
                mCommandByte = &H20
                mSequenceIdColumnName = ResourceTable.T(1)
            Case MethodTypes.ProgramChip
                mCommandByte = &H50
                mSequenceIdColumnName = ResourceTable.T(2)
            Case MethodTypes.EraseChip
                mCommandByte = &H40
                mSequenceIdColumnName = ResourceTable.T(3)
            Case MethodTypes.ProtectChip
                mCommandByte = &H45
                mSequenceIdColumnName = ResourceTable.T(10)
            Case MethodTypes.UnprotectChip
                mCommandByte = &H46
                mSequenceIdColumnName = ResourceTable.T(11)
            Case MethodTypes.ReadChipOptions
                mCommandByte = &H34
                mSequenceIdColumnName = ResourceTable.T(12)
        End Select
    End Sub

#End Region

#Region " Local types "
    ''' <summary>
    ''' The numbers matter because New(TypeNumber) casts raw integers to these values.
    ''' </summary>
    Enum MethodTypes As Integer
        ReadSigID = 0
        ReadChip = 1
        ProgramChip = 2
        EraseChip = 3
        ProtectChip = 4
        UnprotectChip = 5
        ReadChipOptions = 6
    End Enum

#End Region

End Class
