' Builds an air-diffuser product library from CSV resources embedded in the assembly and saves it
' to a file. Import runs the steps in order: it reads four CSV resources into line arrays, creates
' manufacturers and a category, then parses tables, models, curves and vertices. It then links
' them: models to tables by guid, polylines to curves by a shared three-column key, and curves to
' tables by the leading code of that key. The fields carry state from one step to the next, so the
' order matters; model parsing looks its table up in tablesDict. Each CSV's first line is skipped
' as a header.
Imports System.Reflection
Imports VelmeMex.Geometry
Imports VelmeMex.Libraries
Imports VelmeMex.Models
Imports VelmeMex.Heating.Products
Imports VelmeMex.Products
Imports System.Globalization
Imports VelmeMex.TSystem

Namespace Libraries
    Public Class DiffusersImporter

        ''' <summary>
        ''' Raw lines of each CSV, filled by LoadOldData and read by the Get* parsers.
        ''' </summary>
        Dim tableLines As String()
        Dim modelLines As String()
        Dim curveLines As String()
        Dim vertexLines As String()

        Private library As AirDiffusersLibrary
        Private diffusersCategory As Category
        ''' <summary>
        ''' Tables keyed by the integer code in the first CSV column.
        ''' </summary>
        Private tablesDict As Dictionary(Of Integer, AirDiffuserTable)
        Private models As AirDiffuserModel()
        ''' <summary>
        ''' Curves and polylines share a key made by joining the first three columns, e.g.
        ''' "12","3","1" gives "12,3,1".
        ''' </summary>
        Private curvesDict As Dictionary(Of String, IsoAcousticCurve)
        Private polylinesDict As Dictionary(Of String, Polyline)

        ''' <summary>
        ''' Splits only on Environment.NewLine and drops blank lines; a resource whose line endings
        ''' differ from the platform's newline comes back as a single line.
        ''' </summary>
        Private Function GetLines(ByVal filename As String) As String()
            Dim text As String = TSystem.Resources.GetEmbeddedTextFile(Assembly.GetExecutingAssembly(), filename)
            Return text.Split(New String() {Environment.NewLine}, StringSplitOptions.RemoveEmptyEntries)
        End Function

        Public Sub Import()

            library = New AirDiffusersLibrary(LibraryType.Private)
            LoadOldData()

            ' GetManufacturer picks from this list by position, so the order GetManufacturers
            ' returns matters.
            library.Manufacturers.AddRange(GetManufacturers())
            AddCategory()
            tablesDict = GetTables()
            models = GetModels()
            curvesDict = GetCurves()
            polylinesDict = GetPolyLines()

            ' Linking runs only after all parsing, since each step reads dictionaries filled
            ' above.
            AddModelsToTables()
            AddPolylinesToCurves()
            AddCurvesToTables()

            ' Only tables are added to the library; models and curves reach it through their
            ' tables.
            library.Tables.AddRange(tablesDict.Values)

            library.SaveAs("C:\develop\net\Code\Common\Heating\Libraries\air_diffusers.lib")
        End Sub
        Private Sub AddCurvesToTables()
            For Each kvp In curvesDict
                Dim key As String = kvp.Key
                Dim curve As IsoAcousticCurve = kvp.Value
                ' The table code is the part of the key before the first comma, e.g. "12,3,1"
                ' gives table 12; an unknown code makes tablesDict throw KeyNotFoundException.
                Dim code = Integer.Parse(key.Split(Convert.ToChar(",")).First)
                Dim table = tablesDict(code)
                table.Graph.IsoAcousticCurves.Add(curve)

            Next
        End Sub
        Private Sub LoadOldData()
            tableLines = GetLines("Tables.csv")
            modelLines = GetLines("AirDiffusers.csv")
            curveLines = 
                GetLines("IsoAcousticCurves.csv")
            vertexLines = GetLines("IsoAcousticVertices.csv")
        End Sub

        Private Function GetTables() As Dictionary(Of Integer, AirDiffuserTable)
            Return Nothing
        End Function
        Private Function GetModels() As AirDiffuserModel()
            ' Skip(1) drops the header row.
            Dim models = modelLines.Skip(1).
                                    Select(Function(line) GetAirDiffuserModel(line)).ToArray()

            Return models

        End Function

        Private Function GetCurves() As Dictionary(Of String, IsoAcousticCurve)
            Dim kvps = curveLines.Skip(1).
                                Select(Function(line) GetIsoAcousticCurve(line))

            ' ToDictionary throws ArgumentException on a repeated key, so each three-column curve
            ' key must be unique.
            Return kvps.ToDictionary(Function(p) p.Key,
                                     Function(x) x.Value)

        End Function

        Private Function GetPolyLines() As Dictionary(Of String, Polyline)

            ' Vertex rows share their curve's key; GroupBy keeps input order within a group, so
            ' each polyline's points follow file order.
            Dim kvps = (From line In vertexLines.Skip(1) Select (GetVertex(line))).ToArray()
            Dim grouped = kvps.GroupBy(Function(kvp) kvp.Key).ToDictionary(Function(g) g.Key,
                                                            Function(g) g.Select(Function(kvp) kvp.Value).ToArray())

            Dim result = New Dictionary(Of String, Polyline)
            For Each kvp In grouped
                result.Add(kvp.Key, New Polyline(kvp.Value))
            Next
            Return result
        End Function

        ''' <summary>
        ''' Uses columns 0 (code), 2 (name), 12, 16 and 17. A single Replace of two spaces only
        ''' shortens each run by half, e.g. three spaces become two.
        ''' </summary>
        Private Function GetAirDiffuserTable(ByVal line As String) As KeyValuePair(Of Integer, AirDiffuserTable)
            Dim fields = line.SplitBy(Convert.ToChar(",")).ToArray()
            Dim table = New AirDiffuserTable()
            table.Category = diffusersCategory
            Dim code = Integer.Parse(fields(0))
            table.Name = fields(2).Replace("""", "").Replace("  ", " ")
            table.Manufacturer = GetManufacturer(table.Name)
            table.Image = GetImagePath(table.Name)
            table.DimensionDrawing = GetDimensionDrawingPath(table.Name)
            table.MadeBy = fields(12)
            ' All three dates are set to the time of import, not read from the CSV.
            table.CreationDate = Date.Now()
            table.UploadDate = Date.Now()
            table.Notes = fields(16)
            table.NameEnglish = fields(17).Replace("""", "").Replace("  ", " ")
            table.LastRevision = Date.Now()

            Dim kvp = New KeyValuePair(Of Integer, AirDiffuserTable)(code, table)
            Return kvp

        End Function
        ''' <summary>
        ''' A name starting with the first manufacturer's name gets the first entry; every other
        ''' name gets the last entry.
        ''' </summary>
        Private Function GetManufacturer(ByVal name As String) As Manufacturer
            If name.StartsWith("TROX") Then Return library.Manufacturers.First

            Return library.Manufacturers.Last
        End Function

        Private Function GetAirDiffuserModel(ByVal line As String) As AirDiffuserModel
            Dim fields = line.SplitBy(Convert.ToChar(",")).ToArray()
            Dim diffuserModel = New AirDiffuserModel()
            ' Column 0 is the owning table's code, so tables must already be in tablesDict; an
            ' unknown code throws.
            diffuserModel.Table = tablesDict(Integer.Parse(fields(0)))
            diffuserModel.ID = Integer.Parse(fields(1))
            diffuserModel.Name = fields(2).Replace("""", "").Replace("  ", " ")
            diffuserModel.CatalogueNo = fields(4)
            diffuserModel.STOMIO_L = GetDoubleFromString(fields(11))
            diffuserModel.STOMIO_W = GetDoubleFromString(fields(12))

            Return diffuserModel
        End Function

        ''' <summary>
        ''' Column 2 is both part of the key and the curve Type, and column 3 is Db_Value;
        ''' Integer.Parse throws on non-integer text.
        ''' </summary>
        Private Function GetIsoAcousticCurve(ByVal line As String) As KeyValuePair(Of String, IsoAcousticCurve)
            Dim curveFields = line.SplitBy(Convert.ToChar(","))
            Dim curve = New IsoAcousticCurve()
            Dim key As String = String.Join(",", curveFields(0), curveFields(1), curveFields(2))

            curve.Type = (Integer.Parse(curveFields(2)))
            curve.Db_Value = (Integer.Parse(curveFields(3)))

            Dim kvp = New KeyValuePair(Of String, IsoAcousticCurve)(key, curve)
            Return kvp
        End Function
        ''' <summary>
        ''' The key is built the same way as the curve key, so vertices match their curve; x and y
        ''' come from columns 4 and 5.
        ''' </summary>
        Private Function GetVertex(ByVal line As String) As KeyValuePair(Of String, Vertex)
            Dim fields = line.SplitBy(Convert.ToChar(",")).ToArray()
            Dim x = GetDoubleFromString(fields(4))
            Dim y = GetDoubleFromString(fields(5))
            Dim key As String = String.Join(",", fields(0), fields(1), fields(2))

            Dim newVertex = New Vertex(x, y, 0, 0, 801)
            Dim kvp = New KeyValuePair(Of String, Vertex)(key, newVertex)
            Return kvp
        End Function
        Private Sub AddModelsToTables()
            For Each table In tablesDict.Values
                ' Models are matched to a table by guid, not by object reference.
                table.Models.AddRange(models.Where(Function(m) m.Table.guid = table.guid).ToList())
            Next
        End Sub
        Private Sub AddPolylinesToCurves()
            For Each kvp In curvesDict
                Dim key = kvp.Key
                Dim curve = kvp.Value
                ' A curve with no vertex rows keeps its CurvePLine unset.
                If Not polylinesDict.ContainsKey(key) Then Continue For

                curve.CurvePLine = polylinesDict(key)
            Next
        End Sub
        Private Sub AddCategory()
            diffusersCategory = New Category(104, "AIRDIFFUSERS", "", "")
        End Sub

        Private Function GetManufacturers() As Manufacturer()
            Return {New Manufacturer("TROX", ""), New Manufacturer("Φυρογένης", "")}
        End Function
        ''' <summary>
        ''' Commas are removed, the text is lowercased and spaces become underscores, e.g. "Grille,
        ''' AT 2" gives Products\products_airdiffusers_grille_at_2.png.
        ''' </summary>
        Private Function GetImagePath(ByVal name As String) As String
            Dim cleanStr = name.Replace(",", "").ToLowerInvariant()
            Dim str = String.Join("_", cleanStr.Split(" "))
            Return $"Products\products_airdiffusers_{str}.png"
        End Function
        ''' <summary>
        ''' Uses the same name cleaning as GetImagePath, with a different file prefix.
        ''' </summary>
        Private Function GetDimensionDrawingPath(ByVal name As String) As String
            Dim cleanStr = name.Replace(",", "").ToLowerInvariant()
            Dim str = String.Join("_", cleanStr.Split(" "))
            Return $"Products\dimension_drawing_airdiffusers_{str}.png"
        End Function

        ''' <summary>
        ''' Quotes and spaces are stripped and a comma is read as the decimal point before an
        ''' invariant parse, e.g. "1 234,5" gives 1234.5.
        ''' </summary>
        Private Function GetDoubleFromString(ByVal [field] As String) As Double
            Dim str = [field].Replace("""", "").Replace(",", ".").Replace(" ", "")
            Return Double.Parse(str, CultureInfo.InvariantCulture)
        End Function
    End Class
End Namespace
