Imports System.ComponentModel

Namespace Attributes
''' <summary>
''' Base of the localized name and description attributes: a description text (Value) that
''' property grids and other designers also see as the DescriptionAttribute's Description.
''' </summary>
Public MustInherit Class TiDescriptionAttribute
	Inherits DescriptionAttribute

	''' <summary>
	''' Parameterless constructor.
	''' </summary>
	''' <remarks>Needed for serialization.</remarks>
	Protected Sub New()
		MyBase.New()
	End Sub

	Protected Sub New(Value As String)
		MyBase.New(Value)
	End Sub

	''' <summary>
	''' The text this attribute holds.
	''' </summary>
	Public Property Value As String
		Get
			Return DescriptionValue
		End Get
		Set(value As String)
			DescriptionValue = value
		End Set
	End Property

	''' <summary>
	''' The member of T whose name matches the text, ignoring case (e.g. "greek" gives
	''' Languages.Greek). A text that names no member throws ArgumentException.
	''' </summary>
	Protected Shared Function ToEnum(Of T As Structure)(text As String) As T
		Return CType([Enum].Parse(GetType(T), text, True), T)
	End Function
End Class
End Namespace
