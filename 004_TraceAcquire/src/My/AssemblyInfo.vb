Imports System.Reflection
Imports System.Runtime.CompilerServices
Imports System.Runtime.InteropServices

<Assembly: AssemblyTitle("Vision Acquire")>
<Assembly: AssemblyDescription("Vision Acquire - sweeps the monitors of a Vision database")>
<Assembly: AssemblyCompany("")>
<Assembly: AssemblyProduct("Vision Acquire")>
<Assembly: AssemblyCopyright("Copyright ©  2024")>
<Assembly: AssemblyTrademark("")>

<Assembly: ComVisible(False)>
<Assembly: InternalsVisibleTo("TraceAcquire.Tests")>

<Assembly: AssemblyVersion("1.0.0.0")>
<Assembly: AssemblyFileVersion("1.0.0.0")>
