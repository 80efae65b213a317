using System.Reflection;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

// General Information about an assembly is controlled through the following 
// set of attributes. Change these attribute values to modify the information
// associated with an assembly.
[assembly: AssemblyTitle("GartaRel")]
[assembly: AssemblyDescription("Determines if a PMS system such as Fidelio, Infini, VISTA, etc results")]
[assembly: AssemblyConfiguration("")]
[assembly: AssemblyCompany("Draneza")]
[assembly: AssemblyProduct("GartaRel")]
[assembly: AssemblyCopyright("Example Hospitality Ltd, 2012-2013.  All rights reserved.")]
[assembly: AssemblyTrademark("")]
[assembly: AssemblyCulture("")]

// Setting ComVisible to false makes the types in this assembly not visible 
// to COM components.  If you need to access a type in this assembly from 
// COM, set the ComVisible attribute to true on that type.
[assembly: ComVisible(false)]

// The following GUID is for the ID of the typelib if this project is exposed to COM
[assembly: Guid("6ecb8a19-9f1a-4bc6-9a1f-035d1be53435")]

// Version information for an assembly consists of the following four values:
//
//      Major Version
//      Minor Version 
//      Build Number
//      Revision
//
[assembly: AssemblyVersion("2.2.0.4")]
[assembly: AssemblyFileVersion("2.2.0.4")]


[assembly: log4net.Config.XmlConfigurator(Watch = true)]
