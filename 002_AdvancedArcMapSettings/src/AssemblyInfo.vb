Imports System.Reflection
Imports System.Runtime.CompilerServices

<Assembly: AssemblyTitle("Advanced Settings")>
<Assembly: AssemblyVersion("1.0.0.0")>
<Assembly: InternalsVisibleTo("AdvancedArcMapSettings.Tests")>
