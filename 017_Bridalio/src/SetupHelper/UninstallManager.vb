Imports Microsoft.Win32

Namespace SetupHelper
''' <summary>
''' Klasse zum registrieren eines Programmes im Deinstallationsmanager
''' </summary>
Public Class UninstallManager
    ''' <summary>
    ''' Fügt eine deinstallation eines Programmes hinzu
    ''' </summary>
    Public Shared Function AddUnistallInformation(ByVal info As UninstallInformation) As Boolean
        ' Writing under HKLM needs administrator rights. CreateSubKey opens an existing key, so
        ' calling again for the same ProgramName overwrites its values.
        Dim regkey As RegistryKey = Registry.LocalMachine.CreateSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall\" & info.ProgramName)
        regkey.SetValue("DisplayName", info.DisplayName, Microsoft.Win32.RegistryValueKind.String)
        regkey.SetValue("DisplayVersion", info.DisplayVersion, Microsoft.Win32.RegistryValueKind.String)
        regkey.SetValue("Publisher", info.Publisher, Microsoft.Win32.RegistryValueKind.String)
        regkey.SetValue("UninstallString", info.UninstallString, Microsoft.Win32.RegistryValueKind.String)
        ' A value of 1 removes the Change and Repair options from the Windows program list.
        regkey.SetValue("NoModify", 1, Microsoft.Win32.RegistryValueKind.DWord)
        regkey.SetValue("NoRepair", 1, Microsoft.Win32.RegistryValueKind.DWord)
        regkey.Flush()
        regkey.Close()
        Return True
    End Function
End Class
End Namespace
