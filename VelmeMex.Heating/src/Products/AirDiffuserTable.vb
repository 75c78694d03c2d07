' Holds the family-wide settings of an air diffuser table and tells the products UI how to show
' them. Each setting lives in a DataTypes wrapper, and the public properties convert between it
' and enums, doubles, booleans or colours. The property lists and grid groups name members with
' NameOf, so renaming a member of the table, AirDiffuserModel, AirDiffuserTechnicalDataRow or
' ModelConnection renames its column too. The model grid's groups depend on FaceShape,
' HasPlenumBox and PlenumShape. AirDiffusersLibrary.GetLibrary resolves the library file, creates
' it in one case, opens it and then pushes view units down to the tables.
Option Explicit On
Option Strict On

Imports VelmeMex.DataTypes
Imports VelmeMex.Heating.Products.UI
Imports VelmeMex.Heating.Products.Util
Imports VelmeMex.Products
Imports VelmeMex.Products.UI
Imports VelmeMex.Undo
Imports VelmeMex.WindowsForms.Infragistics

Namespace Products

    ''' <summary>
    ''' A ModelTable whose models are expected to be AirDiffuserModel instances, as UpdateViewUnits
    ''' casts every one of them to that type.
    ''' </summary>
    Public Class AirDiffuserTable
        Inherits ModelTable

#Region "PROPERTIES"

#Region "Private Members"

        ''' <summary>
        ''' The enum-valued settings are stored as TInteger, so an integer outside the enum can be
        ''' stored and comes back from the getter as an unnamed enum value.
        ''' </summary>
        Private ReadOnly _DiffuserType As DataTypes.TInteger
        Private ReadOnly _FaceShape As DataTypes.TInteger
        Private ReadOnly _Operation As DataTypes.TInteger
        Private ReadOnly _HasPlenumBox As DataTypes.TBoolean
        Private ReadOnly _PlenumShape As DataTypes.TInteger
        Private ReadOnly _No_of_Ways As DataTypes.TInteger
        Private ReadOnly _No_of_Slots As DataTypes.TInteger
        ''' <summary>
        ''' Both lengths are TDoubleU in the Dimensions category, so their shown unit follows
        ''' Unit_Dimensions once UpdateViewUnits runs.
        ''' </summary>
        Private ReadOnly _BladesPitch As DataTypes.TDoubleU
        Private ReadOnly _BorderWidth As DataTypes.TDoubleU

        ''' <summary>
        ''' Colours of the parts of the drawn 3D model, all filed under the Cat_3DModelColors
        ''' category.
        ''' </summary>
        Private ReadOnly _PlenumColor As DataTypes.TColor
        Private ReadOnly _BladeColor As DataTypes.TColor
        Private ReadOnly _FrameColor As DataTypes.TColor
        Private ReadOnly _DumperColor As DataTypes.TColor
        Private ReadOnly _SpigotColor As DataTypes.TColor

        ''' <summary>
        ''' Created with the table and replaceable through Graph; UpdateViewUnits calls it, so Graph
        ''' must not be set to Nothing before that call.
        ''' </summary>
        Private _Graph As AirDiffuserTableGraphInfo = New AirDiffuserTableGraphInfo

        ''' <summary>
        ''' A new table is a rectangular, supply-only prismatic slot diffuser without a plenum box,
        ''' with 4 ways, 1 slot, a blade pitch of 12.0 and a border width of 32.0 in the Dimensions
        ''' category.
        ''' </summary>
        Public Sub New()
            _DiffuserType = New DataTypes.TInteger(TypeOfDiffuser.PrismaticSlot)
            _FaceShape = New DataTypes.TInteger(ShapeGeometry.Rectangular)
            _Operation = New DataTypes.TInteger(DiffuserModelOperation.Feeding)
            _HasPlenumBox = New TBoolean(False)
            _PlenumShape = New DataTypes.TInteger(ShapeGeometry.Rectangular)
            _No_of_Ways = New DataTypes.TInteger(4, , , , , , "AirDiffusers_No_of_Ways")
            _No_of_Slots = New DataTypes.TInteger(1, , , , , , "AirDiffusers_No_of_Slots")
            _BladesPitch = New DataTypes.TDoubleU(12.0, VelmeMex.Units.Categories.Dimensions, "S", "N1")
            _BorderWidth = New DataTypes.TDoubleU(32.0, VelmeMex.Units.Categories.Dimensions, "Fr", "N1")
            _PlenumColor = New TColor(Color.Gray, Category:="Cat_3DModelColors")
            _BladeColor = New TColor(Color.BlueViolet, Category:="Cat_3DModelColors")
            _FrameColor = New TColor(System.Drawing.Color.Blue, Category:="Cat_3DModelColors")
            _DumperColor = New TColor(Color.CadetBlue, Category:="Cat_3DModelColors")
            _SpigotColor = New TColor(Color.Green, Category:="Cat_3DModelColors")
        End Sub

        Public Property Graph As AirDiffuserTableGraphInfo
            Get
                Return _Graph
            End Get
            Set(value As AirDiffuserTableGraphInfo)
                _Graph = value
            End Set
        End Property

        ''' <summary>
        ''' Moves the graph, the two length settings and every model to the given units; a model
        ''' that is not an AirDiffuserModel makes the CType throw InvalidCastException part way
        ''' through the list.
        ''' </summary>
        Public Sub UpdateViewUnits(units As Units)
            _Graph.UpdateViewUnits(units)
            _BladesPitch.ViewUnit = units.Unit_Dimensions
            _BorderWidth.ViewUnit = units.Unit_Dimensions

            ' ToList takes a snapshot, so the ForEach walks a fixed list of the models.
            Me.Models.ToList.ForEach(Sub(m As Model) CType(m, AirDiffuserModel).UpdateViewUnits(units))

        End Sub

#End Region 'Private Members

        ''' <summary>
        ''' Getter and setter cast between the enum and the stored integer, e.g. SlotDiffuser is
        ''' stored as 3.
        ''' </summary>
        Public Property DiffuserType As TypeOfDiffuser
            Get
                Return CType(_DiffuserType.Value, TypeOfDiffuser)
            End Get
            Set(ByVal Value As TypeOfDiffuser)
                _DiffuserType.Value = CType(Value, Integer)
            End Set
        End Property

        Public Property FaceShape As ShapeGeometry
            Get
                Return CType(_FaceShape.Value, ShapeGeometry)
            End Get
            Set(ByVal Value As ShapeGeometry)
                _FaceShape.Value = CType(Value, Integer)
            End Set
        End Property

        Public Property PlenumShape As ShapeGeometry
            Get
                Return CType(_PlenumShape.Value, ShapeGeometry)
            End Get
            Set(ByVal Value As ShapeGeometry)
                _PlenumShape.Value = CType(Value, Integer)
            End Set
        End Property

        Public Property Operation As DiffuserModelOperation
            Get
                Return CType(_Operation.Value, DiffuserModelOperation)
            End Get
            Set(ByVal Value As DiffuserModelOperation)
                _Operation.Value = CType(Value, Integer)
            End Set
        End Property

        Public Property BladesPitch As Double
            Get
                Return _BladesPitch.Value
            End Get
            Set(ByVal value As Double)
                _BladesPitch.Value = value
            End Set
        End Property

        Public Property BorderWidth As Double
            Get
                Return _BorderWidth.Value
            End Get
            Set(ByVal value As Double)
                _BorderWidth.Value = value
            End Set
        End Property

        ''' <summary>
        ''' The stored integer wrappers for ways and slots carry their own names,
        ''' AirDiffusers_No_of_Ways and AirDiffusers_No_of_Slots.
        ''' </summary>
        Public Property No_of_Ways As Integer
            Get
                Return _No_of_Ways.Value
            End Get
            Set
                _No_of_Ways.Value = Value
            End Set
        End Property

        Public Property No_of_Slots As Integer
            Get
                Return _No_of_Slots.Value
            End Get
            Set
                _No_of_Slots.Value = Value
            End Set
        End Property

        Public Property HasPlenumBox As Boolean
            Get
                Return _HasPlenumBox.Value
            End Get
            Set
                _HasPlenumBox.Value = Value
            End Set
        End Property

        ''' <summary>
        ''' The colour properties read and write the SystemColor of their TColor wrappers, so each
        ''' setter replaces the stored colour in place.
        ''' </summary>
        Public Property PlenumColor As System.Drawing.Color
            Get
                Return _PlenumColor.SystemColor
            End Get
            Set
                _PlenumColor.SystemColor = Value
            End Set
        End Property

        Public Property BladeColor As System.Drawing.Color
            Get
                Return _BladeColor.SystemColor
            End Get
            Set
                _BladeColor.SystemColor = Value
            End Set
        End Property

        Public Property FrameColor As System.Drawing.Color
            Get
                Return _FrameColor.SystemColor
            End Get
            Set
                _FrameColor.SystemColor = Value
            End Set
        End Property

        Public Property DumperColor As System.Drawing.Color
            Get
                Return _DumperColor.SystemColor
            End Get
            Set
                _DumperColor.SystemColor = Value
            End Set
        End Property

        Public Property SpigotColor As System.Drawing.Color
            Get
                Return _SpigotColor.SystemColor
            End Get
            Set
                _SpigotColor.SystemColor = Value
            End Set
        End Property

#End Region 'PROPERTIES

#Region "OVERRIDABLE METHODS WHICH CREATE PANELS"

        ''' <summary>
        ''' The key is the panel class name, the same name GetModelMainPanel builds an instance of.
        ''' </summary>
        Public Overrides ReadOnly Property ModelMainPanelKey As String
            Get
                Return GetType(pnlHeatingModels).Name
            End Get
        End Property

        Public Overrides Function GetModelMainPanel(pnl As IProductsContainer) As IModelMainPanel
            Return New pnlHeatingModels(pnl)
        End Function

        ''' <summary>
        ''' The only key offered; GetModelPanel answers just this key.
        ''' </summary>
        Public Overrides ReadOnly Property ModelPanelKeys As String()
            Get
                Return New String() {GetType(pnlAirDiffuserModelSpecific).Name}
            End Get
        End Property

        ''' <summary>
        ''' Builds the specific panel only for the key listed in ModelPanelKeys and returns Nothing
        ''' for any other key, so callers must handle Nothing; language is not used here.
        ''' </summary>
        Public Overrides Function GetModelPanel(ByVal key As String, ByVal units As Units,
                                         ByVal language As String) As IModelSpecificPanel
            If key = GetType(pnlAirDiffuserModelSpecific).Name Then
                Return New pnlAirDiffuserModelSpecific(units)
            Else
                Return Nothing
            End If
        End Function

#End Region

#Region "OVERRIDABLE METHODS TO SHOW PROPERTIES"

        ''' <summary>
        ''' The base properties come first, then the diffuser settings in a fixed order; No_of_Slots
        ''' is not among them.
        ''' </summary>
        Public Overrides ReadOnly Property TableVisibleProperties As List(Of String)
            Get
                Dim l As New List(Of String)
                l.AddRange(MyBase.TableVisibleProperties)
                l.AddRange(New String() {NameOf(DiffuserType), NameOf(Operation), NameOf(FaceShape), NameOf(HasPlenumBox), NameOf(PlenumShape),
                                         NameOf(No_of_Ways), NameOf(BladesPitch), NameOf(BorderWidth), NameOf(SpigotColor), NameOf(PlenumColor), NameOf(DumperColor),
                                        NameOf(FrameColor), NameOf(BladeColor)})
                Return l
            End Get
        End Property

        ''' <summary>
        ''' Inserts the diffuser columns at index 3, after the first three base columns; a base list
        ''' shorter than three items makes InsertRange throw ArgumentOutOfRangeException.
        ''' </summary>
        Public Overrides ReadOnly Property TableVisibleColumns As List(Of String)
            Get
                Dim l As New List(Of String)
                l.AddRange(MyBase.TableVisibleColumns)
                l.InsertRange(3, New String() {NameOf(DiffuserType), NameOf(Operation), NameOf(FaceShape), NameOf(HasPlenumBox), NameOf(No_of_Ways), NameOf(BladesPitch), NameOf(BorderWidth)})
                Return l
            End Get
        End Property

        ''' <summary>
        ''' Puts the model dimensions, weight, port count, Aeff and row count at index 3 of the list
        ''' the base property returns, so that list needs at least three items.
        ''' </summary>
        Public Overrides ReadOnly Property ModelVisibleProperties As List(Of String)
            Get
                Dim l As List(Of String) = MyBase.ModelVisibleProperties
                l.InsertRange(3, New String() {NameOf(AirDiffuserModel.STOMIO_L), NameOf(AirDiffuserModel.STOMIO_Diam), NameOf(AirDiffuserModel.STOMIO_W), NameOf(AirDiffuserModel.STOMIO_H),
                                                NameOf(AirDiffuserModel.DUMPER_H), NameOf(AirDiffuserModel.KG), NameOf(AirDiffuserModel.HOLE_L),
                                                NameOf(AirDiffuserModel.HOLE_H), NameOf(AirDiffuserModel.HOLE_Diam), NameOf(AirDiffuserModel.PLENUM_L),
                                                NameOf(AirDiffuserModel.PLENUM_Diam),
                                                NameOf(AirDiffuserModel.PLENUM_D), NameOf(AirDiffuserModel.PLENUM_H), NameOf(AirDiffuserModel.NoOfConnectionPorts), NameOf(AirDiffuserModel.Aeff), NameOf(AirDiffuserModel.NoOfTechnicalDataRows)})
                Return l
            End Get
        End Property

        ''' <summary>
        ''' Builds the model grid's groups, each a group key, its member names and the colour
        ''' GetGridGroupColorDictionary gives that key. A key missing from that dictionary makes the
        ''' indexer throw KeyNotFoundException. For example, a circular face with a rectangular
        ''' plenum box gives four groups: models; STOMIO_Diam, STOMIO_H, DUMPER_H and KG; HOLE_Diam;
        ''' and PLENUM_L, PLENUM_D and PLENUM_H.
        ''' </summary>
        Public Overrides ReadOnly Property ModelGroupProperties As List(Of TSystem.Triple(Of String, String(), Color))
            Get
                Dim col As Dictionary(Of String, Color) = Grids.GetGridGroupColorDictionary
                Dim l As New List(Of TSystem.Triple(Of String, String(), Color))
                l.Add(New TSystem.Triple(Of String, String(), Color)("GridGroupModels", New String() {NameOf(Model.Name), "CatalogueNo", NameOf(Model.ProductDataSheet), "UNBOUND_PDFButton", "UNBOUND_GSearch"}, col("GridGroupModels")))

                ' A rectangular face is sized by length and width, while a circular one is sized
                ' by diameter alone, for both the diffuser and its hole.
                If FaceShape = ShapeGeometry.Rectangular Then
                    l.Add(New TSystem.Triple(Of String, String(), Color)("GridGroupDiffuserDimensions", New String() {NameOf(AirDiffuserModel.STOMIO_L), NameOf(AirDiffuserModel.STOMIO_W), NameOf(AirDiffuserModel.STOMIO_H), NameOf(AirDiffuserModel.DUMPER_H), NameOf(AirDiffuserModel.KG)}, col("GridGroupDiffuserDimensions")))
                    l.Add(New TSystem.Triple(Of String, String(), Color)("GridGroupHoleDimensions", New String() {NameOf(AirDiffuserModel.HOLE_L), NameOf(AirDiffuserModel.HOLE_H)}, col("GridGroupHoleDimensions")))
                Else
                    l.Add(New TSystem.Triple(Of String, String(), Color)("GridGroupDiffuserDimensions", New String() {NameOf(AirDiffuserModel.STOMIO_Diam), NameOf(AirDiffuserModel.STOMIO_H), NameOf(AirDiffuserModel.DUMPER_H), NameOf(AirDiffuserModel.KG)}, col("GridGroupDiffuserDimensions")))
                    l.Add(New TSystem.Triple(Of String, String(), Color)("GridGroupHoleDimensions", New String() {NameOf(AirDiffuserModel.HOLE_Diam)}, col("GridGroupHoleDimensions")))
                End If

                ' Without a plenum box there is no plenum group at all, so the plenum columns fall
                ' into no group.
                If HasPlenumBox Then

                    ' A rectangular plenum takes length, depth and height; a circular one takes
                    ' diameter and height.
                    If PlenumShape = ShapeGeometry.Rectangular Then
                        l.Add(New TSystem.Triple(Of String, String(), Color)("GridGroupPlenumDimensions", New String() {NameOf(AirDiffuserModel.PLENUM_L), NameOf(AirDiffuserModel.PLENUM_D), NameOf(AirDiffuserModel.PLENUM_H)}, col("GridGroupPlenumDimensions")))
                    Else
                        l.Add(New TSystem.Triple(Of String, String(), Color)("GridGroupPlenumDimensions", New String() {NameOf(AirDiffuserModel.PLENUM_Diam), NameOf(AirDiffuserModel.PLENUM_H)}, col("GridGroupPlenumDimensions")))
                    End If
                End If

                Return l
            End Get
        End Property

        Public ReadOnly Property ModelConnectionsVisibleProperties As List(Of String)
            Get
                ' These are the same member names as ModelAirDiffuserPortVisibleProperties, but
                ' taken from the model's own connection list (ModelConnection).
                Return {NameOf(VelmeMex.Piping.Products.ModelConnection.Side), NameOf(VelmeMex.Piping.Products.ModelConnection.X), NameOf(VelmeMex.Piping.Products.ModelConnection.Y), NameOf(VelmeMex.Piping.Products.ModelConnection.Z),
                        NameOf(VelmeMex.Piping.Products.ModelConnection.DNViewValue), NameOf(VelmeMex.Piping.Products.ModelConnection.DNViewUnits)}.ToList
            End Get
        End Property

        ''' <summary>
        ''' Coordinates and side form one group and the spigot size with its unit form another, over
        ''' the same members ModelConnectionsVisibleProperties lists.
        ''' </summary>
        Public ReadOnly Property ModelConnectionsGroupProperties As List(Of TSystem.Triple(Of String, String(), Color))
            Get
                Dim col As Dictionary(Of String, Color) = Grids.GetGridGroupColorDictionary
                Dim l As New List(Of TSystem.Triple(Of String, String(), Color))
                l.Add(New TSystem.Triple(Of String, String(), Color)("GridGroupCoordinates", New String() {NameOf(VelmeMex.Piping.Products.ModelConnection.Side), NameOf(VelmeMex.Piping.Products.ModelConnection.X), NameOf(VelmeMex.Piping.Products.ModelConnection.Y), NameOf(VelmeMex.Piping.Products.ModelConnection.Z)}, col("GridGroupCoordinates")))
                l.Add(New TSystem.Triple(Of String, String(), Color)("GridGroupSpigot", New String() {NameOf(VelmeMex.Piping.Products.ModelConnection.DNViewValue), NameOf(VelmeMex.Piping.Products.ModelConnection.DNViewUnits)}, col("GridGroupSpigot")))
                Return l
            End Get
        End Property

        ''' <summary>
        ''' Columns of a model's technical data rows, in the order the three groups of
        ''' ModelTechnicalDataGroupProperties split them.
        ''' </summary>
        Public ReadOnly Property ModelTechnicalDataVisibleProperties As List(Of String)
            Get
                Return {NameOf(AirDiffuserTechnicalDataRow.Q), NameOf(AirDiffuserTechnicalDataRow.V), NameOf(AirDiffuserTechnicalDataRow.Dpt), NameOf(AirDiffuserTechnicalDataRow.Prefix_LWA), NameOf(AirDiffuserTechnicalDataRow.LWA), NameOf(AirDiffuserTechnicalDataRow.T_02), NameOf(AirDiffuserTechnicalDataRow.T_03), NameOf(AirDiffuserTechnicalDataRow.T_05)}.ToList
            End Get
        End Property

        ''' <summary>
        ''' Flow, velocity and pressure drop, then the noise prefix and level, then the three throw
        ''' values, each group coloured from the shared dictionary.
        ''' </summary>
        Public ReadOnly Property ModelTechnicalDataGroupProperties As List(Of TSystem.Triple(Of String, String(), Color))
            Get
                Dim col As Dictionary(Of String, Color) = Grids.GetGridGroupColorDictionary
                Dim l As New List(Of TSystem.Triple(Of String, String(), Color))
                l.Add(New TSystem.Triple(Of String, String(), Color)("GridGroupModelData", New String() {NameOf(AirDiffuserTechnicalDataRow.Q), NameOf(AirDiffuserTechnicalDataRow.V), NameOf(AirDiffuserTechnicalDataRow.Dpt)}, col("GridGroupModelData")))
                l.Add(New TSystem.Triple(Of String, String(), Color)("GridGroupNoiseLevel", New String() {NameOf(AirDiffuserTechnicalDataRow.Prefix_LWA), NameOf(AirDiffuserTechnicalDataRow.LWA)}, col("GridGroupNoiseLevel")))
                l.Add(New TSystem.Triple(Of String, String(), Color)("GridGroupThrow", New String() {NameOf(AirDiffuserTechnicalDataRow.T_02), NameOf(AirDiffuserTechnicalDataRow.T_03), NameOf(AirDiffuserTechnicalDataRow.T_05)}, col("GridGroupThrow")))
                Return l
            End Get
        End Property

        Public ReadOnly Property ModelAirDiffuserPortVisibleProperties As List(Of String)
            Get
                Return {NameOf(VelmeMex.Piping.Products.ModelConnection.Side), NameOf(VelmeMex.Piping.Products.ModelConnection.X), NameOf(VelmeMex.Piping.Products.ModelConnection.Y), NameOf(VelmeMex.Piping.Products.ModelConnection.Z),
                        NameOf(VelmeMex.Piping.Products.ModelConnection.DNViewValue), NameOf(VelmeMex.Piping.Products.ModelConnection.DNViewUnits)}.ToList
            End Get
        End Property

#End Region 'OVERRIDABLE METHODS TO SHOW PROPERTIES

    End Class

    ''' <summary>
    ''' Library of the Cat_AirDiffusers category; GetLibrary is what gives a new instance its
    ''' filename and contents.
    ''' </summary>
    Public Class AirDiffusersLibrary
        Inherits ProductsLibrary

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Uses a new Units object, while the private constructor takes the units GetLibrary is
        ''' given.
        ''' </summary>
        Public Sub New(type As VelmeMex.Libraries.LibraryType)
            MyBase.New(Categories.Cat_AirDiffusers, type, New Units())
        End Sub

        Private Sub New(type As VelmeMex.Libraries.LibraryType, units As Units)
            MyBase.New(Categories.Cat_AirDiffusers, type, units)
        End Sub

        ''' <summary>
        ''' The order matters: the filename is set before the existence check, the file is written
        ''' before Open so that Open finds one, and view units are applied only after Open has
        ''' loaded the tables.
        ''' </summary>
        Public Shared Function GetLibrary(type As VelmeMex.Libraries.LibraryType, units As Units) As AirDiffusersLibrary

            Dim res As New AirDiffusersLibrary(type, units)

            ' The file name comes from Manager for the category, and the folder depends on the
            ' library type.
            Dim fn As String = Manager.Instance.GetLibraryFilename(Categories.Cat_AirDiffusers)
            res.Filename = IO.Path.Combine(res.LibraryFolder(type), fn)

            ' Only for the type value tested here is a missing file first saved as an empty
            ' library; for other types a missing file goes to Open as it is.
            If Not IO.File.Exists(res.Filename) AndAlso type = 9999 Then 'Library
                res.SaveAs(res.Filename)
            End If
            VelmeMex.Libraries.ObjectLibrary.Open(res)

            ' Applied after loading, so the tables read from the file show values in the library's
            ' units.
            res.UpdateViewUnits()

            Return res

        End Function

    End Class

End Namespace
