Imports Microsoft.Win32
Imports Bridalio.Software

Namespace Bridalio.Progstudio
End Namespace
