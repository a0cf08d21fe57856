' The test project reaches the Friend dialogs and lists of this part.
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("CSAdmin.Tests")>
