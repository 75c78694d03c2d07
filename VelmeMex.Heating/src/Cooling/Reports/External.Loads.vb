' Builds a portrait A3 report section that, for every flat of the project and every room in that
' flat, prints the room name as a heading followed by a table of the room's surfaces. The
' constructor stores the document and project and then fills the content at once, so both fields
' are set before any table is built. Each table row describes one surface with nine cells, and the
' last three depend on whether the surface is an opening.
Imports VelmeMex.Applications
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Documents
Imports VelmeMex.Geometry
Imports VelmeMex.Heating.Elements
Imports VelmeMex.Localization
Imports VelmeMex.Localization.Attributes
Imports VelmeMex.Reports
Imports VelmeMex.TSystem

Namespace Cooling.Reports
Public Class ExternalLoads
  Inherits Section

  ''' <summary>
  ''' Both fields are assigned in the constructor before FillContent runs, and FillContent,
  ''' InitializeHeaderFooter and the table builder all read them.
  ''' </summary>
  Private _doc As Document
  Private _project As HeatingProject
  ''' <summary>
  ''' Light grey used only as the background of each surfaces table's header row.
  ''' </summary>
  Private headerColor As Color = Color.FromArgb(240, 240, 240)

  Public Sub New(document As Document, project As HeatingProject)
    MyBase.New("", PageOrientations.Portrait, PaperSizes.A3)

    Title = L("External loads", "Εξωτερικά φορτία")

    _doc = document
    _project = project
    ' Must stay after the field assignments, because the content uses the document's heading
    ' styles and the project's flats.
    FillContent()
  End Sub

  Private Sub FillContent()
    ForceEvenPageCount = True

    InitializeHeaderFooter()

    ' A flat without rooms produces only its heading, and a room whose surfaces are all
    ' non-participating still gets a table holding just the header row.
    For Each f As Heating.Elements.Flat In _project.Flats
      Content.Add(New Paragraph(f.Name, _doc.Heading1))
      For Each r As Architectural.Elements.Room In f.GetRooms()


        Content.Add(New Paragraph(r.Name, _doc.Heading2))
        Content.Add(GetRoomSurfacesTable(r))
      Next

    Next

  End Sub

  Public Sub InitializeHeaderFooter()
    Dim pageStr As String = L("Page", "Σελίδα")
    Dim fromStr As String = L("from", "από")
    ' Settings are loaded on every call, so the logo, footer and date format reflect the stored
    ' settings at that moment.
    Dim S As Settings = Settings.Load()
    InitializeHeaderFooterForProjectReport(_doc, New Image(S.LogoForHeader, , True, Style.HorizontalAlignments.Left), S.Footer, S.DateToString, _project.FullName, pageStr, fromStr)
  End Sub

  Private Function GetRoomSurfacesTable(room As Architectural.Elements.Room) As Table

    ' Nine relative widths that add up to 100, one per header below, and each data row must add
    ' exactly nine cells in this order to stay aligned.
    Dim t As Table = New Table(PageNetWidth, {5, 15, 15, 27, 8, 6, 8, 8, 8})
    Dim headers As String() = {L("Nr", "α/α"), L("Name", "Όνομα"), L("Type", "Τύπος"), L("Construction type", "Δομικό στοιχείο"),
      L("Area [m²]", "Εμβαδό [m²]"), L("Orientation", "Προσανατολισμός"), L("Color", "Χρώμα"), L("Shading coefficient", "Συντελεστής σκίασης"), L("External shading", "Εξωτ. σκίαστρο")}

    t.AddCells(headers, Nothing, headerColor, Style.HorizontalAlignments.Center, Style.VerticalAlignments.Center, 1, 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, Table.Cell.TextOrientations.Horizontal)

    ' Non-participating surfaces (terminal units and the like) never get a row. Numbering follows this filtered list,
    ' so the numbers have no gaps.
    Dim surfaces As List(Of Surface) = room.Surfaces.Where(Function(s) Not {SurfaceCoolingType.NonParticipating}.Contains(s.CoolingType)).ToList()

    ' Each iteration adds exactly nine cells: six common ones, then three from whichever branch
    ' applies.
    For iSurface As Integer = 0 To surfaces.Count - 1

      Dim s As Surface = surfaces(iSurface)

      t.AddCell((iSurface + 1).ToString(), Nothing, , Style.HorizontalAlignments.Center, Style.VerticalAlignments.Top, , ,
        0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, Table.Cell.TextOrientations.Horizontal)
      t.AddCell(s.Label, Nothing, , , Style.VerticalAlignments.Top, , ,
        0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, Table.Cell.TextOrientations.Horizontal)

      Dim coolingTypeStr As String = LocalizedTextsAttribute.GetEnumText(Of SurfaceCoolingType)(s.CoolingType, Application.Current.Language)

      t.AddCell(coolingTypeStr, Nothing, , , Style.VerticalAlignments.Top, , ,
        0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, Table.Cell.TextOrientations.Horizontal)

      t.AddCell(s.ElementTypeCodeAndDescription, Nothing, , , Style.VerticalAlignments.Top, , ,
        0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, Table.Cell.TextOrientations.Horizontal)

      ' Area is printed with two decimals and right-aligned, for example 12.5 becomes 12.50.
      t.AddCell(s.Area.ToString("N2"), Nothing, , Style.HorizontalAlignments.Right, Style.VerticalAlignments.Top, , ,
        0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, Table.Cell.TextOrientations.Horizontal)

      ' The orientation is turned into text in the application's current language.
      t.AddCell(Coordinates.orienToStr(s.Orientation, Application.Current.Language), Nothing, , Style.HorizontalAlignments.Center, Style.VerticalAlignments.Top, , ,
        0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, Table.Cell.TextOrientations.Horizontal)

      ' Both branches must add exactly three cells so that every row ends at the ninth column.
      If s.IsOpening Then
        ' WallColor Void, ShadingCoefficient, External Shading name
        t.AddCell("-", Nothing, , , Style.VerticalAlignments.Top, , ,
          0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, Table.Cell.TextOrientations.Horizontal)
        ' Three decimals, for example 0.7 is printed as 0.700.
        t.AddCell(s.ShadingCoefficient.ToString("N3"), Nothing, , , Style.VerticalAlignments.Top, , ,
          0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, Table.Cell.TextOrientations.Horizontal)
        t.AddCell(s.ExternalShadingName, Nothing, , , Style.VerticalAlignments.Top, , ,
          0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, Table.Cell.TextOrientations.Horizontal)
      Else
        Dim wallColorStr As String = LocalizedTextsAttribute.GetEnumText(Of Architectural.WallColor)(s.WallColor, Application.Current.Language)
        t.AddCell(wallColorStr, Nothing, , , Style.VerticalAlignments.Top, , ,
          0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, Table.Cell.TextOrientations.Horizontal)
        ' ShadingCoefficient, External Shading name
        t.AddCell("-", Nothing, , , Style.VerticalAlignments.Top, , ,
          0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, Table.Cell.TextOrientations.Horizontal)
        t.AddCell("-", Nothing, , , Style.VerticalAlignments.Top, , ,
          0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, Table.Cell.TextOrientations.Horizontal)
      End If

    Next


    Return t

  End Function



End Class
End Namespace
