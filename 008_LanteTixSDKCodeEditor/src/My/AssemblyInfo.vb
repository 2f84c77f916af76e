Imports System.Reflection
Imports System.Runtime.CompilerServices

' The About page shows ProductVersion, read from these attributes.
<Assembly: AssemblyTitle("LanteTix SDK Code Editor")>
<Assembly: AssemblyProduct("LanteTix SDK Code Editor")>
<Assembly: AssemblyVersion("1.0.0.0")>
<Assembly: AssemblyFileVersion("1.0.0.0")>
<Assembly: InternalsVisibleTo("LanteTixSDKCodeEditor.Tests")>
