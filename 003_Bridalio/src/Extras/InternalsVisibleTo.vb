' The tests of the wizard, options, tools and help (tests/IdeTools.Tests) reach their dialogs' controls, which are Friend.
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("IdeTools.Tests")>
