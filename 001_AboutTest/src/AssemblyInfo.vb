Imports System.Reflection

' General Information about an assembly is controlled through the following
' set of attributes. The AboutBox shows them.

<Assembly: AssemblyTitle("AboutTest")>
<Assembly: AssemblyDescription("Tests the AboutBox and its visual inheritance.")>
<Assembly: AssemblyCompany("AboutTest Samples")>
<Assembly: AssemblyProduct("AboutTest")>
<Assembly: AssemblyCopyright("Copyright © 2003")>
<Assembly: AssemblyTrademark("This sample is provided as is.")>
<Assembly: AssemblyVersion("1.0.0.0")>
