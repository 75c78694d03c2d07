' Describes a manufacturer with a name, an image reference, a cached Base64 copy of that image, a
' website and a tree of categories, each held in a wrapper field. The bitmap comes from the Base64
' copy when one is present, otherwise from the Image string, and UpdateBase64Images fills that
' copy. The category lookups flatten the tree through GetAllSubCategories and return the first
' match.
Imports System.Drawing
Imports VelmeMex.DataTypes
Imports VelmeMex.Imaging
Imports VelmeMex.Models
Imports VelmeMex.TSystem
Imports VelmeMex.TSystem.ComponentModel

Public Class Manufacturer
    Implements ISerializable

    ''' <summary>
    ''' Each new instance gets a fresh Guid, and the setter can replace it.
    ''' </summary>
    Protected _guid As Guid = System.Guid.NewGuid()
    Protected _Name As New TString("")
    Protected _ImageB64 As New TString("")
    Protected _Image As New TString("")
    Protected _Website As New TString("")
    Protected _Categories As New TList(Of Category)

    Public Property guid As Guid Implements VelmeMex.DataTypes.ISerializable.guid
        Get
            Return _guid
        End Get
        Set(ByVal value As Guid)
            _guid = value
        End Set
    End Property

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Goes through the property setters, so the values land in the wrapper fields; an omitted
    ''' image leaves Image empty.
    ''' </summary>
    Public Sub New(ByVal name As String, Optional ByVal image As String = "")
        Me.Name = name
        Me.Image = image
    End Sub

    Public Property Name As String
        Get
            Return _Name.Value
        End Get
        Set(ByVal value As String)
            _Name.Value = value
        End Set
    End Property

    ''' <summary>
    ''' The Base64 copy takes priority over the Image string, so once it is set, changing Image no
    ''' longer affects the bitmap until UpdateBase64Images runs again.
    ''' </summary>
    Public Property ImageBitmap As Image
        Get
            If _ImageB64.Value <> "" Then
                Return Utils.ImageFromBase64(_ImageB64.Value)
            Else
                Return Utils.GetImage(Me.Image)
            End If
        End Get
        Set(ByVal value As Image)
            _ImageB64.Value = Utils.ImageToBase64(value)
        End Set
    End Property

    Public Property Image As String
        Get
            Return _Image.Value
        End Get
        Set(ByVal value As String)
            _Image.Value = value
        End Set
    End Property

    Public Property Website As String
        Get
            Return _Website.Value
        End Get
        Set(ByVal value As String)
            _Website.Value = value
        End Set
    End Property

    Public ReadOnly Property Categories As ExtendedList(Of Category)
        Get
            Return _Categories
        End Get
    End Property

    ''' <summary>
    ''' Each top-level category is followed by whatever its own GetAllSubCategories returns, so
    ''' every parent comes before its descendants in the list.
    ''' </summary>
    Public Function GetAllSubCategories() As ExtendedList(Of Category)
        Dim lst As New ExtendedList(Of Category)
        For Each cat As Category In Categories
            lst.Add(cat)
            lst.AddRange(cat.GetAllSubCategories())
        Next
        Return lst
    End Function

    ''' <summary>
    ''' Compares the string forms of the two Guids and returns the first match in the flattened
    ''' order, or Nothing when none matches.
    ''' </summary>
    Public Function GetCategoryByGuid(ByVal g As Guid) As Category
        For Each cat As Category In GetAllSubCategories()
            If cat.guid.ToString() = g.ToString() Then
                Return cat
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' A case-insensitive name match that returns the first hit in the flattened order, or Nothing;
    ''' a Nothing argument throws on ToLowerInvariant.
    ''' </summary>
    Public Function GetCategoryByName(ByVal name As String) As Category
        For Each cat As Category In GetAllSubCategories()
            If cat.Name.ToLower.ToString = name.ToLowerInvariant Then
                Return cat
            End If
        Next
        Return Nothing
    End Function


    ''' <summary>
    ''' Rebuilds the Base64 copy from the current Image string by going through the ImageBitmap
    ''' setter.
    ''' </summary>
    Sub UpdateBase64Images()
        Me.ImageBitmap = Utils.GetImage(Me.Image)
    End Sub
End Class
