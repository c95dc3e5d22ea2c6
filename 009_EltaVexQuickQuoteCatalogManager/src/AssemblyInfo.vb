Imports System.Reflection
Imports System.Runtime.InteropServices

' Review the values of the assembly attributes

<Assembly: AssemblyTitle("Attributer CatalogFiles (code) Reader/Writer")> 
<Assembly: AssemblyCopyright("Copyright © 2021-2023 EltaVex, Inc.")> 
<Assembly: AssemblyCompany("EltaVex, Inc.")>
<Assembly: AssemblyProduct("QuoteWerks")>

<Assembly: CLSCompliant(True)> 

'The following GUID is for the ID of the typelib if this project is exposed to COM
<Assembly: Guid("6E825E90-4125-4cb5-AF6D-7AF3DEBC4947")> 

<Assembly: AssemblyVersion("2.20.900.5224")>

<Assembly: AssemblyFileVersion("2.20.900.5224")>
