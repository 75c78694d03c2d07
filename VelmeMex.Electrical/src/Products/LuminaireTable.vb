' Defines a table of luminaire models and supplies the property names, groups and main panel that
' the ModelTable overrides ask for. Four category settings (mounting, diffuser, louver and
' geometry shape) are held as TInteger fields and exposed through enum-typed properties. The
' visible-property overrides extend the lists that come from ModelTable. ModelGroupProperties
' sorts the luminaire model fields into four coloured grid groups, and these match the names
' inserted into ModelVisibleProperties. The panel key and the panel factory both refer to
' pnlElectricalModels.
Imports VelmeMex.DataTypes
Imports VelmeMex.Products.UI
Imports VelmeMex.Products

Namespace Products
    Public Class LuminaireTable
        Inherits ModelTable

        ''' <summary>
        ''' The numbers are not contiguous (Reccessed is 11, Round is 50), so code that stores or
        ''' compares these settings must use the numeric values, not their order in the enum.
        ''' </summary>
        Public Enum Mountings
            None = 0
            Surface_mount = 1
            Pendant_mount = 2
            Surface_or_pendant_mount = 3
            Reccessed = 11
        End Enum
        Public Enum Diffusers
            None = 0
            Frost_Acrylic_Diffuser = 1
            Clear_Acrylic_Diffuser = 2
        End Enum
        Public Enum Louvers
            None = 0
            Pre_Anodiozed_Aluminium_Louvers = 1
        End Enum
        Public Enum GeometryShapes
            None = 0
            Rectangle = 1
            Round = 50
        End Enum

        Public Sub New()
            MyBase.New()
        End Sub
        Public Sub New(ByVal Name As String)
            MyBase.New(Name)
        End Sub

#Region " Properties "
        ''' <summary>
        ''' All four settings are plain integers inside TInteger, and the enum properties convert on
        ''' each read and write. An integer with no matching member, such as 5 for Mounting, is kept
        ''' and comes back as an unnamed enum value.
        ''' </summary>
        Private _Diffuser As TInteger = New TInteger(0,,, Decimal.MinValue, Decimal.MaxValue, 1,, , True, "Cat_Specific", CType(1, SchemaInfo.PropType))
        Private _Louver As TInteger = New TInteger(0,,, Decimal.MinValue, Decimal.MaxValue, 1,, , True, "Cat_Specific", CType(1, SchemaInfo.PropType))
        Private _Mounting As TInteger = New TInteger(0,,, Decimal.MinValue, Decimal.MaxValue, 1,, , True, "Cat_Specific", CType(1, SchemaInfo.PropType))
        ''' <summary>
        ''' _GeometryShape passes 1 where the other three fields pass 0. In GeometryShapes, 1 is
        ''' Rectangle, while 0 is None in every enum here.
        ''' </summary>
        Private _GeometryShape As TInteger = New TInteger(1,,, Decimal.MinValue, Decimal.MaxValue, 1,, , True, "Cat_Specific", CType(1, SchemaInfo.PropType))

        Public Property Mounting As Mountings
            Get
                Return Me._Mounting.Value
            End Get
            Set
                Me._Mounting.Value = Value
            End Set
        End Property
        Public Property Diffuser As Diffusers
            Get
                Return Me._Diffuser.Value
            End Get
            Set
                Me._Diffuser.Value = Value
            End Set
        End Property
        Public Property Louver As Louvers
            Get
                Return Me._Louver.Value
            End Get
            Set
                Me._Louver.Value = Value
            End Set
        End Property
        Public Property GeometryShape As GeometryShapes
            Get
                Return Me._GeometryShape.Value
            End Get
            Set
                Me._GeometryShape.Value = Value
            End Set
        End Property
#End Region

        ''' <summary>
        ''' Builds a new list on each call, with the base table properties first and then these four
        ''' names, so the list from the base class is not changed.
        ''' </summary>
        Public Overrides ReadOnly Property TableVisibleProperties As Generic.List(Of String)
            Get
                Dim l As Generic.List(Of String) = New Generic.List(Of String)
                l.AddRange(MyBase.TableVisibleProperties)
                l.AddRange(New String() {"GeometryShape", "Mounting", "Louver", "Diffuser"})
                Return l
            End Get
        End Property
        ''' <summary>
        ''' Inserts 15 luminaire fields at index 3, so the first three base entries stay in front.
        ''' With a base list of A, B, C, D, the result is A, B, C, NoOfLamps through
        ''' Louver_Clearance, then D. The base list must hold at least three entries or InsertRange
        ''' throws ArgumentOutOfRangeException. The list returned by MyBase is modified and returned
        ''' directly.
        ''' </summary>
        Public Overrides ReadOnly Property ModelVisibleProperties As System.Collections.Generic.List(Of String)
            Get
                Dim l As Generic.List(Of String) = MyBase.ModelVisibleProperties
                l.InsertRange(3, {"NoOfLamps", "LampType", "ElectricPower", "LuminousFlux", "EnergyClass", "Length", "Depth", "Height", "DIM_L1", "DIM_L2", "KG", "NoOfLouvers", "Louver_Length", "Louver_Width", "Louver_Clearance"})
                Return l
            End Get
        End Property
        ''' <summary>
        ''' Each Triple holds a grid group key, the property names in that group and its colour. The
        ''' last three groups hold exactly the 15 names that ModelVisibleProperties inserts, in the
        ''' same order. The first group mixes stored fields with UNBOUND_ entries, and no groups
        ''' from the base class are added.
        ''' </summary>
        Public Overrides ReadOnly Property ModelGroupProperties As Generic.List(Of TSystem.Triple(Of String, String(), System.Drawing.Color))
            Get
                Dim l As New Generic.List(Of TSystem.Triple(Of String, String(), System.Drawing.Color))
                l.Add(New TSystem.Triple(Of String, String(), System.Drawing.Color)("GridGroupModels", {"Name", "CatalogueNo", "ProductDataSheet", "UNBOUND_PDFButton", "UNBOUND_GSearch"}, System.Drawing.Color.Azure))
                l.Add(New TSystem.Triple(Of String, String(), System.Drawing.Color)("GridGroupLamps", {"NoOfLamps", "LampType", "ElectricPower", "LuminousFlux", "EnergyClass"}, System.Drawing.Color.Yellow))
                l.Add(New TSystem.Triple(Of String, String(), System.Drawing.Color)("GridGroupDimensions", {"Length", "Depth", "Height", "DIM_L1", "DIM_L2", "KG"}, System.Drawing.Color.AntiqueWhite))
                l.Add(New TSystem.Triple(Of String, String(), System.Drawing.Color)("GridGroupGeometricModel", {"NoOfLouvers", "Louver_Length", "Louver_Width", "Louver_Clearance"}, System.Drawing.Color.Cyan))
                Return l
            End Get
        End Property
        ''' <summary>
        ''' Returns the type name of pnlElectricalModels, the same type that GetModelMainPanel
        ''' creates, so the key always matches the panel that gets built.
        ''' </summary>
        Public Overrides ReadOnly Property ModelMainPanelKey As String
            Get
                Return GetType(VelmeMex.Electrical.Products.UI.pnlElectricalModels).Name
            End Get
        End Property
        ''' <summary>
        ''' Creates a new panel for the given container on every call rather than reusing one.
        ''' </summary>
        Public Overrides Function GetModelMainPanel(ByVal pnl As IProductsContainer) As IModelMainPanel
            Return New UI.pnlElectricalModels(pnl)
        End Function
    End Class
End Namespace
