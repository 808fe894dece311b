Imports System.Reflection
Imports System.Runtime.InteropServices

' The info window shows company, product, copyright and GUID; the update check compares the
' version with the product page.
<Assembly: AssemblyCompany("Addon Vendor")>
<Assembly: AssemblyProduct("CleanHistory")>
<Assembly: AssemblyCopyright("© 2026 Addon Vendor")>
<Assembly: Guid("5b0d3f4e-8c2a-4f61-9e57-2d8a6c1b7f30")>
<Assembly: AssemblyVersion("1.0.0.0")>
