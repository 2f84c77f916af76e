Imports System.Reflection

' The About page shows ProductVersion, read from these attributes.
<Assembly: AssemblyTitle("Electrochemical Calculator")>
<Assembly: AssemblyProduct("Electrochemical Calculator")>
<Assembly: AssemblyVersion("1.0.0.0")>
<Assembly: AssemblyFileVersion("1.0.0.0")>
