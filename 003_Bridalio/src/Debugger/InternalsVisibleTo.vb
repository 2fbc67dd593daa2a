' The simulator tests (tests/Simulator.Tests) reach the debugger's breakpoint passes, which are Friend.
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("Simulator.Tests")>
