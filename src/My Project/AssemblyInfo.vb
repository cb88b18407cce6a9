Imports System.Reflection
Imports System.Runtime.CompilerServices

<Assembly: AssemblyTitle("Clipboard Searcher")>
<Assembly: AssemblyDescription("Opens a windream search with the text copied to the clipboard")>
<Assembly: AssemblyCompany("SelviRex")>
<Assembly: AssemblyProduct("Clipboard Searcher")>
<Assembly: AssemblyCopyright("Copyright © 2026")>
<Assembly: AssemblyVersion("1.0.0.0")>
<Assembly: AssemblyFileVersion("1.0.0.0")>
<Assembly: InternalsVisibleTo("LanbeLio.Tests")>
