' Describes a building material: library identity, physical and thermal values, vapour diffusion
' coefficients, air-film resistance, surface factors, and 2D and 3D appearance. Each value is kept
' in a typed wrapper field such as TString, TDoubleU, TColor or TBoolean, and a plain property
' reads or writes that wrapper. A material can be built empty, from a category with a name, a
' colour and a texture, or from a DataRow that Reflection.DataRowConversion.CopyRowToObject copies
' onto the object. Texture names are resolved against the application's picture folder.
' CopyProperties moves a fixed set of values between two materials and returns the values it
' overwrote, so they can be put back.
Imports VelmeMex.DataTypes
Imports VelmeMex.Applications
Imports VelmeMex.Units

Namespace Elements

    ''' <summary>
    ''' Implements ISerializable through the guid property and IHasResources through a fixed
    ''' resource name.
    ''' </summary>
    Public Class ConstructionMaterial
        Implements DataTypes.ISerializable
        Implements DataTypes.IHasResources

        ''' <summary>
        ''' The _guid field initializer has already run when this body executes, so LibraryGuid gets
        ''' the same fresh Guid that guid returns. Later changes to guid do not update LibraryGuid.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            LibraryGuid = _guid
        End Sub

        ''' <summary>
        ''' Going through the Category property also sets AirFilmFlag from the category. A Nothing
        ''' category leaves the flag at its default of False.
        ''' </summary>
        Public Sub New(Category As MaterialsCategory, Name As String, Color3D As Color, Image3D As String)
            LibraryGuid = _guid
            Me.Category = Category
            _Name.Value = Name
            _Color3D.SystemColor = Color3D
            _TextureImage.Value = Image3D
        End Sub

        Public Sub New(rowMaterial As DataRow)
            MyBase.New()
            LibraryGuid = _guid
            ' The row copy runs first, so the next two lines override anything it set for
            ' AirFilmFlag and Color3D.
            Reflection.DataRowConversion.CopyRowToObject(rowMaterial, Me, False, False)
            ' Here the flag depends only on CategoryID: 1 gives True and any other value gives
            ' False. A DBNull in this column or in Color3D makes CInt throw, so both columns must
            ' hold numbers.
            AirFilmFlag = CInt(rowMaterial("CategoryID")) = 1
            ' The column holds a packed ARGB integer. For example, -16777216 (0xFF000000) gives
            ' opaque black.
            Color3D = Color.FromArgb(CInt(rowMaterial("Color3D")))
        End Sub

        ''' <summary>
        ''' A new Guid is made for each instance, and every constructor copies it into LibraryGuid.
        ''' </summary>
        Private _guid As System.Guid = System.Guid.NewGuid
        Public Property [Readonly] As Boolean
        Public Property guid As System.Guid Implements ISerializable.guid
            Get
                Return _guid
            End Get
            Set(value As System.Guid)
                _guid = value
            End Set
        End Property
        Public ReadOnly Property ResourceFile As String Implements IHasResources.ResourceFile
            Get
                Return "Elements.ConstructionMaterial"
            End Get
        End Property
        ''' <summary>
        ''' Holds the category through an ObjectReference, and the property below casts Obj back to
        ''' MaterialsCategory.
        ''' </summary>
        Private _Category As New ObjectReference()
        Public Property Category As MaterialsCategory
            Get
                Return _Category.Obj
            End Get
            Set(value As MaterialsCategory)
                ' A non-Nothing category overwrites AirFilmFlag with its AirFilmsCategory, so a
                ' flag set earlier by hand is lost. Clearing the category keeps the current flag.
                _Category.Obj = value
                If value IsNot Nothing Then
                    AirFilmFlag = value.AirFilmsCategory
                End If
            End Set
        End Property
        Private _Code As New TString("", True, "", "", "Cat_General")
        Public Property Code As String
            Get
                Return _Code.ToString
            End Get
            Set(value As String)
                _Code.Value = value
            End Set
        End Property
        ''' <summary>
        ''' Stored as text, so an empty string can mean that there is no library id.
        ''' </summary>
        Private _LibraryGuid As New TString("", True, "", "", "")
        Public Property LibraryGuid As System.Guid
            Get
                ' An empty string reads back as Guid.Empty. Any other text is parsed, and New Guid
                ' throws a FormatException if the stored text is not a valid Guid.
                If _LibraryGuid.Value = "" Then
                    Return System.Guid.Empty
                Else
                    Return New System.Guid(_LibraryGuid.Value)
                End If
            End Get
            Set(value As System.Guid)
                ' For a Guid, Nothing is the default value, which equals Guid.Empty, so both tests
                ' catch the same case. Storing it as an empty string keeps the round trip with the
                ' getter exact.
                If value = Nothing OrElse value.ToString = System.Guid.Empty.ToString Then
                    _LibraryGuid.Value = ""
                Else
                    _LibraryGuid.Value = value.ToString
                End If
            End Set
        End Property
        Private _Name As New TString("", True, "", "", "Cat_General")
        Public Property Name As String
            Get
                Return _Name.ToString
            End Get
            Set(value As String)
                _Name.Value = value
            End Set
        End Property
        Private _Name_ENGLISH As New TString("", True, "", "", "Cat_General")
        Public Property Name_ENGLISH As String
            Get
                Return _Name_ENGLISH.ToString
            End Get
            Set(value As String)
                _Name_ENGLISH.Value = value
            End Set
        End Property
        Private _Comments As New TString("", True, "", "", "Cat_General")
        Public Property Comments As String
            Get
                Return _Comments.ToString
            End Get
            Set(value As String)
                _Comments.Value = value
            End Set
        End Property
        Private _Image As New TString("", True, "", "", "Cat_General", SchemaInfo.PropType.File)
        Public Property Image As String
            Get
                Return _Image.ToString
            End Get
            Set(value As String)
                _Image.Value = value
            End Set
        End Property
        Private _Source As New TString("", True, "", "", "Cat_General")
        Public Property Source As String
            Get
                Return _Source.ToString
            End Get
            Set(value As String)
                _Source.Value = value
            End Set
        End Property
        Private _Made_By As New TString("", True, "", "", "Cat_General")
        Public Property Made_By As String
            Get
                Return _Made_By.ToString
            End Get
            Set(value As String)
                _Made_By.Value = value
            End Set
        End Property
        ''' <summary>
        ''' Starts at the time the instance is constructed.
        ''' </summary>
        Private _CreateDate As New TDate(Date.Now, True, "", "", "Cat_General")
        Public Property CreateDate As Date
            Get
                Return _CreateDate.Value
            End Get
            Set(value As Date)
                _CreateDate.Value = value
            End Set
        End Property
        ''' <summary>
        ''' Written directly, by the Category setter, and by the DataRow constructor, whichever runs
        ''' last wins.
        ''' </summary>
        Private _AirFilmFlag As New TBoolean(False, True, "", "", "Cat_General", SchemaInfo.PropType.UnitYesNo, "YesNo")
        Public Property AirFilmFlag As Boolean
            Get
                Return _AirFilmFlag.Value
            End Get
            Set(value As Boolean)
                _AirFilmFlag.Value = value
            End Set
        End Property
        Private _Default_Thickness As New TDoubleU(0, UnitType.Length, "d", "N3", 0, Decimal.MaxValue, 0.1, "", "", True, "Cat_Physical")
        Public Property Default_Thickness As Double
            Get
                Return _Default_Thickness.Value
            End Get
            Set(value As Double)
                _Default_Thickness.Value = value
            End Set
        End Property
        Private _Density As New TDoubleU(0, UnitType.Density, "ρ", "N1", 0, Decimal.MaxValue, 5, "", "", True, "Cat_Physical")
        Public Property Density As Double
            Get
                Return _Density.Value
            End Get
            Set(value As Double)
                _Density.Value = value
            End Set
        End Property
        Private _Lamda As New TDoubleU(0, UnitType.ThermalConductivity, "λ", "N3", 0, 1000, 0.001, "", "", True, "Cat_Thermal")
        Public Property Lamda As Double
            Get
                Return _Lamda.Value
            End Get
            Set(value As Double)
                _Lamda.Value = value
            End Set
        End Property
        Private _CP As New TDoubleU(0, UnitType.SpecificHeat, "cp", "N3", 0, Decimal.MaxValue, 0.1, "", "", True, "Cat_Thermal")
        Public Property CP As Double
            Get
                Return _CP.Value
            End Get
            Set(value As Double)
                _CP.Value = value
            End Set
        End Property
        ''' <summary>
        ''' Converts the stored cp through UnitConverter for the wrapper's ViewUnit and then scales
        ''' by 1000. For example, a converted 0.84 gives 840.
        ''' </summary>
        Public ReadOnly Property SpecificHeat_J_kg_K As Double
            Get
                Return Units.UnitConverter.Convert(_CP.Value, _CP.ViewUnit, UnitType.SpecificHeat) * 1000
            End Get
        End Property
        Private _R As New TDoubleU(0, UnitType.ThermalResistance, "R", "N2", 0, Decimal.MaxValue, 0.01, "", "", True, "Cat_AirFilm")
        Public Property R As Double
            Get
                Return _R.Value
            End Get
            Set(value As Double)
                _R.Value = value
            End Set
        End Property
        ''' <summary>
        ''' Conductance is the reciprocal of R. For example, R = 0.13 gives H ≈ 7.69, while R = 0 or
        ''' a negative R gives 0 instead of Infinity.
        ''' </summary>
        Public ReadOnly Property H As Double
            Get
                If R > 0 Then
                    Return 1 / R
                End If
                Return 0
            End Get
        End Property
        ''' <summary>
        ''' Emissivity, Solar_absorptance and Visible_absorptance each start at 0.7 and share the
        ''' symbol ε.
        ''' </summary>
        Private _Emissivity As New TDoubleU(0.7, UnitType.Unknown, "ε", "N3", 0, 1, 0.001, "", "", True, "Cat_Surface")
        Public Property Emissivity As Double
            Get
                Return _Emissivity.Value
            End Get
            Set(value As Double)
                _Emissivity.Value = value
            End Set
        End Property
        Private _Solar_absorptance As New TDoubleU(0.7, UnitType.Unknown, "ε", "N3", 0, 1, 0.001, "", "", True, "Cat_Surface")
        Public Property Solar_absorptance As Double
            Get
                Return _Solar_absorptance.Value
            End Get
            Set(value As Double)
                _Solar_absorptance.Value = value
            End Set
        End Property
        Private _Visible_absorptance As New TDoubleU(0.7, UnitType.Unknown, "ε", "N3", 0, 1, 0.001, "", "", True, "Cat_Surface")
        Public Property Visible_absorptance As Double
            Get
                Return _Visible_absorptance.Value
            End Get
            Set(value As Double)
                _Visible_absorptance.Value = value
            End Set
        End Property
        ''' <summary>
        ''' The Greek label reads as the water vapour diffusion resistance coefficient in the dry
        ''' state. M_dry2 carries the same label, and M_wet carries the wet-state one.
        ''' </summary>
        Private _m_dry1 As New TDoubleU(0, UnitType.Unknown, "", "N1", 0, 1000000, 1, "", "Συντελεστής αντίστασης σε διάχυση υδρατμών(ξηρό)", True, "Cat_VaporCoef")
        Public Property M_dry1 As Double
            Get
                Return _m_dry1.Value
            End Get
            Set(value As Double)
                _m_dry1.Value = value
            End Set
        End Property
        Private _m_dry2 As New TDoubleU(0, UnitType.Unknown, "", "N1", 0, 1000000, 1, "", "Συντελεστής αντίστασης σε διάχυση υδρατμών(ξηρό)", True, "Cat_VaporCoef")
        Public Property M_dry2 As Double
            Get
                Return _m_dry2.Value
            End Get
            Set(value As Double)
                _m_dry2.Value = value
            End Set
        End Property
        Private _m_wet As New TDoubleU(0, UnitType.Unknown, "", "N1", 0, 1000000, 1, "", "Συντελεστής αντίστασης σε διάχυση υδρατμών(υγρό)", True, "Cat_VaporCoef")
        Public Property M_wet As Double
            Get
                Return _m_wet.Value
            End Get
            Set(value As Double)
                _m_wet.Value = value
            End Set
        End Property
        ''' <summary>
        ''' These fields hold the 2D appearance. By default the pen is black and the fill is black
        ''' on a white background.
        ''' </summary>
        Private _HatchPattern As New TString("", True, "", "", "Cat_Appearance2D")
        Private _HatchScale As New TDoubleU(0.1, UnitType.Unknown, "", "N6", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "Cat_Appearance2D")
        Private _PenColor As New TColor(Color.Black, True, "", "", "Cat_Appearance2D")
        Private _FillBkColor As New TColor(Color.White, True, "", "", "Cat_Appearance2D")
        Private _FillColor As New TColor(Color.Black, True, "", "", "Cat_Appearance2D")
        Public Property FillBkColor As Color
            Get
                Return _FillBkColor.SystemColor
            End Get
            Set(value As Color)
                _FillBkColor.SystemColor = value
            End Set
        End Property
        Public Property FillColor As Color
            Get
                Return _FillColor.SystemColor
            End Get
            Set(value As Color)
                _FillColor.SystemColor = value
            End Set
        End Property
        Public Property PenColor As Color
            Get
                Return _PenColor.SystemColor
            End Get
            Set(value As Color)
                _PenColor.SystemColor = value
            End Set
        End Property
        ''' <summary>
        ''' Built from four zero components rather than from a Color value like the 2D colour fields
        ''' above it.
        ''' </summary>
        Private _Color3D As New TColor(0, 0, 0, 0, True, "", "", "Cat_Appearance3D")
        Public Property Color3D As Color
            Get
                Return _Color3D.SystemColor
            End Get
            Set(value As Color)
                _Color3D.SystemColor = value
            End Set
        End Property
        Public Property HatchScale As Double
            Get
                Return _HatchScale.Value
            End Get
            Set(value As Double)
                _HatchScale.Value = value
            End Set
        End Property
        Public Property HatchPattern As String
            Get
                Return _HatchPattern.Value
            End Get
            Set(value As String)
                _HatchPattern.Value = value
            End Set
        End Property
        Private _TextureImage As New TString("", True, "", "", "Cat_Appearance3D", SchemaInfo.PropType.File)
        Public Property TextureImage As String
            Get
                Return _TextureImage.Value
            End Get
            Set(value As String)
                _TextureImage.Value = value
            End Set
        End Property
        Private _TextureScale As New TDoubleU(1, UnitType.Unknown, "", "N3", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "Cat_Appearance3D")
        Public Property TextureScale As Double
            Get
                Return _TextureScale.Value
            End Get
            Set(value As Double)
                _TextureScale.Value = value
            End Set
        End Property

        ''' <summary>
        ''' Starts at 255 and is kept apart from the alpha inside Color3D. CopyProperties copies
        ''' both.
        ''' </summary>
        Private _Alpha3D As New DataTypes.TInteger(255, "", "", 0, 255, 1, "", "", True, "Cat_Appearance3D")
        Public Property Alpha3D As Integer
            Get
                Return _Alpha3D.Value
            End Get
            Set(value As Integer)
                _Alpha3D.Value = value
            End Set
        End Property

        Public ReadOnly Property TextureThumb As System.Drawing.Image
            Get
                ' In VB a Static local in an instance property is kept per instance. The thumbnail
                ' is built on first read and then reused, even if TextureImage or Color3D change
                ' later.
                Static thumb As System.Drawing.Image = Nothing
                If thumb Is Nothing Then
                    ' TextureFile does not check that the file exists, so the check is made here
                    ' before loading.
                    If TextureFile <> "" AndAlso IO.File.Exists(TextureFile) Then
                        Dim fullImage As System.Drawing.Image = System.Drawing.Image.FromFile(TextureFile)
                        ' Takes the region from (0,0) to (64,64) of the full image as the
                        ' thumbnail.
                        thumb = Imaging.Utils.Crop(fullImage, New Point(0, 0), New Point(64, 64))
                        ' Image.FromFile keeps the file open until the image is disposed, so this
                        ' releases the texture file once the crop is made.
                        fullImage.Dispose()
                    Else
                        ' With no usable texture file, a 64 by 64 image is made from Color3D
                        ' instead.
                        thumb = Imaging.Utils.GetEmptyImage(64, 64, Color3D)
                    End If
                End If
                Return thumb
            End Get
        End Property

        Public Overrides Function ToString() As String
            Return _Name.ToString
        End Function

        ''' <summary>
        ''' A name that already points to an existing file is used as given. Otherwise it is looked
        ''' up under Pictures\ConstructionMaterials through Application.Current.GetFile.
        ''' </summary>
        Private Shared Function ImageFilename(name As String) As String
            If IO.File.Exists(name) Then Return name
            Return Application.Current.GetFile("Pictures\ConstructionMaterials\" & name)
        End Function
        Public ReadOnly Property HasTexture As Boolean
            Get
                ' True only when a texture name is set and its resolved path exists on disk.
                If _TextureImage.Value <> "" Then
                    Dim ImageFile = ImageFilename(_TextureImage.Value)
                    If IO.File.Exists(ImageFile) Then Return True
                End If
                Return False
            End Get
        End Property

        Public ReadOnly Property TextureFile As String
            Get
                ' Returns the resolved path even if the file is missing, and an empty string when
                ' no texture name is set.
                If _TextureImage.Value <> "" Then
                    Dim ImageFile = ImageFilename(_TextureImage.Value)
                    Return ImageFile
                End If
                Return ""
            End Get
        End Property

        ''' <summary>
        ''' Χρήσιμη για αποθήκευση προηγούμενης κατάστασης
        ''' </summary>
        Public Function CopyPropertiesFrom(OtherMaterial As ConstructionMaterial) As Dictionary(Of String, Object)
            ' Copies from OtherMaterial into this instance, and the returned dictionary holds this
            ' instance's earlier values.
            Return CopyProperties(OtherMaterial, Me)
        End Function
        Public Shared Function CopyProperties(SourceMat As ConstructionMaterial, DestMat As ConstructionMaterial) As Dictionary(Of String, Object)
            ' Each pair of lines first records DestMat's current value under the property's name
            ' and then overwrites it with SourceMat's value, so the dictionary can restore DestMat
            ' later. Twenty properties are handled. Code, Name_ENGLISH, Comments, Image, Made_By,
            ' CreateDate, AirFilmFlag, Default_Thickness, Visible_absorptance, Category and the
            ' two Guids are left unchanged. A Nothing argument throws a NullReferenceException on
            ' the first access.
            Dim hash As New Dictionary(Of String, Object)

            hash.Add("Name", DestMat.Name)
            DestMat.Name = SourceMat.Name
            hash.Add("Color3D", DestMat.Color3D)
            DestMat.Color3D = SourceMat.Color3D
            hash.Add("Alpha3D", DestMat.Alpha3D)
            DestMat.Alpha3D = SourceMat.Alpha3D
            hash.Add("CP", DestMat.CP)
            DestMat.CP = SourceMat.CP
            hash.Add("Density", DestMat.Density)
            DestMat.Density = SourceMat.Density
            hash.Add("Emissivity", DestMat.Emissivity)
            DestMat.Emissivity = SourceMat.Emissivity
            hash.Add("FillBkColor", DestMat.FillBkColor)
            DestMat.FillBkColor = SourceMat.FillBkColor
            hash.Add("FillColor", DestMat.FillColor)
            DestMat.FillColor = SourceMat.FillColor
            hash.Add("HatchPattern", DestMat.HatchPattern)
            DestMat.HatchPattern = SourceMat.HatchPattern
            hash.Add("HatchScale", DestMat.HatchScale)
            DestMat.HatchScale = SourceMat.HatchScale
            hash.Add("Lamda", DestMat.Lamda)
            DestMat.Lamda = SourceMat.Lamda
            hash.Add("M_dry1", DestMat.M_dry1)
            DestMat.M_dry1 = SourceMat.M_dry1
            hash.Add("M_dry2", DestMat.M_dry2)
            DestMat.M_dry2 = SourceMat.M_dry2
            hash.Add("M_wet", DestMat.M_wet)
            DestMat.M_wet = SourceMat.M_wet
            hash.Add("R", DestMat.R)
            DestMat.R = SourceMat.R
            hash.Add("PenColor", DestMat.PenColor)
            DestMat.PenColor = SourceMat.PenColor
            hash.Add("Solar_absorptance", DestMat.Solar_absorptance)
            DestMat.Solar_absorptance = SourceMat.Solar_absorptance
            hash.Add("Source", DestMat.Source)
            DestMat.Source = SourceMat.Source
            hash.Add("TextureImage", DestMat.TextureImage)
            DestMat.TextureImage = SourceMat.TextureImage
            hash.Add("TextureScale", DestMat.TextureScale)
            DestMat.TextureScale = SourceMat.TextureScale

            ' The keys match the property names, so each entry can be written back through the
            ' property of the same name.
            Return hash
        End Function

    End Class

End Namespace
