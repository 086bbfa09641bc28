Imports System.Reflection
Imports System.Runtime.InteropServices

' General Information about an assembly is controlled through the following 
' set of attributes. Change these attribute values to modify the information
' associated with an assembly.

' Review the values of the assembly attributes

<Assembly: AssemblyTitle("TTSessionLibrary")>
<Assembly: AssemblyDescription("The base class that implements the classes that historically were run in Polresult.exe.")>
<Assembly: AssemblyCompany("Lorvonia Technologies")>
<Assembly: AssemblyProduct("TTSessionLibrary")>
<Assembly: AssemblyCopyright("Copyright © 2013")>
<Assembly: AssemblyTrademark("")>

<Assembly: ComVisible(False)>

'The following GUID is for the ID of the typelib if this project is exposed to COM
<Assembly: Guid("596402ec-51ee-4bfd-bd6d-034fac6d00d9")>

' Version information for an assembly consists of the following four values:
'
'      Major Version
'      Minor Version 
'      Build Number
'      Revision
'
<Assembly: AssemblyVersion("5.1.1.3052")>
<Assembly: AssemblyFileVersion("5.1.1.3052")>
