Namespace Products

	''' <summary>
	'''   Represents the performance, the electrical and mechanical specifications as well as
	'''   the static data model of an electric motor whose properties are those set by the ModelTable to which the 
	'''   it belongs
	''' </summary>
	Public Class ElectricMotorModel
		Inherits VelmeMex.Products.Model
#Region "Default Constructor"

		''' <summary>
		'''   Creates a default new <c>ElectricMotorModel</c> instance
		''' </summary>
		Public Sub New()
		End Sub

		''' <summary>
		'''   Creates a new named <c>ElectricMotorModel</c> instance belonging to a specified ElectricMotorTable instance
		''' </summary>
		''' <param name = "Name">the name of the new <c>ElectricMotorModel</c></param>
		Public Sub New(ByVal SortNo As Integer, ByVal Name As String, ByVal table As ElectricMotorTable)
			MyBase.New(Name)
			' SortNo is 1-based, and the model is inserted at SortNo - 1. Passing Nothing as the
			' table leaves the model outside any table.
			If table IsNot Nothing Then table.Models.Insert(SortNo - 1, Me)
		End Sub

#End Region

	End Class
End Namespace
