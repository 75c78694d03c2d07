' Describes one entry in the materials list kept by YDKE, with a name, sort number and image
' stored in typed wrappers behind plain properties. Two materials compare equal when their names
' match.
Imports VelmeMex.DataTypes

Namespace Installations


	Public Class YDKE_Material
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
		''' New materials all start with SortNo 1.
		''' </summary>
		Private _SortNo As New TInteger(1)
		Private _Name As New TString("")
		Private _Image As New TString("")
		Public Property Name As String
			Get
				Return _Name.Value
			End Get
			Set(value As String)
				_Name.Value = value
			End Set
		End Property
		Public Property SortNo As Integer
			Get
				Return _SortNo.Value
			End Get
			Set(value As Integer)
				_SortNo.Value = value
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
		''' Only Name is compared, so materials with equal names but different images or sort
		''' numbers count as equal; both operands must be non-Nothing.
		''' </summary>
		Public Shared Operator =(m1 As YDKE_Material, m2 As YDKE_Material) As Boolean
			Return (m1.Name = m2.Name)
		End Operator
		Public Shared Operator <>(m1 As YDKE_Material, m2 As YDKE_Material) As Boolean
			Return (m1.Name <> m2.Name)
		End Operator

	End Class

End Namespace
