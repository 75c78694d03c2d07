''' <summary>
''' Renames of serialized types and fields shared by all programs, so that files written before a
''' rename still load. Each program adds its own type renames through
''' Application.GetAppSpecificTypeNameReplacements.
''' </summary>
Public Class TypeMigrations

    ''' <summary>
    ''' Key: full type name as stored in older files; value: the current full type name. Keys carry
    ''' the "VelmeMex." prefix. A type of the shared parts that is renamed or moved adds its old
    ''' name here.
    ''' </summary>
    Public Shared ReadOnly Property AllMigrations As Dictionary(Of String, String)
        Get
            ' A new dictionary on each call, since callers merge into it.
            Return New Dictionary(Of String, String)(_typeMigrations)
        End Get
    End Property

    Private Shared ReadOnly _typeMigrations As New Dictionary(Of String, String)

    ''' <summary>
    ''' Key: the start of a stored type name (a namespace that was renamed); value: what replaces
    ''' it. Applied to every name that has no exact entry in <see cref="AllMigrations"/>.
    ''' </summary>
    Public Shared ReadOnly Property TypeNameReplacements As New Dictionary(Of String, String)

    ''' <summary>
    ''' Fields renamed in serialized types; the old element name is read into the new field.
    ''' </summary>
    Public Shared ReadOnly Property RenamedFields As New List(Of RenamedField) From {
        New RenamedField("VelmeMex.Architectural.Elements.Surface", "OrientationAngle", "Angle"),
        New RenamedField("VelmeMex.Architectural.Elements.Skylight", "Polyline", "ExteriorPolyline")
    }

End Class
