Namespace Bridalio.Progstudio

    ''' <summary>How the Silicon Labs adapter reaches the target (Settings.ProgStudio.Silabs.Interface).</summary>
    Public Enum TSiLabsInterface
        C2BRIDGE
        BOOTLOADER
    End Enum

End Namespace
