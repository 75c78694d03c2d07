Imports System.Reflection
Imports System.Resources

<Assembly: AssemblyTitle("ElectricalDesign")> 
<Assembly: AssemblyDescription("ElectricalDesign Graphical User Interface")> 
<Assembly: AssemblyCompany("VelmeMex")> 
<Assembly: AssemblyProduct("VelmeMex Electrical")> 
<Assembly: AssemblyCopyright("© VelmeMex. All rights reserved.")> 
<Assembly: AssemblyTrademark("VelmeMex")> 
<Assembly: AssemblyCulture("")> 
<Assembly: AssemblyVersion("26.0.0.0")> 
