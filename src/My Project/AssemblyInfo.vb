Imports System.Reflection

<Assembly: AssemblyTitle("SchoolAll")>
<Assembly: AssemblyProduct("SchoolAll")>
<Assembly: AssemblyVersion("1.0.0.0")>
<Assembly: AssemblyFileVersion("1.0.0.0")>
