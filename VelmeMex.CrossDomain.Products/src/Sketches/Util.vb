' Rebuilds the 3D scene of a VectorDraw control for a product model. It clears the active
' document's entities, sets a shared custom cursor, then adds the body figures and connection-port
' arrow figures for the model. Which ports are drawn depends on the model's runtime type and, for
' boilers, on the current application id. It ends by fitting the view to the new figures and
' redrawing. Models other than the three handled types leave the scene empty, but it is still
' zoomed and redrawn.
Imports VelmeMex.CrossDomain.Products.Sketches
Imports VelmeMex.Documents.Visio
Imports VelmeMex.Drawings
Imports VelmeMex.Imaging
Imports VelmeMex.Products
Imports VectorDraw.Professional.Control
Imports VectorDraw.Professional.vdPrimaries
Imports VelmeMex.Geometry
Imports VelmeMex.WindowsForms.Infragistics

Namespace Sketches

Public Class Util

    ''' <summary>
    ''' Built once on first use and then reused by every later call and by every control, so the
    ''' icon is loaded only once per process.
    ''' </summary>
    Private Shared _blackArrowCursor As Cursor

    ''' <summary>
    ''' Nothing is drawn when the control has no active document. Otherwise each call replaces the
    ''' whole scene, so figures from a previously shown model never remain.
    ''' </summary>
    Public Shared Sub Update3DDrawing(Model As Model, vd As VectorDrawBaseControl, ByRef HasDrawing As Boolean, RenderMode As Drawings.ViewTypes3D, Optional extraParameters As Object = Nothing)
        If (vd.ActiveDocument Is Nothing) Then Exit Sub

        ' The wrapper supplies the vdDoc that every figure builder below receives.
        Dim doc = New Document(vd)

        ' Clearing before adding stops repeated calls from stacking figures from several models.
        vd.ActiveDocument.Model.Entities.RemoveAll()
        vd.BringToFront()
        ' GetHicon creates an icon handle that the cursor keeps, so the bitmap can be disposed
        ' right after the cursor is made.
        If _blackArrowCursor Is Nothing Then
            Using bmp = VelmeMex.Imaging.Utils.GetIcon("cursors\black_arrow.png", -1).ToBitmap()
                _blackArrowCursor = New Cursor(bmp.GetHicon())
            End Using
        End If
        vd.SetCustomMousePointer(_blackArrowCursor)

        If TypeOf Model Is GasBoilerModel Then
            With CType(Model, GasBoilerModel)
                'Draw Body:
                .GetModel3DFigures(doc.vdDoc, Color.LightGray, 801, RenderMode, 18, False).ForEach(Sub(v) vd.ActiveDocument.Model.Entities.Add(v))

                ' Garrezo shows only the hot-water outlet and cold-water inlet arrows. Every other
                ' application shows the heating port and heating-water outlet instead.
                Select Case VelmeMex.Applications.Application.Current.Id
                    Case VelmeMex.Applications.IDs.Garrezo
                        'Draw Ports:
                        .ConnectionPortDHWOutlet.GetArrow3DFigures(doc.vdDoc, 801, 18).ForEach(Sub(v) vd.ActiveDocument.Model.Entities.Add(v))
                        .ConnectionPortDCWInlet.GetArrow3DFigures(doc.vdDoc, 801, 18).ForEach(Sub(v) vd.ActiveDocument.Model.Entities.Add(v))

                    Case Else
                        'heating Ports
                        .HeatingPort().GetArrow3DFigures(doc.vdDoc, 801, 18).ForEach(Sub(v) vd.ActiveDocument.Model.Entities.Add(v))
                        .ConnectionPortHeatingWaterOutlet.GetArrow3DFigures(doc.vdDoc, 801, 18).ForEach(Sub(v) vd.ActiveDocument.Model.Entities.Add(v))
                End Select

            End With

        ElseIf TypeOf Model Is DHWBoilerModel Then
            With CType(Model, DHWBoilerModel)
                'Draw Body:
                .GetModel3DFigures(doc.vdDoc, Color.LightGray, 801, RenderMode, 18, False).ForEach(Sub(v) vd.ActiveDocument.Model.Entities.Add(v))

                ' For Garrezo, the DHW outlet and DCW inlet arrows are added on top of the
                ' heating, solar and boiler port arrows drawn below for every application.
                Select Case VelmeMex.Applications.Application.Current.Id
                    Case VelmeMex.Applications.IDs.Garrezo
                        'Draw Ports:
                        .ConnectionPortDHWOutlet.GetArrow3DFigures(doc.vdDoc, 801, 18).ForEach(Sub(v) vd.ActiveDocument.Model.Entities.Add(v))
                        .ConnectionPortDCWInlet.GetArrow3DFigures(doc.vdDoc, 801, 18).ForEach(Sub(v) vd.ActiveDocument.Model.Entities.Add(v))
                End Select

                'heating Ports
                .HeatingPort().GetArrow3DFigures(doc.vdDoc, 801, 18).ForEach(Sub(v) vd.ActiveDocument.Model.Entities.Add(v))
                .ConnectionPortSolarOutlet.GetArrow3DFigures(doc.vdDoc, 801, 18).ForEach(Sub(v) vd.ActiveDocument.Model.Entities.Add(v))

                .ConnectionPortBoilerInlet.GetArrow3DFigures(doc.vdDoc, 801, 18).ForEach(Sub(v) vd.ActiveDocument.Model.Entities.Add(v))
                .ConnectionPortBoilerOutlet.GetArrow3DFigures(doc.vdDoc, 801, 18).ForEach(Sub(v) vd.ActiveDocument.Model.Entities.Add(v))
            End With

        ElseIf TypeOf Model Is BufferTankModel Then
            ' The body colour comes from the tank table rather than the fixed light grey used for
            ' both boilers.
            With CType(Model, BufferTankModel)
                'Draw Body:
                .GetModel3DFigures(doc.vdDoc, .BufferTankTable.TankOutsideColor, 801, RenderMode, 18, False).ForEach(Sub(v) vd.ActiveDocument.Model.Entities.Add(v))

                'heating Ports
                .HeatingPort().GetArrow3DFigures(doc.vdDoc, 801, 18).ForEach(Sub(v) vd.ActiveDocument.Model.Entities.Add(v))

                .ConnectionPortSource1_a2_Outlet().GetArrow3DFigures(doc.vdDoc, 801, 18).ForEach(Sub(v) vd.ActiveDocument.Model.Entities.Add(v))
                ' The second source pair is drawn only when the table says the tank has ports a3
                ' and a4. Source a2 is drawn in every case.
                If .BufferTankTable.IsPortPair_a3_a4 Then
                    .ConnectionPortSource2_a3_Inlet().GetArrow3DFigures(doc.vdDoc, 801, 18).ForEach(Sub(v) vd.ActiveDocument.Model.Entities.Add(v))
                    .ConnectionPortSource2_a4_Outlet().GetArrow3DFigures(doc.vdDoc, 801, 18).ForEach(Sub(v) vd.ActiveDocument.Model.Entities.Add(v))
                End If


                .ConnectionPortZone1_b1_Outlet().GetArrow3DFigures(doc.vdDoc, 801, 18).ForEach(Sub(v) vd.ActiveDocument.Model.Entities.Add(v))
                .ConnectionPortZone1_b2_Inlet().GetArrow3DFigures(doc.vdDoc, 801, 18).ForEach(Sub(v) vd.ActiveDocument.Model.Entities.Add(v))

                ' The second zone pair b3/b4 is likewise optional, while the zone 1 pair is always
                ' drawn.
                If .BufferTankTable.IsPortPair_b3_b4 Then
                    .ConnectionPortZone2_b3_Outlet().GetArrow3DFigures(doc.vdDoc, 801, 18).ForEach(Sub(v) vd.ActiveDocument.Model.Entities.Add(v))
                    .ConnectionPortZone2_b4_Inlet().GetArrow3DFigures(doc.vdDoc, 801, 18).ForEach(Sub(v) vd.ActiveDocument.Model.Entities.Add(v))
                End If

            End With
        End If

        ' Fits the view to all added figures first, so the 1.1 scale that follows is applied
        ' relative to that fitted view.
        vd.ActiveDocument.ZoomExtents()
        vd.ActiveDocument.ZoomScale(1.1)
        vd.ActiveDocument.Redraw(True)

        End Sub

End Class

End Namespace
