' Holds two default text settings: the folder for measurement files and the instrument name. Each
' string property reads and writes the Value of its own TString field, and the guid is new for
' each instance.
Imports VelmeMex.DataTypes

Public Class DefaultValues
    Implements VelmeMex.DataTypes.ISerializable

    Public Property guid As Guid = Guid.NewGuid Implements DataTypes.ISerializable.guid

    Private _MeasurementFilesFolder As New TString
    Public Property MeasurementFilesFolder As String
        Get
            Return Me._MeasurementFilesFolder.Value
        End Get
        Set(value As String)
            Me._MeasurementFilesFolder.Value = value
        End Set
    End Property
    Private _InstrumentName As New TString
    Public Property InstrumentName As String
        Get
            Return Me._InstrumentName.Value
        End Get
        Set(value As String)
            Me._InstrumentName.Value = value
        End Set
    End Property

End Class
