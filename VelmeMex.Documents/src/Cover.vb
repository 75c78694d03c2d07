' Builds cover sections for documents. Each factory creates a Cover with no header or footer, then
' fills its Content with one or two tables that stack logo, title, subtitle and other rows. The
' Reports overload that takes a logo path loads the image and hands off to the overload that takes
' an image, which adds a bordered project, owner and date table with English or Greek labels. In
' every builder, LastRow.MinimumHeight applies to the row just completed, so it must follow the
' AddCell it is meant to size.
Imports System.IO

''' <summary>
''' Document cover.
''' </summary>
Public Class Cover
	Inherits Section
	Public Sub New(ByVal Title As String, Optional ByVal PageOrientation As PageOrientations = PageOrientations.Portrait, Optional ByVal PaperSize As PaperSizes = PaperSizes.A4)
		MyBase.New(Title, PageOrientation, PaperSize, -1)
		SectionType = Types.Cover
		' Header and footer are cleared so the cover page prints without the running header and
		' footer of the body sections.
		Header = Nothing
		Footer = Nothing
	End Sub
	''' <summary>
	''' Create a default cover
	''' </summary>
	''' <param name="Doc">The parent document</param>
	''' <param name="Title">Document title</param>
	''' <param name="Subtitle">Document subtitle</param>
	''' <param name="Company">Company name</param>
	''' <param name="Author">Document author</param>
	Public Shared Function Default_(ByVal doc As Document, ByVal Title As String, Optional ByVal Subtitle As String = "", Optional ByVal Company As String = "", Optional ByVal Author As String = "", Optional ByVal sDate As String = "", Optional ByVal Abstract As String = "", Optional ByVal imagePath As String = "", Optional ByVal PageOrientation As PageOrientations = PageOrientations.Portrait, Optional ByVal PaperSize As PaperSizes = PaperSizes.A4) As Cover
		Dim Result As New Cover(Title, PageOrientation, PaperSize)
		' Single-column table, so each cell added with a column span of 1 fills a whole row and
		' the rows appear in call order.
		Dim t As New Table(18, 1)
		t.AddCell(New Table.Cell(Company, doc.GetStyle(Style.StyleType.Plain), Nothing, Style.HorizontalAlignments.Center, Style.VerticalAlignments.Top, 1, 1, 0, 0, 0, 0, 0.05, 0.05, 0.05, 0.05))
		' When no usable image is found, an empty cell is added instead so the logo row still
		' exists and the height on the next line still lands on the second row.
		If imagePath <> "" AndAlso File.Exists(imagePath) Then
			t.AddCell(New Table.Cell(New Image(imagePath, 5, True, Style.HorizontalAlignments.Left), Nothing, Style.HorizontalAlignments.Center, Style.VerticalAlignments.Top, 1, 1, 0, 0, 0, 0, 0.05, 0.05, 0.05, 0.05))
		Else
			t.AddCell(New Table.Cell("", doc.GetStyle(Style.StyleType.Plain), Nothing, Style.HorizontalAlignments.Center, Style.VerticalAlignments.Top, 1, 1, 0, 0, 0, 0, 0.05, 0.05, 0.05, 0.05))
		End If
		' Gives the logo row a minimum height of 9, which pushes the title further down the page.
		t.LastRow.MinimumHeight = 9

		t.AddCell(New Table.Cell(Title, doc.GetStyle(Style.StyleType.Title), Nothing, Style.HorizontalAlignments.Center, Style.VerticalAlignments.Bottom, 1, 1, 0, 0, 0, 0, 0.05, 0.05, 0.05, 0.05))
		t.LastRow.MinimumHeight = 4

		t.AddCell(New Table.Cell(Subtitle, doc.GetStyle(Style.StyleType.Subtitle), Nothing, Style.HorizontalAlignments.Center, Style.VerticalAlignments.Middle, 1, 1, 0, 0, 0, 0, 0.05, 0.05, 0.05, 0.05))

		t.AddCell(New Table.Cell(Author, doc.GetStyle(Style.StyleType.Plain), Nothing, Style.HorizontalAlignments.Center, Style.VerticalAlignments.Middle, 1, 1, 0, 0, 0, 0, 0.05, 0.05, 0.05, 0.05))
		t.AddCell(New Table.Cell(sDate, doc.GetStyle(Style.StyleType.Plain), Nothing, Style.HorizontalAlignments.Center, Style.VerticalAlignments.Middle, 1, 1, 0, 0, 0, 0, 0.05, 0.05, 0.05, 0.05))
		t.AddCell(New Table.Cell(Abstract, doc.GetStyle(Style.StyleType.Plain), Nothing, Style.HorizontalAlignments.Center, Style.VerticalAlignments.Bottom, 1, 1, 0, 0, 0, 0, 0.05, 0.05, 0.05, 0.05))
		' LastRow here is the abstract row, so the abstract is bottom-aligned inside a tall block
		' near the foot of the cover.
		t.LastRow.MinimumHeight = 9
		Result.Content.Add(t)
		Return Result
	End Function
	Public Shared Function Offer(ByVal doc As Document, ByVal Title As String, ByVal OfferNo As String, ByVal sDate As String, ByVal VelmeMexInfo As String, ByVal QrImage As System.Drawing.Image) As Cover
		Dim Result As New Cover(Title, PageOrientations.Portrait, PaperSizes.A4)

		' Width is taken from the first section's net page width, so doc must already hold a
		' section at index 0 when this is called.
		Dim t As New Table(doc.Sections(0).PageNetWidth, 1)
		Dim dir = Path.GetDirectoryName(System.Reflection.Assembly.GetEntryAssembly().Location)
		' The logo is resolved relative to the folder of the entry assembly, not the working
		' directory.
		Dim fp = Path.Combine(dir, "Pictures\Common\DefaultCoverLogo.png")
		t.AddCell(New Table.Cell(New Image(fp, 5, True, Style.HorizontalAlignments.Left), Nothing, Style.HorizontalAlignments.Center, Style.VerticalAlignments.Middle, 1, 1, 0, 0, 0, 0, 0.05, 0.05, 0.05, 0.05))
		t.LastRow.MinimumHeight = 10
		t.AddCell(New Table.Cell(Title, doc.GetStyle(Style.StyleType.Title), Nothing, Style.HorizontalAlignments.Center, Style.VerticalAlignments.Bottom, 1, 1, 0, 0, 0, 0, 0.05, 0.05, 0.05, 0.05))
		t.LastRow.MinimumHeight = 4
		t.AddCell(New Table.Cell(OfferNo, doc.GetStyle(Style.StyleType.Subtitle), Nothing, Style.HorizontalAlignments.Center, Style.VerticalAlignments.Middle, 1, 1, 0, 0, 0, 0, 0.05, 0.05, 0.05, 0.05))
		t.AddCell(New Table.Cell(sDate, doc.GetStyle(Style.StyleType.Plain), Nothing, Style.HorizontalAlignments.Center, Style.VerticalAlignments.Middle, 1, 1, 0, 0, 0, 0, 0.05, 0.05, 0.05, 0.05))
		Result.Content.Add(t)
		Dim AdditionalTable As Table
		Dim QrImagePage As Image
		' Two columns whose widths add up to the net page width: for a net width of 18 the QR
		' column is 3.3 and the text column is 14.7.
		Dim colw As New List(Of Single) From {3.3, doc.Sections(0).PageNetWidth - 3.3}
		AdditionalTable = New Table(colw)
		QrImagePage = New Image(QrImage, 3, True, Style.HorizontalAlignments.Left)

		' Empty spacer cell spanning both columns, so it forms its own row; the minimum height of
		' 5 leaves a gap below the first table.
		AdditionalTable.AddCell("", doc.GetStyle(Style.StyleType.Plain), Nothing, Style.HorizontalAlignments.Undefined, Style.VerticalAlignments.Top, 2, 1, 0, 0, 0, 0, 0.05, 0.05, 0.05, 0.05, Table.Cell.TextOrientations.Horizontal, -1)
		AdditionalTable.LastRow.MinimumHeight = 5
		' The QR image is 3 wide, which fits the 3.3 column, and takes the left cell of the next
		' row.
		AdditionalTable.AddCell(New Table.Cell(QrImagePage, Nothing, Style.HorizontalAlignments.Left, Style.VerticalAlignments.Top, 1, 1, 0, 0, 0, 0, 0.05, 0.05, 0.05, 0.05))
		AdditionalTable.LastRow.MinimumHeight = 3
		' The info text fills the second column of the QR row, centred beside the code.
		AdditionalTable.AddCell(VelmeMexInfo, doc.GetStyle(Style.StyleType.Plain), Nothing, Style.HorizontalAlignments.Center, Style.VerticalAlignments.Middle, 1, 1, 0, 0, 0, 0, 0.05, 0.05, 0.05, 0.05, Table.Cell.TextOrientations.Horizontal, -1)
		Result.Content.Add(AdditionalTable)

		Return Result
	End Function
	Public Shared Function ReportsT(
	 ByVal Document As Document,
	 ByVal Title As String,
	 ByVal Language As String,
	 ByVal drProjectBase As DataRow,
	 ByVal dtLibEngineers As DataTable,
	 Optional ByVal LogoFullPath As String = "",
	 Optional ByVal FooterDate As String = "",
	 Optional ByVal AddressStr As String = "",
	 Optional ByVal DateStr As String = "",
	 Optional ByVal Engineeers As String = "") As Cover
		Dim Result As New Cover(Title, PageOrientations.Portrait, PaperSizes.A4)
		Dim t As New Table(18, 1)
		' LogoFullPath is handed to Image unchecked, unlike Default_, which tests File.Exists
		' first.
		t.AddCell(New Table.Cell(New Image(LogoFullPath, 5, True, Style.HorizontalAlignments.Left), Nothing, Style.HorizontalAlignments.Center, Style.VerticalAlignments.Middle, 1, 1, 0, 0, 0, 0, 0.05, 0.05, 0.05, 0.05))
		t.LastRow.MinimumHeight = 10
		t.AddCell(New Table.Cell(Title, Document.GetStyle(Style.StyleType.Title), Nothing, Style.HorizontalAlignments.Center, Style.VerticalAlignments.Bottom, 1, 1, 0, 0, 0, 0, 0.05, 0.05, 0.05, 0.05))
		t.LastRow.MinimumHeight = 4
		' Values are read by column name, so drProjectBase must have "Name" and "Description"
		' columns; a DBNull value becomes an empty string through ToString.
		t.AddCell(New Table.Cell(drProjectBase("Name").ToString, Document.GetStyle(Style.StyleType.Subtitle), Nothing, Style.HorizontalAlignments.Center, Style.VerticalAlignments.Middle, 1, 1, 0, 0, 0, 0, 0.05, 0.05, 0.05, 0.05))
		t.AddCell(New Table.Cell(drProjectBase("Description").ToString, Document.GetStyle(Style.StyleType.Plain), Nothing, Style.HorizontalAlignments.Center, Style.VerticalAlignments.Middle, 1, 1, 0, 0, 0, 0, 0.05, 0.05, 0.05, 0.05))
		t.AddCell("", Document.GetStyle(Style.StyleType.Plain), Nothing, Style.HorizontalAlignments.Undefined, Style.VerticalAlignments.Top, 1, 1, 0, 0, 0, 0, 0.05, 0.05, 0.05, 0.05, Table.Cell.TextOrientations.Horizontal, -1)
		t.LastRow.MinimumHeight = 5
		Dim sb As New System.Text.StringBuilder
		' Iterating DefaultView means any sort or row filter set on dtLibEngineers decides the
		' order and selection of engineers.
		For Each drvEng As DataRowView In dtLibEngineers.DefaultView
			' Each line has the form "LastName FirstName, Profession".
			Dim Engineer = drvEng("LastName").ToString & " " & drvEng("FirstName").ToString & ", " & drvEng("Profession").ToString
			sb.AppendLine(Engineer)
		Next
		' All engineers go into one cell, one per line; AppendLine leaves a trailing line break
		' after the last entry.
		t.AddCell(sb.ToString, Document.GetStyle(Style.StyleType.Plain), Nothing, Style.HorizontalAlignments.Center, Style.VerticalAlignments.Middle, 1, 1, 0, 0, 0, 0, 0.05, 0.05, 0.05, 0.05, Table.Cell.TextOrientations.Horizontal, -1)
		Result.Content.Add(t)
		Return Result
	End Function
	Public Shared Function Reports(ByVal Document As Document, ByVal Language As String, ByVal Title As String, ByVal Subtitle1 As String, ByVal Subtitle2 As String, ByVal Subtitle3 As String, ByVal EngineerTexts As List(Of String), Optional ByVal LogoFullPath As String = "", Optional ByVal FooterDate As String = "", Optional ByVal AddressStr As String = "", Optional ByVal DateStr As String = "") As Cover
		Dim LogoImage As System.Drawing.Image = Nothing
		' The logo is loaded only when the file exists and the path is not blank; otherwise
		' Nothing is passed on as the logo image.
		If File.Exists(LogoFullPath) AndAlso Not LogoFullPath.Trim = "" Then
			' Image.FromFile keeps the file locked until the image is disposed, and this image is
			' not disposed here.
			LogoImage = System.Drawing.Image.FromFile(LogoFullPath)
		End If
		' Only AddressStr and DateStr are forwarded; AddressStr is passed by name as
		' ProjectAddress, while project name and customer fields stay at their empty defaults.
		Return Cover.Reports(Document, Language, Title, Subtitle1, Subtitle2, Subtitle3, LogoImage, DateStr, ProjectAddress:=AddressStr)
	End Function

	Public Shared Function Reports(ByVal Document As Document, ByVal Language As String, ByVal Title As String, ByVal Subtitle1 As String, ByVal Subtitle2 As String, ByVal Subtitle3 As String, ByVal LogoImage As System.Drawing.Image, ByVal DateStr As String,
	Optional ByVal ProjectName As String = "", Optional ByVal ProjectAddress As String = "", Optional ByVal CustomerName As String = "", Optional ByVal CustomerAddress As String = "") As Cover
		Dim Result As New Cover(Title, PageOrientations.Portrait, PaperSizes.A4)
		Dim t As New Table(18, 1)
		' Set before any cell is added, so cells passed HorizontalAlignments.Undefined below get
		' centre alignment from the table.
		t.Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center
		' LogoImage can be Nothing when it comes from the path-based overload.
		t.AddCell(New Table.Cell(New Image(LogoImage, 5, True, Style.HorizontalAlignments.Left), Nothing, Style.HorizontalAlignments.Center, Style.VerticalAlignments.Middle, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05))
		t.LastRow.MinimumHeight = 5
		t.AddCell(Title, Document.GetStyle(Style.StyleType.Title), Nothing, Style.HorizontalAlignments.Undefined, Style.VerticalAlignments.Middle, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, Table.Cell.TextOrientations.Horizontal, -1)
		t.AddCell(Subtitle1, Document.GetStyle(Style.StyleType.Heading2), Nothing, Style.HorizontalAlignments.Undefined, Style.VerticalAlignments.Middle, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, Table.Cell.TextOrientations.Horizontal, -1)
		' This height applies to the Subtitle1 row, the row completed by the previous AddCell.
		t.LastRow.MinimumHeight = 3
		t.AddCell(Subtitle2, Document.GetStyle(Style.StyleType.Subtitle), Nothing, Style.HorizontalAlignments.Undefined, Style.VerticalAlignments.Middle, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, Table.Cell.TextOrientations.Horizontal, -1)
		t.AddCell(Subtitle3, Document.GetStyle(Style.StyleType.Plain), Nothing, Style.HorizontalAlignments.Undefined, Style.VerticalAlignments.Middle, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, Table.Cell.TextOrientations.Horizontal, -1)
		t.AddCell("", Document.GetStyle(Style.StyleType.Plain), Nothing, Style.HorizontalAlignments.Undefined, Style.VerticalAlignments.Top, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, Table.Cell.TextOrientations.Horizontal, -1)
		t.LastRow.MinimumHeight = 2
		' Borders are cleared only after all cells are added, so the top block prints borderless
		' while the second table keeps its 0.02 borders.
		t.ClearBorders()
		Result.Content.Add(t)

		' English labels are the defaults, with a leading space that sets the text off from the
		' cell edge. The date label has no space because it is centred.
		Dim txtTitle = " Title"
		Dim txtName = " Name"
		Dim txtAddress = " Address"
		Dim txtProject = " PROJECT"
		Dim txtOwner = " OWNER / CUSTOMER"
		Dim txtDate = "Date"

		' Only "greek", in any letter case, changes the labels; any other Language value keeps
		' English.
		Select Case Language.ToLowerInvariant
			Case "greek"
				txtTitle = " Τίτλος"
				txtName = " Όνομα"
				txtAddress = " Διεύθυνση"
				txtProject = " ΕΡΓΟ"
				txtOwner = " ΙΔΙΟΚΤΗΤΗΣ / ΠΕΛΑΤΗΣ"
				txtDate = "Ημερομηνία"
		End Select

		' A fresh two-column table with a 15:85 split; the first table is already in Content, so
		' reusing the variable is harmless.
		t = New Table(18, New Single() {15, 85})
		' Cells below that pass Nothing as style, such as the section headers and the value cells,
		' get the Subtitle style from the table.
		t.Cell_ActiveStyle = Document.GetStyle(Style.StyleType.Subtitle)
		t.Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Left


		' Section headers span both columns, so each one starts its own row ahead of its label and
		' value pairs.
		t.AddCell(txtProject, Nothing, VelmeMex.Documents.Document.ReportTableHeaderColor, Style.HorizontalAlignments.Center, Style.VerticalAlignments.Middle, 2, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, Table.Cell.TextOrientations.Horizontal, -1)
		t.AddCell(txtTitle, Document.GetStyle(Style.StyleType.Plain), VelmeMex.Documents.Document.ReportTableHeaderColor, Style.HorizontalAlignments.Undefined, Style.VerticalAlignments.Top, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, Table.Cell.TextOrientations.Horizontal, -1)
		t.AddCell(ProjectName, Nothing, Nothing, Style.HorizontalAlignments.Undefined, Style.VerticalAlignments.Top, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, Table.Cell.TextOrientations.Horizontal, -1)
		t.AddCell(txtAddress, Document.GetStyle(Style.StyleType.Plain), VelmeMex.Documents.Document.ReportTableHeaderColor, Style.HorizontalAlignments.Undefined, Style.VerticalAlignments.Top, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, Table.Cell.TextOrientations.Horizontal, -1)
		t.AddCell(ProjectAddress, Nothing, Nothing, Style.HorizontalAlignments.Undefined, Style.VerticalAlignments.Top, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, Table.Cell.TextOrientations.Horizontal, -1)
		t.AddCell(txtOwner, Nothing, VelmeMex.Documents.Document.ReportTableHeaderColor, Style.HorizontalAlignments.Center, Style.VerticalAlignments.Middle, 2, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, Table.Cell.TextOrientations.Horizontal, -1)
		t.AddCell(txtName, Document.GetStyle(Style.StyleType.Plain), VelmeMex.Documents.Document.ReportTableHeaderColor, Style.HorizontalAlignments.Undefined, Style.VerticalAlignments.Top, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, Table.Cell.TextOrientations.Horizontal, -1)
		t.AddCell(CustomerName, Nothing, Nothing, Style.HorizontalAlignments.Undefined, Style.VerticalAlignments.Top, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, Table.Cell.TextOrientations.Horizontal, -1)
		t.AddCell(txtAddress, Document.GetStyle(Style.StyleType.Plain), VelmeMex.Documents.Document.ReportTableHeaderColor, Style.HorizontalAlignments.Undefined, Style.VerticalAlignments.Top, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, Table.Cell.TextOrientations.Horizontal, -1)
		t.AddCell(CustomerAddress, Nothing, Nothing, Style.HorizontalAlignments.Undefined, Style.VerticalAlignments.Top, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, Table.Cell.TextOrientations.Horizontal, -1)
		' Date label and value each span both columns, so they form two stacked full-width rows at
		' the end of the table.
		t.AddCell(txtDate, Nothing, VelmeMex.Documents.Document.ReportTableHeaderColor, Style.HorizontalAlignments.Center, Style.VerticalAlignments.Middle, 2, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, Table.Cell.TextOrientations.Horizontal, -1)
		t.AddCell(DateStr, Nothing, Nothing, Style.HorizontalAlignments.Center, Style.VerticalAlignments.Middle, 2, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, Table.Cell.TextOrientations.Horizontal, -1)
		Result.Content.Add(t)
		Return Result
	End Function

End Class
