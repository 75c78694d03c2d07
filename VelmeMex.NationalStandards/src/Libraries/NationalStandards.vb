Imports VelmeMex.DataTypes
Imports VelmeMex.Libraries
Imports VelmeMex.TSystem.ComponentModel

Namespace Libraries

    ''' <summary>
    ''' The library of national standards (climate zones with their locations, building usages,
    ''' shading factors, U-equivalent tables), stored as national_standards.lib in the folder for
    ''' its library type. The program's own library gives the editions of the Greek standard
    ''' TOTEE 20701-1 through the shared properties.
    ''' </summary>
    Public Class NationalStandards
        Inherits ObjectLibrary
        Implements ILibraryWithUnits

#Region " Constructors "

        ''' <summary>
        ''' This constructor does not set the filename or units.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Opens the library of the given type. A missing program library is written empty first,
        ''' so that opening it gives a library without standards.
        ''' </summary>
        Public Sub New(ByVal type As LibraryType, ByVal units As Units)
            MyBase.New(type)
            Filename = Path.Combine(LibraryFolder(Me.Type), "national_standards.lib")
            _Units.Obj = units
            If Not File.Exists(Me.Filename) Then
                If type <> LibraryType.SystemLibrary_ReadOnly Then Exit Sub
                Me.Save()
                _Standards.Clear()
            End If
            Open(Me)
            UpdateViewUnits()
        End Sub

#End Region

#Region " Private Member Declarations "

        Private _Units As New ObjectReference
        Private _Standards As New TList(Of NationalStandard)

        ''' <summary>
        ''' The program's library, opened on first use of the shared properties.
        ''' </summary>
        Private Shared _programLibrary As NationalStandards

#End Region

#Region " Properties "

        <System.ComponentModel.Browsable(False)> Public Property Units As Units Implements ILibraryWithUnits.Units
            Get
                Return _Units.Obj
            End Get
            Set(ByVal value As Units)
                _Units.Obj = value
            End Set
        End Property

        ''' <summary>
        ''' The unit is changed first, so the refresh shows the new unit.
        ''' </summary>
        Public Sub ConvertUnit(ByVal ToUnit As Integer) Implements ILibraryWithUnits.ConvertUnit
            Me.Units.setUnit(ToUnit, False)
            Me.Units.UpdateObjectViewUnits(Me)
        End Sub

        Public Sub UpdateViewUnits() Implements ILibraryWithUnits.UpdateViewUnits
            If Me.Units IsNot Nothing Then Me.Units.UpdateObjectViewUnits(Me)
        End Sub

        Public ReadOnly Property Standards As ExtendedList(Of NationalStandard)
            Get
                Return _Standards
            End Get
        End Property

        ''' <summary>
        ''' The standard whose name contains the text (case ignored), Nothing when none does.
        ''' </summary>
        Public ReadOnly Property StandardNamed(ByVal text As String) As NationalStandard
            Get
                Return _Standards.FirstOrDefault(Function(s) s.Name IsNot Nothing AndAlso s.Name.IndexOf(text, StringComparison.OrdinalIgnoreCase) >= 0)
            End Get
        End Property

        ''' <summary>
        ''' The program's own library, opened once with the default units.
        ''' </summary>
        Public Shared ReadOnly Property ProgramLibrary As NationalStandards
            Get
                If _programLibrary Is Nothing Then _programLibrary = New NationalStandards(LibraryType.Program, New Units)
                Return _programLibrary
            End Get
        End Property

        ''' <summary>
        ''' The 2017 edition of TOTEE 20701-1 from the program's library; Nothing if it holds none.
        ''' </summary>
        Public Shared ReadOnly Property TOTEE20701_1_2017 As NationalStandard
            Get
                Return ProgramLibrary.StandardNamed("2017")
            End Get
        End Property

        ''' <summary>
        ''' The 2010 edition of TOTEE 20701-1 from the program's library; Nothing if it holds none.
        ''' </summary>
        Public Shared ReadOnly Property TOTEE20701_1_2010 As NationalStandard
            Get
                Return ProgramLibrary.StandardNamed("2010")
            End Get
        End Property

#End Region

#Region " Upgrade Chain of Methods"

        ''' <summary>
        ''' The library depends on no other library: nothing to save or upgrade.
        ''' </summary>
        Protected Overrides Function HasDependencies() As Boolean
            Return False
        End Function

        Protected Overrides Sub SaveDependenciesSchemaVersion()
        End Sub

        Protected Overrides Function UpdateDependenciesSchema(Optional ByRef errors As String = "") As Boolean
            Return True
        End Function

#End Region

    End Class

End Namespace
