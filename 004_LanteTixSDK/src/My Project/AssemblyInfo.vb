Imports System.Reflection

' The SDK version that 008 (clsTools.GetSDKVersion) reads from its reference to "LanteTix SDK" and
' stores with each plug-in.
<Assembly: AssemblyTitle("LanteTix SDK")>
<Assembly: AssemblyProduct("LanteTix SDK")>
<Assembly: AssemblyVersion("1.0.0.0")>
<Assembly: AssemblyFileVersion("1.0.0.0")>
