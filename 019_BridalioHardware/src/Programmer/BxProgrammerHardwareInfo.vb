''' <summary>
''' A programmer model with its hardware version, as the hardware test bench chooses it.
''' </summary>
Public Class BxProgrammerHardwareInfo

    Private ReadOnly mDeviceModel As BxDeviceModel
    Private ReadOnly mHardwareVersion As String

    Public Sub New(deviceModel As BxDeviceModel, hardwareVersion As String)
        mDeviceModel = deviceModel
        mHardwareVersion = hardwareVersion
    End Sub

    Public ReadOnly Property DeviceModel As BxDeviceModel
        Get
            Return mDeviceModel
        End Get
    End Property

    Public ReadOnly Property HardwareVersion As String
        Get
            Return mHardwareVersion
        End Get
    End Property

    ''' <summary>The socket pins of the model.</summary>
    Public ReadOnly Property PinCount As Integer
        Get
            Return BxProgrammerUtilities.GetSocketPinCount(mDeviceModel)
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return BxProgrammerUtilities.GetBxProgrammerNameFromModel(mDeviceModel, mHardwareVersion) & " (" & mHardwareVersion & ")"
    End Function

End Class
