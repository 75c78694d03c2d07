' Binds a PictureBox to an image source: either a DataRow column holding a string, or an object
' property typed exactly Image or String. Setting Datasource copies the items and calls Update,
' which shows the image from the last item. String values are turned into images by
' Utils.GetImage. The binding names come from the control's Tag in the constructor, and IsBound
' needs both of them to be non-empty.
Imports System.Reflection
Imports System.Windows.Forms
Imports VelmeMex.Imaging
Imports VelmeMex.Reflection
Imports VelmeMex.WindowsForms.XControls
Public Class XPicture
    Inherits XControl
    Implements IBoundable

    Public Overrides ReadOnly Property Control As Control
        Get
            Return _Picture
        End Get
    End Property

    Private _Picture As PictureBox

    Public Sub New(PictureBox As PictureBox)
        _Picture = PictureBox
        Util.SetPropertiesFromTag(PictureBox.Tag, _ObjectName, _PropertyName, -1, "", "")
    End Sub

    Private _DataObjects As List(Of Object)
    Public Overloads Property Datasource As Object Implements XControls.IBoundable.Datasource
        Get
            Return _DataObjects
        End Get
        Set(Value As Object)
            If _DataObjects Is Nothing Then _DataObjects = New List(Of Object)
            _DataObjects.Clear()
            If TypeOf Value Is IList Then
                For Each Obj In DirectCast(Value, IList)
                    _DataObjects.Add(Obj)
                Next
            Else
                _DataObjects.Add(Value)
            End If
            ' Unlike the numeric wrapper, no range or format settings are applied; the image is
            ' shown straight away.
            Update()
        End Set
    End Property

    Public Sub Update() Implements IBoundable.Update
        ' With no items, the current image is kept.
        If _DataObjects Is Nothing OrElse _DataObjects.Count = 0 Then Return
        ' here, datasource is set automaticly using setdatasource after setting the property
        ' like name or property name in the Designer
        If TypeOf _DataObjects(0) Is DataRow Then
            ' Deleted and detached rows are skipped, and the current image stays.
            If DirectCast(_DataObjects(_DataObjects.Count - 1), DataRow).RowState <> DataRowState.Deleted AndAlso
   DirectCast(_DataObjects(_DataObjects.Count - 1), DataRow).RowState <> DataRowState.Detached Then
                ' Any failure clears the image rather than leaving the old one. This includes a
                ' missing column or an image that cannot be loaded.
                Try
                    _Picture.Image = Utils.GetImage(DirectCast(_DataObjects(_DataObjects.Count - 1), DataRow)(_PropertyName).ToString)
                Catch ex As Exception
                    _Picture.Image = Nothing
                End Try
            End If
        Else
            Dim propInfo As PropertyInfo
            ' newObject starts as the item itself and receives the object that owns the final
            ' property in the path.
            Dim newObject As Object = _DataObjects(_DataObjects.Count - 1)
            propInfo = PropertiesUtil.GetPropertyInfoFromPath(_DataObjects(_DataObjects.Count - 1), _PropertyName, newObject)
            If propInfo IsNot Nothing Then
                Dim value As Object = propInfo.GetValue(newObject, Nothing)
                ' The declared type must match exactly. A property declared as a subtype of Image,
                ' or as any other type, leaves the image unchanged.
                If propInfo.PropertyType Is GetType(Image) Then
                    _Picture.Image = DirectCast(value, Image)
                ElseIf propInfo.PropertyType Is GetType(String) Then
                    ' A Nothing string clears the image.
                    _Picture.Image = If(value Is Nothing, Nothing, Utils.GetImage(value.ToString))
                End If
            Else
                ' A path that does not resolve shows this message and keeps the current image.
                MsgBox("Control: '" & _Picture.Name & "'" & Environment.NewLine &
                       "Property: '" & _PropertyName & "' not found for: '" & _ObjectName & "'", MsgBoxStyle.Critical)
            End If
        End If
    End Sub

    Public ReadOnly Property ObjectName As String Implements XControls.IBoundable.ObjectName
        Get
            Return _ObjectName
        End Get
    End Property

    Public ReadOnly Property PropertyName As String
        Get
            Return _PropertyName
        End Get
    End Property

    Public ReadOnly Property IsBound As Boolean Implements XControls.IBoundable.IsBound
        Get
            Return _PropertyName <> "" And _ObjectName <> ""
        End Get
    End Property


#Region "Translations"
    Private _ObjectName As String
    Private _PropertyName As String
#End Region

    Public Overrides Function ToString() As String
        ' Only the object name is shown, not the property name.
        Return _Picture.Name & " (" & ObjectName & ")"
    End Function


    Public Overrides Sub UpdateAfterUndoOrRedo()
        ' Reloads the image, because undo or redo can change the bound value.
        Update()
    End Sub
End Class
