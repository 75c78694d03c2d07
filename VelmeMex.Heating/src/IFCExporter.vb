' Turns heating-domain objects into IFC products by overriding the hooks of the architectural
' exporter. Heat pumps map to an equipment entity and get two property groups; engineers map to a
' person entity. GetProjectObjects supplies the engineers followed by the heating settings.
' ObjectToIfcProduct then converts only engineers and returns Nothing for the settings and for any
' other object.
Imports VelmeMex.Serialization
Imports VelmeMex.DataTypes
Imports VelmeMex.Compression
Imports vdIFC
Imports VelmeMex.Models
Imports ArchitecturalClasses = VelmeMex.Architectural
Imports VelmeMex.Heating.Products
Imports VelmeMex.Heating.Elements

Public Class IFCExporter
    Inherits Architectural.IFCExporter
    Public Sub New(tools As ArchitecturalClasses.Tools.IEditingTools)
        MyBase.New(tools)
    End Sub
    ''' <summary>
    ''' An empty string means this layer has no IFC type for the object; only heat pumps and
    ''' engineers get one here.
    ''' </summary>
    Protected Overrides Function GetDomainSpecificIfcType(element As Object) As String
        If TypeOf element Is HeatPump Then Return "IfcUnitaryEquipment"
        If TypeOf element Is VelmeMex.Models.Engineer Then Return "IfcPerson"

        Return String.Empty
    End Function

    ''' <summary>
    ''' Only heat pumps receive extra property groups; any other element is left as the base class
    ''' built it.
    ''' </summary>
    Protected Overrides Sub AddDomainSpecificElementProperties(element As ArchitecturalClasses.Elements.Element, product As vdIFC.vdIFCProduct)
        If TypeOf element Is HeatPump Then AddHeatPumpProperties(element, product)

    End Sub
    ''' <summary>
    ''' Model and Model.Table are read directly, so a heat pump passed here must have a model with a
    ''' table set.
    ''' </summary>
    Private Sub AddHeatPumpProperties(element As ArchitecturalClasses.Elements.Element, product As vdIFC.vdIFCProduct)
        Dim heat_pump = CType(element, HeatPump)

        Dim base_properties = product.PropertiesGroup.Add("Base properties")
        base_properties.Properties.AddItem("Name", heat_pump.Name)
        base_properties.Properties.AddItem("Flat", heat_pump.FlatName)

        Dim mmf_properties = product.PropertiesGroup.Add("Manufacturer, model")
        mmf_properties.Properties.AddItem("Manufacturer", heat_pump.Model.Table.ManufacturerName)
        mmf_properties.Properties.AddItem("Model", heat_pump.Model.Name)
        mmf_properties.Properties.AddItem("Family", heat_pump.ModelTable.Name)
        ' Sizing is stored as its ToString text, not as a typed value.
        mmf_properties.Properties.AddItem("Sizing", heat_pump.ModelSizing.ToString())
    End Sub

    '====Project objects
    Protected Overrides Function ObjectToIfcProduct(o As Object) As vdIFCProduct
        If TypeOf o Is Engineer Then Return EngineerToIfcProduct(o)

        Return Nothing
    End Function

    ''' <summary>
    ''' The cast expects the inherited project to be a HeatingProject and throws
    ''' InvalidCastException otherwise; engineers come first, then the one settings object.
    ''' </summary>
    Protected Overrides Function GetProjectObjects() As System.Collections.Generic.IEnumerable(Of Object)
        Dim project_objects = New List(Of Object)
        Dim heating_project = CType(project, HeatingProject)
        project_objects.AddRange(heating_project.Engineers)
        project_objects.Add(heating_project.HeatingSettings)

        Return project_objects
    End Function
    ''' <summary>
    ''' The product name is the engineer's FullName, and a "Details" group holds the separate name
    ''' parts and AMKA.
    ''' </summary>
    Private Function EngineerToIfcProduct(o As Object) As vdIFC.vdIFCProduct
        Dim IFCType = GetIfcType(o)
        Dim the_engineer = CType(o, Engineer)
        Dim product = New vdIFCProduct() With {.Name = the_engineer.FullName, .IFCType = IFCType}

        Dim properties_group = product.PropertiesGroup.Add("Details")
        properties_group.Properties.AddItem("First name", the_engineer.Firstname)
        properties_group.Properties.AddItem("Last name", the_engineer.Lastname)
        properties_group.Properties.AddItem("AMKA", the_engineer.AMKA)

        Return product
    End Function
End Class
