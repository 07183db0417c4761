Imports System.Reflection
Imports System.Runtime.CompilerServices

<Assembly: AssemblyTitle("WelvarixFX")>
<Assembly: AssemblyProduct("WelvarixFX")>
<Assembly: InternalsVisibleTo("M4.Tests")>
