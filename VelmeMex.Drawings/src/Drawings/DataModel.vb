' Holds the data behind drawing forms and printing: modification records, a history that flattens
' its four newest entries into keyed strings, title-block attributes turned into label and value
' pairs, references to form files, and a table of ISO paper sizes in centimetres. The dictionaries
' feed form insertion: AddForm picks a form DWG by paper size through GetPath, inserts it as a
' block with the FormAttributes dictionary, and can place a logo between the attribute definitions
' LOGO_BOTTOM_LEFT and LOGO_TOP_RIGHT. ReplaceLogo reads the logo back from the FORMLOGO entry as
' Base64, fits it into the same corner box, optionally turned 90 degrees, and saves it to a
' temporary PNG that a new image definition points at. Paper matches sizes regardless of
' orientation and maps print settings, given in millimetres, to a PDF paper-size label.
Imports VectorDraw.Professional
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdFigures
Imports VelmeMex.TSystem
Imports VelmeMex.Geometry
Imports VelmeMex.DataTypes
Imports VelmeMex.Applications
Imports VelmeMex.Models
Imports Application = VelmeMex.Applications.Application
Imports SimpleLocalization = VelmeMex.Applications.SimpleLocalization

Namespace Drawings
#Region "Modifications"
    ''' <summary>
    ''' Provides modyfication history capability to any class through composition
    ''' </summary>
    ''' <remarks></remarks>
    Public Class Modification
        Implements ISerializable

        ''' <summary>
        ''' Unique identifier
        ''' </summary>
        ''' <remarks></remarks>
        Protected _guid As Guid = Guid.NewGuid


        ''' <summary>
        ''' Modification version (not the Versionable data type that versions an object's version)
        ''' </summary>
        ''' <remarks></remarks>
        Private _Version As TString = New TString
        ''' <summary>
        ''' Each instance starts with its own Guid.NewGuid value; the setter lets a stored
        ''' identifier replace it when the record is read back.
        ''' </summary>
        Public Overloads Property guid() As Guid Implements ISerializable.guid
            Get
                Return _guid
            End Get
            Set(ByVal Value As Guid)
                _guid = Value
            End Set
        End Property
        Public Sub New()
            MyBase.New()
        End Sub
        ''' <summary>
        ''' Assigns through the public properties, so each value lands in its TString or TDate
        ''' wrapper rather than in a plain field.
        ''' </summary>
        Public Sub New(sVersion As String, sDescription As String, sUsername As String, dTimestamp As Date)
            MyBase.New()
            Version = sVersion
            Description = sDescription
            Username = sUsername
            Timestamp = dTimestamp
        End Sub
        Public Property Version() As String
            Get
                Return _Version.Value
            End Get
            Set(ByVal value As String)
                _Version.Value = value
            End Set


        End Property
        Public Property Description() As String
            Get
                Return _Description.Value
            End Get
            Set(ByVal value As String)
                _Description.Value = value
            End Set


        End Property

        ''' <summary>
        ''' Field initializers run right after MyBase.New in each constructor, so this wrapper
        ''' already exists when the four-argument constructor writes Description, even though it is
        ''' declared below the property.
        ''' </summary>
        Private _Description As TString = New TString
        Public Property Username() As String
            Get
                Return _Username.Value
            End Get
            Set(ByVal value As String)
                _Username.Value = value
            End Set


        End Property

        Private _Username As TString = New TString
        Public Property Timestamp() As Date
            Get
                Return _Timestamp.Value
            End Get
            Set(ByVal value As Date)
                _Timestamp.Value = value
            End Set
        End Property

        ''' <summary>
        ''' Timestamp the modification version was created
        ''' </summary>
        ''' <remarks></remarks>
        Private _Timestamp As New TDate
    End Class
    ''' <summary>
    ''' Keeps creation and last-modified times plus an ordered list of Modification records, each
    ''' value held in the same wrapper types as Modification.
    ''' </summary>
    Public Class ModificationHistory
        Implements ISerializable
        Protected _guid As Guid = Guid.NewGuid()
        Public Overloads Property guid() As Guid Implements ISerializable.guid
            Get
                Return _guid
            End Get
            Set(ByVal Value As Guid)
                _guid = Value
            End Set
        End Property

        ''' <summary>
        ''' Time when object was created
        ''' </summary>
        ''' <remarks></remarks>
        Private _Created As New TDate
        ''' <summary>
        ''' Time when object was modified last
        ''' </summary>
        ''' <remarks></remarks>
        Private _Modified As New TDate
        ''' <summary>
        ''' List of modifications recorded in history
        ''' </summary>
        ''' <remarks></remarks>
        Private _Modifications As New TList(Of Modification)

        Public Property Created() As Date
            Get
                Return _Created.Value
            End Get
            Set(ByVal Value As Date)
                _Created.Value = value
            End Set

        End Property
        Public Property Modified() As Date
            Get
                Return _Modified.Value
            End Get
            Set(ByVal value As Date)
                _Modified.Value = value
            End Set
        End Property


        ''' <summary>
        ''' Only the reference is read-only; callers add records to the list itself, and
        ''' ToDictionary treats the last item as the newest.
        ''' </summary>
        Public ReadOnly Property Modifications() As TList(Of Modification)
            Get
                Return _Modifications
            End Get
        End Property


        ''' <summary>
        ''' Always returns exactly 16 entries: MOD_VERSION_n, MOD_DESCRIPTION_n, MOD_USER_n and
        ''' MOD_DATE_n for n from 1 to 4, where n = 1 is the last modification in the list. With two
        ''' records, n = 1 reads index 1, n = 2 reads index 0, and n = 3 and 4 give index -1 and -2,
        ''' so their four values stay empty.
        ''' </summary>
        Public Function ToDictionary() As Dictionary(Of String, String)
            Dim dictionary As New Dictionary(Of String, String)
            For recentModIndex As Integer = 1 To 4
                Dim mod_index As Integer = _Modifications.Count() - recentModIndex
                Dim mod_ As Modification = Nothing
                ' A negative index means there are fewer than recentModIndex records; leaving mod_
                ' as Nothing still writes the keys with empty strings, so the form text always
                ' finds every key it expects.
                If mod_index >= 0 Then mod_ = _Modifications(mod_index)
                Dim sVersion As String = "" : Dim sDescription As String = ""
                Dim sUser As String = "" : Dim sDate As String = ""
                If mod_ IsNot Nothing Then
                    sVersion = mod_.Version
                    sDescription = mod_.Description
                    sUser = mod_.Username
                    ' ToShortDateString follows the current culture, so the date text changes with
                    ' the user's regional settings.
                    sDate = mod_.Timestamp.ToShortDateString
                End If
                dictionary.Add("MOD_VERSION_" & recentModIndex, sVersion)
                dictionary.Add("MOD_DESCRIPTION_" & recentModIndex, sDescription)
                dictionary.Add("MOD_USER_" & recentModIndex, sUser)
                dictionary.Add("MOD_DATE_" & recentModIndex, sDate)
            Next
            Return dictionary
        End Function
    End Class
#End Region
    Namespace Printing
        ''' <summary>
        ''' Plain public string fields for the title block; DateCreated and LogoBase64 are already
        ''' formatted text, and nothing here parses them.
        ''' </summary>
        Public Class FormAttributes

#Region "Designer Attributes"
            ''' <summary>
            ''' Project name
            ''' </summary>
            ''' <remarks></remarks>
            Public ProjectName As String
            ''' <summary>
            ''' Title of the drawing
            ''' </summary>
            ''' <remarks></remarks>
            Public DrawingTitle As String
            ''' <summary>
            ''' Drawing no
            ''' </summary>
            ''' <remarks></remarks>
            Public DrawingNo As String
            ''' <summary>
            ''' Drawing file name (without path)
            ''' </summary>
            ''' <remarks></remarks>
            Public FileName As String

            Public Designer As String

            Public Office As String

            Public Client As String

            Public DateCreated As String

            Public LogoBase64 As String
#End Region


            ''' <summary>
            ''' Produces 19 entries: nine labelled pairs from add plus FORMLOGO. Each key occurs
            ''' once, which matters because Dictionary.Add throws on a duplicate key.
            ''' </summary>
            Public Function ToDictionary() As Dictionary(Of String, String)
                Dim dictionary As Dictionary(Of String, String) = New Dictionary(Of String, String)()
                Dim applicationString As String = String.Format("{0} {1}", Application.Current.Label, Application.Current.Version.ToString(3))



                ' Each call writes two entries, LABEL_<KEY> holding the text SimpleLocalization.L
                ' returns for the English and Greek labels, and <KEY> holding the value; for
                ' example add("CLIENT", ...) writes LABEL_CLIENT and CLIENT.
                Dim add As Action(Of String, String, String, String) = Sub(Key, labelEnglishText, labelGreekText, value)
                                                                           dictionary.Add(String.Format("LABEL_{0}", Key.ToUpper()), SimpleLocalization.L(labelEnglishText, labelGreekText))
                                                                           dictionary.Add(Key.ToUpper(), value)
                                                                       End Sub

                add("TITLE", "Title", "Τίτλος", DrawingTitle)
                add("PROJECT_NAME", "Project", "Έργο", ProjectName)
                add("DESIGNER", "Designer", "Μελετητής", Designer)
                add("OFFICE", "Office", "Γραφείο", Office)
                add("CLIENT", "Client", "Πελάτης", Client)
                add("SHEET", "Drawing No", "Αρ.Σχεδίου", DrawingNo)
                add("CREATED", "Date", "Ημερομηνία", DateCreated)
                ' APPLICATION carries its text in the label, the same string for both languages,
                ' and leaves the value empty; FILENAME does the reverse, with empty label texts
                ' and the file name as value.
                add("APPLICATION", applicationString, applicationString, "")
                add("FILENAME", "", "", FileName)
                ' Stored without a label entry; GetLogoFromAttributes reads this key back and
                ' decodes it as Base64.
                dictionary.Add("FORMLOGO", LogoBase64)
                Return dictionary
            End Function

        End Class
        ''' <summary>
        ''' Form files are saved in a folder within velmemex/files and distributed with the software deployment.
        ''' A4 and A3 landscape and portrait forms for example are designed and distributed with velmemex software.
        ''' Alternatively custom forms may also be used. 
        ''' Thus a form file can either be stored within VelmeMex's default form files
        ''' or in an absolute non-deployed path.
        ''' </summary>
        ''' <remarks></remarks>
        Public Class FormFile
            Implements ISerializable
            ''' <summary>
            ''' Form types defined in application setup
            ''' </summary>
            ''' <remarks></remarks>
            Public Enum FormTypes
                ''' <summary>
                ''' The numbers are what the TInteger field stores, so they must stay fixed; the
                ''' aliases below reuse these values and add no new stored codes.
                ''' </summary>
                None = 1
                SetupDeployed = 2
                AbsolutePath = 3
                Embedded = 4
                Undefined = 5
                ' The names the print settings use: shipped with the setup, browsed to, embedded, other.
                Standard = SetupDeployed
                Browsed = AbsolutePath
                EmbeddedFile = Embedded
                Other = Undefined
            End Enum
            ''' <summary>
            ''' A new identifier per instance, replaced through the setter when a stored form file
            ''' is read back.
            ''' </summary>
            Protected _guid As Guid = Guid.NewGuid()
            Public Overloads Property guid() As Guid Implements ISerializable.guid
                Get
                    Return _guid
                End Get
                Set(ByVal Value As Guid)
                    _guid = Value
                End Set
            End Property
            ''' <summary>
            ''' The type of the form
            ''' </summary>
            ''' <remarks></remarks>
            Private _Type As New TInteger(2)
            ''' <summary>
            ''' Writes the fields directly and bypasses the Type setter, so the embedded reference
            ''' given here is kept whatever nType is.
            ''' </summary>
            Public Sub New(nType As FormTypes, sFilePath As String, Optional oEmbeddedFileReference As EmbeddedFile = Nothing)
                _Type.Value = nType
                _FilePath.Value = sFilePath
                _EmbeddedFileReference.Obj = oEmbeddedFileReference
            End Sub
            ''' <summary>
            ''' Leaves the field defaults: type 2 (SetupDeployed), the path
            ''' A4_landscape_bottom_legend.dwg and no embedded file.
            ''' </summary>
            Public Sub New()
            End Sub

            ''' <summary>
            ''' Path for setupdeployed, absolutepath type files, or the file name for SetupDeployed
            ''' </summary>
            ''' <remarks></remarks>
            Private _FilePath As New TString("A4_landscape_bottom_legend.dwg")

            ''' <summary>
            ''' Reference to the file stored within a document if the file is embedded.
            ''' The path of the file is considered "[EmbeddedFile]" in that case.
            ''' </summary>
            ''' <remarks></remarks>
            Private _EmbeddedFileReference As New ObjectReference

            Public Property FilePath() As String
                Get
                    Return _FilePath.Value
                End Get
                Set(ByVal Value As String)
                    _FilePath.Value = Value
                End Set

            End Property

            ''' <summary>
            ''' The embedded file of the form if the form type is Embedded.
            ''' </summary>
            ''' <value></value>
            ''' <returns></returns>
            ''' <remarks></remarks>
            Public Property EmbeddedFile() As EmbeddedFile
                Get
                    ' Returns Nothing when no embedded file is referenced.
                    Return CType(_EmbeddedFileReference.Obj, EmbeddedFile)
                End Get
                Set(ByVal Value As EmbeddedFile)

                    _EmbeddedFileReference.Obj = Value
                End Set
            End Property

            Public Property Type() As FormTypes
                Get
                    Return CType(_Type.Value, FormTypes)
                End Get
                Set(ByVal Value As Printing.FormFile.FormTypes)
                    ' Clearing happens before the new type is stored: any type but Embedded drops
                    ' the embedded reference, and None also blanks the path, so Name then yields
                    ' an empty string.
                    If Value <> FormTypes.Embedded Then EmbeddedFile = Nothing
                    If Value = FormTypes.None Then _FilePath.Value = ""
                    _Type.Value = Value
                End Set
            End Property


            ''' <summary>
            ''' The name by which the form is known
            ''' </summary>
            ''' <value></value>
            ''' <returns></returns>
            ''' <remarks></remarks>
            Public ReadOnly Property Name() As String
                Get
                    ' For example, FilePath "C:\forms\A3.dwg" gives "A3.dwg" as SetupDeployed,
                    ' "[A3.dwg]" as Embedded and "A3.dwg (C:\forms)" as AbsolutePath.
                    Dim s As String = System.IO.Path.GetFileName(FilePath)
                    If Type = FormTypes.Embedded Then s = "[" & s & "]"
                    If Type = FormTypes.AbsolutePath Then s = s & " (" & System.IO.Path.GetDirectoryName(FilePath) & ")"
                    Return s
                End Get
            End Property

            Public Overrides Function ToString() As String
                Return Name
            End Function
            ''' <summary>
            ''' Maps a paper size to a form file name: A4 uses the portrait form, A3 to A0 use
            ''' landscape forms, and Custom falls back to the A0 form. A size missing from the table
            ''' makes the dictionary indexer throw KeyNotFoundException.
            ''' </summary>
            Public Shared Function GetPath(size As Constants.PaperSize) As String
                Dim nameBySize As New Dictionary(Of Constants.PaperSize, String) From {
                    {Constants.PaperSize.A4, "A4_portrait.dwg"},
                    {Constants.PaperSize.A3, "A3_landscape.dwg"},
                    {Constants.PaperSize.A2, "A2_landscape.dwg"},
                    {Constants.PaperSize.A1, "A1_landscape.dwg"},
                    {Constants.PaperSize.A0, "A0_landscape.dwg"},
                    {Constants.PaperSize.Custom, "A0_landscape.dwg"}
                }
                Dim sPath = nameBySize(size)

                ' The file is looked up under the drawingforms folder through
                ' Application.Current.GetFile, and the returned path is what AddForm inserts as a
                ' block.
                sPath = Application.Current.GetFile($"drawingforms\{sPath}")
                Return sPath
            End Function
            ''' <summary>
            ''' Inserts the form for pageSize into the document, passing the FormAttributes
            ''' dictionary to InsertBlock, and optionally adds a logo image in the box marked by two
            ''' attribute definitions of the form.
            ''' </summary>
            Public Shared Sub AddForm(document As vdDocument, pageSize As Constants.PaperSize, formAttributes As FormAttributes, Optional logo As System.Drawing.Image = Nothing)
                Dim sPath = FormFile.GetPath(pageSize)

                'Insert Design Form
                Dim d As New Document(document)
                Dim formInsert = d.InsertBlock(sPath, Point.Zero.TogPoint, "0", 0.0, 1.0, , , formAttributes.ToDictionary(), True)

                If logo IsNot Nothing Then
                    ' Exploding the insert exposes the block's attribute definitions as separate
                    ' entities, so the two logo corner points can be read from them.
                    Dim entities = formInsert.Explode()
                    Dim bl = vdUtil.Figures.GetAttributeDefPoint(entities, "LOGO_BOTTOM_LEFT")
                    Dim tr = vdUtil.Figures.GetAttributeDefPoint(entities, "LOGO_TOP_RIGHT")
                    Dim db As New Box(bl, tr)
                    d.AddImage(logo, db)
                End If
            End Sub
            ''' <summary>
            ''' Returns Nothing when the FORMLOGO key is missing or when the Base64 text or image
            ''' data cannot be decoded, since the catch block swallows any exception.
            ''' </summary>
            Private Shared Function GetLogoFromAttributes(attributes As Dictionary(Of String, String)) As System.Drawing.Image
                Try
                    Dim sLogoBase64 As String = ""
                    If attributes.TryGetValue("FORMLOGO", sLogoBase64) = False Then Return Nothing
                    Dim bytes As Byte() = Convert.FromBase64String(sLogoBase64)
                    Dim ms As New System.IO.MemoryStream(bytes)
                    Dim logo As System.Drawing.Image
                    ' A copy is returned, because an image made by Image.FromStream needs its stream
                    ' open for its whole life, and the stream is closed here.
                    Using fromStream = System.Drawing.Image.FromStream(ms)
                        logo = New System.Drawing.Bitmap(fromStream)
                    End Using
                    ms.Close()
                    Return logo
                Catch ex As Exception
                End Try
                Return Nothing
            End Function
            ''' <summary>
            ''' Removes every image from the document, then rebuilds the logo from the FORMLOGO
            ''' attribute and places it in the box marked by the LOGO_BOTTOM_LEFT and LOGO_TOP_RIGHT
            ''' attribute definitions of the form insert, turned 90 degrees when a LOGO_ROTATE_90
            ''' definition is present.
            ''' </summary>
            Public Shared Sub ReplaceLogo(formInsert As vdFigures.vdInsert, attributes As Dictionary(Of String, String))
                Dim existingImageDef As vdPrimaries.vdImageDef = Nothing
                Dim existingImage As vdImage = Nothing
                ' This clears the whole image table of the document, not just an earlier logo,
                ' before any new logo is decoded.
                formInsert.Document.Images.RemoveAll()
                If existingImageDef IsNot Nothing Then formInsert.Document.Images.RemoveItem(existingImageDef)
                If existingImage IsNot Nothing Then formInsert.Document.Model.Entities.RemoveItem(existingImage)
                existingImage = Nothing

                'Load logo
                Dim logo As System.Drawing.Image = GetLogoFromAttributes(attributes)
                ' With no decodable logo the method stops after the removal above, so the drawing
                ' is left without logo images.
                If logo Is Nothing Then Return

                'Find location
                Dim bl As Point = Nothing : Dim tr As Point = Nothing : Dim m90 As Boolean = False
                Dim blockEntities = formInsert.Explode()
                If blockEntities Is Nothing = False Then
                    For Each entity As vdPrimaries.vdFigure In blockEntities
                        If TypeOf entity Is vdAttribDef Then
                            Dim attrDef = DirectCast(entity, vdAttribDef)
                            If attrDef.TagString = "LOGO_BOTTOM_LEFT" Then
                                bl = New Point((DirectCast(attrDef, vdText).InsertionPoint))
                            ElseIf attrDef.TagString = "LOGO_TOP_RIGHT" Then
                                tr = New Point((DirectCast(attrDef, vdText).InsertionPoint))
                            ElseIf attrDef.TagString = "LOGO_ROTATE_90" Then
                                m90 = True
                            End If
                        End If
                    Next
                End If
                ' Both corners are needed to form the target box; without them the decoded image
                ' is released and nothing is added.
                If bl Is Nothing OrElse tr Is Nothing Then
                    logo.Dispose()
                    Return
                End If

                Dim locationBox As Box = New Box(bl, tr)
                Dim logoWidth As Double = logo.Width
                Dim LogoHeight As Double = logo.Height
                ' A turned image fills the box with its sides swapped; a 400 by 100 pixel logo is
                ' fitted as 100 wide and 400 tall, so after rotation it spans the box with its
                ' long side upright.
                If m90 Then
                    logoWidth = logo.Height
                    LogoHeight = logo.Width
                End If


                'Create new image and scale to fit
                Dim logoDocDimmensionsBox As Box = New Box(New Point(0, 0, 0, -1, -1), logoWidth, LogoHeight)
                ' The box starts at the logo's pixel size and is passed to FitInto with
                ' locationBox; the resulting box gives the size and corner used for the image
                ' below.
                logoDocDimmensionsBox.FitInto(locationBox)

                'add image to document
                Dim sTemp As String = Application.Current.Folders.GetTempFilepath(".png", , True)
                ' The image definition refers to a file on disk by name, so the logo is written to
                ' a temporary PNG first and only disposed after the save.
                logo.Save(sTemp, System.Drawing.Imaging.ImageFormat.Png)
                logo.Dispose()

                Dim nImageDef As New vdPrimaries.vdImageDef
                nImageDef.FileName = sTemp
                formInsert.Document.Images.AddItem(nImageDef)

                Dim nImage As New vdFigures.vdImage()
                ' The image gets the document's defaults before its definition, scale and position
                ' are set.
                nImage.SetUnRegisterDocument(formInsert.Document)
                nImage.setDocumentDefaults()
                nImage.ImageDefinition = nImageDef
                nImage.Display = VectorDraw.Professional.Constants.VdConstImg.VdImgShowFirst Or VectorDraw.Professional.Constants.VdConstImg.VdImgShowOutLine

                ' The rotation is about the origin, so it is applied before InsertionPoint is set
                ' and cannot shift the final position. After a 90 degree counter-clockwise turn
                ' the image's width runs upward and its height to the left, so it is anchored at
                ' the box's bottom-right corner and scaled by the box height; an upright image is
                ' anchored bottom-left and scaled by the width.
                If m90 Then
                    Dim m_rot As New VectorDraw.Geometry.Matrix()
                    m_rot.RotateZMatrix((System.Math.PI / 2.0))
                    nImage.Transformby(m_rot)
                    nImage.ImageScale = logoDocDimmensionsBox.Height
                    nImage.InsertionPoint = logoDocDimmensionsBox.BottomRight.TogPoint()
                Else
                    nImage.ImageScale = logoDocDimmensionsBox.Width
                    nImage.InsertionPoint = logoDocDimmensionsBox.BottomLeft.TogPoint()
                End If
                formInsert.Document.Model.Entities.AddItem(nImage)
            End Sub
        End Class
        ''' <summary>
        ''' Represents a writing paper
        ''' </summary>
        ''' <remarks></remarks>
        Public Class Paper
            ''' <summary>
            ''' Width and height are in centimetres; the _mm properties multiply by 10.
            ''' </summary>
            Private _Width As Double
            Private _Height As Double
            Private _Description As String
            'Single list of paper types
            Public Shared Function List(Optional strings As Dictionary(Of String, String) = Nothing) As Paper()
                ' Returns seven sizes: A0, A1 and A2 landscape only, A3 and A4 in both
                ' orientations, each with a fixed key as its description.
                Dim l As New List(Of Paper) From {
                    New Paper(118.9, 84.1, "A0Landscape"),
                    New Paper(84.1, 59.4, "A1Landscape"),
                    New Paper(59.4, 42.0, "A2Landscape"),
                    New Paper(42.0, 29.7, "A3Landscape"),
                    New Paper(29.7, 42.0, "A3Portrait"),
                    New Paper(29.7, 21.0, "A4Landscape"),
                    New Paper(21.0, 29.7, "A4Portrait")
                }
                ' When strings is given, each key such as "A4Portrait" must be in it, because Item
                ' throws KeyNotFoundException for a missing key; the found text replaces the
                ' description.
                If strings IsNot Nothing Then l.ForEach(Sub(p) p._Description = strings.Item(p.Description))
                Return l.ToArray()
            End Function
            ''' <summary>
            ''' Values are taken as given, in centimetres, with no check on sign or orientation.
            ''' </summary>
            Public Sub New(nWidth_cm As Double, nHeight_cm As Double, sDecription As String)
                _Width = nWidth_cm
                _Height = nHeight_cm
                _Description = sDecription
            End Sub
            'Paper title
            Public ReadOnly Property Description() As String
                Get
                    Return _Description
                End Get
            End Property

            ''' <summary>
            ''' Width in cm
            ''' </summary>
            ''' <value></value>
            ''' <returns></returns>
            ''' <remarks></remarks>
            Public ReadOnly Property Width_cm() As Double
                Get
                    Return _Width
                End Get
            End Property
            ''' <summary>
            ''' Height in cm
            ''' </summary>
            ''' <value></value>
            ''' <returns></returns>
            ''' <remarks></remarks>
            Public ReadOnly Property Height_cm() As Double
                Get
                    Return _Height
                End Get
            End Property
            ''' <summary>
            ''' Width in mm
            ''' </summary>
            ''' <value></value>
            ''' <returns></returns>
            ''' <remarks></remarks>
            Public ReadOnly Property Width_mm() As Double
                Get
                    Return _Width * 10.0
                End Get
            End Property
            ''' <summary>
            ''' Height in mm
            ''' </summary>
            ''' <value></value>
            ''' <returns></returns>
            ''' <remarks></remarks>
            Public ReadOnly Property Height_mm() As Double
                Get
                    Return _Height * 10.0
                End Get
            End Property
            ''' <summary>
            ''' Width / Height
            ''' </summary>
            ''' <value></value>
            ''' <returns></returns>
            ''' <remarks></remarks>
            Public ReadOnly Property AspectRatio() As Double
                Get
                    ' Width over height, so A4 portrait gives 21.0 / 29.7, about 0.707, and a zero
                    ' height divides by zero.
                    Return _Width / Height_cm
                End Get
            End Property

            Public Overrides Function ToString() As String
                Return _Description
            End Function


            ''' <summary>
            ''' A4 paper portrait orientation
            ''' </summary>
            ''' <returns></returns>
            Public Shared Function A4Portrait() As Paper
                ' Each call builds a new instance; these descriptions have spaces ("A4 portrait")
                ' and differ from the keys used by List.
                Return New Paper(21.0, 29.7, "A4 portrait")
            End Function


            ''' <summary>
            ''' A4 paper landscape orientation
            ''' </summary>
            ''' <returns></returns>
            Public Shared Function A4Landscape() As Paper
                Return New Paper(29.7, 21.0, "A4 landscape")
            End Function
            Public Shared Function A3Portrait() As Paper
                Return New Paper(29.7, 42.0, "A3 portrait")
            End Function
            Public Shared Function A3Landscape() As Paper
                Return New Paper(42.0, 29.7, "A3 landscape")
            End Function
            ''' <summary>
            ''' Searches the untranslated List in order and returns the first size matching in
            ''' either orientation; 21.0 by 29.7 returns A4Landscape, because it precedes A4Portrait
            ''' and matches once its sides are swapped. Returns Nothing when no size matches.
            ''' </summary>
            Public Shared Function FindFromDimensions(width_cm As Double, height_cm As Double) As Paper
                Return List().FirstOrDefault(Function(p) p.HasDimensions(width_cm, height_cm))
            End Function
            ''' <summary>
            ''' True when the sides match within 0.001 cm as given or swapped, so orientation is
            ''' ignored.
            ''' </summary>
            Public Function HasDimensions(width As Double, height As Double) As Boolean
                If _Width.EqualTo(width, 0.001) AndAlso _Height.EqualTo(height, 0.001) Then Return True
                If _Width.EqualTo(height, 0.001) AndAlso _Height.EqualTo(width, 0.001) Then Return True
                Return False
            End Function
            Public Shared Function GetVdPdfPaperSize(printSettings As Settings) As String
                ' Takes the first two characters of the matched description, such as "A3" from
                ' "A3Landscape", and returns the first PDF size label starting with them, here "A3
                ' (297 x 420 mm)".
                Dim pip_size = Paper.FromPrintSettings(printSettings).Description.Substring(0, 2)
                Return VdPdfPaperSizes.FirstOrDefault(Function(s) s.StartsWith(pip_size))
            End Function

            Public Shared Function FromPrintSettings(printSettings As Settings) As Paper
                ' Print settings give millimetres and Paper stores centimetres, so both are
                ' divided by 10; 297 by 210 becomes 29.7 by 21.0 and resolves to A4Landscape.
                Return FindFromDimensions(printSettings.PaperWidth / 10, printSettings.PaperHeight / 10)
            End Function

            Public Shared Function VdPdfPaperSizes() As List(Of String)
                ' The labels give portrait sizes in millimetres for A0 to A4; callers match them
                ' only by their two-character prefix.
                Return New List(Of String) From {
                    "A0 (841 x 1189 mm)",
                    "A1 (594 x 841 mm)",
                    "A2 (420 x 594 mm)",
                    "A3 (297 x 420 mm)",
                    "A4 (210 x 297 mm)"
                }
            End Function
        End Class
    End Namespace
End Namespace
