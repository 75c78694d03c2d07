' Describes one member of the personnel list kept by YDKE, with a sort number, name, grade text,
' license, day count and image, each kept in a typed wrapper behind a plain property. Equality
' compares identifying text only, so two entries count as the same person regardless of order,
' days or image.
Imports VelmeMex.DataTypes

Namespace Installations
	Public Class YDKE_Employee
		Implements ISerializable
#Region "ISerializable Implementation"

		Private _GUID As Guid = Guid.NewGuid
		Public Property guid As Guid Implements ISerializable.guid
			Get
				Return Me._GUID
			End Get
			Set(ByVal Value As Guid)
				Me._GUID = Value
			End Set
		End Property
#End Region
		''' <summary>
		''' Every new employee starts with SortNo 1, so entries tie until numbered.
		''' </summary>
		Private _SortNo As New TInteger(1)
		Private _Name As New TString("")
		Private _Batmida As New TString("Α' ΕΙΔΙΚΟΤΗΤΑ, 1η ΒΑΘΜΙΔΑ")
		Private _License As New TString("")
		Private _NoOfDays As New TInteger(0)
		Private _Image As New TString("")

		Public Property SortNo As Integer
			Get
				Return _SortNo.Value
			End Get
			Set(value As Integer)
				_SortNo.Value = value
			End Set
		End Property
		Public Property Name As String
			Get
				Return _Name.Value
			End Get
			Set(value As String)
				_Name.Value = value
			End Set
		End Property
		Public Property Batmida As String
			Get
				Return _Batmida.Value
			End Get
			Set(value As String)
				_Batmida.Value = value
			End Set
		End Property
		Public Property License As String
			Get
				Return _License.Value
			End Get
			Set(value As String)
				_License.Value = value
			End Set
		End Property
		Public Property NoOfDays As Integer
			Get
				Return _NoOfDays.Value
			End Get
			Set(value As Integer)
				_NoOfDays.Value = value
			End Set
		End Property
		Public Property Image As String
			Get
				Return _Image.Value
			End Get
			Set(value As String)
				_Image.Value = value
			End Set
		End Property
		''' <summary>
		''' Compares only Name, Batmida and License; SortNo, NoOfDays, Image and guid are ignored.
		''' Both operands must be non-Nothing, since their properties are read directly.
		''' </summary>
		Public Shared Operator =(e1 As YDKE_Employee, e2 As YDKE_Employee) As Boolean
			Return (e1.Name = e2.Name AndAlso e1.Batmida = e2.Batmida AndAlso e1.License = e2.License)
		End Operator
		Public Shared Operator <>(e1 As YDKE_Employee, e2 As YDKE_Employee) As Boolean
			' By De Morgan's law this is exactly the negation of the = operator above, so both
			' operators always agree.
			Return Not (e1.Name = e2.Name AndAlso e1.Batmida = e2.Batmida) OrElse e1.License <> e2.License
		End Operator

	End Class
End Namespace
