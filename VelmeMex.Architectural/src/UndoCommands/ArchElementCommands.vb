' Defines two undo commands for architectural elements. AddElementCommand hands the base class the
' changes made by adding elements to a building's element list. ModifyElementsCommand records
' which elements its changes touch, and reports them together with the base class's modified
' elements.
Imports VelmeMex.Architectural, vdFramedControl, vdCmdLine, vdMath, vdDraw, System.Runtime.Serialization, VelmeMex.Architectural.Elements, VelmeMex.Undo
Namespace UndoCommands

	Public Class AddElementCommand
		Inherits ArchElementCommand

		Public Sub New(ByVal description As String, ByVal building As Elements.Building, ByVal ParamArray elements() As Elements.Element)
			' The change list comes from UndoableChange.AddToList applied to the building's
			' Elements list, and is materialized with ToList.
			MyBase.New(UndoableChange.AddToList(building.Elements, elements).ToList, description)
		End Sub

	End Class

	Public Class ModifyElementsCommand

		Inherits ArchElementCommand

		Private _Elements As New List(Of Elements.Element)

		Public Sub New(ByVal Changes As List(Of UndoableChange), Optional ByVal Description As String = "", Optional ByVal modifiedElements As List(Of Elements.Element) = Nothing)
			MyBase.New(Changes, Description)
			' For each change, DataObject is collected when it is an Element, and ElementModified
			' is collected only if it is not already present.
			For Each ch As UndoableChange In Changes
				If TypeOf ch.DataObject Is Elements.Element Then
					_Elements.Add(DirectCast(ch.DataObject, Elements.Element))
				End If
				If ch.ElementModified IsNot Nothing Then
					If Not _Elements.Contains(ch.ElementModified) Then _Elements.Add(ch.ElementModified)
				End If
			Next
			' Caller-supplied elements are added only when absent; a Nothing or empty list is
			' skipped.
			If modifiedElements IsNot Nothing AndAlso modifiedElements.Any Then
				_Elements.AddRange(modifiedElements.Where(Function(e) Not _Elements.Contains(e)).ToList)
			End If
		End Sub
		''' <summary>
		''' This overload records only DataObject, not ElementModified.
		''' </summary>
		Public Sub New(ByVal Change As UndoableChange, ByVal Description As String)
			MyBase.New(Change, Description)
			If TypeOf Change.DataObject Is Elements.Element Then
				_Elements.Add(DirectCast(Change.DataObject, Elements.Element))
			End If
		End Sub


		Public ReadOnly Property Elements() As List(Of Elements.Element)
			Get
				Return _Elements
			End Get
		End Property

		Public Overrides ReadOnly Property ElementsModified() As System.Collections.Generic.List(Of Elements.Element)
			Get
				Dim list = MyBase.ElementsModified
				' Starts from the base list and appends each collected element it lacks, so base
				' entries come first.
				list.AddRange(Me.Elements.Where(Function(e) Not list.Contains(e)))
				Return list
			End Get
		End Property
	End Class

End Namespace
