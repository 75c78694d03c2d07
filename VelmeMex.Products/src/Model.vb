' Serves as the abstract base for a product model. Each editable property keeps its value in a
' DataTypes wrapper (TInteger or TString), and the getters and setters pass through that wrapper's
' Value. The model reaches its owning ModelTable through an ObjectReference, and ModelURL and
' ModelGSearch build text from the model's own fields together with that table. Derived model
' kinds hook in by overriding Initialize, InitializeDefaults and GetModel3DFigures, which do
' nothing or return an empty list here.
Option Strict On

Imports System.ComponentModel
Imports VelmeMex.DataTypes

<Serializable>
Public MustInherit Class Model
    Implements DataTypes.ISerializable
    Implements DataTypes.INeedsInitialization
    ''' <summary>
    ''' Each new instance gets a fresh Guid, and the public setter lets a loaded instance take back
    ''' its stored identity.
    ''' </summary>
    Protected _guid As Guid = Guid.NewGuid
    ''' <summary>
    ''' The owning table is held through an ObjectReference rather than a direct field, and Table
    ''' casts its Obj back to ModelTable.
    ''' </summary>
    Protected _Table As New VelmeMex.DataTypes.ObjectReference

    Public Property guid As Guid Implements DataTypes.ISerializable.guid
        Get
            Return _guid
        End Get
        Set(Value As Guid)
            _guid = Value
        End Set
    End Property

    <Browsable(False)> Public Overridable Property Table As ModelTable
        Get
            Return CType(_Table.Obj, ModelTable)
        End Get
        Set(value As ModelTable)
            _Table.Obj = value
        End Set
    End Property


    Protected _ID As New TInteger(-1, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "ProductID", "", True, "")
    <Display(1, "", "", False, "General"), Category("General")> Public Property ID() As Integer
        Get
            Return _ID.Value
        End Get
        Set(Value As Integer)
            _ID.Value = Value
        End Set
    End Property

    Protected _Name As New TString("", True, "", , "", SchemaInfo.PropType.version1, "Name")
    <Display(1, "Model Name", "", False, "General"), Category("General")> Public Property Name() As String
        Get
            Return _Name.Value
        End Get
        Set(Value As String)
            _Name.Value = Value
        End Set
    End Property

    Protected _CatalogueNo As New TString("", True, "", , "", SchemaInfo.PropType.version1, "CatalogueNo")
    <Display(1, "Catalogue NO", "", False, "General"), Category("General")> Public Property CatalogueNo() As String
        Get
            Return _CatalogueNo.Value
        End Get
        Set(Value As String)
            _CatalogueNo.Value = Value
        End Set
    End Property


    Protected _ProductDataSheet As New TString("", True, "", , "", SchemaInfo.PropType.version1, "ProductDataSheet")
    <Display(1, "Product Data Sheet", "", False, "General"), Category("General")> Public Property ProductDataSheet() As String
        Get
            Return _ProductDataSheet.Value
        End Get
        Set(Value As String)
            _ProductDataSheet.Value = Value
        End Set
    End Property


    Public ReadOnly Property ModelURL As String
        Get
            Dim u As String = Me.ProductDataSheet
            ' Falls back to the data sheet of the table's first model when this model has none. If
            ' both are empty, the result is an empty string.
            If u = "" AndAlso Me.Table.Models.Count > 0 Then
                u = Me.Table.Models(0).ProductDataSheet
            End If
            Return u
        End Get
    End Property

    Public ReadOnly Property ModelGSearch As String
        Get
            ' Joins the manufacturer, category, model name and catalogue number with plus signs
            ' and ends with price. For example, parts A, B, C and 12 give A+B+C+12+price. The
            ' parts are inserted as they are, spaces included.
            Return String.Format("{0}+{1}+{2}+{3}+price", Me.Table.ManufacturerName, Me.Table.CategoryName, Me.Name, Me.CatalogueNo)
        End Get
    End Property

    Protected _DataSourceLink As New TString("", True, "", "Web link to the source of the data")
    ''' <summary>
    ''' Hidden from property grids, unlike the other General properties.
    ''' </summary>
    <BrowsableAttribute(False), Display(1, "", "", False, "General"), Category("General")> Public Property DataSourceLink() As String
        Get
            Return _DataSourceLink.Value
        End Get
        Set(Value As String)
            _DataSourceLink.Value = Value
        End Set
    End Property

    Public Sub New()
    End Sub

    Public Sub New(Name As String)
        ' Goes through the Name property, so the value lands in the _Name wrapper.
        Me.Name = Name
    End Sub

    Public Overridable Sub Initialize() Implements INeedsInitialization.Initialize
    End Sub
    Public Overridable Sub InitializeDefaults()
    End Sub

    ''' <summary>
    ''' The model's 3-D figures in the given render mode, sized in the length unit. A kind of model
    ''' with a 3-D shape overrides it; the base model has no figures.
    ''' </summary>
    Public Overridable Function GetModel3DFigures(doc As VectorDraw.Professional.vdObjects.vdDocument, penColor As Drawing.Color, LenUnit As Integer, RenderMode As Drawings.ViewTypes3D) As List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
        ' Returns a new empty list, so callers of the base version get a list they can iterate.
        Return New List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
    End Function

    Public Overrides Function ToString() As String
        Return Name
    End Function

End Class
