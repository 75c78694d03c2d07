' Holds a form's key, size and position so they can be stored and restored, with a Guid identity
' required by ISerializable. Key, width and height live in TString and TInteger wrappers but are
' read and written as plain values. The Form constructor captures these from a live window.
Imports VelmeMex.DataTypes

Namespace Applications.WindowsForms
Public Class FormSettings
    Implements ISerializable

    ''' <summary>
    ''' Each instance gets a fresh Guid, which the setter can replace, for example with a stored
    ''' identity.
    ''' </summary>
    Private _guid As Guid = Guid.NewGuid
    Private _Key As New TString
    Private _Width As New TInteger
    Private _Height As New TInteger
    Private _Location As New Geometry.Point


    Public Sub New()

    End Sub

    Public Sub New(Key As String, Width As Integer, Height As Integer, Position As Geometry.Point)
        Me.Key = Key
        Me.Width = Width
        Me.Height = Height
        Me.Location = Position
    End Sub


    Public Sub New(f As Form)
        ' The form's Name becomes the key, so settings are matched to forms by name.
        Key = f.Name
        Width = f.Width
        Height = f.Height
        ' The Drawing location is copied coordinate by coordinate into a Geometry.Point.
        Location = New Geometry.Point(f.Location.X, f.Location.Y)
    End Sub

    Public Property guid As Guid Implements ISerializable.guid
        Get
            Return _guid
        End Get
        Set(value As Guid)
            _guid = value
        End Set
    End Property
    Public Property Key As String
        Get
            Return _Key.Value
        End Get
        Set(value As String)
            _Key.Value = value
        End Set
    End Property
    Public Property Width As Integer
        Get
            Return _Width.Value
        End Get
        Set(value As Integer)
            _Width.Value = value
        End Set
    End Property
    Public Property Height As Integer
        Get
            Return _Height.Value
        End Get
        Set(value As Integer)
            _Height.Value = value
        End Set
    End Property
    Public Property Location As Geometry.Point
        Get
            Return _Location
        End Get
        Set(value As Geometry.Point)
            _Location = value
        End Set
    End Property
End Class
End Namespace
