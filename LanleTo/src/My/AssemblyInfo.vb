Imports System.Reflection

' The program's name, version and description, shown by Help > About (AboutBox).
<Assembly: AssemblyTitle("CSPS")>
<Assembly: AssemblyProduct("CSPS")>
<Assembly: AssemblyDescription("A clinical data system: patients, cases, CRF data forms, medications, questions and answers about forms, a data dictionary, reports, administration and an audit log.")>
<Assembly: AssemblyVersion("1.0.0.0")>
<Assembly: AssemblyFileVersion("1.0.0.0")>
