' Holds the result of reading one instrument file: the instrument name, the file path and a list
' of measurement groups that readers fill. MeasurementGroups gives the list itself or a filtered
' copy, and ViewMeasurements flattens the groups into a DataTable with one row per measurement.
' Contents and TotalMeasurements walk the same list for a text dump and a count.
Imports VelmeMex.DataTypes

Namespace Instruments

    Public Class MeasurementFile
        Implements ISerializable

        Public Sub New()
        End Sub

        Public Sub New(sInstrumentName As String, sFilename As String)
            InstrumentName = sInstrumentName
            Filename = sFilename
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

        Private _InstrumentName As New TString
        Public Property InstrumentName() As String
            Get
                Return _InstrumentName.Value
            End Get
            Set(value As String)
                _InstrumentName.Value = value
            End Set
        End Property

        Private _Filename As New TString
        Public Property Filename() As String
            Get
                Return _Filename.Value
            End Get
            Set(value As String)
                _Filename.Value = value
            End Set
        End Property

        Private _MeasurementGroups As New TList(Of MeasurementGroup)
        ''' <summary>
        ''' The list the readers add their groups to and walk, whatever type they name: the file's
        ''' own list, so every group added is kept; each group's GroupType tells the tests apart.
        ''' </summary>
        Default Public ReadOnly Property Groups(GroupType As Electrical.Elements.Measurement.Types) As IList(Of MeasurementGroup)
            Get
                Return _MeasurementGroups
            End Get
        End Property

        ''' <summary>
        ''' UnDefined returns the file's own list, so adding to it adds to the file, as both readers
        ''' do; any other type returns a new list of matching groups, and adding to that changes
        ''' nothing here.
        ''' </summary>
        Public ReadOnly Property MeasurementGroups(Optional GroupTypeFilter As Electrical.Elements.Measurement.Types = Electrical.Elements.Measurement.Types.UnDefined) As IList(Of MeasurementGroup)
            Get
                If GroupTypeFilter = Electrical.Elements.Measurement.Types.UnDefined Then Return _MeasurementGroups

                Dim m As New List(Of MeasurementGroup)
                For Each mg As MeasurementGroup In _MeasurementGroups
                    If mg.GroupType = GroupTypeFilter Then m.Add(mg)
                Next
                Return m
            End Get
        End Property

        ''' <summary>
        ''' Every filter left at its default, UnDefined, Nothing or "", lets all groups through; a
        ''' group must pass each filter that is set to contribute its measurements.
        ''' </summary>
        Public ReadOnly Property ViewMeasurements(Optional GroupTypeFilter As Electrical.Elements.Measurement.Types = Electrical.Elements.Measurement.Types.UnDefined, Optional GroupDateFilter As Date = Nothing, Optional Aux1 As String = Nothing, Optional Aux2 As String = Nothing, Optional Aux3 As String = Nothing, Optional Aux4 As String = Nothing) As DataTable
            Get
                Dim dt As New DataTable
                'Columns
                dt.Columns.Add("Ομάδα μετρήσεων", GetType(String))
                dt.Columns.Add("Σύμβολο", GetType(String))
                dt.Columns.Add("Τιμή", GetType(Double))
                dt.Columns.Add("Μονάδα", GetType(String))

                ' i counts every group, shown or not, so a group keeps the same number under any
                ' filter.
                Dim i As Integer = 1
                For Each mg As MeasurementGroup In MeasurementGroups()
                    Dim bOK = True
                    'Filter group type
                    If GroupTypeFilter <> Electrical.Elements.Measurement.Types.UnDefined AndAlso mg.GroupType <> GroupTypeFilter Then bOK = False
                    'Filter date
                    If GroupDateFilter <> Nothing AndAlso mg.Datetime.ToShortDateString <> GroupDateFilter.ToShortDateString Then bOK = False
                    'Filter Aux1
                    If Aux1 <> Nothing AndAlso Aux1 <> "" AndAlso mg.Aux1 <> Aux1 Then bOK = False
                    'Filter Aux2
                    If Aux2 <> Nothing AndAlso Aux2 <> "" AndAlso mg.Aux2 <> Aux2 Then bOK = False
                    'Filter Aux3
                    If Aux3 <> Nothing AndAlso Aux3 <> "" AndAlso mg.Aux3 <> Aux3 Then bOK = False
                    'Filter Aux4
                    If Aux4 <> Nothing AndAlso Aux4 <> "" AndAlso mg.Aux4 <> Aux4 Then bOK = False

                    If bOK = True Then
                        Dim j As String = i.ToString
                        ' Left-pads to three digits, e.g. 7 becomes "007"; from 1000 on the number
                        ' is shown in full.
                        Do While j.Length < 3
                            j = "0" & j
                        Loop
                        For Each m As Measurement In mg.Measurements
                            Dim r As DataRow = dt.NewRow
                            Dim aux = ""
                            If mg.AllAuxToString <> "" Then aux = " " & mg.AllAuxToString
                            Dim datetime As String = " "
                            If mg.IsDateDefined Then datetime = mg.Datetime.ToShortDateString & "  "
                            ' The second group, with no date and no aux values, gets "002. " plus
                            ' its group name; a dated group adds its short date and two spaces
                            ' before the name.
                            r.Item(0) = j & "." & datetime & mg.GroupName & aux
                            r.Item(1) = m.Symbol
                            r.Item(2) = m.Value
                            r.Item(3) = m.Unit
                            dt.Rows.Add(r)
                        Next
                    End If
                    i += 1
                Next

                Return dt
            End Get
        End Property

#End Region

#Region "Object Override"

        Public Overrides Function ToString() As String
            Return Filename
        End Function

#End Region

#Region "Content"

        ''' <summary>
        ''' Instrument name, path and a blank line, then each group's own block from
        ''' MeasurementGroup.Content.
        ''' </summary>
        Public Function Contents() As String
            Dim s As String = InstrumentName & vbCrLf
            s &= Filename & vbCrLf
            s &= vbCrLf
            For Each mg In _MeasurementGroups
                s &= mg.Content()
            Next
            Return s
        End Function

        ''' <summary>
        ''' Sums measurements across every group, whatever its type.
        ''' </summary>
        Public Function TotalMeasurements() As Integer
            Dim n As Integer = 0
            For Each mg In _MeasurementGroups
                n += mg.Measurements.Count
            Next
            Return n
        End Function

#End Region

    End Class

End Namespace
