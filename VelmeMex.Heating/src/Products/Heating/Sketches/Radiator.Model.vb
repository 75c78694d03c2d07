' Rebuilds a VectorDraw preview of one product model inside a drawing control. The control's
' active document is emptied and given a cached custom cursor, then the model's runtime type picks
' one branch that adds the model's 3D figures and, for most types, arrow figures at its connection
' ports. Figures are created against the document wrapped around the control and added straight to
' its model entities. The view is fitted and redrawn only after every figure has been added,
' because the fit is computed from the entities present at that moment. The one piece of state
' kept between calls is the shared cursor.
#Region "Namespaces"
Imports VelmeMex.Applications
Imports VelmeMex.Compression
Imports VelmeMex.CrossDomain.Products
Imports VelmeMex.Data
Imports VelmeMex.Documents
Imports VelmeMex.Drawings
Imports VelmeMex.DataTypes
Imports VelmeMex.Geometry
Imports VelmeMex.Localization
Imports VelmeMex.Lighting.Products
Imports VelmeMex.Licensing
Imports VelmeMex.Math
Imports VelmeMex.Models
Imports VelmeMex.Math.Interpolation
Imports VelmeMex.Physics
Imports VelmeMex.Piping
Imports VelmeMex.Piping.Elements
Imports VelmeMex.Piping.Products
Imports VelmeMex.Products
Imports VelmeMex.Projects
Imports VelmeMex.Reflection
Imports VelmeMex.Reports.Win
Imports VelmeMex.Serialization
Imports VelmeMex.Serialization.WindowsForms
Imports VelmeMex.TSystem
Imports VelmeMex.Undo
Imports VelmeMex.Units
Imports VelmeMex.WeatherFiles
Imports VectorDraw.Geometry
Imports VectorDraw.Professional.Constants
Imports VectorDraw.Professional.Control
Imports VectorDraw.Professional.vdCollections
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdPrimaries
Imports VectorDraw.Serialize

#End Region

Namespace Products.Heating.Sketches
    ''' <summary>
    ''' Holds a single shared drawing routine and the cursor it reuses, so it needs no instance.
    ''' </summary>
    Public Class Util

        ''' <summary>
        ''' Shared by every call and every control, so the icon file is read and turned into a
        ''' cursor once per process rather than on each redraw.
        ''' </summary>
        Private Shared _blackArrowCursor As System.Windows.Forms.Cursor

        ''' <summary>
        ''' Model must not be Nothing: a Nothing model matches no branch and then reaches
        ''' Model.GetType. RenderMode is passed to every model figure builder. extraParameters is
        ''' read only in the radiator branch, which draws nothing unless it holds
        ''' RadiatorConnectionSettings.
        ''' </summary>
        Public Shared Sub Update3DDrawing(Model As VelmeMex.Products.Model, vd As VectorDrawBaseControl, ByRef HasDrawing As Boolean, RenderMode As Drawings.ViewTypes3D, Optional extraParameters As Object = Nothing)
            ' Without an active document nothing is touched: the old entities stay, and the cursor
            ' and zoom are not changed.
            If vd.ActiveDocument Is Nothing Then Exit Sub
            ' Figure builders receive this wrapper's vdDoc so new figures belong to the control's
            ' document; the pipe branch takes the wrapper itself.
            Dim myDoc As New Drawings.Document(vd)
            ' Clears the previous preview first, so repeated calls replace the drawing instead of
            ' stacking one model's figures on another's.
            vd.ActiveDocument.Model.Entities.RemoveAll()
            vd.BringToFront()

            ' The arrow cursor is created on the first call and set again on every call.
            If _blackArrowCursor Is Nothing Then
                ' The Using block disposes the temporary bitmap once its icon handle has been
                ' taken for the cursor.
                Using bmp = Imaging.Utils.GetIcon("cursors\black_arrow.png").ToBitmap()
                    _blackArrowCursor = New System.Windows.Forms.Cursor(bmp.GetHicon())
                End Using
            End If
            ' Set on every call, not just on the call that created the cursor, so the control
            ' shows the arrow even if its pointer was changed in between.
            vd.SetCustomMousePointer(_blackArrowCursor)

            ' ElseIf means only the first matching type runs; if one model class derived from
            ' another listed later, the earlier branch would handle it.
            If TypeOf Model Is RadiatorModel Then
                ' A radiator passed without these settings adds no figures, and the zoom below
                ' then works on an empty document.
                If TypeOf extraParameters Is RadiatorConnectionSettings Then
                    Dim m As RadiatorModel = Model
                    Dim rcs As RadiatorConnectionSettings = extraParameters
                    m.GetModel3DFigures(myDoc.vdDoc, Color.LightGray, VdConstLayer.NormalLt, RenderMode, VdConstColor.PaleYellow, False).ForEach(Sub(v) vd.ActiveDocument.Model.Entities.Add(v))
                    m.ConnectionPort1.GetArrow3DFigures(myDoc.vdDoc, VdConstLayer.NormalLt, VdConstColor.PaleYellow).ForEach(Sub(v) vd.ActiveDocument.Model.Entities.Add(v))
                    m.ConnectionPort2.GetArrow3DFigures(myDoc.vdDoc, VdConstLayer.NormalLt, VdConstColor.PaleYellow).ForEach(Sub(v) vd.ActiveDocument.Model.Entities.Add(v))
                    ' Towel dryers skip ports 3 and 4. Ports 5 and 6 depend only on
                    ' HasBottomConnections, so a towel dryer without bottom connections shows
                    ' arrows at ports 1 and 2, while another radiator type with bottom connections
                    ' shows all six.
                    If Not m.RadiatorTable.RadiatorType = RadiatorTable.RadiatorTypes.Towel_Dryer Then
                        m.ConnectionPort3.GetArrow3DFigures(myDoc.vdDoc, VdConstLayer.NormalLt, VdConstColor.PaleYellow).ForEach(Sub(v) vd.ActiveDocument.Model.Entities.Add(v))
                        m.ConnectionPort4.GetArrow3DFigures(myDoc.vdDoc, VdConstLayer.NormalLt, VdConstColor.PaleYellow).ForEach(Sub(v) vd.ActiveDocument.Model.Entities.Add(v))
                    End If
                    If m.HasBottomConnections Then
                        m.ConnectionPort5.GetArrow3DFigures(myDoc.vdDoc, VdConstLayer.NormalLt, VdConstColor.PaleYellow).ForEach(Sub(v) vd.ActiveDocument.Model.Entities.Add(v))
                        m.ConnectionPort6.GetArrow3DFigures(myDoc.vdDoc, VdConstLayer.NormalLt, VdConstColor.PaleYellow).ForEach(Sub(v) vd.ActiveDocument.Model.Entities.Add(v))
                    End If
                End If
            ElseIf TypeOf Model Is DXAirConditionerInDoorUnitModel Then
                ' The indoor unit shows its liquid and gas ports with no offset.
                Dim m As DXAirConditionerInDoorUnitModel = Model
                m.GetModel3DFigures(myDoc.vdDoc, Color.LightGray, VdConstLayer.NormalLt, RenderMode, VdConstColor.PaleYellow, False).ForEach(Sub(v) vd.ActiveDocument.Model.Entities.Add(v))
                m.ConnectionPortIU_Liquid.GetArrow3DFigures(myDoc.vdDoc, VdConstLayer.NormalLt, VdConstColor.PaleYellow).ForEach(Sub(v) vd.ActiveDocument.Model.Entities.Add(v))
                m.ConnectionPortIU_Gas.GetArrow3DFigures(myDoc.vdDoc, VdConstLayer.NormalLt, VdConstColor.PaleYellow).ForEach(Sub(v) vd.ActiveDocument.Model.Entities.Add(v))
            ElseIf TypeOf Model Is DXAirConditionerOutDoorUnitModel Then
                Dim m As DXAirConditionerOutDoorUnitModel = Model
                m.GetModel3DFigures(myDoc.vdDoc, Color.LightGray, VdConstLayer.NormalLt, RenderMode, VdConstColor.PaleYellow, False).ForEach(Sub(v) vd.ActiveDocument.Model.Entities.Add(v))
                m.ConnectionPortOU_Liquid.GetArrow3DFigures(myDoc.vdDoc, VdConstLayer.NormalLt, VdConstColor.PaleYellow).ForEach(Sub(v) vd.ActiveDocument.Model.Entities.Add(v))
                m.ConnectionPortOU_Gas.GetArrow3DFigures(myDoc.vdDoc, VdConstLayer.NormalLt, VdConstColor.PaleYellow).ForEach(Sub(v) vd.ActiveDocument.Model.Entities.Add(v))
            ElseIf TypeOf Model Is DXAirConditionerSplitSystemModel Then
                ' The split system draws its outdoor ports where they are and its indoor ports
                ' through the translation below.
                Dim m As DXAirConditionerSplitSystemModel = Model
                m.GetModel3DFigures(myDoc.vdDoc, Color.LightGray, VdConstLayer.NormalLt, RenderMode, VdConstColor.PaleYellow, False).ForEach(Sub(v) vd.ActiveDocument.Model.Entities.Add(v))
                m.ConnectionPortOU_Liquid.GetArrow3DFigures(myDoc.vdDoc, VdConstLayer.NormalLt, VdConstColor.PaleYellow).ForEach(Sub(v) vd.ActiveDocument.Model.Entities.Add(v))
                m.ConnectionPortOU_Gas.GetArrow3DFigures(myDoc.vdDoc, VdConstLayer.NormalLt, VdConstColor.PaleYellow).ForEach(Sub(v) vd.ActiveDocument.Model.Entities.Add(v))

                ' Because / is floating-point division, 3 / 2 is 1.5, so the indoor-port arrows
                ' move 1.5 along X and 1.5 along Z, and the matrix is handed to the arrow builder.
                Dim mt2 As New Matrix()
                mt2.TranslateMatrix(3 / 2, 0, 3 / 2)
                m.ConnectionPortIU_Liquid.GetArrow3DFigures(myDoc.vdDoc, VdConstLayer.NormalLt, VdConstColor.PaleYellow, mt2).ForEach(Sub(v) vd.ActiveDocument.Model.Entities.Add(v))
                m.ConnectionPortIU_Gas.GetArrow3DFigures(myDoc.vdDoc, VdConstLayer.NormalLt, VdConstColor.PaleYellow, mt2).ForEach(Sub(v) vd.ActiveDocument.Model.Entities.Add(v))
            ElseIf TypeOf Model Is ManifoldModel Then
                Dim m As ManifoldModel = Model
                ' No port arrows are added for manifolds; this builder takes no colour arguments
                ' and receives 0 and ManifoldNoOfHeaders.Both.
                m.GetModel3DFigures(myDoc.vdDoc, VdConstLayer.NormalLt, RenderMode, 0, ManifoldNoOfHeaders.Both).ForEach(Sub(v) vd.ActiveDocument.Model.Entities.Add(v))
            ElseIf TypeOf Model Is PumpModel Then
                Dim m As PumpModel = Model
                ' The pump builder takes neither a body colour nor a highlight colour, unlike most
                ' branches.
                m.GetModel3DFigures(myDoc.vdDoc, VdConstLayer.NormalLt, RenderMode).ForEach(Sub(v) vd.ActiveDocument.Model.Entities.Add(v))
                m.ConnectionPortInlet.GetArrow3DFigures(myDoc.vdDoc, VdConstLayer.NormalLt, VdConstColor.PaleYellow).ForEach(Sub(v) vd.ActiveDocument.Model.Entities.Add(v))
                m.ConnectionPortOutlet.GetArrow3DFigures(myDoc.vdDoc, VdConstLayer.NormalLt, VdConstColor.PaleYellow).ForEach(Sub(v) vd.ActiveDocument.Model.Entities.Add(v))
            ElseIf TypeOf Model Is PipeModel Then
                Dim m As PipeModel = Model
                ' The pipe is the one branch whose builder gets the Drawings.Document wrapper
                ' instead of its vdDoc.
                m.GetModel3DFigures(myDoc, RenderMode, VdConstColor.PaleYellow).ForEach(Sub(v) vd.ActiveDocument.Model.Entities.Add(v))
            ElseIf TypeOf Model Is FCUModel Then
                Dim m As FCUModel = Model
                m.GetModel3DFigures(myDoc.vdDoc, Color.LightGray, VdConstLayer.NormalLt, RenderMode, VdConstColor.PaleYellow, False).ForEach(Sub(v) vd.ActiveDocument.Model.Entities.Add(v))

                m.ConnectionPortInlet.GetArrow3DFigures(myDoc.vdDoc, VdConstLayer.NormalLt, VdConstColor.PaleYellow).ForEach(Sub(v) vd.ActiveDocument.Model.Entities.Add(v))
                m.ConnectionPortOutlet.GetArrow3DFigures(myDoc.vdDoc, VdConstLayer.NormalLt, VdConstColor.PaleYellow).ForEach(Sub(v) vd.ActiveDocument.Model.Entities.Add(v))
                ' Spigot arrows appear only with a plenum box; each spigot collection is chosen by
                ' the colour value stored in the table, and every spigot in it gets its arrows.
                If m.FCUTable.HasPlenumBox Then
                    m.ConnectionInletSpigots(m.FCUTable.SpigotInletColor).ForEach(Sub(a) a.GetArrow3DFigures(myDoc.vdDoc, VdConstLayer.NormalLt, VdConstColor.PaleYellow).ForEach(Sub(v) vd.ActiveDocument.Model.Entities.Add(v)))
                    m.ConnectionOutletSpigots(m.FCUTable.SpigotOutletColor).ForEach(Sub(a) a.GetArrow3DFigures(myDoc.vdDoc, VdConstLayer.NormalLt, VdConstColor.PaleYellow).ForEach(Sub(v) vd.ActiveDocument.Model.Entities.Add(v)))
                End If
            ElseIf TypeOf Model Is AirDiffuserModel Then
                Dim m As AirDiffuserModel = Model
                ' STOMIO_L is divided by 1000 before it is passed, so a value of 600 arrives as
                ' 0.6.
                m.GetModel3DFigures(myDoc.vdDoc, m.STOMIO_L / 1000, Color.LightGray, VdConstLayer.NormalLt, RenderMode, VdConstColor.PaleYellow, False).ForEach(Sub(v) vd.ActiveDocument.Model.Entities.Add(v))

                If m.AirDiffuserTable.HasPlenumBox Then
                    ' SelectMany flattens each port's arrow list into one array, which AddItems
                    ' adds in a single call instead of one Add per figure.
                    Dim arr() As vdFigure = m.ConnectionPorts.SelectMany(Function(p) p.GetArrow3DFigures(myDoc.vdDoc, VdConstLayer.NormalLt, VdConstColor.PaleYellow)).ToArray()
                    vd.ActiveDocument.Model.Entities.AddItems(arr)
                End If
            ElseIf TypeOf Model Is HRVModel Then
                Dim m As HRVModel = Model
                ' The HRV branch always adds arrows for four spigots, with no plenum-box check.
                m.GetModel3DFigures(myDoc.vdDoc, Color.LightGray, VdConstLayer.NormalLt, RenderMode, VdConstColor.PaleYellow, False).ForEach(Sub(v) vd.ActiveDocument.Model.Entities.Add(v))
                m.ConnectionSpigotSAOutlet.GetArrow3DFigures(myDoc.vdDoc, VdConstLayer.NormalLt, VdConstColor.PaleYellow).ForEach(Sub(v) vd.ActiveDocument.Model.Entities.Add(v))
                m.ConnectionSpigotRAInlet.GetArrow3DFigures(myDoc.vdDoc, VdConstLayer.NormalLt, VdConstColor.PaleYellow).ForEach(Sub(v) vd.ActiveDocument.Model.Entities.Add(v))
                m.ConnectionSpigotOAInlet.GetArrow3DFigures(myDoc.vdDoc, VdConstLayer.NormalLt, VdConstColor.PaleYellow).ForEach(Sub(v) vd.ActiveDocument.Model.Entities.Add(v))
                m.ConnectionSpigotEAOutlet.GetArrow3DFigures(myDoc.vdDoc, VdConstLayer.NormalLt, VdConstColor.PaleYellow).ForEach(Sub(v) vd.ActiveDocument.Model.Entities.Add(v))
            ElseIf TypeOf Model Is HeatPumpModel Then
                Dim m As HeatPumpModel = Model
                ' The heat pump body is drawn through a translation of 1.5 along X, which is
                ' passed into its figure builder.
                Dim mt As New Matrix()
                mt.TranslateMatrix(3 / 2, 0, 0)
                m.GetModel3DFigures(myDoc.vdDoc, Color.LightGray, VdConstLayer.NormalLt, RenderMode, VdConstColor.PaleYellow, False, mt).ForEach(Sub(v) vd.ActiveDocument.Model.Entities.Add(v))
                ' For split heat pumps the water-port arrows are built at their own positions and
                ' then moved by the same matrix as the body. For other types the arrows are added
                ' without that matrix, although the body is still shifted.
                If m.HeatPumpTable.HeatPumpType = HeatPumpTypes.Split Then
                    Dim l As List(Of vdFigure) = m.ConnectionPortWaterInlet.GetArrow3DFigures(myDoc.vdDoc, VdConstLayer.NormalLt, VdConstColor.PaleYellow)
                    l.ForEach(Sub(f)
                                  ' Each figure is transformed before it is added, so the entity
                                  ' list holds only shifted figures.
                                  f.Transformby(mt)
                                  vd.ActiveDocument.Model.Entities.Add(f)
                              End Sub)
                    l = m.ConnectionPortWaterOutlet.GetArrow3DFigures(myDoc.vdDoc, VdConstLayer.NormalLt, VdConstColor.PaleYellow)
                    l.ForEach(Sub(f)
                                  f.Transformby(mt)
                                  vd.ActiveDocument.Model.Entities.Add(f)
                              End Sub)
                Else
                    m.ConnectionPortWaterInlet.GetArrow3DFigures(myDoc.vdDoc, VdConstLayer.NormalLt, VdConstColor.PaleYellow).ForEach(Sub(v) vd.ActiveDocument.Model.Entities.Add(v))
                    m.ConnectionPortWaterOutlet.GetArrow3DFigures(myDoc.vdDoc, VdConstLayer.NormalLt, VdConstColor.PaleYellow).ForEach(Sub(v) vd.ActiveDocument.Model.Entities.Add(v))
                End If
            ElseIf TypeOf Model Is GasBoilerModel Then
                Dim m As GasBoilerModel = Model
                m.GetModel3DFigures(myDoc.vdDoc, Color.LightGray, VdConstLayer.NormalLt, RenderMode, VdConstColor.PaleYellow, False).ForEach(Sub(v) vd.ActiveDocument.Model.Entities.Add(v))
                ' The gas boiler shows its heating-water inlet and outlet ports.
                m.ConnectionPortHeatingWaterInlet.GetArrow3DFigures(myDoc.vdDoc, VdConstLayer.NormalLt, VdConstColor.PaleYellow).ForEach(Sub(v) vd.ActiveDocument.Model.Entities.Add(v))
                m.ConnectionPortHeatingWaterOutlet.GetArrow3DFigures(myDoc.vdDoc, VdConstLayer.NormalLt, VdConstColor.PaleYellow).ForEach(Sub(v) vd.ActiveDocument.Model.Entities.Add(v))
            ElseIf TypeOf Model Is HeatBoilerModel Then
                Dim m As HeatBoilerModel = Model
                m.GetModel3DFigures(myDoc.vdDoc, Color.LightGray, VdConstLayer.NormalLt, RenderMode, VdConstColor.PaleYellow, False).ForEach(Sub(v) vd.ActiveDocument.Model.Entities.Add(v))
                m.ConnectionPortWaterInlet.GetArrow3DFigures(myDoc.vdDoc, VdConstLayer.NormalLt, VdConstColor.PaleYellow).ForEach(Sub(v) vd.ActiveDocument.Model.Entities.Add(v))
                m.ConnectionPortWaterOutlet.GetArrow3DFigures(myDoc.vdDoc, VdConstLayer.NormalLt, VdConstColor.PaleYellow).ForEach(Sub(v) vd.ActiveDocument.Model.Entities.Add(v))
            ElseIf TypeOf Model Is DHWBoilerModel Then
                Dim m As DHWBoilerModel = Model
                ' DHW boilers get a body with no port arrows.
                m.GetModel3DFigures(myDoc.vdDoc, Color.LightGray, VdConstLayer.NormalLt, RenderMode, VdConstColor.PaleYellow, False).ForEach(Sub(v) vd.ActiveDocument.Model.Entities.Add(v))
            ElseIf TypeOf Model Is BufferTankModel Then
                Dim m As BufferTankModel = Model
                ' Buffer tanks differ from the light-grey bodies above only in using orange as the
                ' body colour.
                m.GetModel3DFigures(myDoc.vdDoc, Color.Orange, VdConstLayer.NormalLt, RenderMode, VdConstColor.PaleYellow, False).ForEach(Sub(v) vd.ActiveDocument.Model.Entities.Add(v))
            ElseIf TypeOf Model Is UFHPlateModel Then
                Dim m As UFHPlateModel = Model
                ' The UFH plate builder takes two colours, blue and dark grey, and no highlight
                ' colour.
                m.GetModel3DFigures(myDoc.vdDoc, Color.Blue, Color.DarkGray, VdConstLayer.NormalLt, RenderMode).ForEach(Sub(v) vd.ActiveDocument.Model.Entities.Add(v))
            ElseIf TypeOf Model Is ExpansionTankModel Then

            End If

            Dim ct As System.Type = Model.GetType

            ' This runs after every branch so the fit covers the newly added figures; the 1.1 zoom
            ' scale is then applied to that fitted view, and redraw(True) repaints the control.
            vd.ActiveDocument.ZoomExtents()
            vd.ActiveDocument.ZoomScale(1.1)
            vd.ActiveDocument.redraw(True)
        End Sub

    End Class
End Namespace
