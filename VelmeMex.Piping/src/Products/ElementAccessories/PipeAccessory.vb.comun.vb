' Provides the constructors of the accessory. The parameterless one leaves project, table and
' model unset, and the project-only one sets just the project. The other two resolve table and
' model through the project, setting the fields directly instead of through the property setters.
Imports VelmeMex.Architectural
Imports VelmeMex.Documents
Imports VelmeMex.Geometry
Imports VelmeMex.Piping.Elements
Imports VelmeMex.Piping.Products.Sketches
Imports VelmeMex.Piping.Products.Sketches.Accessories
Imports VelmeMex.Products
Imports VelmeMex.QuantityEstimation
Imports VectorDraw.Professional.vdPrimaries
Imports VectorDraw.Professional.vdObjects
Imports VelmeMex.TSystem.ComponentModel
Imports VelmeMex.Units
Imports VelmeMex.DataTypes
Imports VelmeMex.Drawings
Imports VelmeMex.Reflection

Namespace Products.ElementAccessories
	Partial Public Class PipeAccessory
		Public Sub New()
		End Sub

		Public Sub New(Project As IProjectWithPiping)
			_Project = Project
		End Sub

        ''' <summary>
        ''' Accessory must have at least one model; its first model is selected, as the Table setter
        ''' would do.
        ''' </summary>
        Public Sub New(Project As IProjectWithPiping, Accessory As PipeAccessoryTable, Optional IsInverted As Boolean = False)
            _Project = Project
            _Table.Obj = Project.GetSameAccessoryTable(Accessory)
            _Model.Obj = Project.GetSameAccessoryModel(Accessory.Models(0))
            _InvertDirection.Value = IsInverted
        End Sub

        ''' <summary>
        ''' Clona un accesorio preservando algunos datos.
        ''' </summary>
        ''' <param name="pipeAccessory">Accesorio a copiar</param>
		Public Sub New(pipeAccessory As PipeAccessory)
			' The project is stored first because the next two lines read Project. The direction
			' is rebuilt as a new Edge from the source's points and slope, while the matrix is
			' assigned as it stands.
			_Project = pipeAccessory.Project
			_Table.Obj = Project.GetSameAccessoryTable(pipeAccessory.Table)
			_Model.Obj = Project.GetSameAccessoryModel(pipeAccessory.Model)
			_DetailSizing.Value = pipeAccessory.DetailSizing
			_Color.SystemColor = pipeAccessory._Color.SystemColor
			_RotationOnAxis.Value = pipeAccessory.RotationOnAxis
			_InvertDirection.Value = pipeAccessory.InvertDirection
			_CreatedByUser.Value = pipeAccessory.CreatedByUser
			_Direction = New Edge(pipeAccessory._Direction.FromPoint, pipeAccessory._Direction.ToPoint, pipeAccessory._Direction.Slope)
			_transformationMatrix = pipeAccessory._transformationMatrix
		End Sub

	End Class
End Namespace
