Imports VelmeMex.Drawings.Blocks
Imports VelmeMex.Drawings.Constants
Imports VectorDraw.Geometry
Imports VectorDraw.Professional.Constants
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdPrimaries
Imports VectorDraw.Professional.vdObjects
Imports VelmeMex.Applications
Imports VelmeMex.Electrical.Elements
Imports VelmeMex.Localization
Imports VelmeMex.TSystem.ComponentModel

Namespace Sketches
    ''' <summary>
    ''' Draws the voltage-drop sheet of a low-voltage panel, in the manner of ShortCircuiter: the
    ''' chain of low-voltage panels from the supply down to this panel, each with a bar of its
    ''' accumulated drop ΔU% (Pinakas.DUTotal), and next to it one bar per final circuit of the
    ''' panel with its total drop (Cable.DUtotal) against the permitted one (Cable.DUmax). A bar
    ''' over its limit is drawn red. Bar heights share one scale, so the highest drop is
    ''' MAX_BAR_HEIGHT units tall.
    ''' </summary>
    Public Class VoltageDropper
        Private Shared _Strings As LocalizedStrings

        ''' <summary>
        ''' The localized text of a key, or the key itself when the resource file is missing.
        ''' </summary>
        Public Shared Function Strings(ByVal key As String) As String
            Try
                If (_Strings Is Nothing) Then _Strings = New LocalizedStrings($"Electrical\VoltageDropper_{Application.Current.Language}")
                Return _Strings.LocalizedString(key)
            Catch ex As Exception
                Return key
            End Try
        End Function

        Private Const MAX_BAR_HEIGHT As Double = 80
        Private Const COLUMN_WIDTH As Double = 25
        Private Const BASE_Y As Double = 90
        Private Const TEXT_HEIGHT As Double = 3

        Private dc As vdDocument

        Public Sub New(ByVal doc As vdDocument)
            dc = doc
            dc.PenCapsSquare = True
        End Sub

        ''' <summary>
        ''' Clears the document and draws the sheet of the panel into it. Returns the document.
        ''' </summary>
        Public Function VoltageDropDrawingOfPanel(ByVal Pinakas As Pinakas, ByVal Project As ElectricalProject) As vdDocument
            dc.Model.Entities.RemoveAll()
            dc.Images.RemoveAll()
            Dim bl As New vdBlock

            ' The chain from the top low-voltage panel down to this panel.
            Dim chain As New List(Of Pinakas)
            For Each node As DistributionNode In Pinakas.GetParentNodes(True)
                If TypeOf node Is Pinakas AndAlso CType(node, Pinakas).NodeVoltageType = NodeTypeID.LowVoltage Then chain.Insert(0, CType(node, Pinakas))
            Next
            If chain.Count = 0 Then chain.Add(Pinakas)
            Dim circuits As List(Of Circuit) = Pinakas.AllCircuits.Where(Function(c) c.IsFinalCircuit).ToList

            ' One scale for all bars.
            Dim maxDU As Double = 0
            For Each p As Pinakas In chain
                maxDU = System.Math.Max(maxDU, p.DUTotal)
            Next
            For Each c As Circuit In circuits
                maxDU = System.Math.Max(maxDU, System.Math.Max(c.Cable.DUtotal, c.Cable.DUmax))
            Next
            If maxDU <= 0 Then maxDU = 1

            Dim x As Double = Constants.x_START
            AddTextToBlock(dc.Document, bl, $"{Strings("VoltageDrop")} ΔU% : {Pinakas.ShortName} {Pinakas.Name}", New gPoint(x, BASE_Y + MAX_BAR_HEIGHT + 30), 5, 0, Constants.LINE_COLOR, VdConstHorJust.VdTextHorLeft, VdConstVerJust.VdTextVerBaseLine, "")
            AddTextToBlock(dc.Document, bl, Strings("Switchboards"), New gPoint(x, BASE_Y + MAX_BAR_HEIGHT + 20), 4, 0, Constants.LINE_COLOR, VdConstHorJust.VdTextHorLeft, VdConstVerJust.VdTextVerBaseLine, "")

            ' Panels of the chain.
            For Each p As Pinakas In chain
                AddBar(bl, x, p.ShortName, p.DUTotal, Double.NaN, maxDU, p Is Pinakas)
                x += COLUMN_WIDTH
            Next

            ' Final circuits of the panel.
            x += COLUMN_WIDTH
            AddTextToBlock(dc.Document, bl, Strings("Circuits"), New gPoint(x, BASE_Y + MAX_BAR_HEIGHT + 20), 4, 0, Constants.LINE_COLOR, VdConstHorJust.VdTextHorLeft, VdConstVerJust.VdTextVerBaseLine, "")
            For Each c As Circuit In circuits
                AddBar(bl, x, c.SingleLineNoFinal, c.Cable.DUtotal, c.Cable.DUmax, maxDU, False)
                x += COLUMN_WIDTH
            Next

            ' Common base line of the bars.
            AddLineToBlock(dc.Document, bl, Constants.LINE_COLOR, 0, New gPoint(Constants.x_START - 10, BASE_Y), New gPoint(x, BASE_Y), LineTypes.Phantom)

            bl.Name = "VoltageDropBlock"
            AddBlockAndInsert(dc.Document, bl, New gPoint(0, 0), 0, 1, Nothing, "", Nothing)
            Return dc.Document
        End Function

        ''' <summary>
        ''' One bar at x: its height is du on the common scale, with du% written above it and the
        ''' caption below. With a limit (not NaN) a dashed mark shows the limit and a bar over it
        ''' is red; the panel of the sheet is red as in the short-circuit sheet.
        ''' </summary>
        Private Sub AddBar(bl As vdBlock, x As Double, caption As String, du As Double, limit As Double, maxDU As Double, makeRed As Boolean)
            Dim p0 As New gPoint(x, BASE_Y)
            Dim p1 As New gPoint(x, BASE_Y + MAX_BAR_HEIGHT / maxDU * System.Math.Max(0, du))
            Dim bar As vdPolyline = AddPlineToBlock(dc.Document, bl, Constants.LINE_COLOR, VdConstPlineFlag.PlFlagOPEN, 5, p0, p1)
            Dim value As vdText = AddTextToBlock(dc.Document, bl, $"{du:N2}%", New gPoint(x, p1.y + 3), TEXT_HEIGHT, 0, PenColors.ByLayer, CType(6, VdConstHorJust), VdConstVerJust.VdTextVerBaseLine, "")
            AddTextToBlock(dc.Document, bl, caption, New gPoint(x, BASE_Y - 6), TEXT_HEIGHT, 0, PenColors.ByLayer, CType(6, VdConstHorJust), VdConstVerJust.VdTextVerBaseLine, "")
            If Not Double.IsNaN(limit) Then
                Dim yLimit As Double = BASE_Y + MAX_BAR_HEIGHT / maxDU * limit
                AddLineToBlock(dc.Document, bl, PenColors.Blue, 0, New gPoint(x - 6, yLimit), New gPoint(x + 6, yLimit), LineTypes.Center)
                If du > limit Then makeRed = True
            End If
            If makeRed Then
                bar.PenColor.ColorIndex = 0
                value.PenColor.ColorIndex = 0
            End If
        End Sub
    End Class
End Namespace
