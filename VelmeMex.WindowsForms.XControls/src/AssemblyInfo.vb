Imports System.Reflection
Imports System.Runtime.InteropServices


' Set ComVisible to false to make this assembly not visible to COM components.  If you 
' need to access a type in this assembly from COM, set the ComVisible attribute to 
' true on that type.

<Assembly: ComVisible(False)>
