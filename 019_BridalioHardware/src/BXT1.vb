Imports Bridalio.Shared

'' <summary>die Klasse repersentiert einen USB Stromprüfadapter des typs BxT1</summary>
Public Class BXT1 : Inherits Hardware.BxUsbDeviceBXT48

End Class
