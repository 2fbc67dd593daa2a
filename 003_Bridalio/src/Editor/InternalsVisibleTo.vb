' The source editor's tests drive the editor through the main window's menu and tool bar items.
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("SourceEditor.Tests")>
