' Keeps a heat pump's edited properties in two dictionaries, read by late-bound CallByName when
' the form is built: one is kept as the originals, and the controls change only the other. Each
' control is built in code through AddRow, AddNumeric or AddCheck and reports to SetValue, which
' redraws the chart. DrawChart writes the working values onto the heat pump, draws its chart and
' restores the originals. GetChanges compares the two dictionaries. The _loading flag suppresses
' drawing while the controls are created, and the first chart is drawn in OnLoad.
Imports VectorDraw.Professional.Control
Imports VelmeMex.Applications
Imports VelmeMex.Drawings
Imports VelmeMex.Heating.Elements

Namespace UI
    ''' <summary>
    ''' Sizing of a heat pump against the heating demand of its flat: the heat pump's sizing chart
    ''' (HeatPump.GetSizingChart: heating capacity curve, demand line, crossing and electric heater
    ''' steps) beside the values it is drawn from. Every edit redraws the chart at once; the heat
    ''' pump itself is left as it was, and GetChanges hands the edits back as undoable changes for
    ''' the caller's command.
    ''' </summary>
    Public Class frmHeatPumpSizing
        Inherits Form

        Private ReadOnly _heatPump As HeatPump
        Private ReadOnly _project As HeatingProject
        ''' <summary>
        ''' The chart is drawn into this control's active document, whose entities are erased before
        ''' each draw.
        ''' </summary>
        Private ReadOnly _vd As New VectorDrawBaseControl()
        Private ReadOnly _labelResult As New Label()
        Private ReadOnly _comboModel As New ComboBox()
        Private ReadOnly _comboCapacitySource As New ComboBox()
        Private ReadOnly _comboDemandSource As New ComboBox()

        ''' <summary>
        ''' The heat pump's properties this form edits, by name, with the value each had when the
        ''' form opened.
        ''' </summary>
        Private ReadOnly _originalValues As New Dictionary(Of String, Object)
        ''' <summary>
        ''' The edited value of each property, by name; starts as the original value.
        ''' </summary>
        Private ReadOnly _values As New Dictionary(Of String, Object)
        ''' <summary>
        ''' Stays True until the constructor ends, so SelectedIndex assignments made while the
        ''' controls are built store values without drawing.
        ''' </summary>
        Private _loading As Boolean = True

        ''' <summary>
        ''' Each name must be a readable and writable HeatPump property, because CallByName gets and
        ''' sets it by this string. This order is also the order of the changes and of the writes in
        ''' DrawChart.
        ''' </summary>
        Private Shared ReadOnly EditedProperties As String() = {
            "Model", "Two", "HeatingCapacitySource", "HeatingDemandSource",
            "Graph_Ta_min", "Graph_Ta_max", "Graph_DTa", "Graph_Q_min", "Graph_Q_max", "Graph_DQ",
            "Graph_Loss_Ta1", "Graph_Loss_Q1", "Graph_Loss_Ta2", "Graph_Loss_Q2",
            "ElectricHeaterFlag", "ElectricHeaterSteps", "ElectricHeaterkW", "ShowDonutsOnCurvesFlag"}

        Public Sub New(heatPump As HeatPump, project As HeatingProject)
            _heatPump = heatPump
            _project = project
            For Each propertyName In EditedProperties
                Dim value = CallByName(heatPump, propertyName, CallType.Get)
                _originalValues(propertyName) = value
                _values(propertyName) = value
            Next
            InitializeComponent()
            ' From here on, every SetValue redraws the chart.
            _loading = False
        End Sub

        ''' <summary>
        ''' One change for every property whose value was edited, new value then old value; the
        ''' last one marks the heat pump as modified. Empty when nothing was edited.
        ''' </summary>
        Public Function GetChanges() As IEnumerable(Of Undo.UndoableChange)
            Dim changes As New List(Of Undo.UndoableChange)
            For Each propertyName In EditedProperties
                ' Object.Equals compares the boxed values by value, so editing Two from 45 to 50
                ' and back to 45 yields no change.
                If Not Object.Equals(_values(propertyName), _originalValues(propertyName)) Then
                    changes.Add(New Undo.UndoableChange(_heatPump, propertyName, _values(propertyName), _originalValues(propertyName)))
                End If
            Next
            ' Only the last change carries ElementModified, so the heat pump is marked modified
            ' once per command.
            If changes.Count > 0 Then changes(changes.Count - 1).ElementModified = _heatPump
            Return changes
        End Function

#Region "Layout"

        Private Sub InitializeComponent()
            Me.Text = SimpleLocalization.L("Heat pump sizing", "Διαστασιολόγηση αντλίας θερμότητας") & " - " & _heatPump.Name
            Me.StartPosition = FormStartPosition.CenterParent
            Me.Size = New Size(1100, 720)
            Me.MinimizeBox = False
            Me.ShowInTaskbar = False

            Dim panel As New TableLayoutPanel With {.Dock = DockStyle.Left, .Width = 340, .ColumnCount = 2, .AutoScroll = True, .Padding = New Padding(6)}
            panel.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 60))
            panel.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 40))

            ' Model: chosen here only under sizing by the user, as in the property grid.
            _comboModel.DropDownStyle = ComboBoxStyle.DropDownList
            If _heatPump.ProductTable IsNot Nothing Then
                For Each m In _heatPump.ProductTable.Models
                    _comboModel.Items.Add(New ModelItem(m))
                    If m Is _heatPump.Model Then _comboModel.SelectedIndex = _comboModel.Items.Count - 1
                Next
            End If
            _comboModel.Enabled = _heatPump.ModelSizing = Piping.Elements.Sizing.ByUser
            AddHandler _comboModel.SelectedIndexChanged, Sub()
                                                             If _comboModel.SelectedItem IsNot Nothing Then SetValue("Model", DirectCast(_comboModel.SelectedItem, ModelItem).Model)
                                                         End Sub
            AddRow(panel, SimpleLocalization.L("Model", "Μοντέλο"), _comboModel)

            AddNumeric(panel, "Two", SimpleLocalization.L("Water outlet temperature Two (°C)", "Θερμοκρασία εξόδου νερού Two (°C)"), 0, 80, 1, 1)

            _comboCapacitySource.DropDownStyle = ComboBoxStyle.DropDownList
            _comboCapacitySource.Items.AddRange({SimpleLocalization.L("Maximum capacity table", "Πίνακας μέγιστης απόδοσης"),
                                                SimpleLocalization.L("Nominal capacity", "Ονομαστική απόδοση")})
            _comboCapacitySource.SelectedIndex = If(CType(_values("HeatingCapacitySource"), HeatPump.HeatingCapacityPointsSource) = HeatPump.HeatingCapacityPointsSource.NominalCapacity, 1, 0)
            AddHandler _comboCapacitySource.SelectedIndexChanged, Sub() SetValue("HeatingCapacitySource", If(_comboCapacitySource.SelectedIndex = 1, HeatPump.HeatingCapacityPointsSource.NominalCapacity, HeatPump.HeatingCapacityPointsSource.MaxCapacityTable))
            AddRow(panel, SimpleLocalization.L("Heating capacity curve", "Καμπύλη θερμικής απόδοσης"), _comboCapacitySource)

            _comboDemandSource.DropDownStyle = ComboBoxStyle.DropDownList
            _comboDemandSource.Items.AddRange({SimpleLocalization.L("Flat heat loss", "Θερμικές απώλειες διαμερίσματος"),
                                              SimpleLocalization.L("Two points given by the user", "Δύο σημεία από τον χρήστη")})
            _comboDemandSource.SelectedIndex = If(CType(_values("HeatingDemandSource"), HeatPump.HeatingDemandPointsSource) = HeatPump.HeatingDemandPointsSource.FromUser, 1, 0)
            AddHandler _comboDemandSource.SelectedIndexChanged, Sub() SetValue("HeatingDemandSource", If(_comboDemandSource.SelectedIndex = 1, HeatPump.HeatingDemandPointsSource.FromUser, HeatPump.HeatingDemandPointsSource.FlatHeatLoss))
            AddRow(panel, SimpleLocalization.L("Heating demand line", "Γραμμή θερμικής ζήτησης"), _comboDemandSource)

            AddNumeric(panel, "Graph_Loss_Ta1", "Ta1 (°C)", -50, 50, 1, 1)
            AddNumeric(panel, "Graph_Loss_Q1", "Q1 (" & _heatPump.UnitkW & ")", 0, 10000, 2, 0.5D)
            AddNumeric(panel, "Graph_Loss_Ta2", "Ta2 (°C)", -50, 50, 1, 1)
            AddNumeric(panel, "Graph_Loss_Q2", "Q2 (" & _heatPump.UnitkW & ")", 0, 10000, 2, 0.5D)

            AddNumeric(panel, "Graph_Ta_min", SimpleLocalization.L("Axis Ta: from (°C)", "Άξονας Ta: από (°C)"), -60, 60, 0, 1)
            AddNumeric(panel, "Graph_Ta_max", SimpleLocalization.L("Axis Ta: to (°C)", "Άξονας Ta: έως (°C)"), -60, 60, 0, 1)
            AddNumeric(panel, "Graph_DTa", SimpleLocalization.L("Axis Ta: step (°C)", "Άξονας Ta: βήμα (°C)"), 1, 50, 0, 1)
            AddNumeric(panel, "Graph_Q_min", SimpleLocalization.L("Axis Q: from", "Άξονας Q: από") & " (" & _heatPump.UnitkW & ")", 0, 10000, 0, 1)
            AddNumeric(panel, "Graph_Q_max", SimpleLocalization.L("Axis Q: to", "Άξονας Q: έως") & " (" & _heatPump.UnitkW & ")", 0, 10000, 0, 1)
            AddNumeric(panel, "Graph_DQ", SimpleLocalization.L("Axis Q: step", "Άξονας Q: βήμα") & " (" & _heatPump.UnitkW & ")", 1, 1000, 0, 1)

            AddCheck(panel, "ElectricHeaterFlag", SimpleLocalization.L("Electric heater", "Ηλεκτρική αντίσταση"))
            AddNumeric(panel, "ElectricHeaterSteps", SimpleLocalization.L("Electric heater steps", "Βαθμίδες αντίστασης"), 1, 10, 0, 1)
            AddNumeric(panel, "ElectricHeaterkW", SimpleLocalization.L("Electric heater step (kW)", "Ισχύς βαθμίδας αντίστασης (kW)"), 0, 100, 1, 0.5D)
            AddCheck(panel, "ShowDonutsOnCurvesFlag", SimpleLocalization.L("Show points on curves", "Σημεία στις καμπύλες"))

            _labelResult.AutoSize = False
            _labelResult.Dock = DockStyle.Bottom
            _labelResult.Height = 48
            _labelResult.Padding = New Padding(6)

            Dim buttons As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 40, .FlowDirection = FlowDirection.RightToLeft, .Padding = New Padding(6)}
            Dim buttonCancel As New Button With {.Text = SimpleLocalization.L("Cancel", "Ακύρωση"), .DialogResult = DialogResult.Cancel}
            Dim buttonOK As New Button With {.Text = "OK", .DialogResult = DialogResult.OK}
            buttons.Controls.Add(buttonCancel)
            buttons.Controls.Add(buttonOK)
            Me.AcceptButton = buttonOK
            Me.CancelButton = buttonCancel

            _vd.Dock = DockStyle.Fill
            Me.Controls.Add(_vd)
            Me.Controls.Add(panel)
            Me.Controls.Add(_labelResult)
            Me.Controls.Add(buttons)
        End Sub

        Private Shared Sub AddRow(panel As TableLayoutPanel, caption As String, control As Control)
            Dim label As New Label With {.Text = caption, .AutoSize = True, .Anchor = AnchorStyles.Left}
            control.Anchor = AnchorStyles.Left Or AnchorStyles.Right
            ' Each call adds one table row; the third call places its label and control in row
            ' index 2.
            panel.RowCount += 1
            panel.Controls.Add(label, 0, panel.RowCount - 1)
            panel.Controls.Add(control, 1, panel.RowCount - 1)
        End Sub

        ''' <summary>
        ''' A number box for one Double or Integer property; a stored value outside the box's range
        ''' is shown at the nearest end of the range but stays as it is until edited.
        ''' </summary>
        Private Sub AddNumeric(panel As TableLayoutPanel, propertyName As String, caption As String,
                               minimum As Decimal, maximum As Decimal, decimals As Integer, increment As Decimal)
            Dim nud As New NumericUpDown With {.Minimum = minimum, .Maximum = maximum, .DecimalPlaces = decimals, .Increment = increment}
            Dim current As Decimal = CDec(_values(propertyName))
            ' A stored 120 in a 0–80 box shows 80. The handler is attached only after Value is
            ' set, so this clamp sends nothing to SetValue and the stored 120 stays.
            nud.Value = System.Math.Min(maximum, System.Math.Max(minimum, current))
            ' The type is taken from the stored value so that CallByName later writes back an
            ' Integer or a Double to match the property.
            Dim isInteger As Boolean = TypeOf _values(propertyName) Is Integer
            AddHandler nud.ValueChanged, Sub()
                                             If isInteger Then
                                                 SetValue(propertyName, CInt(nud.Value))
                                             Else
                                                 SetValue(propertyName, CDbl(nud.Value))
                                             End If
                                         End Sub
            AddRow(panel, caption, nud)
        End Sub

        Private Sub AddCheck(panel As TableLayoutPanel, propertyName As String, caption As String)
            Dim check As New CheckBox With {.Checked = CBool(_values(propertyName)), .AutoSize = True}
            AddHandler check.CheckedChanged, Sub() SetValue(propertyName, check.Checked)
            AddRow(panel, caption, check)
        End Sub

#End Region

        Private Sub SetValue(propertyName As String, value As Object)
            _values(propertyName) = value
            If Not _loading Then DrawChart()
        End Sub

        Protected Overrides Sub OnLoad(e As EventArgs)
            MyBase.OnLoad(e)
            DrawChart()
        End Sub

        ''' <summary>
        ''' Draws the sizing chart for the edited values. The values are put on the heat pump only
        ''' while the chart is built and are then put back, the classification of the crossing
        ''' (CrossSectionIndex) included; the text under the chart explains that classification.
        ''' A heat pump without a model, or an axis range that is empty, leaves the chart blank.
        ''' </summary>
        Private Sub DrawChart()
            If _vd.ActiveDocument Is Nothing Then Exit Sub
            _vd.ActiveDocument.Model.Entities.EraseAll()
            _labelResult.Text = ""
            ' For example, a Ta axis from 10 to 10, or a Q axis from 20 to 5, leaves the chart
            ' blank.
            If _values("Model") Is Nothing OrElse CDbl(_values("Graph_Ta_max")) <= CDbl(_values("Graph_Ta_min")) OrElse
               CDbl(_values("Graph_Q_max")) <= CDbl(_values("Graph_Q_min")) Then
                _vd.ActiveDocument.Redraw(True)
                Exit Sub
            End If

            ' CrossSectionIndex is not among EditedProperties, so it is saved here to be restored
            ' together with them.
            Dim savedCrossSection = _heatPump.CrossSectionIndex
            Try
                For Each propertyName In EditedProperties
                    CallByName(_heatPump, propertyName, CallType.Let, _values(propertyName))
                Next
                Dim chart = _heatPump.GetSizingChart("Ta (°C)", "Q (" & _heatPump.UnitkW & ")")
                chart.Draw(New Document(_vd))
                ' This text is read before Finally restores the originals, so it describes the
                ' edited values.
                _labelResult.Text = _heatPump.CrossSectionHelpText
            Finally
                ' Finally restores the originals even when building or drawing the chart throws,
                ' so the heat pump never keeps the edited values.
                For Each propertyName In EditedProperties
                    CallByName(_heatPump, propertyName, CallType.Let, _originalValues(propertyName))
                Next
                _heatPump.CrossSectionIndex = savedCrossSection
            End Try
            _vd.ActiveDocument.ZoomExtents()
            _vd.ActiveDocument.Redraw(True)
        End Sub

        ''' <summary>
        ''' A model in the model list, shown by its name.
        ''' </summary>
        Private Class ModelItem
            Public ReadOnly Model As Object
            Public Sub New(model As Object)
                Me.Model = model
            End Sub
            Public Overrides Function ToString() As String
                ' Model is typed Object, so its name is read late-bound.
                Return CStr(CallByName(Model, "Name", CallType.Get))
            End Function
        End Class

    End Class
End Namespace
