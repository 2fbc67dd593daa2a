' The device jobs' tests (tests/DeviceJobs.Tests) reach the main window's job buttons and project manager and the dialogs' controls, which are Friend.
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("DeviceJobs.Tests")>
