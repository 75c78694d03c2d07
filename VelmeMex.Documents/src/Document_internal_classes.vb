''' <summary>
''' The table does not fit the page area or the cell heights are erroneously expanded
''' </summary>
Public Class RowSpanMismatchException
	Inherits System.Exception
	Public Table As Table
	Public ExpectedArea As Double
	Public CalculatedArea As Double
	Public Sub New(ByVal table As Table, ByVal expectedArea As Double, ByVal calculatedArea As Double)
		Me.Table = table
		Me.ExpectedArea = expectedArea
		Me.CalculatedArea = calculatedArea
	End Sub
	Public Overrides ReadOnly Property Message As String
		Get
			' Both areas use "N2", so 12.5 shows as "12.50" with the current culture's
			' separators.
			Return $"The table's hypothetical area was supposed to be {ExpectedArea.ToString("N2")} but it was actually {CalculatedArea.ToString("N2")}"
		End Get
	End Property
End Class
''' <summary>
''' Special class for debugging purposes to capture cases of bad text.
''' </summary>
Public Class BadTextContentException
	Inherits System.Exception
	Public Text As String
	Public Sub New(ByVal text As String)
		Me.Text = text
	End Sub
	Public Overrides ReadOnly Property Message As String
		Get
			Return $"Bad text {Text}"
		End Get
	End Property
End Class
''' <summary>
''' Special class for debugging purposes to capture cases of bad colspan
''' </summary>
Public Class ColumnSpanMismatchException
	Inherits System.Exception
	Public Table As Table
	Public Row As Table.Row
	Public Sub New(ByVal table As Table, ByVal row As Table.Row)
		Me.Table = table
		Me.Row = row
	End Sub
	''' <summary>
	''' Builds a new dictionary on every read, so entries a catch handler adds through Data are
	''' not kept. Callers see only "Table" and "Row".
	''' </summary>
	Public Overrides ReadOnly Property Data As IDictionary
		Get
			Dim values As New Dictionary(Of String, Object)
			values.Add("Table", Me.Table)
			values.Add("Row", Row)
			Return values
		End Get
	End Property
	Public Overrides ReadOnly Property Message As String
		Get
			' The index is looked up in Table.Rows when the message is read. A row that is not
			' in that list shows as -1.
			Return $"Column span mismatch row with index {Me.Table.Rows.IndexOf(Row)}"
		End Get
	End Property
End Class
