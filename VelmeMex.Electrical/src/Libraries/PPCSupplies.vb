' Loads the global library of PPC supplies from a fixed file under the startup folder and offers
' one shared instance of it. Construction sets the file name and then opens the library into this
' object. Its supplies can be read whole or filtered by voltage. No dependencies are declared, so
' the dependency schema hooks do nothing and report success.
Imports VelmeMex.Applications
Imports VelmeMex.Drawings

Namespace Libraries
Public Class PPCSupplies
    Inherits VelmeMex.Libraries.ObjectLibrary
    Public Sub New()
        MyBase.New(VelmeMex.Libraries.LibraryType.Global)
        ' The base constructor and field initializers such as _Supplies have already run, so the
        ' list exists before Open fills this object.
        Filename = Application.Current.Folders.StartupPath("libraries\ppc_supplies.lib")
        Open(Me)
    End Sub
    Private Shared _SharedLib As PPCSupplies
    Public Shared Function SharedLib() As PPCSupplies
        ' The first call builds and opens the library. Every later call returns that same instance
        ' without reading the file again.
        If _SharedLib Is Nothing Then _SharedLib = New PPCSupplies
        Return _SharedLib
    End Function


    ''' <summary>
    ''' Gets a list of supplies with the requested Voltage
    ''' </summary>
    ''' <param name="Voltage">The requested voltage</param>
    ''' <returns>A list of supplies with the requested Voltage</returns>
    Default Public ReadOnly Property VoltageSupplies(ByVal Voltage As NodeTypeID) As TSystem.ComponentModel.ExtendedList(Of PPCSupply)
        Get
            ' A new list is built on each read, so changes to it do not touch Supplies. If no
            ' supply has the voltage, the list is empty.
            Dim list As New TSystem.ComponentModel.ExtendedList(Of PPCSupply)
            For Each supply In _Supplies
                If supply.Voltage = Voltage Then list.Add(supply)
            Next
            Return list
        End Get
    End Property


    Private _Supplies As New DataTypes.TList(Of PPCSupply)
    Public ReadOnly Property Supplies As TSystem.ComponentModel.ExtendedList(Of PPCSupply)
        Get
            Return _Supplies
        End Get
    End Property

    Protected Overrides Function HasDependencies() As Boolean
        Return False
    End Function

    Protected Overrides Sub SaveDependenciesSchemaVersion()
    End Sub

    ''' <summary>
    ''' Always reports success and leaves errors as passed.
    ''' </summary>
    Protected Overrides Function UpdateDependenciesSchema(Optional ByRef errors As String = "") As Boolean
        Return True
    End Function

End Class
End Namespace
