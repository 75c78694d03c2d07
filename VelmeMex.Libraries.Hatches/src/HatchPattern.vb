' Models a named hatch pattern as a list of HatchPatternLine entries and converts it to and from
' VectorDraw's vdHatchPattern, turning angles from degrees here into radians there. One lazily
' created shared VectorDraw document is reused by GetVDrawHatches, the shared Thumbnail and
' FromPatFile, and each of them resets it with New before use, so a call never sees what an
' earlier call left behind. The shared Thumbnail loads the library patterns into that document,
' draws a rectangle filled with the named pattern, with an optional border and text, and exports
' it as an image. The instance Thumbnail caches that image as a PNG file keyed by the pattern
' name. HatchPatternLine keeps its dash lengths as a space-separated string and parses it into an
' array on request.
Imports System.ComponentModel
Imports System.Drawing
Imports VelmeMex.DataTypes
Imports VectorDraw.Professional.Components
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdPrimaries

Public Class HatchPattern
    Implements ISerializable


#Region "Declarations"
    ''' <summary>
    ''' Created on first use of TempDoc and then kept for the life of the process, so every shared
    ''' method works in the same document.
    ''' </summary>
    Private Shared _dc As vdDocumentComponent

    Private Shared ReadOnly Property TempDoc() As vdDocument
        Get
            If _dc Is Nothing Then
                _dc = New vdDocumentComponent
            End If
            Return _dc.Document
        End Get
    End Property
    ''' <summary>
    ''' Used as both the width and the height of the sample rectangle in the instance Thumbnail.
    ''' </summary>
    Public Const TypicalMaterialThickness As Double = 0.05

    Private _guid As Guid = Guid.NewGuid
    Private _Name As New TString
    Private _Description As New TString
    Private _PatternLines As New TList(Of HatchPatternLine)
    Private _DefaultScale As New TDoubleU(1)
    Private Shared _HatchImagesCache As New List(Of Image)
#End Region

    Public Sub New()

    End Sub
    Public Sub New(Name As String)
        _Name.Value = Name
        _PatternLines = New TList(Of HatchPatternLine)
    End Sub
    ''' <summary>
    ''' VectorDraw angles are in radians, so each is converted to degrees. Dashes are written
    ''' space-separated with commas swapped for dots, so that Dashes can parse them with the
    ''' invariant culture. For example, the dashes 0.5 and -0.25 printed as "0,5" and "-0,25" become
    ''' "0.5 -0.25".
    ''' </summary>
    Public Sub New(v As vdHatchPattern)
        Me.Name = v.Name
        For Each l As VectorDraw.DrawElements.grPatternLine In v.PatternLines
            Dim p As New HatchPatternLine
            p.Angle = RToD(l.Angle)
            p.OriginX = l.Origin.x
            p.OriginY = l.Origin.y
            p.OffsetX = l.Offset.x
            p.OffsetY = l.Offset.y
            Dim s As String = ""
            For Each d As Double In l.Dashes
                s &= d.ToString
                s = s.Replace(",", ".")
                s &= " "
            Next
            p.DashesString = s.Trim
            Me.PatternLines.Add(p)
        Next
    End Sub
    ''' <summary>
    ''' Returns the same list instance as PatternLines, typed for data binding.
    ''' </summary>
    Public ReadOnly Property PatternLinesB As BindingList(Of HatchPatternLine)
        Get
            Return _PatternLines
        End Get
    End Property

    Public ReadOnly Property PatternLines As IList(Of HatchPatternLine)
        Get
            Return _PatternLines
        End Get
    End Property

    Public Property guid As Guid Implements ISerializable.guid
        Get
            Return _guid
        End Get
        Set(value As Guid)
            _guid = value
        End Set
    End Property
    Public Property Name As String
        Get
            Return _Name.Value
        End Get
        Set(value As String)
            _Name.Value = value
        End Set
    End Property
    Public Property Description As String
        Get
            Return _Description.Value
        End Get
        Set(value As String)
            _Description.Value = value
        End Set
    End Property
    Public Property DefaultScale As Double
        Get
            Return _DefaultScale.Value
        End Get
        Set(value As Double)
            _DefaultScale.Value = value
        End Set
    End Property
    ''' <summary>
    ''' A DefaultScale of 1 gives 0.1, which the instance Thumbnail uses when no scale is passed.
    ''' </summary>
    Public ReadOnly Property DefaultThumbnailScale As Double
        Get
            Return Me.DefaultScale / 10
        End Get
    End Property
    ''' <summary>
    ''' Each factory builds one continuous line, because an empty dash string parses to an empty
    ''' Dashes array. The lines repeat every 5 units along the offset.
    ''' </summary>
    Public Shared Function DiagonalLinesRight(Optional Name As String = "DiagonalRight") As HatchPattern
        Dim h As New HatchPattern(Name)
        h.PatternLines.Add(New HatchPatternLine(45, 0, 0, 0, 5, ""))
        Return h
    End Function
    Public Shared Function VerticalLines(Optional Name As String = "VerticalLines") As HatchPattern
        Dim h As New HatchPattern(Name)
        h.PatternLines.Add(New HatchPatternLine(90, 0, 0, 5, 0, ""))
        Return h
    End Function
    Public Shared Function HorizontalLines(Optional Name As String = "HorizontalLines") As HatchPattern
        Dim h As New HatchPattern(Name)
        h.PatternLines.Add(New HatchPatternLine(0, 0, 0, 0, 5, ""))
        Return h
    End Function
    Public Overrides Function ToString() As String
        Return Me._Name.Value
    End Function
    ''' <summary>
    ''' After the reset, the document holds only the patterns VectorDraw creates with a new
    ''' document, and each of them is wrapped as a HatchPattern.
    ''' </summary>
    Public Shared Function GetVDrawHatches() As List(Of HatchPattern)
        Dim lst As New List(Of HatchPattern)
        TempDoc.[New]()
        For Each vh As vdHatchPattern In TempDoc.HatchPatterns
            Dim p As New HatchPattern(vh)
            lst.Add(p)
        Next
        Return lst
    End Function
    ''' <summary>
    ''' Builds a new Hatches library, which opens its file again, on every call, then adds a
    ''' converted copy of each pattern to the document.
    ''' </summary>
    Private Shared Sub LoadHatches(d As vdDocument)
        Dim hlib As New Hatches()
        For Each h As HatchPattern In hlib.Hatches
            Dim p As vdHatchPattern = h.TovdHatchPattern
            d.HatchPatterns.AddItem(p)
        Next
       
    End Sub
    ''' <summary>
    '''  The FillColor is the color to which the hatch pattern is applied,
    '''  the FillBkColor sets the background color of the hatch (usually white).
    '''  The border and the text do not change color then.
    ''' </summary>
    ''' <param name="HatchName">If "" is passed the rectangle will not be filled by any hatch.</param>
    ''' <param name="Scale">Thumbnail of hatch will be filled with 10*Scale as sample scale.</param>
    ''' <param name="ImageWidth">Desired resolution of image.</param>
    ''' <param name="ImageHeight">Desired resolution of the image..</param>
    Public Shared Function Thumbnail(HatchName As String, Scale As Double, FillColor As Color, FillBkColor As Color, vdRectWidth As Double, vdRectHeight As Double, AddBorder As Boolean, Optional BorderColor As Color = Nothing, Optional ImageWidth As Integer = 100, Optional ImageHeight As Integer = 100, Optional text() As String = Nothing) As Image
        ' The document is reset and refilled on every call, so the hatch is resolved by name only
        ' among the library patterns.
        TempDoc.[New]()
        LoadHatches(TempDoc)
        'remove will also remove fonts not defined by curren style!
        TempDoc.Model.Entities.RemoveAll()
        TempDoc.ActiveLayOut.BkColorEx = Color.White 'important: draw white around otherwise black results in a lot of black ink filling in; vectordraw handles this by making the white transparent in a transparent image, therefore, this does not appear when the image is printed on white background.


        Dim r As New vdRect
        r.SetUnRegisterDocument(TempDoc)
        r.setDocumentDefaults()
        r.InsertionPoint = New VectorDraw.Geometry.gPoint(0, 0)
        r.Width = vdRectWidth
        r.Height = vdRectHeight

        ' An empty name leaves the rectangle without hatch properties, so it is drawn unfilled.
        If HatchName <> "" Then
            r.HatchProperties = New vdHatchProperties
            r.HatchProperties.FillMode = VectorDraw.Professional.Constants.VdConstFill.VdFillModeHatch
            Dim pat As vdHatchPattern = TempDoc.HatchPatterns.FindName(HatchName) 'the hatches need to be in the document first
            r.HatchProperties.HatchPattern = pat
            r.HatchProperties.HatchScale = Scale '.1*10 = 1 
            r.HatchProperties.FillBkColor.SystemColor = FillBkColor
            r.HatchProperties.FillColor.SystemColor = FillColor
        End If

        r.PenColor.SystemColor = Color.White ' border transparent
        If AddBorder Then
            ' An omitted BorderColor is the default Color, which compares equal to Nothing, so the
            ' border falls back to black.
            If BorderColor = Nothing Then BorderColor = Color.Black
            r.PenColor.IsForGround = True 'set to true, text, border, hatch basecolor not transparent
            Dim rb As New vdRect
            rb.SetUnRegisterDocument(TempDoc)
            rb.setDocumentDefaults()
            ' The border starts 10% of the size before the origin and spans 120%, leaving a 10%
            ' margin on every side. With a width of 0.05 it runs from -0.005 to 0.055.
            rb.InsertionPoint = New VectorDraw.Geometry.gPoint(-0.1 * vdRectWidth, -0.1 * vdRectHeight)
            rb.Width = 1.2 * vdRectWidth
            rb.Height = 1.2 * vdRectHeight
            rb.PenColor.SystemColor = BorderColor
            TempDoc.Model.Entities.AddItem(rb)
        End If
        TempDoc.Model.Entities.AddItem(r)
        If text IsNot Nothing Then
            ' Text starts to the right of the rectangle at three-quarters of its height. Each line
            ' then steps down by 0.3 of the width, since the polar angle is 270 degrees. With
            ' width and height 1, the lines sit at (1.1, 0.75), then (1.1, 0.45), each 0.15 high.
            Dim tp As New VectorDraw.Geometry.gPoint(r.Width * 1.1, r.Height - 0.25 * r.Height)
            Dim rad As Double = DToR(270)
            For Each txt As String In text
                vdUtil.Documents.AddTextToDocument(TempDoc, txt, tp, 0.15 * r.Height, 0, Drawings.Constants.PenColors.TiBlack, VectorDraw.Professional.Constants.VdConstHorJust.VdTextHorLeft, VectorDraw.Professional.Constants.VdConstVerJust.VdTextVerTop, "")
                tp = tp.Polar(rad, 0.3 * r.Width)
            Next
        End If

        Dim im As Image = Drawings.Export.DocumentToImage(TempDoc, ImageWidth, ImageHeight, False)

        Return im
    End Function
    ''' <summary>
    ''' Copies the decoded image into a new Bitmap, because an Image built by FromStream needs its
    ''' stream to stay open. The copy lets the file be closed and later overwritten.
    ''' </summary>
    Private Shared Function GetImage(filename As String) As Image
        Dim img As Image
        Dim FS As New IO.FileStream(filename, IO.FileMode.Open, IO.FileAccess.Read)
        Using src As Image = Image.FromStream(FS)
            img = New Bitmap(src)
        End Using
        FS.Close()
        Return img
    End Function
    ''' <summary>
    ''' A cached file wins unless RecreateImage is set, and -1 stands for DefaultThumbnailScale. The
    ''' image is drawn from the library pattern with this name, not from this instance's lines, so
    ''' unsaved edits do not show. A newly drawn image overwrites the cached file.
    ''' </summary>
    Public Function Thumbnail(Optional RecreateImage As Boolean = False, Optional Scale As Double = -1) As Image
        If Not RecreateImage AndAlso IO.File.Exists(Me.ThumbFile) Then
            Return HatchPattern.GetImage(Me.ThumbFile)
        End If

        If Scale = -1 Then Scale = DefaultThumbnailScale
        Dim h As Image = HatchPattern.Thumbnail(Me.Name, Scale, Color.Black, Color.White, TypicalMaterialThickness, TypicalMaterialThickness, False)
        Dim dir = IO.Path.GetDirectoryName(Me.ThumbFile)
        If Not IO.Directory.Exists(dir) Then
            IO.Directory.CreateDirectory(dir)
        End If
        h.Save(Me.ThumbFile)
        Return h
    End Function
    ''' <summary>
    ''' Patterns with the same name share one cached file.
    ''' </summary>
    Private ReadOnly Property ThumbFile() As String
        Get
            Return VelmeMex.Applications.Application.Current.Folders.GetAppDataFolder("Pictures", "HatchThumbs", Me.Name & ".png")
        End Get
    End Property
    ''' <summary>
    ''' Returns the first pattern whose name matches exactly, or Nothing when none does.
    ''' </summary>
    Public Shared Function GetVDHatchPattern(d As vdDocument, Name As String) As vdHatchPattern
        For Each p As vdHatchPattern In d.HatchPatterns
            If p.Name = Name Then Return p
        Next
        Return Nothing
    End Function
    ''' <summary>
    ''' Angles go back to radians, and dashes come from parsing DashesString. Update is called once,
    ''' after all lines are added.
    ''' </summary>
    Public Function TovdHatchPattern() As vdHatchPattern
        Dim v As New vdHatchPattern
        v.Name = Me.Name
        For Each l As HatchPatternLine In Me.PatternLines
            v.PatternLines.AddItem(New VectorDraw.DrawElements.grPatternLine(DToR(l.Angle), l.OriginX, l.OriginY, l.OffsetX, l.OffsetY, l.Dashes, False))
        Next
        v.Update()
        Return v
    End Function
    ''' <summary>
    ''' Reads libraries/hatches/&lt;hatchname&gt;.hatch under the startup path. DirectCast throws if
    ''' the file holds another type.
    ''' </summary>
    Public Shared Function FromFile(hatchname As String) As HatchPattern
        Dim ds As New VelmeMex.Serialization.XMLDeserializer
        Dim file As String = IO.Path.Combine(Applications.Application.Current.Folders.StartupPath, "libraries", "hatches", hatchname & ".hatch")
        Return DirectCast(ds.DeserializeFromXml(file, ""), HatchPattern)
    End Function
    ''' <summary>
    ''' The deserialized pattern is copied into a fresh instance and then renamed. Sand, Box and
    ''' Brick follow the same steps with their own files.
    ''' </summary>
    Public Shared Function Concrete(Optional Name As String = "Concrete") As HatchPattern
        Dim h As HatchPattern = HatchPattern.FromFile("AR-CONC")
        Dim pattern As New HatchPattern
        Reflection.CopyUtil.Copy(Of HatchPattern)(h, pattern)
        pattern.Name = Name
        Return pattern
    End Function
    Public Shared Function Sand(Optional Name As String = "Sand") As HatchPattern
        Dim h As HatchPattern = HatchPattern.FromFile("AR-SAND")
        Dim pattern As New HatchPattern
        Reflection.CopyUtil.Copy(Of HatchPattern)(h, pattern)
        pattern.Name = Name
        Return pattern
    End Function
    Public Shared Function Box(Optional Name As String = "Box") As HatchPattern
        Dim h As HatchPattern = HatchPattern.FromFile("BOX")
        Dim pattern As New HatchPattern
        Reflection.CopyUtil.Copy(Of HatchPattern)(h, pattern)
        pattern.Name = Name
        Return pattern
    End Function
    Public Shared Function Brick(Optional Name As String = "Brick") As HatchPattern
        Dim h As HatchPattern = HatchPattern.FromFile("BRICK")
        Dim pattern As New HatchPattern
        Reflection.CopyUtil.Copy(Of HatchPattern)(h, pattern)
        pattern.Name = Name
        Return pattern

    End Function

    Private Shared Function RToD(nRadians As Double) As Double
        Return (nRadians * (180 / Math.PI))
    End Function
    Private Shared Function DToR(nDegrees As Double) As Double
        Return (nDegrees * Math.PI / 180)
    End Function
    ''' <summary>
    ''' Only the first pattern in the document's collection after loading is converted.
    ''' </summary>
    Public Shared Function FromPatFile(file As String) As VelmeMex.Libraries.HatchPattern
        TempDoc.[New]()
        TempDoc.HatchPatterns.Load(file, True)
        Dim h As New HatchPattern(TempDoc.HatchPatterns(0))
        Return h
    End Function

End Class
''' <summary>
''' One line family of a hatch: angle in degrees, origin, offset between repeated lines, and a dash
''' string.
''' </summary>
Public Class HatchPatternLine

    Implements ISerializable

    Private _guid As Guid = Guid.NewGuid
    Private _Angle As New TDoubleU(0)
    Private _OriginX As New TDoubleU(0)
    Private _OriginY As New TDoubleU(0)
    Private _OffsetX As New TDoubleU(0)
    Private _OffsetY As New TDoubleU(0)
    Private _DashesString As New TString


    Public Sub New()

    End Sub
    Public Sub New(Angle As Double, OriginX As Double, OriginY As Double, OffsetX As Double, OffsetY As Double, DashesString As String)
        Me._Angle.Value = Angle
        Me._OriginX.Value = OriginX
        Me._OriginY.Value = OriginY
        Me._OffsetX.Value = OffsetX
        Me._OffsetY.Value = OffsetY
        Me._DashesString.Value = DashesString
    End Sub
    Public Property Angle As Double
        Get
            Return Me._Angle.Value
        End Get
        Set(value As Double)
            Me._Angle.Value = value
        End Set
    End Property
    Public Property OriginX As Double
        Get
            Return Me._OriginX.Value
        End Get
        Set(value As Double)
            Me._OriginX.Value = value
        End Set
    End Property
    Public Property OriginY As Double
        Get
            Return Me._OriginY.Value
        End Get
        Set(value As Double)
            Me._OriginY.Value = value
        End Set
    End Property

    Public Property OffsetX As Double
        Get
            Return Me._OffsetX.Value
        End Get
        Set(value As Double)
            Me._OffsetX.Value = value
        End Set
    End Property

    Public Property OffsetY As Double
        Get
            Return Me._OffsetY.Value
        End Get
        Set(value As Double)
            Me._OffsetY.Value = value
        End Set
    End Property

    Public Property DashesString As String
        Get
            Return Me._DashesString.Value
        End Get
        Set(value As String)
            Me._DashesString.Value = value
        End Set
    End Property
    ''' <summary>
    ''' Splits on single spaces and skips any token that is not numeric, such as the empty pieces
    ''' that double spaces leave. "0.5 -0.25" gives {0.5, -0.25}. An empty string gives a
    ''' zero-length array, because h is declared with upper bound -1.
    ''' </summary>
    Public ReadOnly Property Dashes As Double()
        Get
            Dim s As String() = Split(Me._DashesString.Value.Trim, " ")
            Dim l As New List(Of Double)
            For Each i As String In s
                Dim d As Double = 0
                If IsNumeric(i) Then
                    d = Double.Parse(i, Globalization.CultureInfo.InvariantCulture)
                    l.Add(d)
                End If
            Next
            Dim h(l.Count - 1) As Double
            For j = 0 To l.Count - 1
                h(j) = l(j)
            Next
            Return h
        End Get
    End Property

    Public Property guid As Guid Implements ISerializable.guid
        Get
            Return _guid
        End Get
        Set(value As Guid)
            _guid = value
        End Set
    End Property
End Class
