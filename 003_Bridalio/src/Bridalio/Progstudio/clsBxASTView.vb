Namespace Bridalio.Progstudio
End Namespace
