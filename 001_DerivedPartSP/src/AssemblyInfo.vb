Imports System.Reflection
Imports System.Runtime.InteropServices
Imports Microsoft.VisualBasic


' General Information about an assembly is controlled through the following 
' set of attributes. Change these attribute values to modify the information
' associated with an assembly.

' Review the values of the assembly attributes

<Assembly: AssemblyTitle("DerivedPart")> 
<Assembly: AssemblyDescription("")> 
<Assembly: AssemblyCompany("")> 
<Assembly: AssemblyProduct("DerivedPart")> 
<Assembly: AssemblyCopyright("Copyright ©  2008")> 
<Assembly: AssemblyTrademark("")> 

<Assembly: CLSCompliant(True)> 

'The following GUID is for the ID of the typelib if this project is exposed to COM
<Assembly: Guid("f1d55ba8-fcb4-4df6-842a-8ef65a11ae57")> 


' Version information for an assembly consists of the following four values:
'
'      Major Version
'      Minor Version 
'      Build Number
'      Revision
' 
' You can specify all the values or you can default the Build and Revision Numbers 
' by using the '*' as shown below:

<Assembly: AssemblyVersion("1.0.3679.33901")> 

#Region " Code Access Security Attributes [optional]"

' General notes:
'   Security attributes are optional.  However, they are considered good coding
'   practice for add-ins that are enabled in 'full trust'.  When running in a
'   'partial trust' environment, the attributes are required for the add-in
'   to execute successfully.
'
' Attribute: AllowPartiallyTrustedCallers
' Default Setting: Allows Internal Visibility only (for a strongly-named assembly)
' Behavior: This attribute allows the assembly to be called by lesser-trust
'   callers.  See the help file for each member to see the default trust accessiblity
'   of each member.
' Note: If you use this attribute, you must re-evaluate each InvokeMember call
'   in your code.  The default trust level for members was 'Full Trust' in prior
'   versions.  In some cases, the default trust level has likely changed to 'Lesser
'   Trust' since the prior release.  For more information, see the .NET SDK
'   documentation for this attribute.

' Attribute: SecurityPermission with SkipVerification
' Default Setting: Requires full trust
' Behavior: Any add-in intended to run in a 'partial trust' environment needs to
'   specifically request only the permissions it requires at runtime.  If you specify
'   individual permission attributes, you are required to, at a minimum, 
'   request all the permissions your add-in needs to execute.  Any callers
'   will only be granted permission to run if they are granted all permissions
'   you request.  It is helpful to request the optional permissions so you
'   can get them on a call by call basis and so you can fail gracefully when a
'   particular permission is not granted.  To get a better idea of which permissions
'   you need, see the .NET SDK documentation on 'Prepare My Code for
'   Partially Trusted Callers'.
' Note: If you use any permission attributes, you are required to specify at a
'   minimum SecurityPermission with SkipVerification.

#End Region ' Code Access Security Attributes
