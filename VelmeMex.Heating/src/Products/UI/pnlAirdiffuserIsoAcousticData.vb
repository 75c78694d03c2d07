' Shows a list of Vertex points in a grid for one air-diffuser tree node. For acoustic-data nodes
' it also shows a sound level read from the node title. UpdatePanel is the entry point: it stores
' the list, type and title, sets the sound level, toggles the edit controls and binds the grid.
' The grid's layout handler then shows only the X and Y columns, with unit-aware headers. Adding,
' removing or editing rows changes the list the caller passed in and raises GridChanged with it.
Option Explicit On

Imports VelmeMex.Geometry
Imports VelmeMex.Models
Imports VelmeMex.Units
Imports VelmeMex.WindowsForms

Namespace Products.UI
Public Class pnlAirdiffuserIsoAcousticData

	Public Event DbValueChanged(value As Integer)
	Public Event GridChanged(value As List(Of Vertex))

	Private _title As String
	Private _dbValue As Integer
	Private _vertexes As New List(Of Vertex)
	Private _type As frmAcousticDataEditor.AirDiffuserTreenodeType
	Private _xControls As XControlList
	Private _units As Units

	Sub New(units As Units)
		_units = units
		InitializeComponent()
		_xControls = New XControlList(Me, $"Heating\{Me.Name}", False)
		' Starts as PressureDrop, so sound-level changes are ignored until UpdatePanel sets
		' another type.
		Me._type = frmAcousticDataEditor.AirDiffuserTreenodeType.PressureDrop
		_xControls.SetDatasource(_dbValue, "dbValue")
	End Sub

	Sub UpdatePanel(dataRows As List(Of Vertex), type As frmAcousticDataEditor.AirDiffuserTreenodeType, title As String)
		_type = type
		' The caller's list is kept as is, so later row edits change that same list.
		_vertexes = dataRows
		_title = title
		' Only acoustic-data titles are parsed; every other type gets 0.
		DbValue = If(_type = frmAcousticDataEditor.AirDiffuserTreenodeType.AcousticData, GetDbValueFromText(_title), 0)
		' _type is already set here, so for acoustic data any ValueChanged this fires also raises
		' DbValueChanged.
		NumericSoundLevel.Value = DbValue
		ShowHideSoundLevel()
		GridAcousticData.DataSource = _vertexes
	End Sub

	''' <summary>
	''' Takes the first whitespace-separated word after the first comma, e.g. "Diffuser, 35 dB"
	''' gives 35. It throws if the text has no comma or that word is not an integer.
	''' </summary>
	Private Function GetDbValueFromText(text As String) As Integer
		Dim splittedText = text.Split(","c)
		Dim lastWord = splittedText(1).Trim().Split()(0)
		Return Integer.Parse(lastWord)
	End Function

	Private Sub ShowHideSoundLevel()
		If _type = frmAcousticDataEditor.AirDiffuserTreenodeType.AcousticData Then
			LabelSoundLevel.Visible = True
			NumericSoundLevel.Visible = True
			AddNewRow.Visible = True
			RemoveRowButton.Visible = True
		Else
			LabelSoundLevel.Visible = False
			NumericSoundLevel.Visible = False
			AddNewRow.Visible = False
			RemoveRowButton.Visible = False
		End If
	End Sub

	Private Sub GridAcousticData_InitializeLayout(sender As Object, e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles GridAcousticData.InitializeLayout
		e.Layout.Bands(0).HeaderVisible = True
		e.Layout.Bands(0).Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Center
		e.Layout.Bands(0).Header.Caption = Title
		' All columns are hidden first so that only X and Y, re-shown below, appear.
		e.Layout.Bands(0).Columns.All.ToList().ForEach(Sub(c) CType(c, Infragistics.Win.UltraWinGrid.UltraGridColumn).Hidden = True)

		e.Layout.Bands(0).Columns("X").Hidden = False
		e.Layout.Bands(0).Columns("X").Format = "N2"
		e.Layout.Bands(0).Columns("X").Header.Caption = $"Q {Units.UnitConverter.GetUnitDescription(_units.Unit_AirFlowRate, True)}"
		e.Layout.Bands(0).Columns("X").Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Center

		e.Layout.Bands(0).Columns("Y").Hidden = False
		e.Layout.Bands(0).Columns("Y").Header.Caption = $"Dpt {Units.UnitConverter.GetUnitDescription(_units.Unit_AirPressureDrop, True)}"
		e.Layout.Bands(0).Columns("Y").Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Center
		e.Layout.Bands(0).Columns("Y").Format = "N2"

		e.Layout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ResizeAllColumns
		e.Layout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.True
		e.Layout.Override.RowSelectorNumberStyle = Infragistics.Win.UltraWinGrid.RowSelectorNumberStyle.RowIndex
	End Sub

	Private Sub NumericSoundLevel_ValueChanged(sender As Object, e As EventArgs) Handles NumericSoundLevel.ValueChanged
		' PressureDrop panels show no sound level, so no event is raised for them.
		If Type = frmAcousticDataEditor.AirDiffuserTreenodeType.PressureDrop Then
			Return
		End If
		DbValue = Integer.Parse(NumericSoundLevel.Value.ToString())
		RaiseEvent DbValueChanged(DbValue)
	End Sub

	Private Sub AddNewRow_Click(sender As Object, e As EventArgs) Handles AddNewRow.Click
		' The row is added to the bound list, then DataBind refreshes the grid to show it.
		_vertexes.Add(New Vertex(1, 1, 0, 0, 801))
		GridAcousticData.DataBind()
		RaiseEvent GridChanged(_vertexes)
	End Sub

	Private Sub RemoveRowButton_Click(sender As Object, e As EventArgs) Handles RemoveRowButton.Click
		Dim rows = GridAcousticData.Rows.ToList()
		Dim selectedRows = rows.Where(Function(r) r.Selected)
		' With nothing selected, the list is untouched and no event is raised.
		If selectedRows.Count = 0 Then Return
		' Collected before removal, so removing items does not disturb the row enumeration.
		Dim rowsToRemove = selectedRows.Select(Function(row) CType(row.ListObject, Vertex)).ToList()
		rowsToRemove.ForEach(Function(v) _vertexes.Remove(v))
		GridAcousticData.DataBind()
		RaiseEvent GridChanged(_vertexes)
	End Sub

	Private Sub GridAcousticData_AfterRowUpdate(sender As Object, e As Infragistics.Win.UltraWinGrid.RowEventArgs) Handles GridAcousticData.AfterRowUpdate
		' Fires after each committed row edit and passes the whole list, not just the changed row.
		RaiseEvent GridChanged(_vertexes)
	End Sub

	Public Property Type As frmAcousticDataEditor.AirDiffuserTreenodeType
		Get
			Return _type
		End Get
		Set(value As frmAcousticDataEditor.AirDiffuserTreenodeType)
			_type = value
		End Set
	End Property

	Public Property Title As String
		Get
			Return _title
		End Get
		Set(value As String)
			_title = value
			' Updates the visible header at once; UpdatePanel sets _title directly and relies on
			' InitializeLayout to show it.
			GridAcousticData.DisplayLayout.Bands(0).Header.Caption = Title
		End Set
	End Property

	Public Property DbValue As Integer
		Get
			Return _dbValue
		End Get
		Set(value As Integer)
			_dbValue = value
		End Set
	End Property
End Class
End Namespace
