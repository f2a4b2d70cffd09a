Imports System.Reflection
Imports System.Runtime.InteropServices

<Assembly: AssemblyTitle("Vision")>
<Assembly: AssemblyDescription("Vision - spectrum monitoring suite")>
<Assembly: AssemblyCompany("")>
<Assembly: AssemblyProduct("Vision")>
<Assembly: AssemblyCopyright("Copyright ©  2024")>
<Assembly: AssemblyTrademark("")>

<Assembly: ComVisible(False)>

<Assembly: AssemblyVersion("1.0.0.0")>
<Assembly: AssemblyFileVersion("1.0.0.0")>

<Assembly: Runtime.CompilerServices.InternalsVisibleTo("Vision.Tests")>
<Assembly: Runtime.CompilerServices.InternalsVisibleTo("VisionScanner")>
<Assembly: Runtime.CompilerServices.InternalsVisibleTo("VisionOccupancy")>
