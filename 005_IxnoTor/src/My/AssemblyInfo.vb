Imports System.Reflection

' Application.ProductVersion feeds the version label and the update check, which parses it as
' dot-separated integers: a plain four-part version.
<Assembly: AssemblyTitle("LanteTix Online Client")>
<Assembly: AssemblyProduct("LanteTix Online Client")>
<Assembly: AssemblyVersion("2.0.0.0")>
<Assembly: AssemblyFileVersion("2.0.0.0")>
