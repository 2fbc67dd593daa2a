Namespace Bridalio.Progstudio
''' <summary>
''' Enthält Startinformationen
''' </summary>
Public Class SimulatorStartInfo
    ''' <summary>
	''' Vorgeschlagene Startposition im Programm
	''' </summary>
    Public ReadOnly Property StartAddress() As Integer


    ''' <summary>
    ''' Simulatorreferenz
    ''' </summary>
    Public ReadOnly Property Simulator() As MCS51ExtendedSimulator


    ''' <summary>
    ''' Both values are stored as given. startaddress is not range-checked.
    ''' </summary>
    Public Sub New(sim As MCS51ExtendedSimulator, startaddress As Integer)
        Me.Simulator = sim
        Me.StartAddress = startaddress
    End Sub
End Class
End Namespace
