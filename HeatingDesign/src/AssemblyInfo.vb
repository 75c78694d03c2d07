Imports System.Reflection
Imports System.Resources

<Assembly: AssemblyTitle("HeatingDesign")> 
<Assembly: AssemblyDescription("HeatingDesign Graphical User Interface")> 
<Assembly: AssemblyCompany("VelmeMex")> 
<Assembly: AssemblyProduct("VelmeMex Heating")> 
<Assembly: AssemblyCopyright("© VelmeMex. All rights reserved.")> 
<Assembly: AssemblyTrademark("VelmeMex")> 
<Assembly: AssemblyCulture("")> 
<Assembly: AssemblyVersion("26.0.0.0")> 
