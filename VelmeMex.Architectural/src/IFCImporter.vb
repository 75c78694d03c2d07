' Moves buildings between VelmeMex projects and IFC documents through the VectorDraw IFC library.
' The importer hooks a VectorDraw document's unknown-file event so that, when that document loads
' an IFC file, the opened IFC document is added to its model. The exporter first stores the whole
' project as a compressed, serialized property on the IFC project. It then builds one site
' building with one storey per floor, and turns each element and room into a product that carries
' its 3D figures, a layer named after its IFC type, and groups of properties. Derived classes
' supply IFC type names and extra properties for element kinds the base does not recognise, and
' the save step picks the IFC version from the file type.
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdPrimaries
Imports vdIFC
Imports VectorDraw.Professional.Components
Imports VelmeMex.TSystem
Imports VelmeMex.TSystem.IO
Imports VelmeMex.TSystem.Text
Imports VelmeMex.Projects
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Architectural.Sketches
Imports VelmeMex.DataTypes
Imports VelmeMex.Math
Imports VelmeMex.Serialization
Imports VelmeMex.WindowsForms
Imports System.IO

#Region "IFC export"

''' <summary>
''' Represents an IFC importer
''' </summary>
Public MustInherit Class IFCImporter

#Region "Private fields"
    ''' <summary>
    ''' IFC component that opens the file when the load handler runs.
    ''' </summary>
    Protected comp As New vdIFCComponent
    ''' <summary>
    ''' Holds the result of the latest open attempt, which is Nothing when that attempt failed.
    ''' </summary>
    Protected document As vdIFCDocument
    Protected project As Project
    ''' <summary>
    ''' Document component whose document raises the event handled below. The constructor subscribes
    ''' to it.
    ''' </summary>
    Protected dc As New vdDocumentComponent
    Private building As vdIFCBuilding
#End Region

#Region "Constructors"

    ''' <summary>
    ''' Constructor
    ''' </summary>
    Public Sub New()
        ' The handler is attached once, when the importer is built, so any later load on
        ' dc.Document can reach it.
        AddHandler dc.Document.OnLoadUnknownFileName, AddressOf Doc_OnLoadUnknownFileName
    End Sub

#End Region

#Region "Private methods"

    ''' <summary>
    ''' Reports through the ByRef success flag whether the file was taken over as an IFC file.
    ''' </summary>
    Private Sub Doc_OnLoadUnknownFileName(ByVal sender As Object, ByVal fileName As String, ByRef success As Boolean)

        ' Starting at False makes both early returns report failure without setting the flag
        ' again.
        success = False
        ' The handler assumes its sender is a VectorDraw document, because the cast fails for any
        ' other sender.
        Dim vdoc As VectorDraw.Professional.vdObjects.vdDocument = CType(sender, VectorDraw.Professional.vdObjects.vdDocument)
        ' Files without an IFC extension are left unhandled and keep success False.
        If Not vdIFCComponent.IsIFCExtension(fileName) Then
            Return
        End If

        ' Overwrites the shared document field even when Open returns Nothing.
        document = comp.Open(fileName)
        If document Is Nothing Then
            Return
        End If

        ' Defaults are ensured on the loading document before the IFC document is added to its
        ' model as one entity.
        vdoc.EnsureDefaults()
        vdoc.Model.Entities.AddItem(document)

        ' Success is set only after the entity is in the model.
        success = True

    End Sub

#End Region

End Class

''' <summary>
''' Represents am IFC exporter
''' </summary>
Public MustInherit Class IFCExporter

#Region "Private fields"

    ''' <summary>
    ''' Created once per exporter in the constructor, and used later for Save.
    ''' </summary>
    Private comp As vdIFCComponent
    ''' <summary>
    ''' Every Export call on the same instance adds its property group and building to this one
    ''' document.
    ''' </summary>
    Private document As vdIFCDocument
    ''' <summary>
    ''' Editing tools build a 3D sketch when an element returns none of its own.
    ''' </summary>
    Private tools As Tools.IEditingTools
    ''' <summary>
    ''' Set by Export and read by both append steps, so it must be assigned before they run.
    ''' </summary>
    Protected project As Project
    Private dc As vdDocumentComponent
    ''' <summary>
    ''' Set by AppendBuildingElements to the building that every storey is added to.
    ''' </summary>
    Private building As vdIFCBuilding
#End Region

#Region "Constructors"

    ''' <summary>
    ''' Constructor
    ''' </summary>
    Public Sub New(tools As Tools.IEditingTools)
        Me.tools = tools
        comp = New vdIFCComponent
        ' The IFC document is created with meters as its length unit.
        document = comp.[New](vdIFC.LengthUnits.LUNIT_METER)
        ' Provides the VectorDraw document that sketches and layers are created against.
        dc = New vdDocumentComponent
    End Sub

#End Region

#Region "Protected methods"

    ''' <summary>
    ''' Gets the project objects.
    ''' </summary>
    ''' <returns></returns>
    Protected MustOverride Function GetProjectObjects() As IEnumerable(Of Object)

    ''' <summary>
    ''' Creates and returns an IFC product from a given aggregate object.
    ''' </summary>
    Protected MustOverride Function ObjectToIfcProduct(o As Object) As vdIFCProduct

    ''' <summary>
    ''' Gets the specialized IFC type for a specific building element.
    ''' </summary>
    Protected MustOverride Function GetDomainSpecificIfcType(element As Object) As String

    ''' <summary>
    ''' Adds the extra properties of a specific building element to it's corresponding IFC product.
    ''' </summary>
    Protected MustOverride Sub AddDomainSpecificElementProperties(element As Element, product As vdIFCProduct)

#End Region

#Region "Public methods"

    ''' <summary>
    ''' Exports a project to an IFC file.
    ''' </summary>
    ''' <param name="project">Input project</param>
    ''' <param name="filename">IFC filename</param>
    Public Function Export(project As Project, filename As String, fileType As FileType) As Boolean

        ' Storing the project first is required, because AppendProjectObjects and
        ' AppendBuildingElements read the field and not a parameter.
        Me.project = project

        ' The project-wide property group goes onto the IFC project before any storey or product
        ' is built.
        AppendProjectObjects()
        AppendBuildingElements()

        ' The Boolean returned by Save is passed straight back, and the export properties choose
        ' the IFC schema version.
        Return comp.Save(document, filename, GetIfcExportProperties(fileType))

    End Function

#End Region

#Region "Private methods"

    ''' <summary>
    ''' Serializes the project and adds it as IFC property.
    ''' </summary>
    Private Sub AppendProjectObjects()

        ' The group is attached to the IFC project itself, not to any product.
        Dim properties As vdIFCProperties = document.Project.PropertiesGroup.Add("VelmeMex project properties")

        ' The project must implement IProjectWithBuilding, because this cast throws for any other
        ' project.
        Dim b As Building = CType(project, IProjectWithBuilding).Building

        ' Serialize the project and add is as a property to the IFC project
        Dim filename As String = System.IO.Path.GetTempFileName
        ' The project is serialized to a temporary file and read back as text, so the XML
        ' serializer's file output can be used.
        XMLSerializer.SerializeToXml(filename, project)
        Dim s As String = System.IO.File.ReadAllText(filename)

        ' Compress the XML file because of the VectorDraw text-property size limit (approximately 4500 chars)
        Dim encoded As String = Compression.CompressToBase64(s)
        ' The temporary file is removed once its text has been captured.
        System.IO.File.Delete(filename)
        ' Despite the key name, the value holds the whole compressed project XML and not just its
        ' heating settings.
        properties.Properties.AddItem("VelmeMex heating settings", encoded)
    End Sub

    ''' <summary>
    ''' Adds the building elements to the IFC file.
    ''' </summary>
    Private Sub AppendBuildingElements()

        ' Create the building
        building = document.Project.Site.Buildings.Add(project.Name)

        ' Each floor becomes one storey, named after the floor and added in the order of
        ' Building.Floors.
        For Each currentFloor As Floor In CType(project, IProjectWithBuilding).Building.Floors

            ' Add the floor
            Dim ifcFloor As vdIFCBuildingStorey = building.BuildingStoreys.Add(currentFloor.Name)

            ' Floor plans are dropped and rooms are appended after the remaining elements. For
            ' example, a floor with four walls, one floor plan and two rooms gives six products,
            ' walls first.
            Dim objects As List(Of Element) = currentFloor.FloorElements.Where(Function(e) TypeOf e IsNot FloorPlan).ToList
            objects.AddRange(currentFloor.GetAllRooms)

            For Each o As Element In objects
                ' Each product is fully built, with figures and properties, before it is added to
                ' its storey.
                Dim product As vdIFCProduct = ElementToVDIFCProduct(o)
                ifcFloor.Products.Add(product)
            Next
        Next
    End Sub

    ''' <summary>
    ''' Creates and returns an IFC product from a given element.
    ''' </summary>
    Private Function ElementToVDIFCProduct(element As Element) As vdIFCProduct

        ' Get a sketch 3D representation of the element
        Dim sketch3D As Sketch = element.GetSketch3D(dc.Document, False)
        ' If the element has no current sketch, the editing tools build one. If both give
        ' Nothing (a room has no 3D sketch), the product gets no figures.
        If sketch3D Is Nothing Then
            ' Element has not been updated
            sketch3D = tools.GetSketch3D(dc.Document, element, False)
        End If

        ' GetIfcLayer calls GetIfcType again, so the product type and the layer name come from the
        ' same lookup.
        Dim ifcType As String = GetIfcType(element)
        Dim product As New vdIFCProduct With {
            .Name = element.Name,
            .IFCType = ifcType
        }

        ' Add the domain specification into set of IFC elements layer
        Dim layer As vdLayer = GetIfcLayer(element)
        ' A new layer object is created for each element, even when elements share an IFC type.
        product.Layer = layer

        If sketch3D IsNot Nothing Then
            ' The sketch's figures are moved onto the product, and each one is put on the
            ' product's layer.
            For Each f As vdFigure In sketch3D.Figures
                f.Layer = layer
                product.Entities.Add(f)
            Next
        End If

        ' Add the properties
        AddElementProperties(element, product)

        ' The product still has its properties when no sketch could be built, just no geometry.
        Return product
    End Function

    ''' <summary>
    ''' Gets the IFC type of a given element.
    ''' </summary>
    Protected Function GetIfcType(element As Object) As String

        ' The type checks run in this order and the first match wins, so only unmatched types
        ' reach the derived class.
        If TypeOf element Is Wall Then
            Return "IfcWall"
        ElseIf TypeOf element Is Window Then
            Return "IfcWindow"
        ElseIf TypeOf element Is Door Then
            Return "IfcDoor"
        ElseIf TypeOf element Is Column Then
            Return "IfcColumn"
        ElseIf TypeOf element Is Beam Then
            Return "IfcBeam"
        ElseIf TypeOf element Is Slab Then
            Return "IfcSlab"
        ElseIf TypeOf element Is ThermalBridge Then
            Return "IfcLinearElement"
        ElseIf TypeOf element Is Room Then
            Return "IfcSpace"
        Else
            ' The derived class names any other type. A Nothing or blank answer becomes the
            ' library's NonE type name.
            Dim type As String = GetDomainSpecificIfcType(element)
            If String.IsNullOrWhiteSpace(type) Then
                Return vdIFC.vdIFCProduct.IfcElementTypeName.NonE.ToString
            Else
                Return type
            End If
        End If
    End Function

    ''' <summary>
    ''' Gets the IFC layer of a given element.
    ''' </summary>
    Protected Function GetIfcLayer(element As Object) As vdLayer
        ' Removing the first three characters strips the Ifc prefix, so IfcWall gives the layer
        ' Wall and IfcLinearElement gives LinearElement. The fallback name NonE gives E, and a
        ' domain type shorter than three characters makes Remove throw.
        Return New vdLayer(dc.Document, GetIfcType(element).Remove(0, 3))
    End Function

    ''' <summary>
    ''' Gets the IFC export properties for a given file type.
    ''' </summary>
    Private Function GetIfcExportProperties(fileType As FileType) As vdIFCExportProperties
        ' When the file type matches neither flag, the library's default export version is kept.
        Dim properties As New vdIFCExportProperties
        If fileType.IsIFC4 Then
            properties.IFCVersion = IFCVersionEnum.VDIFC_VERSION_4
        End If

        ' IsIFC3 is checked after IsIFC4, so a file type that reports both is saved as IFC 2x3.
        If fileType.IsIFC3 Then
            properties.IFCVersion = IFCVersionEnum.VDIFC_VERSION_2X3
        End If

        Return properties
    End Function

    ''' <summary>
    ''' Adds the properties to a given product.
    ''' </summary>
    Private Sub AddElementProperties(element As Element, product As vdIFCProduct)

        ' These are separate Ifs, not ElseIf, so an element matching several types receives every
        ' matching set of groups.
        If TypeOf element Is Wall Then
            AddWallProperties(element, product)
        End If

        If TypeOf element Is Window Then
            AddWindowProperties(element, product)
        End If

        If TypeOf element Is Door Then
            AddDoorProperties(element, product)
        End If

        If TypeOf element Is Column Then
            AddColumnProperties(element, product)
        End If

        If TypeOf element Is Beam Then
            AddBeamProperties(element, product)
        End If

        If TypeOf element Is Slab Then
            AddSlabProperties(element, product)
        End If

        If TypeOf element Is ThermalBridge Then
            AddThermalBridgeProperties(element, product)
        End If

        If TypeOf element Is Room Then
            AddRoomProperties(element, product)
        End If

        ' The derived class is always called last, whatever built-in groups were already added.
        AddDomainSpecificElementProperties(element, product)

    End Sub

    ''' <summary>
    ''' Writes four groups: base, thermal values under Natural properties, position, and dimensions.
    ''' </summary>
    Private Sub AddWallProperties(element As Element, product As vdIFCProduct)

        Dim wall As Wall = CType(element, Wall)

        ' Basic properties
        Dim baseProperties As vdIFCProperties = product.PropertiesGroup.Add("Base properties")
        baseProperties.Properties.AddItem("Name", wall.Name)
        baseProperties.Properties.AddItem("Construction type", wall.ConstructionType.ToString)

        ' Physical properties
        Dim physicalProperties As vdIFCProperties = product.PropertiesGroup.Add("Natural properties")
        ' Wall U values come from the wall itself, while columns, beams and slabs read theirs from
        ' their construction type.
        physicalProperties.Properties.AddItem(New vdXPropertyIFCQuantity("U", wall.U, vdIFC.UnitTypeEnum.UTEN_THERMALTRANSMITTANCEUNIT))
        physicalProperties.Properties.AddItem(New vdXPropertyIFCQuantity("Umax", wall.Umax, vdIFC.UnitTypeEnum.UTEN_THERMALTRANSMITTANCEUNIT))
        physicalProperties.Properties.AddItem("Umax category", wall.UmaxCategoryName)

        ' Mise en œuvre
        Dim installationProperties As vdIFCProperties = product.PropertiesGroup.Add("Position")

        ' Orientation is stored twice, as text and as a plane-angle quantity.
        installationProperties.Properties.AddItem("Orientation", wall.NormalizedOrientation.ToString)
        installationProperties.Properties.AddItem(New vdXPropertyIFCQuantity("OrientationAngle", wall.OrientationAngle, vdIFC.UnitTypeEnum.UTEN_PLANEANGLEUNIT))

        ' Ground percentage is stored as text, not as a typed quantity.
        installationProperties.Properties.AddItem("Percentage in ground", wall.GroundPercentage.ToString)
        installationProperties.Properties.AddItem(New vdXPropertyIFCQuantity("Elevation", wall.Elevation, vdIFC.UnitTypeEnum.UTEN_LENGTHUNIT))

        ' Dimensions
        Dim dimensions As vdIFCProperties = product.PropertiesGroup.Add("Dimensions")
        ' All three wall lines are exported, so the exterior, interior and mid-line lengths can
        ' differ.
        dimensions.Properties.AddItem(New vdXPropertyIFCQuantity("Exterior length", wall.ExteriorLine.Length, vdIFC.UnitTypeEnum.UTEN_LENGTHUNIT))
        dimensions.Properties.AddItem(New vdXPropertyIFCQuantity("Interior length", wall.InteriorLine.Length, vdIFC.UnitTypeEnum.UTEN_LENGTHUNIT))
        dimensions.Properties.AddItem(New vdXPropertyIFCQuantity("Mid line length", wall.MiddleLine.Length, vdIFC.UnitTypeEnum.UTEN_LENGTHUNIT))
        dimensions.Properties.AddItem(New vdXPropertyIFCQuantity("Height", wall.Height, vdIFC.UnitTypeEnum.UTEN_LENGTHUNIT))
        dimensions.Properties.AddItem(New vdXPropertyIFCQuantity("Top", wall.Top, vdIFC.UnitTypeEnum.UTEN_LENGTHUNIT))
        dimensions.Properties.AddItem(New vdXPropertyIFCQuantity("Thickness", wall.Thickness, vdIFC.UnitTypeEnum.UTEN_LENGTHUNIT))

    End Sub

    Private Sub AddWindowProperties(element As Element, product As vdIFCProduct)

        ' A window's opening type is exported under the key Construction type.
        Dim mysubject As Window = CType(element, Window)

        ' Basic properties
        Dim baseProperties As vdIFCProperties = product.PropertiesGroup.Add("Base properties")
        baseProperties.Properties.AddItem("Name", mysubject.Name)
        ' The OpeningType text fills the same key that walls use for their construction type.
        baseProperties.Properties.AddItem("Construction type", mysubject.OpeningType.ToString)

        ' Physical properties
        Dim physicalProperties As vdIFCProperties = product.PropertiesGroup.Add("Natural properties")
        physicalProperties.Properties.AddItem(New vdXPropertyIFCQuantity("U", mysubject.U, vdIFC.UnitTypeEnum.UTEN_THERMALTRANSMITTANCEUNIT))
        physicalProperties.Properties.AddItem(New vdXPropertyIFCQuantity("Umax", mysubject.Umax, vdIFC.UnitTypeEnum.UTEN_THERMALTRANSMITTANCEUNIT))
        physicalProperties.Properties.AddItem("Umax category", mysubject.UmaxCategoryName)

        ' Mise en œuvre
        Dim installationProperties As vdIFCProperties = product.PropertiesGroup.Add("Position")

        installationProperties.Properties.AddItem(New vdXPropertyIFCQuantity("Elevation", mysubject.Elevation, vdIFC.UnitTypeEnum.UTEN_LENGTHUNIT))
        installationProperties.Properties.AddItem(New vdXPropertyIFCQuantity("Top", mysubject.Top, vdIFC.UnitTypeEnum.UTEN_LENGTHUNIT))

        ' Dimensions
        Dim dimensions As vdIFCProperties = product.PropertiesGroup.Add("Dimensions")
        dimensions.Properties.AddItem(New vdXPropertyIFCQuantity("Width", mysubject.Width, vdIFC.UnitTypeEnum.UTEN_LENGTHUNIT))
        dimensions.Properties.AddItem(New vdXPropertyIFCQuantity("Height", mysubject.Height, vdIFC.UnitTypeEnum.UTEN_LENGTHUNIT))
    End Sub

    ''' <summary>
    ''' Same groups as windows, plus an Opening Direction entry taken from DoorType, and with no Top
    ''' value.
    ''' </summary>
    Private Sub AddDoorProperties(element As Element, product As vdIFCProduct)

        Dim mysubject As Door = CType(element, Door)

        ' Basic properties
        Dim baseProperties As vdIFCProperties = product.PropertiesGroup.Add("Base properties")
        baseProperties.Properties.AddItem("Name", mysubject.Name)
        baseProperties.Properties.AddItem("Opening Direction", mysubject.DoorType.ToString) 'Add Opening Direction Property 
        baseProperties.Properties.AddItem("Construction type", mysubject.OpeningType.ToString)

        ' Physical properties
        Dim physicalProperties As vdIFCProperties = product.PropertiesGroup.Add("Natural properties")
        physicalProperties.Properties.AddItem(New vdXPropertyIFCQuantity("U", mysubject.U, vdIFC.UnitTypeEnum.UTEN_THERMALTRANSMITTANCEUNIT))
        physicalProperties.Properties.AddItem(New vdXPropertyIFCQuantity("Umax", mysubject.Umax, vdIFC.UnitTypeEnum.UTEN_THERMALTRANSMITTANCEUNIT))
        physicalProperties.Properties.AddItem("Umax category", mysubject.UmaxCategoryName)

        ' Mise en œuvre
        Dim installationProperties As vdIFCProperties = product.PropertiesGroup.Add("Position")

        installationProperties.Properties.AddItem(New vdXPropertyIFCQuantity("Elevation", mysubject.Elevation, vdIFC.UnitTypeEnum.UTEN_LENGTHUNIT))

        ' Dimensions
        Dim dimensions As vdIFCProperties = product.PropertiesGroup.Add("Dimensions")
        dimensions.Properties.AddItem(New vdXPropertyIFCQuantity("Width", mysubject.Width, vdIFC.UnitTypeEnum.UTEN_LENGTHUNIT))
        dimensions.Properties.AddItem(New vdXPropertyIFCQuantity("Height", mysubject.Height, vdIFC.UnitTypeEnum.UTEN_LENGTHUNIT))

    End Sub

    Private Sub AddColumnProperties(element As Element, product As vdIFCProduct)

        Dim column As Column = CType(element, Column)

        ' Basic properties
        Dim baseProperties As vdIFCProperties = product.PropertiesGroup.Add("Base properties")
        baseProperties.Properties.AddItem("Name", column.Name)
        baseProperties.Properties.AddItem("Construction type", column.ConstructionType.ToString)

        ' Physical properties
        Dim physicalProperties As vdIFCProperties = product.PropertiesGroup.Add("Natural properties")
        ' U, Umax and the category are read from the construction type, not from the column.
        physicalProperties.Properties.AddItem(New vdXPropertyIFCQuantity("U", column.ConstructionType.U, vdIFC.UnitTypeEnum.UTEN_THERMALTRANSMITTANCEUNIT))
        physicalProperties.Properties.AddItem(New vdXPropertyIFCQuantity("Umax", column.ConstructionType.Umax, vdIFC.UnitTypeEnum.UTEN_THERMALTRANSMITTANCEUNIT))
        physicalProperties.Properties.AddItem("Umax category", column.ConstructionType.UmaxCategoryName)

        ' Position
        Dim installationProperties As vdIFCProperties = product.PropertiesGroup.Add("Position")

        installationProperties.Properties.AddItem(New vdXPropertyIFCQuantity("Elevation", column.Elevation, vdIFC.UnitTypeEnum.UTEN_LENGTHUNIT))

        ' Dimensions
        Dim dimensions As vdIFCProperties = product.PropertiesGroup.Add("Dimensions")
        dimensions.Properties.AddItem(New vdXPropertyIFCQuantity("Height", column.Height, vdIFC.UnitTypeEnum.UTEN_LENGTHUNIT))
        dimensions.Properties.AddItem(New vdXPropertyIFCQuantity("Thickness", column.Thickness, vdIFC.UnitTypeEnum.UTEN_LENGTHUNIT))

    End Sub

    Private Sub AddBeamProperties(element As Element, product As vdIFCProduct)

        Dim beam As Beam = CType(element, Beam)

        ' Basic properties
        Dim baseProperties As vdIFCProperties = product.PropertiesGroup.Add("Base properties")
        baseProperties.Properties.AddItem("Name", beam.Name)
        baseProperties.Properties.AddItem("Construction type", beam.ConstructionType.ToString)

        ' Physical properties
        Dim physicalProperties As vdIFCProperties = product.PropertiesGroup.Add("Natural properties")
        ' Beams take their thermal values from the construction type in the same way as columns.
        physicalProperties.Properties.AddItem(New vdXPropertyIFCQuantity("U", beam.ConstructionType.U, vdIFC.UnitTypeEnum.UTEN_THERMALTRANSMITTANCEUNIT))
        physicalProperties.Properties.AddItem(New vdXPropertyIFCQuantity("Umax", beam.ConstructionType.Umax, vdIFC.UnitTypeEnum.UTEN_THERMALTRANSMITTANCEUNIT))
        physicalProperties.Properties.AddItem("Umax category", beam.ConstructionType.UmaxCategoryName)

        ' Position
        Dim installationProperties As vdIFCProperties = product.PropertiesGroup.Add("Position")

        installationProperties.Properties.AddItem(New vdXPropertyIFCQuantity("Elevation", beam.Elevation, vdIFC.UnitTypeEnum.UTEN_LENGTHUNIT))

        ' Dimensions
        Dim dimensions As vdIFCProperties = product.PropertiesGroup.Add("Dimensions")
        dimensions.Properties.AddItem(New vdXPropertyIFCQuantity("Height", beam.Height, vdIFC.UnitTypeEnum.UTEN_LENGTHUNIT))
        dimensions.Properties.AddItem(New vdXPropertyIFCQuantity("Thickness", beam.Thickness, vdIFC.UnitTypeEnum.UTEN_LENGTHUNIT))

    End Sub

    Private Sub AddSlabProperties(element As Element, product As vdIFCProduct)
        Dim slab As Slab = CType(element, Slab)

        ' Basic properties
        Dim baseProperties As vdIFCProperties = product.PropertiesGroup.Add("Base properties")
        baseProperties.Properties.AddItem("Name", slab.Name)
        baseProperties.Properties.AddItem("Construction type", slab.ConstructionType.ToString)

        ' Physical properties
        Dim physicalProperties As vdIFCProperties = product.PropertiesGroup.Add("Natural properties")
        physicalProperties.Properties.AddItem(New vdXPropertyIFCQuantity("U", slab.ConstructionType.U, vdIFC.UnitTypeEnum.UTEN_THERMALTRANSMITTANCEUNIT))
        physicalProperties.Properties.AddItem(New vdXPropertyIFCQuantity("Umax", slab.ConstructionType.Umax, vdIFC.UnitTypeEnum.UTEN_THERMALTRANSMITTANCEUNIT))
        physicalProperties.Properties.AddItem("Umax category", slab.ConstructionType.UmaxCategoryName)

        ' Position
        Dim installationProperties As vdIFCProperties = product.PropertiesGroup.Add("Position")

        ' Three vertical values: DepthZ as the depth in ground, Elevation as the bottom and Top as
        ' the top.
        installationProperties.Properties.AddItem(New vdXPropertyIFCQuantity("Depth in ground", slab.DepthZ, vdIFC.UnitTypeEnum.UTEN_LENGTHUNIT))
        installationProperties.Properties.AddItem(New vdXPropertyIFCQuantity("Bottom Elevation", slab.Elevation, vdIFC.UnitTypeEnum.UTEN_LENGTHUNIT))
        installationProperties.Properties.AddItem(New vdXPropertyIFCQuantity("Top Elevation", slab.Top, vdIFC.UnitTypeEnum.UTEN_LENGTHUNIT))

        ' Dimensions
        Dim dimensions As vdIFCProperties = product.PropertiesGroup.Add("Dimensions")
        dimensions.Properties.AddItem(New vdXPropertyIFCQuantity("Thickness", slab.Thickness, vdIFC.UnitTypeEnum.UTEN_LENGTHUNIT))

    End Sub

    Private Sub AddThermalBridgeProperties(element As Element, product As vdIFCProduct)

        Dim tb As ThermalBridge = CType(element, ThermalBridge)

        ' Basic properties
        Dim baseProperties As vdIFCProperties = product.PropertiesGroup.Add("Base properties")
        baseProperties.Properties.AddItem("Name", tb.Name)
        baseProperties.Properties.AddItem("Thermal bridge type", tb.TypeName)

        ' Physical properties
        Dim physicalProperties As vdIFCProperties = product.PropertiesGroup.Add("Natural properties")
        ' Psi is tagged with the thermal transmittance unit, the same unit used for U values.
        physicalProperties.Properties.AddItem(New vdXPropertyIFCQuantity("Ψ", tb.Psi, vdIFC.UnitTypeEnum.UTEN_THERMALTRANSMITTANCEUNIT))

        ' Position
        Dim installationProperties As vdIFCProperties = product.PropertiesGroup.Add("Position")

        installationProperties.Properties.AddItem(New vdXPropertyIFCQuantity("Bottom Elevation", tb.Bottom, vdIFC.UnitTypeEnum.UTEN_LENGTHUNIT))
        installationProperties.Properties.AddItem(New vdXPropertyIFCQuantity("Top Elevation", tb.Top, vdIFC.UnitTypeEnum.UTEN_LENGTHUNIT))
        ' Orientation is written as Vertical or Horizontal text from IsVertical.
        installationProperties.Properties.AddItem("Orientation", If(tb.IsVertical, "Vertical", "Horizontal"))

        ' Dimensions
        Dim dimensions As vdIFCProperties = product.PropertiesGroup.Add("Dimensions")
        dimensions.Properties.AddItem(New vdXPropertyIFCQuantity("Length", tb.Length, vdIFC.UnitTypeEnum.UTEN_LENGTHUNIT))

    End Sub

    ''' <summary>
    ''' Rooms get no thermal group, only base flags and dimensions.
    ''' </summary>
    Private Sub AddRoomProperties(element As Element, product As vdIFCProduct)

        Dim r As Room = CType(element, Room)

        ' Basic properties
        Dim Roomname As vdIFCProperties = product.PropertiesGroup.Add("Base properties")
        Roomname.Properties.AddItem("Name", r.Name)
        Roomname.Properties.AddItem("Flat", r.FlatName)
        ' The Boolean flags are written as their ToString text, True or False.
        Roomname.Properties.AddItem("Is heating area", r.IsHeated.ToString)
        Roomname.Properties.AddItem("Is cooling area", r.IsAirConditioned.ToString)

        ' Dimensions
        Dim dimensions As vdIFCProperties = product.PropertiesGroup.Add("Dimensions")
        ' Area, height and volume use the area, length and volume units in turn.
        dimensions.Properties.AddItem(New vdXPropertyIFCQuantity("Area", r.Area, vdIFC.UnitTypeEnum.UTEN_AREAUNIT))
        dimensions.Properties.AddItem(New vdXPropertyIFCQuantity("Height", r.Height, vdIFC.UnitTypeEnum.UTEN_LENGTHUNIT))
        dimensions.Properties.AddItem(New vdXPropertyIFCQuantity("Volume", r.Volume, vdIFC.UnitTypeEnum.UTEN_VOLUMEUNIT))

    End Sub

    ''' <summary>
    ''' Builds and returns a generic IFC product from a given serializable object.
    ''' </summary>
    Private Function GenericObjectToIFCProduct(o As Object) As vdIFCProduct
        ' Only ISerializable objects get a product. Any other object gives Nothing.
        If TypeOf o Is ISerializable Then
            Dim s As String = XMLSerializer.Serialize(CType(o, ISerializable))
            Dim product As New vdIFCProduct
            ' The product is named by the object's full type name and has the generic NonE IFC
            ' type.
            product.Name = o.GetType.FullName.ToString
            product.IFCType = vdIFCProduct.IfcElementTypeName.NonE.ToString

            ' Create and add an IFC property that stores the serialized value of the assembly.
            Dim properties As vdIFCProperties = product.PropertiesGroup.Add("VelmeMex serialized properties")
            ' The XML is stored as-is, unlike the project property, which is compressed to Base64
            ' first.
            properties.Properties.AddItem("SerializedValue", s)

            Return product
        Else
            Return Nothing
        End If
    End Function

#End Region

End Class

#End Region
