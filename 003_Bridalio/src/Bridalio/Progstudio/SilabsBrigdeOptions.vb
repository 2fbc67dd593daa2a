Imports Bridalio.Software
Namespace Bridalio.Progstudio
Public Class SilabsBrigdeOptions
    Implements IOptionsPage

    Public Sub ApplyChangedOptions() Implements IOptionsPage.ApplyChangedOptions
        Settings.ProgStudio.Silabs.BuildBeforeISP = BuildBeforeLoadCheckBox.Checked

        ' Only two interfaces are offered, and anything but the first radio saves BOOTLOADER.
        If FirstInterfaceRadio.Checked = True Then
            Settings.ProgStudio.Silabs.Interface = Bridalio.Progstudio.TSiLabsInterface.C2BRIDGE
        Else
            Settings.ProgStudio.Silabs.Interface = Bridalio.Progstudio.TSiLabsInterface.BOOTLOADER
        End If
    End Sub

    Public Sub InitializeOptions() Implements IOptionsPage.InitializeOptions
        BuildBeforeLoadCheckBox.Checked = Settings.ProgStudio.Silabs.BuildBeforeISP

        ' Any interface other than C2BRIDGE selects the bootloader radio, so applying this page
        ' then stores it as BOOTLOADER.
        If Settings.ProgStudio.Silabs.Interface = Bridalio.Progstudio.TSiLabsInterface.C2BRIDGE Then
            FirstInterfaceRadio.Checked = True
        Else
            BxRadioButton2.Checked = True
        End If
    End Sub
End Class
End Namespace
