' The project and build tests read the IDE window's project manager and error list.
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("ProgStudioProjects.Tests")>
