' Holds a heating project's radiator fittings: one thermostatic head, plus valve and valve-kit
' slots for two-pipe and single-pipe systems, each fed from the floor or the wall. Every slot is
' an ObjectReference whose Obj is read and written through a typed property, and each valve
' property has a read-only _kv twin. That twin reports the chosen valve's KVs, or 0 for an empty
' slot. GetProductReferences hands out all the slots as product references. The converter below
' fills the property grid drop-downs from the Project's pipe accessory tables, so Project must be
' set before those lists hold anything.
Option Strict On
Imports VelmeMex.DataTypes
Imports VelmeMex.Products
Imports VelmeMex.Climatisation
Imports VelmeMex.Piping.Products

''' <summary>
''' Every fitting property follows one pattern: a ProjectPipeAccessoryConverter attribute, a getter
''' that casts the slot's Obj to PipeAccessoryModel, and a setter that stores into the same slot,
''' with a _kv reader for each valve slot. Adding a fitting means adding its field, its property,
''' its _kv reader and a line in GetProductReferences.
''' </summary>
Public Class RadiatorSettings
    Implements IHasProductReferences
    Implements ISerializable
    Implements INeedsInitialization

#Region "Private fields"
    ''' <summary>
    ''' A new Guid is made for each instance; the guid setter lets a loader put a stored one back.
    ''' </summary>
    Protected _guid As Guid = Guid.NewGuid
    ''' <summary>
    ''' Typed as Object, but the Project setter only accepts a HeatingProject; the Project getter's
    ''' CType would throw if anything else were stored here.
    ''' </summary>
    Protected _project As Object

    'Thermostatic head
    Private _ThermostaticHead As New ObjectReference

    'two pipe system - connections

    Private _TwoPipeSystemInletValveStraight As New ObjectReference
    ''' <summary>
    ''' Like every slot field here, this wrapper is created with the object, so getters and setters
    ''' can use .Obj without checking the wrapper for Nothing; an empty slot is a wrapper whose Obj
    ''' is Nothing.
    ''' </summary>
    Private _TwoPipeSystemInletValveAngle As New ObjectReference
    Private _TwoPipeSystemOutletValveStraight As New ObjectReference
    Private _TwoPipeSystemOutletValveAngle As New ObjectReference
    Private _TwoPipeSystemDoubleValveFloorConnection As New ObjectReference
    Private _TwoPipeSystemDoubleValveWallConnection As New ObjectReference
    Private _TwoPipeSystemValveKitFloorConnection As New ObjectReference
    Private _TwoPipeSystemValveKitWallConnection As New ObjectReference

    'Single pipe system - connections
    Private _SinglePipeSystemValveKitFloorConnection As New ObjectReference
    Private _SinglePipeSystemValveKitWallConnection As New ObjectReference
    Private _SinglePipeSystemDoubleValveFloorConnection As New ObjectReference
    Private _SinglePipeSystemDoubleValveWallConnection As New ObjectReference
    Private _SinglePipeSystemBathroomValveFloorConnection As New ObjectReference
    Private _SinglePipeSystemBathroomValveWallConnection As New ObjectReference


    ''' <summary>
    ''' The two-pipe bathroom slots sit apart from the other two-pipe fields, but they are handled
    ''' the same way: listed last in GetProductReferences and exposed in the Two Pipe System region.
    ''' </summary>
    Private _TwoPipeSystemBathroomValveFloorConnection As New ObjectReference
    Private _TwoPipeSystemBathroomValveWallConnection As New ObjectReference
#End Region

    Public Sub Initialize() Implements INeedsInitialization.Initialize

    End Sub

    ''' <summary>
    ''' Builds a new list on each call, with one entry per slot field (17 in all) in the order the
    ''' fields are declared. Empty slots are listed as well, because each entry wraps the
    ''' ObjectReference rather than its Obj. A slot left out here would not be reported through
    ''' IHasProductReferences.
    ''' </summary>
    Public Function GetProductReferences() As IList(Of IProductReference) Implements IHasProductReferences.GetProductReferences
        Dim aList As New List(Of IProductReference)

        ' Each entry is given this settings object, Nothing, and the slot's ObjectReference itself
        ' rather than the model inside it.
        aList.Add(New ProductReference(Me, Nothing, Me._ThermostaticHead))

        aList.Add(New ProductReference(Me, Nothing, Me._TwoPipeSystemInletValveStraight))
        aList.Add(New ProductReference(Me, Nothing, Me._TwoPipeSystemInletValveAngle))
        aList.Add(New ProductReference(Me, Nothing, Me._TwoPipeSystemOutletValveStraight))
        aList.Add(New ProductReference(Me, Nothing, Me._TwoPipeSystemOutletValveAngle))
        aList.Add(New ProductReference(Me, Nothing, Me._TwoPipeSystemDoubleValveFloorConnection))
        aList.Add(New ProductReference(Me, Nothing, Me._TwoPipeSystemDoubleValveWallConnection))
        aList.Add(New ProductReference(Me, Nothing, Me._TwoPipeSystemValveKitFloorConnection))
        aList.Add(New ProductReference(Me, Nothing, Me._TwoPipeSystemValveKitWallConnection))

        aList.Add(New ProductReference(Me, Nothing, Me._SinglePipeSystemValveKitFloorConnection))
        aList.Add(New ProductReference(Me, Nothing, Me._SinglePipeSystemValveKitWallConnection))
        aList.Add(New ProductReference(Me, Nothing, Me._SinglePipeSystemDoubleValveFloorConnection))
        aList.Add(New ProductReference(Me, Nothing, Me._SinglePipeSystemDoubleValveWallConnection))
        aList.Add(New ProductReference(Me, Nothing, Me._SinglePipeSystemBathroomValveFloorConnection))
        aList.Add(New ProductReference(Me, Nothing, Me._SinglePipeSystemBathroomValveWallConnection))
        aList.Add(New ProductReference(Me, Nothing, Me._TwoPipeSystemBathroomValveFloorConnection))
        aList.Add(New ProductReference(Me, Nothing, Me._TwoPipeSystemBathroomValveWallConnection))

        ' The List is returned as IList, so callers see the entries in the order they were added
        ' above.
        Return aList
    End Function

    ''' <summary>
    ''' The ISerializable identity; reading it never changes it, and only the setter or a new
    ''' instance gives a different value.
    ''' </summary>
    Public Property guid As Guid Implements ISerializable.guid
        Get
            Return Me._guid
        End Get
        Set(value As Guid)
            Me._guid = value
        End Set
    End Property

    ''' <summary>
    ''' The project whose pipe accessory tables the converter lists; while it is Nothing, every
    ''' fitting drop-down holds only the empty entry.
    ''' </summary>
    Public Property Project As HeatingProject
        Get
            Return CType(Me._project, HeatingProject)
        End Get
        Set(value As HeatingProject)
            Me._project = value
        End Set
    End Property

#Region "Thermostatic Head"
    <System.ComponentModel.TypeConverter(GetType(ProjectPipeAccessoryConverter))> Public Property ThermostaticHead As VelmeMex.Piping.Products.PipeAccessoryModel
        Get
            ' CType lets Nothing through as Nothing and throws InvalidCastException if the slot's
            ' Obj holds anything other than a PipeAccessoryModel.
            Return CType(Me._ThermostaticHead.Obj, VelmeMex.Piping.Products.PipeAccessoryModel)
        End Get
        Set(value As Piping.Products.PipeAccessoryModel)
            ' Setting Nothing empties the slot; the grid does this when the blank first entry of
            ' the drop-down is chosen.
            Me._ThermostaticHead.Obj = value
        End Set
    End Property
#End Region

#Region "Two Pipe System"
    <System.ComponentModel.TypeConverter(GetType(ProjectPipeAccessoryConverter))> Public Property TwoPipeSystemValveKitFloorConnection As VelmeMex.Piping.Products.PipeAccessoryModel
        Get
            Return CType(Me._TwoPipeSystemValveKitFloorConnection.Obj, VelmeMex.Piping.Products.PipeAccessoryModel)
        End Get
        Set(value As Piping.Products.PipeAccessoryModel)
            Me._TwoPipeSystemValveKitFloorConnection.Obj = value
        End Set
    End Property
    ''' <summary>
    ''' Gives this slot's valve KVs, or 0 when the slot is empty, so code summing or comparing slots
    ''' needs no null test. A caller cannot tell an empty slot apart from a valve whose KVs is 0.
    ''' </summary>
    ReadOnly Property TwoPipeSystemValveKitFloorConnection_kv As Double
        Get
            ' Reads through the typed property rather than the field, so both the check and the
            ' value below go through the same cast.
            If TwoPipeSystemValveKitFloorConnection Is Nothing Then Return 0
            Return TwoPipeSystemValveKitFloorConnection.ValveKVs.KVs
        End Get
    End Property

    <System.ComponentModel.TypeConverter(GetType(ProjectPipeAccessoryConverter))> Public Property TwoPipeSystemValveKitWallConnection As VelmeMex.Piping.Products.PipeAccessoryModel
        Get
            Return CType(Me._TwoPipeSystemValveKitWallConnection.Obj, VelmeMex.Piping.Products.PipeAccessoryModel)
        End Get
        Set(value As Piping.Products.PipeAccessoryModel)
            Me._TwoPipeSystemValveKitWallConnection.Obj = value
        End Set
    End Property
    ReadOnly Property TwoPipeSystemValveKitWallConnection_kv As Double
        Get
            If TwoPipeSystemValveKitWallConnection Is Nothing Then Return 0
            Return TwoPipeSystemValveKitWallConnection.ValveKVs.KVs
        End Get
    End Property

    <System.ComponentModel.TypeConverter(GetType(ProjectPipeAccessoryConverter))> Public Property TwoPipeSystemInletValveStraight As VelmeMex.Piping.Products.PipeAccessoryModel
        Get
            Return CType(Me._TwoPipeSystemInletValveStraight.Obj, VelmeMex.Piping.Products.PipeAccessoryModel)
        End Get
        Set(value As Piping.Products.PipeAccessoryModel)
            Me._TwoPipeSystemInletValveStraight.Obj = value
        End Set
    End Property
    ReadOnly Property TwoPipeSystemInletValveStraight_kv As Double
        Get
            If TwoPipeSystemInletValveStraight Is Nothing Then Return 0
            Return TwoPipeSystemInletValveStraight.ValveKVs.KVs
        End Get
    End Property

    <System.ComponentModel.TypeConverter(GetType(ProjectPipeAccessoryConverter))> Public Property TwoPipeSystemInletValveAngle As VelmeMex.Piping.Products.PipeAccessoryModel
        Get
            Return CType(Me._TwoPipeSystemInletValveAngle.Obj, VelmeMex.Piping.Products.PipeAccessoryModel)
        End Get
        Set(value As Piping.Products.PipeAccessoryModel)
            Me._TwoPipeSystemInletValveAngle.Obj = value
        End Set
    End Property
    ReadOnly Property TwoPipeSystemInletValveAngle_kv As Double
        Get
            If TwoPipeSystemInletValveAngle Is Nothing Then Return 0
            Return TwoPipeSystemInletValveAngle.ValveKVs.KVs
        End Get
    End Property

    <System.ComponentModel.TypeConverter(GetType(ProjectPipeAccessoryConverter))> Public Property TwoPipeSystemOutletValveStraight As VelmeMex.Piping.Products.PipeAccessoryModel
        Get
            Return CType(Me._TwoPipeSystemOutletValveStraight.Obj, VelmeMex.Piping.Products.PipeAccessoryModel)
        End Get
        Set(value As Piping.Products.PipeAccessoryModel)
            Me._TwoPipeSystemOutletValveStraight.Obj = value
        End Set
    End Property
    ReadOnly Property TwoPipeSystemOutletValveStraight_kv As Double
        Get
            If TwoPipeSystemOutletValveStraight Is Nothing Then Return 0
            Return TwoPipeSystemOutletValveStraight.ValveKVs.KVs
        End Get
    End Property

    <System.ComponentModel.TypeConverter(GetType(ProjectPipeAccessoryConverter))> Public Property TwoPipeSystemOutletValveAngle As VelmeMex.Piping.Products.PipeAccessoryModel
        Get
            Return CType(Me._TwoPipeSystemOutletValveAngle.Obj, VelmeMex.Piping.Products.PipeAccessoryModel)
        End Get
        Set(value As Piping.Products.PipeAccessoryModel)
            Me._TwoPipeSystemOutletValveAngle.Obj = value
        End Set
    End Property
    ReadOnly Property TwoPipeSystemOutletValveAngle_kv As Double
        Get
            If TwoPipeSystemOutletValveAngle Is Nothing Then Return 0
            Return TwoPipeSystemOutletValveAngle.ValveKVs.KVs
        End Get
    End Property

    <System.ComponentModel.TypeConverter(GetType(ProjectPipeAccessoryConverter))> Public Property TwoPipeSystemDoubleValveFloorConnection As VelmeMex.Piping.Products.PipeAccessoryModel
        Get
            Return CType(Me._TwoPipeSystemDoubleValveFloorConnection.Obj, VelmeMex.Piping.Products.PipeAccessoryModel)
        End Get
        Set(value As Piping.Products.PipeAccessoryModel)
            Me._TwoPipeSystemDoubleValveFloorConnection.Obj = value
        End Set
    End Property
    ReadOnly Property TwoPipeSystemDoubleValveFloorConnection_kv As Double
        Get
            If TwoPipeSystemDoubleValveFloorConnection Is Nothing Then Return 0
            Return TwoPipeSystemDoubleValveFloorConnection.ValveKVs.KVs
        End Get
    End Property

    <System.ComponentModel.TypeConverter(GetType(ProjectPipeAccessoryConverter))> Public Property TwoPipeSystemDoubleValveWallConnection As VelmeMex.Piping.Products.PipeAccessoryModel
        Get
            Return CType(Me._TwoPipeSystemDoubleValveWallConnection.Obj, VelmeMex.Piping.Products.PipeAccessoryModel)
        End Get
        Set(value As Piping.Products.PipeAccessoryModel)
            Me._TwoPipeSystemDoubleValveWallConnection.Obj = value
        End Set
    End Property
    ReadOnly Property TwoPipeSystemDoubleValveWallConnection_kv As Double
        Get
            If TwoPipeSystemDoubleValveWallConnection Is Nothing Then Return 0
            Return TwoPipeSystemDoubleValveWallConnection.ValveKVs.KVs
        End Get
    End Property


    <System.ComponentModel.TypeConverter(GetType(ProjectPipeAccessoryConverter))> Public Property TwoPipeSystemBathroomValveFloorConnection As VelmeMex.Piping.Products.PipeAccessoryModel
        Get
            Return CType(Me._TwoPipeSystemBathroomValveFloorConnection.Obj, VelmeMex.Piping.Products.PipeAccessoryModel)
        End Get
        Set(value As Piping.Products.PipeAccessoryModel)
            Me._TwoPipeSystemBathroomValveFloorConnection.Obj = value
        End Set
    End Property
    ReadOnly Property TwoPipeSystemBathroomValveFloorConnection_kv As Double
        Get
            If TwoPipeSystemBathroomValveFloorConnection Is Nothing Then Return 0
            Return TwoPipeSystemBathroomValveFloorConnection.ValveKVs.KVs
        End Get
    End Property

    ''' <summary>
    ''' Reads and writes the same field as the other two-pipe bathroom wall members,
    ''' _TwoPipeSystemBathroomValveWallConnection.
    ''' </summary>
    <System.ComponentModel.TypeConverter(GetType(ProjectPipeAccessoryConverter))> Public Property TwoPipeSystemBathroomValvewallConnection As VelmeMex.Piping.Products.PipeAccessoryModel
        Get
            Return CType(Me._TwoPipeSystemBathroomValveWallConnection.Obj, VelmeMex.Piping.Products.PipeAccessoryModel)
        End Get
        Set(value As Piping.Products.PipeAccessoryModel)
            Me._TwoPipeSystemBathroomValveWallConnection.Obj = value
        End Set
    End Property
    ReadOnly Property TwoPipeSystemBathroomValvewallConnection_kv As Double
        Get
            If TwoPipeSystemBathroomValvewallConnection Is Nothing Then Return 0
            Return TwoPipeSystemBathroomValvewallConnection.ValveKVs.KVs
        End Get
    End Property

#End Region

#Region "Single Pipe System"
    ''' <summary>
    ''' The single-pipe slots follow the two-pipe pattern exactly; this region has no straight or
    ''' angle inlet and outlet valve slots.
    ''' </summary>
    <System.ComponentModel.TypeConverter(GetType(ProjectPipeAccessoryConverter))> Public Property SinglePipeSystemValveKitFloorConnection As VelmeMex.Piping.Products.PipeAccessoryModel
        Get
            Return CType(Me._SinglePipeSystemValveKitFloorConnection.Obj, VelmeMex.Piping.Products.PipeAccessoryModel)
        End Get
        Set(value As Piping.Products.PipeAccessoryModel)
            Me._SinglePipeSystemValveKitFloorConnection.Obj = value
        End Set
    End Property

    ''' <summary>
    ''' Example: with no model chosen, the getter returns Nothing and this gives 0; with a model
    ''' chosen, it gives that model's ValveKVs.KVs unchanged.
    ''' </summary>
    ReadOnly Property SinglePipeSystemValveKitFloorConnection_kv As Double
        Get
            If SinglePipeSystemValveKitFloorConnection Is Nothing Then Return 0
            Return SinglePipeSystemValveKitFloorConnection.ValveKVs.KVs
        End Get
    End Property

    <System.ComponentModel.TypeConverter(GetType(ProjectPipeAccessoryConverter))> Public Property SinglePipeSystemValveKitWallConnection As VelmeMex.Piping.Products.PipeAccessoryModel
        Get
            Return CType(Me._SinglePipeSystemValveKitWallConnection.Obj, VelmeMex.Piping.Products.PipeAccessoryModel)
        End Get
        Set(value As Piping.Products.PipeAccessoryModel)
            Me._SinglePipeSystemValveKitWallConnection.Obj = value
        End Set
    End Property
    ReadOnly Property SinglePipeSystemValveKitWallConnection_kv As Double
        Get
            If SinglePipeSystemValveKitWallConnection Is Nothing Then Return 0
            Return SinglePipeSystemValveKitWallConnection.ValveKVs.KVs
        End Get
    End Property

    <System.ComponentModel.TypeConverter(GetType(ProjectPipeAccessoryConverter))> Public Property SinglePipeSystemDoubleValveFloorConnection As VelmeMex.Piping.Products.PipeAccessoryModel
        Get
            Return CType(Me._SinglePipeSystemDoubleValveFloorConnection.Obj, VelmeMex.Piping.Products.PipeAccessoryModel)
        End Get
        Set(value As Piping.Products.PipeAccessoryModel)
            Me._SinglePipeSystemDoubleValveFloorConnection.Obj = value
        End Set
    End Property
    ReadOnly Property SinglePipeSystemDoubleValveFloorConnection_kv As Double
        Get
            If SinglePipeSystemDoubleValveFloorConnection Is Nothing Then Return 0
            Return SinglePipeSystemDoubleValveFloorConnection.ValveKVs.KVs
        End Get
    End Property

    <System.ComponentModel.TypeConverter(GetType(ProjectPipeAccessoryConverter))> Public Property SinglePipeSystemDoubleValveWallConnection As VelmeMex.Piping.Products.PipeAccessoryModel
        Get
            Return CType(Me._SinglePipeSystemDoubleValveWallConnection.Obj, VelmeMex.Piping.Products.PipeAccessoryModel)
        End Get
        Set(value As Piping.Products.PipeAccessoryModel)
            Me._SinglePipeSystemDoubleValveWallConnection.Obj = value
        End Set
    End Property
    ReadOnly Property SinglePipeSystemDoubleValveWallConnection_kv As Double
        Get
            If SinglePipeSystemDoubleValveWallConnection Is Nothing Then Return 0
            Return SinglePipeSystemDoubleValveWallConnection.ValveKVs.KVs
        End Get
    End Property

    <System.ComponentModel.TypeConverter(GetType(ProjectPipeAccessoryConverter))> Public Property SinglePipeSystemBathroomValveFloorConnection As VelmeMex.Piping.Products.PipeAccessoryModel
        Get
            Return CType(Me._SinglePipeSystemBathroomValveFloorConnection.Obj, VelmeMex.Piping.Products.PipeAccessoryModel)
        End Get
        Set(value As Piping.Products.PipeAccessoryModel)
            Me._SinglePipeSystemBathroomValveFloorConnection.Obj = value
        End Set
    End Property
    ReadOnly Property SinglePipeSystemBathroomValveFloorConnection_kv As Double
        Get
            If SinglePipeSystemBathroomValveFloorConnection Is Nothing Then Return 0
            Return SinglePipeSystemBathroomValveFloorConnection.ValveKVs.KVs
        End Get
    End Property

    <System.ComponentModel.TypeConverter(GetType(ProjectPipeAccessoryConverter))> Public Property SinglePipeSystemBathroomValveWallConnection As VelmeMex.Piping.Products.PipeAccessoryModel
        Get
            ' Same cast as the other getters, so a non-PipeAccessoryModel in Obj fails here rather
            ' than in the _kv reader.
            Return CType(Me._SinglePipeSystemBathroomValveWallConnection.Obj, VelmeMex.Piping.Products.PipeAccessoryModel)
        End Get
        Set(value As Piping.Products.PipeAccessoryModel)
            Me._SinglePipeSystemBathroomValveWallConnection.Obj = value
        End Set
    End Property
    ReadOnly Property SinglePipeSystemBathroomValvewallConnection_kv As Double
        Get
            If SinglePipeSystemBathroomValveWallConnection Is Nothing Then Return 0
            Return SinglePipeSystemBathroomValveWallConnection.ValveKVs.KVs
        End Get
    End Property

#End Region


End Class

''' <summary>
''' The fittings of the radiator settings are models of the project's pipe accessory tables. A
''' property grid can only edit a value it can turn back from text, so this converter offers those
''' models as the row's list (table name and size, as ToString gives it) and finds the chosen one
''' again; an empty text clears the slot.
''' </summary>
Public Class ProjectPipeAccessoryConverter
    Inherits System.ComponentModel.TypeConverter

    ''' <summary>
    ''' Gathers the PipeAccessoryModel entries of every table in the edited settings' project, table
    ''' by table in the project's order; OfType skips models of other types in a table.
    ''' </summary>
    Private Shared Function Models(context As System.ComponentModel.ITypeDescriptorContext) As List(Of PipeAccessoryModel)
        ' context or its Instance may be Nothing, or the instance may be some other object than a
        ' RadiatorSettings; in each of those cases settings ends up Nothing.
        Dim settings = TryCast(context?.Instance, RadiatorSettings)
        Dim result As New List(Of PipeAccessoryModel)
        ' No settings or no project gives an empty list, so the drop-down offers only the blank
        ' entry and any typed text converts to Nothing.
        If settings?.Project Is Nothing Then Return result
        For Each table In settings.Project.PipeAccessories
            result.AddRange(table.Models.OfType(Of PipeAccessoryModel))
        Next
        Return result
    End Function

    ''' <summary>
    ''' Produces both the text shown in the grid and the key that ConvertFrom matches on, so the two
    ''' directions stay in step only while both use this function.
    ''' </summary>
    Private Shared Function Text(model As PipeAccessoryModel) As String
        If model Is Nothing Then Return ""
        ' Example: a model in a table named T1 whose ToString gives 15 reads as "T1 15"; a model
        ' with no table reads as just "15", and Nothing reads as an empty string.
        Return If(model.PipeAccessoryTable Is Nothing, "", model.PipeAccessoryTable.Name & " ") & model.ToString()
    End Function

    ''' <summary>
    ''' Turns on the drop-down list for every property that carries this converter.
    ''' </summary>
    Public Overrides Function GetStandardValuesSupported(context As System.ComponentModel.ITypeDescriptorContext) As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Marks the list as exhaustive, so the grid offers a pick list rather than a free text box and
    ''' values normally arrive as one of the texts from GetStandardValues.
    ''' </summary>
    Public Overrides Function GetStandardValuesExclusive(context As System.ComponentModel.ITypeDescriptorContext) As Boolean
        Return True
    End Function

    Public Overrides Function GetStandardValues(context As System.ComponentModel.ITypeDescriptorContext) As StandardValuesCollection
        ' The list opens with Nothing so a slot can be cleared; ConvertTo shows it as an empty
        ' string, which ConvertFrom turns back into Nothing.
        Dim values As New List(Of Object) From {Nothing}
        values.AddRange(Models(context))
        Return New StandardValuesCollection(values)
    End Function

    Public Overrides Function CanConvertFrom(context As System.ComponentModel.ITypeDescriptorContext, sourceType As Type) As Boolean
        ' Only strings are converted here; any other source type is left to the base
        ' TypeConverter.
        Return sourceType Is GetType(String) OrElse MyBase.CanConvertFrom(context, sourceType)
    End Function

    Public Overrides Function ConvertFrom(context As System.ComponentModel.ITypeDescriptorContext, culture As Globalization.CultureInfo, value As Object) As Object
        Dim s = TryCast(value, String)
        ' Non-string input goes to the base class, which throws NotSupportedException for types it
        ' cannot convert.
        If s Is Nothing Then Return MyBase.ConvertFrom(context, culture, value)
        ' Blank or whitespace-only text clears the slot.
        If s.Trim() = "" Then Return Nothing
        ' The text is compared whole and untrimmed against Text of each model, and the first match
        ' wins, so if two models give the same text the one from the earlier table is returned.
        ' Text that matches no model also gives Nothing, which empties the slot.
        Return Models(context).FirstOrDefault(Function(m) Text(m) = s)
    End Function

    Public Overrides Function ConvertTo(context As System.ComponentModel.ITypeDescriptorContext, culture As Globalization.CultureInfo, value As Object, destinationType As Type) As Object
        ' Anything that is not a PipeAccessoryModel, Nothing included, becomes an empty string,
        ' matching the blank first entry of the list.
        If destinationType Is GetType(String) Then Return Text(TryCast(value, PipeAccessoryModel))
        ' Destination types other than String go to the base TypeConverter.
        Return MyBase.ConvertTo(context, culture, value, destinationType)
    End Function
End Class
