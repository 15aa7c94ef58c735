Imports System.Reflection
Imports System.Runtime.InteropServices

' General Information about an assembly is controlled through the following 
' set of attributes. Change these attribute values to modify the information
' associated with an assembly.

' Review the values of the assembly attributes

#If Not MYMODULE Then
<Assembly: AssemblyTitle("SMAP6Document")>
<Assembly: AssemblyDescription("SMAP Document library")> 
<Assembly: AssemblyConfiguration("")> 
<Assembly: AssemblyCompany("Example Company")> 
<Assembly: AssemblyProduct("SMAP6")> 
<Assembly: AssemblyCopyright("Copyright © Example Company 2008 - 2013")> 
<Assembly: AssemblyTrademark("")> 

'The following GUID is for the ID of the typelib if this project is exposed to COM
<Assembly: Guid("450979d5-c1d6-4f6d-8241-fa68f49d51dd")> 

#End If
' Version information for an assembly consists of the following four values:
'
'      Major Version
'      Minor Version 
'      Build Number
'      Revision
'
' You can specify all the values or you can default the Build and Revision Numbers 
' by using the '*' as shown below:
' <Assembly: AssemblyVersion("1.0.*")> 

<Assembly: AssemblyVersion("6.106.0.22")> 
<Assembly: AssemblyFileVersion("6.106.0.22")> 
