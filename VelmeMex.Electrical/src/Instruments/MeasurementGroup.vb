' Holds one group of readings taken in one test: its type, an optional date, four free auxiliary
' texts, optional raw text and the list of Measurement objects. The type drives GroupName and type
' filtering in MeasurementFile, the date and aux texts feed its other filters and row labels, and
' Content renders the group for MeasurementFile.Contents.
Imports VelmeMex.DataTypes
Imports VelmeMex.Electrical.Elements
Imports VelmeMex.FileSystem

Namespace Instruments

    Public Class MeasurementGroup
        Implements ISerializable

        Public Sub New()
        End Sub

        ''' <summary>
        ''' RawData defaults to ""; the G3 reader passes only the type.
        ''' </summary>
        Public Sub New(pGroupType As Elements.Measurement.Types, Optional sRawData As String = "")
            GroupType = pGroupType
            RawData = sRawData
        End Sub

#Region "ISerializable"

        Private _GUID As Guid = System.Guid.NewGuid
        Public Property guid As System.Guid Implements ISerializable.guid
            Get
                Return _GUID
            End Get
            Set(value As System.Guid)
                _GUID = value
            End Set
        End Property

#End Region

#Region "Properties"

        ''' <summary>
        ''' The type is stored as an integer and converted to and from the Measurement.Types enum.
        ''' </summary>
        Private _GroupType As New TInteger
        Public Property GroupType() As Elements.Measurement.Types
            Get
                Return _GroupType.Value
            End Get
            Set(value As Elements.Measurement.Types)
                _GroupType.Value = value
            End Set
        End Property

        Private _Datetime As New TDate
        Public Property Datetime() As DateTime
            Get
                Return _Datetime.Value
            End Get
            Set(value As DateTime)
                _Datetime.Value = value
            End Set
        End Property
        ''' <summary>
        ''' False only when the stored date falls on the same day as Date.MinValue, the default of a
        ''' .NET Date; any other day counts as defined, whatever the time.
        ''' </summary>
        Public ReadOnly Property IsDateDefined() As Boolean
            Get
                If Datetime.ToShortDateString <> Date.MinValue.ToShortDateString Then Return True
                Return False
            End Get
        End Property

        Private _Aux1 As New TString
        Public Property Aux1() As String
            Get
                Return _Aux1.Value
            End Get
            Set(value As String)
                _Aux1.Value = value
            End Set
        End Property

        Private _Aux2 As New TString
        Public Property Aux2() As String
            Get
                Return _Aux2.Value
            End Get
            Set(value As String)
                _Aux2.Value = value
            End Set
        End Property

        Private _Aux3 As New TString
        Public Property Aux3() As String
            Get
                Return _Aux3.Value
            End Get
            Set(value As String)
                _Aux3.Value = value
            End Set
        End Property

        Private _Aux4 As New TString
        Public Property Aux4() As String
            Get
                Return _Aux4.Value
            End Get
            Set(value As String)
                _Aux4.Value = value
            End Set
        End Property
        ''' <summary>
        ''' Empty only when all four are empty; otherwise all four appear with separators, so Aux1
        ''' "A" alone gives " [ A |  |  |  ] ".
        ''' </summary>
        Public ReadOnly Property AllAuxToString() As String
            Get
                If Aux1 = "" AndAlso Aux2 = "" AndAlso Aux3 = "" AndAlso Aux4 = "" Then Return ""
                Return String.Format(" [ {0} | {1} | {2} | {3} ] ", Aux1, Aux2, Aux3, Aux4)
            End Get
        End Property

        ''' <summary>
        ''' Uses the name TypeName gives for the type, which ViewMeasurements puts in each row
        ''' label.
        ''' </summary>
        Public ReadOnly Property GroupName() As String
            Get
                Return Elements.Measurement.TypeName(GroupType)
            End Get
        End Property

        Private _Measurements As New TList(Of Measurement)
        ''' <summary>
        ''' Returns the group's own list, so readers add readings to it directly.
        ''' </summary>
        Public ReadOnly Property Measurements() As TList(Of Measurement)
            Get
                Return _Measurements
            End Get
        End Property

        Private _RawData As New TString
        Public Property RawData() As String
            Get
                Return _RawData.Value
            End Get
            Set(value As String)
                _RawData.Value = value
            End Set
        End Property

#End Region

#Region "Object Override"

        Public Overrides Function ToString() As String
            Return GroupType.ToString
        End Function

#End Region

#Region "Content"

        ''' <summary>
        ''' Type name, a dashed rule, one line per reading from Measurement.ToString, then a blank
        ''' line that separates groups in MeasurementFile.Contents.
        ''' </summary>
        Public Function Content() As String
            Dim s As String = GroupType.ToString & vbCrLf
            s &= "---------------------------------------------" & vbCrLf
            For Each m As Measurement In Measurements
                s &= m.ToString & vbCrLf
            Next
            s &= vbCrLf
            Return s
        End Function

#End Region

    End Class

End Namespace
