' Represents a reference file, either a drawing, a PDF or an image, placed under a floor. The
' element either links the file by name or carries it inside itself as base64 text of compressed
' bytes. Each property reads and writes a typed value holder (TInteger, TString, TColor and so on)
' rather than a plain field. The file type comes from the extension of the part of Filename before
' any "|". Hit testing, overlap, geometry update and displacement do nothing or report no hit.
' Both 2D and 3D drawing go to FloorplanSketcher, which differs only by its flag.
Imports VelmeMex.Geometry
Imports VelmeMex.DataTypes
Imports System.Drawing
Imports VectorDraw.Professional.vdCollections

Namespace Elements
Public Class FloorPlan
    Inherits Element

    ''' <summary>
    ''' Holds AssociationType as an integer. The enum values are Linked=1 and Embedded=2, so the
    ''' default 0 matches neither until the constructor or the setter assigns one.
    ''' </summary>
    Private _Type As New TInteger(0, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "", SchemaInfo.PropType.Number, "")
    Private _FileName As New TString("", True, "", "", "", SchemaInfo.PropType.Text, "")
    Private _LayersFilter As New TList(Of String)
    ''' <summary>
    ''' Base64 text of the compressed file content. GetEmbededPayload reverses it, and Description
    ''' brackets the name whenever it is non-empty.
    ''' </summary>
    Private _EmbededB64 As New TString("", True, "", "", "", SchemaInfo.PropType.Text, "")
    Private _InsertionPoint As New Geometry.Point
    Private _UseExistingColors As New TBoolean(False, True, "", "", "", SchemaInfo.PropType.List, "YesNo", "")
    Private _Color As New TColor(Color.FromArgb(255, 128, 0), True, "", "", "", SchemaInfo.PropType.Color, "")
    Private _ElementsTransparency As New TInteger(50, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "", SchemaInfo.PropType.Number, "")
    Private _Transparency As New TInteger(50, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "", SchemaInfo.PropType.Number, "")
    Private _Scale As New TDouble(1.0, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "", SchemaInfo.PropType.Number, False, "")

    Sub New()

    End Sub

    ''' <summary>
    ''' Sets the link mode, the file name and the payload first, then the layer filter, the floor
    ''' and 2D visibility. A floor plan built with this constructor is always shown in 2D.
    ''' </summary>
    Public Sub New(filename As String, fFloor As Floor, Optional VisibleLayers As List(Of String) = Nothing, Optional LinkType As FloorPlanAssociationType = FloorPlanAssociationType.Linked, Optional embeddedBase64 As String = "")

        Me.AssociationType = LinkType
        Me.Filename = filename
        _EmbededB64.Value = embeddedBase64


        ' A Nothing or empty list leaves the filter empty. Otherwise the names are copied into the
        ' element's own list, not kept by reference.
        If VisibleLayers IsNot Nothing AndAlso VisibleLayers.Count > 0 Then Me._LayersFilter.AddRange(VisibleLayers)
        Me.Floor = fFloor
        Me.Visible2D = True
    End Sub

    Public Overrides ReadOnly Property Description(Language As String) As String
        Get
            Dim _desc As String = Me.Filename
            ' Example: "plan.dwg" with a payload present gives "[plan.dwg]", which marks an
            ' embedded plan in lists.
            If Me.EmbeddedBase64 <> "" Then _desc = "[" & _desc & "]"
            Return _desc
        End Get
    End Property


    ''' <summary>
    ''' Always False, as is IsPointInside below, so window and point picking never select a floor
    ''' plan through these overrides.
    ''' </summary>
    Public Overrides Function IsInsideSelectionWindow(b As Box) As Boolean
        Return False
    End Function

    Public Overrides Function IsPointInside(p As Geometry.Point, Optional Threshold As Double = 0.05) As Boolean
        Return False
    End Function

    Public Overrides Function Overlaps(other As Element) As Geometry.Polyline
        Return Nothing
    End Function

    Public Overrides Sub UpdateGeometry(Optional Args As Object = Nothing)
    End Sub

    Public Overrides Sub Displace(DisplacementVector As Line)
    End Sub

    Public Property EmbeddedBase64 As String
        Get
            Return _EmbededB64.Value
        End Get
        Set(value As String)
            _EmbededB64.Value = value
        End Set
    End Property

    Public Enum FileType
        Drawing
        Pdf
        Image
        Unsupported
    End Enum

    Public Function GetFileType() As FileType
        ' Only the text before the first "|" counts, lowercased. Example: "Plan.DWG|extra" gives
        ' "plan.dwg". A name without "|" is used whole.
        Dim vExtension = Me.Filename.Split("|"c)(0).ToLowerInvariant

        Dim vTypes As New List(Of Tuple(Of FileType, String()))
        ' Helper that records one file type with its comma-separated extension list, split into an
        ' array.
        Dim vCb As Action(Of FileType, String) = Sub(f, t) vTypes.Add(Tuple.Create(f, t.Split(","c)))
        vCb(FileType.Drawing, "dwg,dxf")
        vCb(FileType.Pdf, "pdf")
        vCb(FileType.Image, "jpg,bmp,png,tif")

        ' Takes the first type, in the order Drawing, Pdf, Image, whose extension with a leading
        ' dot ends the name. "plan.dwg" matches ".dwg" and gives Drawing, while "photo.jpeg"
        ' matches nothing and gives Unsupported.
        Dim vResult = vTypes.FirstOrDefault(Function(t) t.Item2.Any(Function(extension) vExtension.EndsWith("." & extension)))
        If vResult IsNot Nothing Then Return vResult.Item1
        Return FileType.Unsupported
    End Function

    ''' <summary>
    ''' Each of these Is* checks runs GetFileType again on every read, so it always reflects the
    ''' current Filename.
    ''' </summary>
    Public ReadOnly Property IsDrawing As Boolean
        Get
            Return Me.GetFileType = FileType.Drawing
        End Get
    End Property

    Public ReadOnly Property IsPDF As Boolean
        Get
            Return Me.GetFileType = FileType.Pdf
        End Get
    End Property

    Public ReadOnly Property IsImage As Boolean
        Get
            Return Me.GetFileType = FileType.Image
        End Get
    End Property


    Public Enum FloorPlanAssociationType
        Linked = 1
        Embedded = 2
    End Enum

    Public Property AssociationType As FloorPlanAssociationType
        Get
            Return _Type.Value
        End Get
        Set(value As FloorPlanAssociationType)
            _Type.Value = value
        End Set
    End Property

    Public Property Filename As String
        Get
            Return _FileName.Value
        End Get
        Set(value As String)
            _FileName.Value = value
        End Set
    End Property

    Public Property InsertionPoint As Geometry.Point
        Get
            Return _InsertionPoint
        End Get
        Set(value As Geometry.Point)
            ' Stores a new Point built from the value, not the caller's instance.
            _InsertionPoint = New Geometry.Point(value)
        End Set
    End Property

    Public Property Transparency As Integer
        Get
            Return _Transparency.Value
        End Get
        Set(value As Integer)
            _Transparency.Value = value
        End Set
    End Property

    Public Property Scale As Double
        Get
            Return _Scale.Value
        End Get
        Set(value As Double)
            _Scale.Value = value
        End Set
    End Property

    Public Property ElementsTransparency As Integer
        Get
            Return _ElementsTransparency.Value
        End Get
        Set(value As Integer)
            _ElementsTransparency.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the element's own list instance, so callers add or remove layer names in place.
    ''' </summary>
    Public ReadOnly Property LayersFilter As TSystem.ComponentModel.ExtendedList(Of String)
        Get
            Return _LayersFilter
        End Get
    End Property

    ''' <summary>
    ''' Backed by _UseExistingColors, whose schema shows it as a Yes/No list. Color below is the
    ''' alternative tint and defaults to RGB (255,128,0).
    ''' </summary>
    Public Property KeepOriginalColors As Boolean
        Get
            Return _UseExistingColors.Value
        End Get
        Set(value As Boolean)
            _UseExistingColors.Value = value
        End Set
    End Property

    Public Property Color As Color
        Get
            Return _Color.SystemColor
        End Get
        Set(value As Color)
            _Color.SystemColor = value
        End Set
    End Property

    ''' <summary>
    ''' LowerLeft and TopRight are plain auto-properties, not typed holders, and each starts as a
    ''' new Point.
    ''' </summary>
    Public Property LowerLeft As New Geometry.Point

    Public Property TopRight As New Geometry.Point

    Public Overrides Function ToString() As String
        Return Me.Filename
    End Function

    ''' <summary>
    ''' If this floorplan is embedded, obtains the payload
    ''' </summary>
    ''' <returns></returns>
    Public Function GetEmbededPayload() As Byte()
        ' Decodes the base64 text and then decompresses it. Any exception in either step returns
        ' Nothing instead of propagating, so callers must check for Nothing.
        Try
            Dim compressedData() As Byte = Convert.FromBase64String(_EmbededB64.Value)
            Dim fileContent() As Byte = Compression.Decompress(compressedData)
            Return fileContent
        Catch ex As Exception
            Return Nothing
        End Try
    End Function


    ''' <summary>
    ''' selected, sketchType and forFloor do not change the result. The sketcher gets the element
    ''' and False here, and True in GetSketch3D.
    ''' </summary>
    Public Overrides Function GetSketch(document As VectorDraw.Professional.vdObjects.vdDocument, selected As Boolean, sketchType As Sketches.Sketcher2D.SketchType, Optional forFloor As Floor = Nothing) As Sketches.Sketch
        Dim sk As New Sketches.FloorplanSketcher(document)
        Return sk.GetSketch(Me, False)
    End Function


    Public Overrides Function GetSketch3D(document As VectorDraw.Professional.vdObjects.vdDocument, selected As Boolean) As Sketches.Sketch
        Dim sk As New Sketches.FloorplanSketcher(document)
        Return sk.GetSketch(Me, True)
    End Function

    Public Overrides ReadOnly Property Domain As Domains
        Get
            Return Domains.Architectural
        End Get
    End Property

End Class
End Namespace
