Imports System.Reflection

' The structure version GalteTra brings a database to: the last step of DB.VerificarVersao (7.0.8.0).
' DB compares the stored version with My.Application.Info.Version, which is the program's own version
' (the entry assembly), or GalteTra's when there is no entry assembly (e.g. under a test runner).
<Assembly: AssemblyTitle("GalteTra")>
<Assembly: AssemblyVersion("7.0.8.0")>
<Assembly: AssemblyFileVersion("7.0.8.0")>
