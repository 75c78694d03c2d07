''' <summary>
''' Units are integer indexes, not texts; conversion uses Unit, ViewUnit only affects display.
''' UnitText's ViewUnit flag defaults to True.
''' </summary>
Public Interface IHasUnit
	' Unit in the value (e.g. Degrees, fmm, mm, m, 4 digits). No string here, just an index in the list of units from the Uom data table
	Property Unit As Integer
	' Nothing if the same as Unit or for non digit types (string, date). Unit needed for unit conversion, ViewUnit only needed for correct formatting
	Property ViewUnit As Integer
	' Unit Text with brackets (e.g. "[mm]") if inBrackets=true. Returns the text of the ViewUnit with preceeding blank if ViewUnit<>0
	ReadOnly Property UnitText(Optional inBrackets As Boolean = False, Optional ViewUnit As Boolean = True) As String
	' The text of a tree node that shows the value: the name, the value in the ViewUnit and its unit text
	ReadOnly Property TreeNodeLabel(Name As String) As String
End Interface
