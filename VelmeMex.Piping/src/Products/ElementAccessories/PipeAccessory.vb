' Keeps a pipe accessory's chosen product table and model, resolving each through the project so
' the accessory holds the project's own instances. Setting the table selects that table's first
' model, setting the model also sets its table, and setting the project resolves again whichever
' of the two is present. Size converts the connected pipes' sizes into the table's units, filters
' the table's models with FindMatchingModels, then lets SelectFromMatchedModels choose one and
' assigns it to Model. Rendering asks the model's modeler for figures and moves them by the
' transformation matrix that ConnectInletOn computes. Error reporting is delegated to an
' ErrorInfo.
Imports System.Drawing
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
	''' <summary>
	''' Entidad mínima representativa de accesorios. Un accesorio puede contener información sobre producto, tabla y modelo asociada al
	''' producto
	''' </summary>
    Public Partial Class PipeAccessory
		Implements ISerializable, IHasResources, IHasErrorInfo, IBoqGroupable


		''' <summary>
		''' Identificador único del accesorio. NO modificar!!
		''' </summary>
        Protected _guid As Guid = Guid.NewGuid

        Public Enum AccessoriesPositions
            Inlet
            Outlet
		End Enum

		''' <summary>
		''' Identificador único del accesorio. NO modificar!!
		''' </summary>
		Public Property guid As Guid Implements ISerializable.guid
			Get
				Return _guid
			End Get
			Set
				_guid = Value
			End Set
		End Property

		''' <summary>
		''' Proyecto actual
		''' </summary>
		Public Property Project As IProjectWithPiping
			Get
				Return _Project
			End Get
			Set
				_Project = Value
				' The model is checked first because its setter also resolves the table again; the
				' table branch runs only when no model is set. _Project must be stored above,
				' since both setters call into Project.
				If Model IsNot Nothing Then
					Model = Project.GetSameAccessoryModel(Model)
				ElseIf Table IsNot Nothing Then
					Table = Project.GetSameAccessoryTable(Table)
				End If
			End Set
        End Property

#Region "TProduct"

        Protected _Table As New ObjectReference

        ''' <summary>
        ''' Tabla de accesorio. Puede ser Nothing
        ''' </summary>
        Public Property Table As PipeAccessoryTable
            Get
				Return _Table.Obj
			End Get
            Set
                ' Needs Project to be set. Assigning a table always discards the current model and
                ' picks the table's first model, or clears the model when the table is Nothing or
                ' has no models.
                _Table.Obj = Project.GetSameAccessoryTable(Value)
                If Value Is Nothing OrElse Value.Models.Count = 0 Then
                    _Model.Obj = Nothing
                Else
                    _Model.Obj = Project.GetSameAccessoryModel(Value.Models(0))
                End If
            End Set
        End Property

        Protected _Model As New ObjectReference

        ''' <summary>
        ''' Modelo actual. Puede ser Nothing
        ''' </summary>
        Public Property Model As PipeAccessoryModel
            Get
                Return _Model.Obj
            End Get
            Set
                ' The table is always derived from the model, so the two cannot disagree; Nothing
                ' clears both.
                If Value IsNot Nothing Then
                    _Table.Obj = Project.GetSameAccessoryTable(Value.PipeAccessoryTable)
                    _Model.Obj = Project.GetSameAccessoryModel(Value)
                Else
                    _Table.Obj = Nothing
                    _Model.Obj = Nothing
                End If
            End Set
        End Property

		''' <summary>
		''' Obtiene el ProductReference completo del accesorio
		''' </summary>
        Public Function GetProductReference() As ProductReference
            ' The reference holders are passed rather than the objects they point to.
            Return New ProductReference(Me, _Table, _Model)
        End Function

        ''' <summary>
        ''' Typed Object and read back through the Project property.
        ''' </summary>
        Protected _Project As Object

#End Region

		''' <summary>
		''' Holds the Sizing choice as an integer; the property converts it to and from Sizing.
		''' </summary>
		Protected _DetailSizing As New TInteger(0, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "Cat_General")

		''' <summary>
		''' Save the way the dimension will be set
		''' </summary>
        Public Property DetailSizing As Sizing
            Get
				Return _DetailSizing.Value
			End Get
            Set
                _DetailSizing.Value = Value
            End Set
        End Property

		''' <summary>
		''' Devuelve los modelos compatibles con las dimensiones de las tuberías representadas por los nodos suministrados
		''' </summary>
		''' <param name="InletPort">Nodo conectado a la boca de entrada. Debe ser Nothing si no procede</param>
		''' <param name="OutletPort">Nodo conectado a la boca de salida. Debe ser Nothing si no procede</param>
		''' <returns></returns>
		Public Function Size(InletPort As ModelConnection, Optional OutletPort As ModelConnection = Nothing) As ExtendedList(Of PipeAccessoryModel)
			' Under user sizing, or with an empty table, nothing is matched and Model keeps its
			' value. Table must not be Nothing here.
			If DetailSizing = Sizing.ByUser OrElse Table.Models.Count = 0 Then
				Return New ExtendedList(Of PipeAccessoryModel)
			End If
			' Only the first model's port units are used to convert both pipe sizes; the units of
			' the other models are not consulted.
			Dim filterModel As PipeAccessoryModel = Table.Models(0)

			Dim DesiredSizeIn As Integer = 0
			Dim DesiredSizeOut As Integer = 0

			' For one-way tables only the inlet size is computed, so DesiredSizeOut stays 0, which
			' FindMatchingModels treats as no outlet requirement. When inverted, the inlet pipe is
			' measured in Port2's units and the outlet pipe in Port1's units.
			If Table.Ways = PipeAccessoryTable.NoOfWaysAndShape.ONE_WAY Then
				DesiredSizeIn = InletPort.GetEquivalentSize(filterModel.Port1.DNViewUnits)
			ElseIf InvertDirection Then
				DesiredSizeIn = InletPort.GetEquivalentSize(filterModel.Port2.DNViewUnits)
				If OutletPort IsNot Nothing Then
					DesiredSizeOut = OutletPort.GetEquivalentSize(filterModel.Port1.DNViewUnits)
				End If
			Else
				DesiredSizeIn = InletPort.GetEquivalentSize(filterModel.Port1.DNViewUnits)
				If OutletPort IsNot Nothing Then
					DesiredSizeOut = OutletPort.GetEquivalentSize(filterModel.Port2.DNViewUnits)
				End If
			End If


			Dim MatchedDetails = FindMatchingModels(DesiredSizeIn, DesiredSizeOut)
			' Assigning through the Model setter also updates the table. The whole match list is
			' returned so the caller can offer the alternatives.
			Model = SelectFromMatchedModels(MatchedDetails, InletPort, OutletPort)
			Return MatchedDetails
		End Function

		''' <summary>
		''' A model matches when its inlet port is at least the desired inlet size, or when an
		''' outlet size is requested and its outlet port is at least that size. For example, with a
		''' desired inlet of 20 and outlet of 25, a model with ports 20/15 matches through its
		''' inlet. Order follows Table.Models.
		''' </summary>
		Private Function FindMatchingModels(DesiredSizeInlet As Integer, DesiredSizeOutlet As Integer) As ExtendedList(Of PipeAccessoryModel)
			Dim MatchedDetails = New ExtendedList(Of PipeAccessoryModel)

			For Each Model As PipeAccessoryModel In Table.Models
				Dim InletSize As Integer
				Dim OutletSize As Integer
				If Table.Ways = PipeAccessoryTable.NoOfWaysAndShape.ONE_WAY Then
					InletSize = Model.Port1.DN_Enum
				ElseIf InvertDirection Then
					InletSize = Model.Port2.DN_Enum
					OutletSize = Model.Port1.DN_Enum
				Else
					InletSize = Model.Port1.DN_Enum
					OutletSize = Model.Port2.DN_Enum
				End If

				If InletSize >= DesiredSizeInlet Then
					MatchedDetails.Add(Model)
				End If

				' The Contains check keeps a model that already matched on its inlet from being
				' added twice.
				If DesiredSizeOutlet <> 0 AndAlso OutletSize >= DesiredSizeOutlet Then
					If Not MatchedDetails.Contains(Model) Then MatchedDetails.Add(Model)
				End If

			Next

			Return MatchedDetails
		End Function

		''' <summary>
		''' With no match, the table's last model is returned; with one match or a one-way table,
		''' the first match is returned. Otherwise the loop below ranks the matches by exact size.
		''' </summary>
		Private Function SelectFromMatchedModels(MatchedDetails As ExtendedList(Of PipeAccessoryModel), InletPort As ModelConnection, Optional OutletPort As ModelConnection = Nothing) As PipeAccessoryModel
			If MatchedDetails.Count = 0 Then
				Return Table.Models.LastItem
			ElseIf MatchedDetails.Count = 1 Or Table.Ways = PipeAccessoryTable.NoOfWaysAndShape.ONE_WAY Then
				Return MatchedDetails(0)
			End If

			Dim DesiredSizeInlet = InletPort.DN_Enum, DesiredSizeOutlet As Integer
			If OutletPort Is Nothing Then
				Dim cto As ModelConnection.PipeDNViewUnits
				If InvertDirection Then
					cto = MatchedDetails(0).Port1.DNViewUnits
				Else
					cto = MatchedDetails(0).Port2.DNViewUnits
				End If
				DesiredSizeOutlet = InletPort.GetEquivalentSize(cto)
			Else
				DesiredSizeOutlet = OutletPort.DN_Enum
			End If

			Dim OptionNotPerfect = New ExtendedList(Of PipeAccessoryModel)
			Dim OptionNotPerfect_1 = New ExtendedList(Of PipeAccessoryModel)
			Dim selection As PipeAccessoryModel = Nothing

			For Each Model As PipeAccessoryModel In MatchedDetails
				Dim InletSize As Integer
				Dim OutletSize As Integer
				If InvertDirection Then
					InletSize = Model.Port2.DN_Enum
					OutletSize = Model.Port1.DN_Enum
				Else
					InletSize = Model.Port1.DN_Enum
					OutletSize = Model.Port2.DN_Enum
				End If


				' An exact match on both ports is returned at once. An exact inlet-only match goes
				' to the first fallback list and an exact outlet-only match to the second. Without
				' an outlet pipe only the inlet can match exactly.
				If InletSize = InletPort.DN_Enum Then
					If OutletPort IsNot Nothing AndAlso OutletSize = OutletPort.DN_Enum Then Return Model
					OptionNotPerfect.Add(Model)
				ElseIf OutletPort IsNot Nothing AndAlso OutletSize = OutletPort.DN_Enum Then
					OptionNotPerfect_1.Add(Model)
				End If
			Next

			' The last entry of the first non-empty list wins. For example, an inlet of DN 20, no
			' outlet pipe and matches A(20/15), B(20/20), C(25/20) give [A, B], so B is chosen;
			' with no exact inlet or outlet, the last match overall is chosen.
			If OptionNotPerfect.Count > 0 Then
				selection = OptionNotPerfect.LastItem
				Return selection
			ElseIf OptionNotPerfect_1.Count > 0 Then
				selection = OptionNotPerfect_1.LastItem
				Return selection
			Else
				Return MatchedDetails.LastItem
			End If
		End Function

#Region "RENDER"

		''' <summary>
		''' Defaults to red and is carried over by the copy constructor; the figures below take
		''' their colour from the table instead.
		''' </summary>
		Protected _Color As New TColor(Color.Red, True, "", "", "Cat_General", SchemaInfo.PropType.Color)

		''' <summary>
		''' Devuelve los sólidos del accesorio
		''' </summary>
		''' <param name="doc">Documento de referencia</param>
		''' <param name="AssemblyView">Flag para identificar si es vista de detalle</param>
		''' <param name="CurveResolution">Nivel de detalle de las curvas</param>
		''' <param name="RenderMode">Modo de visualización de sólidos</param>
		''' <param name="ThermostaticModel">Modelo de valvula termostáica que se requiere dibujar por seprado</param>
		''' <returns></returns>
        Public Overridable Function Get3DFigures(doc As vdDocument,
                                                 Optional AssemblyView As Boolean = True,
                                                 Optional CurveResolution As Integer = 6,
                                                 Optional RenderMode As ViewTypes3D = ViewTypes3D.Hidden,
                                                 Optional ThermostaticModel As PipeAccessoryModel = Nothing,
                                                 Optional Centers As Double = 0.5,
                                                 Optional Handle_Color As PipeAccessoryTable.ColorOfHandle = PipeAccessoryTable.ColorOfHandle.None) _
                                                 As List(Of vdFigure)
            ' Bundles the thermostatic model, centre value and handle colour for the modeler.
            Dim ed = New ModelerExtraData(ThermostaticModel, Centers, False, Handle_Color)

            ' Model must be set. Figures come from the model's modeler with the table's colour and
            ' are then moved into place below.
            Dim figs = Model.Modeler.GetAccessoryModel3DFigures(doc, RenderMode, Model.PipeAccessoryTable.Color, AssemblyView, CurveResolution, ed)

            For Each f In figs
                ' Each figure is moved by the matrix set in ConnectInletOn, so figures requested
                ' before connecting use the matrix's initial value.
                f.Transformby(_transformationMatrix)
            Next

            Return figs

        End Function

#End Region

		''' <summary>
		''' Owned by this accessory; all four IHasErrorInfo members below only forward to it.
		''' </summary>
		Private _errInfo As New ErrorInfo(Me)

		''' <summary>
		''' Gestión de listas de cálculos
		''' </summary>
		Public Sub SetError(err As String) Implements IHasErrorInfo.SetError
			_errInfo.SetError(err)
		End Sub

		''' <summary>
		''' Gestión de listas de cálculos
		''' </summary>
		Public Sub SetPropertyError(propertyPath As String, err As String) Implements IHasErrorInfo.SetPropertyError
			_errInfo.SetPropertyError(propertyPath, err)
		End Sub

		''' <summary>
		''' Gestión de listas de cálculos
		''' </summary>
		Public ReadOnly Property [Error] As String Implements IHasErrorInfo.Error
			Get
				Return _errInfo.Error
			End Get
		End Property

		''' <summary>
		''' Gestión de listas de cálculos
		''' </summary>
		Default Public ReadOnly Property Item(columnName As String) As String Implements IHasErrorInfo.Item
			Get
				Return _errInfo(columnName)
			End Get
		End Property

		Public ReadOnly Property BoqGroupingKey As String Implements IBoqGroupable.BoqGroupingKey
			Get
				' Accessories that share a model share this key, so they are grouped together;
				' Model must not be Nothing.
				Return Model.guid.ToString
			End Get
		End Property

	End Class

End Namespace
