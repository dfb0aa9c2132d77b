Imports System.Reflection
Imports System.Runtime.InteropServices

<Assembly: AssemblyTitle("Gea")>
<Assembly: AssemblyDescription("14/12/2026")>
<Assembly: AssemblyCompany("")>
<Assembly: AssemblyProduct("Gea")>
<Assembly: AssemblyCopyright("")>
<Assembly: ComVisible(False)>
<Assembly: AssemblyVersion("2.8.0.0")>
<Assembly: AssemblyFileVersion("2.8.0.0")>
<Assembly: Runtime.CompilerServices.InternalsVisibleTo("Gea.Tests")>
