' The main window's tests (tests/ProgStudio.Tests) reach its menu items and dock windows, which are Friend.
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("ProgStudio.Tests")>
