' Reads an XML export from a Metrel MI 3152 instrument into a MeasurementFile. ReadFile drives the
' work: GetMeasurements loads the document and hands each top-level child to GetMeasurementGroup,
' which picks a group type from the child's MeasurementName text and reads fields through
' GetValue, GetDate and GetString. SanitizeSymbols then renames some symbols in place, and
' Measurements exposes whatever ReadFile last assigned.
Imports System.Xml
Imports VelmeMex.DataTypes
Namespace Instruments
Public Class Metrel_MI_3152_XML_FileReader
    Implements IFileReader
    ''' <summary>
    ''' Set only by ReadFile. It is Nothing before the first call and keeps its earlier value if
    ''' GetMeasurements throws.
    ''' </summary>
    Private _Measurement As MeasurementFile


    Public ReadOnly Property Measurements As MeasurementFile Implements IFileReader.Measurements
        Get
            Return _Measurement
        End Get
    End Property

    Public Function ReadFile(filename As String) As ReadFileResult Implements IFileReader.ReadFile
        ' Any exception from loading, parsing or renaming is reported as Failed. If
        ' SanitizeSymbols is the one that throws, _Measurement has already been replaced.
        Try
            _Measurement = GetMeasurements(filename)
            ' This edits the groups of _Measurement in place, so it must run after the assignment.
            ' For example, the "Uc" symbol set by the RCD Uc branch becomes "Ut" here.
            SanitizeSymbols(_Measurement)
        Catch ex As Exception
            Return ReadFileResult.Failed
        End Try
        Return ReadFileResult.OK
    End Function


    Public Shared Function GetMeasurements(filename As String) As MeasurementFile
        Dim res As New MeasurementFile("Metrel_MI-3152", filename)
        Dim doc As XmlDocument = New XmlDocument()
        doc.Load(filename)

        ' Each direct child of the root is one exported measurement. A non-element child, such as
        ' an XML comment, fails the XmlElement cast and ends as Failed in ReadFile.
        For Each x As XmlElement In doc.DocumentElement
            Dim mgr = GetMeasurementGroup(x)
            ' Unrecognised measurement names give Nothing and are skipped, so a file with no known
            ' names yields an empty result rather than an error.
            If mgr IsNot Nothing Then
                ' Every group goes under the None key whatever its own GroupType.
                res(Elements.Measurement.Types.None).Add(mgr)
            End If
        Next

        Return res

    End Function

    ''' <summary>
    ''' Takes the first child whose tag matches ignoring case, strips comparison signs and unit
    ''' words, and parses the rest with the invariant culture. A missing or blank child gives 0, and
    ''' so does unparsable text, because TryParse leaves res at 0.
    ''' </summary>
    Private Shared Function GetValue(ExportNode As XmlElement, ChildNodeName As String) As Double
        Dim ChildNodeValue As String = ""

        For Each x As XmlElement In ExportNode.ChildNodes
            If x.Name.ToLowerInvariant = ChildNodeName.ToLowerInvariant Then
                ChildNodeValue = x.InnerText
                Exit For
            End If
        Next

        If ChildNodeValue.Trim = "" Then Return 0

        ' Longer units are removed before shorter ones, so "mA" is not left as "m". For example,
        ' "<0.30 MOhm" becomes "0.30 ", which NumberStyles.Any reads as 0.30.
        ChildNodeValue = Replace(ChildNodeValue, ">", "")
        ChildNodeValue = Replace(ChildNodeValue, "<", "")
        ChildNodeValue = Replace(ChildNodeValue, "mA", "")
        ChildNodeValue = Replace(ChildNodeValue, "ms", "")
        ChildNodeValue = Replace(ChildNodeValue, "V", "")
        ChildNodeValue = Replace(ChildNodeValue, "MOhm", "")
        ChildNodeValue = Replace(ChildNodeValue, "Ohm", "")
        ChildNodeValue = Replace(ChildNodeValue, "s", "")
        ChildNodeValue = Replace(ChildNodeValue, "A", "")
        ChildNodeValue = Replace(ChildNodeValue, "Percent", "")

        Dim res As Double = 0
        Double.TryParse(ChildNodeValue, Globalization.NumberStyles.Any, System.Globalization.CultureInfo.InvariantCulture, res)

        Return res

    End Function

    ''' <summary>
    ''' Builds a fixed set of measurements for each known MeasurementName. Any other name, including
    ''' a missing one, returns Nothing before RawData and the Aux fields are filled.
    ''' </summary>
    Private Shared Function GetMeasurementGroup(ExportNode As XmlElement) As MeasurementGroup
        Dim res As New MeasurementGroup

        Dim MGroupName As String = ""
        For Each x As XmlElement In ExportNode.ChildNodes
            If x.Name.ToLowerInvariant = "measurementname" Then
                MGroupName = x.InnerText
                Exit For
            End If
        Next

        Select Case MGroupName.ToLowerInvariant

            Case "r iso"
                res.GroupType = Elements.Measurement.Types.Riso
                Dim m As New Measurement("R", GetValue(ExportNode, "R_R_ISO"), "MOhm") : res.Measurements.Add(m)
                ' The test time is a fixed 5 s, not a value read from the export.
                m = New Measurement("tt", 5, "s") : res.Measurements.Add(m)
                m = New Measurement("Ut", GetValue(ExportNode, "R_Um"), "V") : res.Measurements.Add(m)

            Case "continuity"
                res.GroupType = Elements.Measurement.Types.Continuity
                Dim m As New Measurement("R", GetValue(ExportNode, "R_R_cont"), "Ohm") : res.Measurements.Add(m)

            Case "rcd auto"
                res.GroupType = Elements.Measurement.Types.RCD_AUTO
                Dim m As New Measurement("Idn", GetValue(ExportNode, "P_I_dN"), "mA") : res.Measurements.Add(m)
                m = New Measurement("Id", GetValue(ExportNode, "R_Id_P"), "mA") : res.Measurements.Add(m)
                m = New Measurement("Ut", GetValue(ExportNode, "R_Uc"), "V") : res.Measurements.Add(m)
                m = New Measurement("T", GetValue(ExportNode, "R_tIdN_x1_P"), "ms") : res.Measurements.Add(m)

            Case "rcd t"
                res.GroupType = Elements.Measurement.Types.RCD_trip_time
                Dim m As New Measurement("Idn", GetValue(ExportNode, "P_I_dN"), "mA") : res.Measurements.Add(m)
                ' Id is derived, not read: the rated current times the multiplier. For example,
                ' IdN 30 and a multiplier of 0.5 give Id 15 mA. A missing child makes GetValue
                ' return 0, so Id becomes 0.
                Dim idn = GetValue(ExportNode, "P_I_dN")
                Dim Mult = GetValue(ExportNode, "P_x_IdN")
                Dim id = Mult * idn
                m = New Measurement("Id", id, "mA") : res.Measurements.Add(m)
                m = New Measurement("Ut", GetValue(ExportNode, "R_Uc"), "V") : res.Measurements.Add(m)
                m = New Measurement("T", GetValue(ExportNode, "R_t_dN"), "ms") : res.Measurements.Add(m)

            Case "rcd i"
                res.GroupType = Elements.Measurement.Types.RCD_trip_current
                Dim m As New Measurement("Idn", GetValue(ExportNode, "P_I_dN"), "mA") : res.Measurements.Add(m)
                m = New Measurement("I", GetValue(ExportNode, "R_Id"), "mA") : res.Measurements.Add(m)
                m = New Measurement("tI", GetValue(ExportNode, "R_t_Id"), "ms") : res.Measurements.Add(m)
                m = New Measurement("Uci", GetValue(ExportNode, "R_Uc_Id"), "V") : res.Measurements.Add(m)

            Case "rcd uc"
                res.GroupType = Elements.Measurement.Types.RCD_Uc
                Dim m As New Measurement("Idn", GetValue(ExportNode, "P_I_dN"), "mA") : res.Measurements.Add(m)
                m = New Measurement("Uc", GetValue(ExportNode, "R_Uc"), "V") : res.Measurements.Add(m)
            Case "auto tn (rcd)"
                res.GroupType = Elements.Measurement.Types.ZLoop
                Dim m As New Measurement("Z", GetValue(ExportNode, "R_ZLPE_Auto"), "Ohm") : res.Measurements.Add(m)
                m = New Measurement("Ik", GetValue(ExportNode, "R_IPSC_LPE_AUTO"), "A") : res.Measurements.Add(m)

            Case Else
                Return Nothing

        End Select

        res.RawData = ExportNode.OuterXml

        res.Datetime = GetDate(ExportNode, "P_DateTime")
        res.Aux1 = GetString(ExportNode, "StructurePath")
        res.Aux2 = GetString(ExportNode, "MeasurementName")
        res.Aux3 = GetString(ExportNode, "InstrumentName")
        res.Aux4 = GetString(ExportNode, "Serial")

        Return res

    End Function
    ''' <summary>
    ''' Tries the current culture first, then el-GR formats. If neither parses, including when the
    ''' child is missing, the default Date value is returned.
    ''' </summary>
    Private Shared Function GetDate(ExportNode As XmlElement, ChildNodeName As String) As Date
        Dim ChildNodeValue As String = ""

        For Each x As XmlElement In ExportNode.ChildNodes
            If x.Name.ToLowerInvariant = ChildNodeName.ToLowerInvariant Then
                ChildNodeValue = x.InnerText
                Exit For
            End If
        Next

        Dim res As Date
        If Date.TryParse(ChildNodeValue, res) Then Return res
        If Date.TryParse(ChildNodeValue, New System.Globalization.CultureInfo("el-GR"), System.Globalization.DateTimeStyles.None, res) Then Return res

        Return res
    End Function
    ''' <summary>
    ''' Returns the inner text of the first child whose tag matches ignoring case, or an empty
    ''' string when none does.
    ''' </summary>
    Private Shared Function GetString(ExportNode As XmlElement, ChildNodeName As String) As String
        For Each x As XmlElement In ExportNode.ChildNodes
            If x.Name.ToLowerInvariant = ChildNodeName.ToLowerInvariant Then
                Return x.InnerText
            End If
        Next
        Return ""
    End Function


    ''' <summary>
    ''' Matches symbols exactly and case-sensitively, leaving unlisted ones unchanged. It walks only
    ''' the None list, which is where GetMeasurements puts every group.
    ''' </summary>
    Private Sub SanitizeSymbols(mfile As MeasurementFile)
        For Each mg In mfile(Elements.Measurement.Types.None)
            For Each m In mg.Measurements
                Select Case m.Symbol
                    Case "Repe"
                        m.Symbol = "R"
                    Case "Uiso"
                        m.Symbol = "Ut"
                    Case "Isc"
                        m.Symbol = "Ik"
                    Case "Uc"
                        m.Symbol = "Ut"
                    Case "tAx10°"
                        m.Symbol = "t"
                End Select
            Next

        Next
    End Sub

End Class
End Namespace
