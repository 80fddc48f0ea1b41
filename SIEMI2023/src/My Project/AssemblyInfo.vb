Imports System.Reflection
Imports System.Runtime.InteropServices

' The program's assembly information (My Project); the version is shown in the status bar.
<Assembly: AssemblyTitle("SIEMI 2023")>
<Assembly: AssemblyProduct("SIEMI 2023")>
<Assembly: AssemblyCompany("Branevo AG")>
<Assembly: ComVisible(False)>
<Assembly: AssemblyVersion("2023.0.0.0")>
<Assembly: AssemblyFileVersion("2023.0.0.0")>
