<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("PatientExplorer.Tests")>
