' A thermal bridge entry in a library, holding a code, name, Ψ value, category, image file,
' comments and a Horizontal/Vertical type, each stored in a typed wrapper that its property
' unwraps. Entries can be copied, converted to the building model's thermal bridge through a
' widening conversion, and drawn as a thumbnail from a DWG block. SetType fills Type by walking up
' the category chain, so Category must be set before it is called.
Imports System.Drawing
Imports VelmeMex.DataTypes
Imports VelmeMex.Models

Namespace Libraries
Public Class ThermalBridge
    Implements ISerializable
    Implements IHasResources

#Region "Initialization/Destruction"

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Values go through the properties into their wrappers; the default name is replaced and a
    ''' fresh guid is still created.
    ''' </summary>
    Public Sub New(code As String, name As String, Psi As Decimal)

        With Me
            .Code = code
            .Name = name
            .Psi = Psi
        End With

    End Sub

    ''' <summary>
    ''' Every value but guid is carried over, so the copy gets its own new guid and is a distinct
    ''' entry that shares the same Category object.
    ''' </summary>
    Public Function Copy() As ThermalBridge

        Return New ThermalBridge(Code, Name, Psi) With {.ImageFile = ImageFile,
                                                         .Category = Category,
                                                         .Comments = Comments,
                                                         .Type = Type}

    End Function

#Region "Resources"

    Public ReadOnly Property ResourceFile As String Implements IHasResources.ResourceFile
        Get
            Return "Architectural.Elements.ThermalBridge"
        End Get
    End Property

#End Region

#End Region

#Region "Properties"

    ''' <summary>
    ''' Each instance gets a new guid when created, and the setter lets a stored identity be
    ''' restored over it.
    ''' </summary>
    Private _guid As Guid = Guid.NewGuid
    Public Property guid As Guid Implements ISerializable.guid
        Get
            Return _guid
        End Get
        Set(ByVal Value As Guid)
            _guid = Value
        End Set
    End Property

    Private _Category As New ObjectReference
    ''' <summary>
    ''' Category to which this thermalbridge(material) belongs
    ''' </summary>
    Public Property Category As Category
        Get
            Return _Category.Obj
        End Get
        Set(ByVal Value As Category)
            _Category.Obj = Value
        End Set
    End Property

    Private _Code As New TString("")
    Public Property Code As String
        Get
            Return _Code.Value
        End Get
        Set(value As String)
            _Code.Value = value
        End Set
    End Property

    Public ReadOnly Property CodePsi As String
        Get
            ' Psi is formatted with the Ψ wrapper's schema format and followed by its unit text;
            ' if that format is N3, code W1 with Psi 0.1 gives "W1 Ψ=0.100 " and then the unit.
            Return Code & " Ψ=" & Psi.ToString(_Psi.SchemaInfo.Format) & " " & _Psi.UnitText
        End Get
    End Property

    Private _Name As New TString("Thermal bridge name")
    Public Property Name As String
        Get
            Return _Name.Value
        End Get
        Set(value As String)
            _Name.Value = value
        End Set
    End Property

    Public ReadOnly Property RootCategory As Category
        Get
            ' With no category the result is Nothing, and a category without a parent is its own
            ' root.
            Dim c As Category = Category
            If c Is Nothing Then Return c
            While c.Parent IsNot Nothing
                c = c.Parent
            End While
            Return c
        End Get
    End Property

    Private _Psi As New TDoubleU(0.01, 1401,
                                 "Ψ", "N3", -100, 100, 0.01)
    Public Property Psi As Decimal
        Get
            ' The wrapper's value is converted to Decimal here, and the setter converts it back.
            Dim d As Decimal = _Psi.Value
            Return d
        End Get
        Set(value As Decimal)
            _Psi.Value = value
        End Set
    End Property

    Private _ImageFile As New TString("", True, "Bitmap")
    Public Property ImageFile As String
        Get
            Return _ImageFile.Value
        End Get
        Set(value As String)
            _ImageFile.Value = value
        End Set
    End Property

    Private _Comments As New TString("")
    Public Property Comments As String
        Get
            Return _Comments.Value
        End Get
        Set(value As String)
            _Comments.Value = value
        End Set
    End Property

    Private _Type As New TString("")
    ''' <summary>
    ''' Can be "Horizontal" or "Vertical". Concept used for arranging elements in catalog
    ''' </summary>
    Public Property Type As String
        Get
            Return _Type.Value
        End Get
        Set(value As String)
            _Type.Value = value
        End Set
    End Property

#End Region

#Region "Conversion"

    ''' <summary>
    ''' The library bridge as a bridge of the building model (an opening type's sides, top and
    ''' base): its code, its name as the library name and its Ψ. The model bridge gets its lines
    ''' where it is placed.
    ''' </summary>
    Public Shared Widening Operator CType(b As ThermalBridge) As Elements.ThermalBridge
        ' A Nothing entry converts to Nothing instead of throwing.
        If b Is Nothing Then Return Nothing
        ' Only code, Ψ and the name (as LibName) are passed on; category, image, comments and type
        ' are not.
        Return New Elements.ThermalBridge() With {.Code = b.Code, .LibName = b.Name, .Psi = b.Psi}
    End Operator

#End Region

#Region "Image generation"

    ''' <summary>
    ''' Default indexed property: it renders this entry's DWG block into doc at 150×150 unless
    ''' another size is given.
    ''' </summary>
    Default Public ReadOnly Property Thumbnail(doc As VectorDraw.Professional.vdObjects.vdDocument, Optional ByVal width As Integer = 150,
                                               Optional ByVal height As Integer = 150) As Image
        Get
            Return vdUtil.Documents.DrawingFileToImage(doc, BlockFullPath(ImageFile), Nothing, width, height, False, False)
        End Get
    End Property

    Private Function BlockFullPath(filename As String) As String
        Dim f As String = filename
        ' The extension test ignores case, so "TB1" becomes "TB1.dwg" while "TB1.DWG" is kept as
        ' it is.
        If Not f.ToLowerInvariant.EndsWith(".dwg") Then f &= ".dwg"
        ' The block is looked up by the application under Blocks\ThermalBridges rather than by an
        ' absolute path.
        f = Applications.Application.Current.GetFile(String.Format("Blocks\ThermalBridges\{0}", f))
        Return f
    End Function

#End Region

#Region "Horizontal/Vertical"
    Private Function GetBType(name As String) As String
        ' "vertical" is tested first, so a name holding both words gives Vertical; matching
        ' ignores case and works anywhere in the name.
        If name.ToLowerInvariant.Contains("vertical") Then
            Return "Vertical"
        ElseIf name.ToLowerInvariant.Contains("horizontal") Then
            Return "Horizontal"
        Else
            Return String.Empty
        End If
    End Function

    Public Sub SetType()
        Dim c As Category = Category
        ' The walk stops at the nearest category whose English name mentions either word; for a
        ' category "Doors" under "Vertical joints" it reaches the parent and gives Vertical.
        While c IsNot Nothing AndAlso GetBType(c.Name_English) = String.Empty
            c = c.Parent
        End While
        ' When no category in the chain matches, Type keeps its current value rather than being
        ' cleared.
        If c IsNot Nothing Then Type = GetBType(c.Name_English)
    End Sub

#End Region

End Class
End Namespace
