' Builds 3D sketch figures for products: arrows revolved from a half-profile, handle and cap spare
' parts made of extruded or revolved outlines, and a refresh routine that clears a drawing
' control's model space and fills it with a product model's figures. Each builder lays out 2D
' points with Polar steps along the angle constants. It then hands the outline to the
' CommonSketches revolution or extrusion helpers and returns the figures in a list. Local
' placement (fixed Z offsets or an X rotation) comes first and the caller's matrix last, so that
' matrix positions the finished part. The preview cursor is the only shared state; it is built on
' the first refresh and reused afterwards.
Imports VelmeMex.DataTypes
Imports VelmeMex.Products.UI
Imports VelmeMex.Products
Imports VelmeMex.WindowsForms
Imports VelmeMex.Libraries
Imports VelmeMex.Localization
Imports VelmeMex.WindowsForms.XControls
Imports VelmeMex.Applications
Imports VelmeMex.Physics
Imports VelmeMex.Tests
Imports VelmeMex.TSystem
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.Control
Imports VectorDraw.Professional.vdCollections
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdPrimaries
Imports System.Drawing
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Drawings
Imports VectorDraw.Geometry
Imports VelmeMex.Electrical.Elements
Imports VelmeMex.Geometry
Imports VelmeMex.NationalStandards


Namespace Products.Sketches

Public Class Util

    ''' <summary>
    ''' Polar directions in radians: RIGHT is +X, UP is +Y, LEFT is -X and DOWN is -Y. The sketches
    ''' use -UP as DOWN, and -LEFT points the same way as LEFT.
    ''' </summary>
    Private Const RIGHT As Integer = 0
    Private Const UP As Double = 1.5707963267948966
    Private Const LEFT As Double = 3.141592653589793
    Private Const DOWN As Double = -1.5707963267948966

    ''' <summary>
    ''' Preview mouse pointer, created once and reused by every refresh.
    ''' </summary>
    Private Shared PreviewCursor As System.Windows.Forms.Cursor

    ''' <summary>
    ''' Returns a single revolved polyface coloured through its pen; mat1 is optional and is applied
    ''' only after the built-in rotation.
    ''' </summary>
    Public Shared Function Arrow(ByVal doc As vdDocument, ByVal Diameter As Double, ByVal Height As Double, ByVal MyColor As Color,
                         Optional ByVal mat1 As VectorDraw.Geometry.Matrix = Nothing, Optional CurveResolution As Integer = 12) As List(Of vdFigure)

        Dim resultFigures As New List(Of vdFigure)




        '' Cylinder

        Dim A As New Geometry.Point(0, 0)
        Dim B As New Geometry.Point(0, Height)
        Dim C As Geometry.Point = A.Polar(LEFT, Diameter / 2)
        Dim D As Geometry.Point = C.Polar(UP, Height / 2)
        Dim E As Geometry.Point = D.Polar(LEFT, Diameter / 2)

        ' The closed half-profile sits on the x ≤ 0 side, with the A–B edge on x = 0. It is a stem
        ' of half-width Diameter/2 up to Height/2, then a head of half-width Diameter narrowing to
        ' the tip at B. Example: Diameter 0.02 and Height 0.25 give C (-0.01, 0), D (-0.01,
        ' 0.125), E (-0.02, 0.125) and tip (0, 0.25).
        Dim halfProfile As New Geometry.Polyline(True, A, B, E, D, C)
        Dim resultFigure As vdPolyface
        resultFigure = Drawings.CommonSketches.GetPolyfaceFromRevolution(doc, halfProfile, 0.0001, CurveResolution)

        Dim mat0 As New Matrix
        ' Rotates the profile's Y axis, along which the arrow was built, onto the Z axis. mat1
        ' then places an arrow that points along Z rather than along Y.
        mat0.RotateXMatrix(-UP)
        resultFigure.Transformby(mat0)

        ' The order matters: applying mat1 before the rotation would rotate the caller's placement
        ' as well.
        If mat1 IsNot Nothing Then
            resultFigure.Transformby(mat1)
        End If
        resultFigure.PenColor.SystemColor = MyColor
        resultFigures.Add(resultFigure)

        Return resultFigures
    End Function

    ''' <summary>
    ''' Uses the same profile as Arrow, with the tip at Height, but colour and mat1 are passed to
    ''' the revolution helper and no X rotation is added.
    ''' </summary>
    Public Shared Function Arrow_Outlet(ByVal doc As vdDocument, ByVal Diameter As Double, ByVal Height As Double, ByVal MyColor As Color, ByVal mat1 As VectorDraw.Geometry.Matrix, Optional CurveResolution As Integer = 12) As List(Of vdFigure)

        Dim resultFigures As New List(Of vdFigure)

        '' Cylinder

        Dim A As New Geometry.Point(0, 0)
        Dim B As New Geometry.Point(0, Height)
        Dim C As Geometry.Point = A.Polar(LEFT, Diameter / 2)
        Dim D As Geometry.Point = C.Polar(UP, Height / 2)
        Dim E As Geometry.Point = D.Polar(LEFT, Diameter / 2)

        Dim halfProfile As New Geometry.Polyline(True, A, B, E, D, C)
        Dim resultFigure As vdPolyface
        resultFigure = Drawings.CommonSketches.GetPolyfaceFromRevolution(doc, halfProfile, 0.0001, CurveResolution, MyColor, mat1)
        resultFigures.Add(resultFigure)

        Return resultFigures
    End Function

    Public Shared Function Arrow_Inlet(ByVal doc As vdDocument, ByVal Diameter As Double, ByVal Height As Double, ByVal MyColor As Color, ByVal mat1 As VectorDraw.Geometry.Matrix, Optional CurveResolution As Integer = 12) As List(Of vdFigure)

        Dim resultFigures As New List(Of vdFigure)

        '' Cylinder

        Dim A As New Geometry.Point(0, 0)
        ' The points run the other way round from Arrow_Outlet: the stem spans Height/2 to Height
        ' and the head closes from E back to A. The tip therefore sits at the origin and the arrow
        ' points toward it.
        Dim B As Geometry.Point = A.Polar(UP, Height)
        Dim C As Geometry.Point = B.Polar(LEFT, Diameter / 2)
        Dim D As Geometry.Point = C.Polar(DOWN, Height / 2)
        Dim E As Geometry.Point = D.Polar(LEFT, Diameter / 2)

        Dim halfProfile As New Geometry.Polyline(True, A, B, C, D, E)
        Dim resultFigure As vdPolyface
        resultFigure = Drawings.CommonSketches.GetPolyfaceFromRevolution(doc, halfProfile, 0.0001, CurveResolution, MyColor, mat1)

        resultFigures.Add(resultFigure)

        Return resultFigures
    End Function

    ''' <summary>
    ''' D and H default to 0.02 and 0.25 and set the head width and the total length.
    ''' </summary>
    Public Shared Function DirectionArrow_NEW(ByVal doc As vdDocument, ByVal mat1 As VectorDraw.Geometry.Matrix, MyColor As Color, Optional D As Double = 0.02, Optional H As Double = 0.25, Optional CurveResolution As Integer = 12) As List(Of vdFigure)

        Dim resultFigures As New List(Of vdFigure)

        ' Thick is both the offset of the profile from x = 0 and the third argument to the
        ' revolution helper, where the other builders pass 0.0001.
        Dim Thick As Double = 0.001

        ''    '' Polyface MESH

        Dim Origin As New Geometry.Point(0, 0)
        Dim F As Geometry.Point = Origin.Polar(UP, H)

        ' A resolution of 0 skips the solid and returns a plain polyline from the origin to F,
        ' transformed by mat1 only when one is given.
        If CurveResolution = 0 Then
            Dim MyPline As New Geometry.Polyline(False, Origin, F)
            Dim MyVdPline As vdFigure = MyPline.ToVdPolyline(doc, MyColor)
            If mat1 IsNot Nothing Then
                MyVdPline.Transformby(mat1)
            End If
            resultFigures.Add(MyVdPline)

            Return resultFigures
        Else

            ' With the defaults, A (-0.001, 0), B (-0.001, 0.1125), C (-0.011, 0.1125), E (-0.001,
            ' 0.1375) and G (-0.001, 0.25). The profile is only Thick wide except for a triangular
            ' barb between 0.45H and 0.55H.
            Dim A As Geometry.Point = Origin.Polar(LEFT, Thick)
            Dim B As Geometry.Point = A.Polar(UP, H * 0.45)
            Dim C As Geometry.Point = B.Polar(LEFT, D / 2)
            Dim E As Geometry.Point = B.Polar(UP, H * 0.1)
            Dim G As Geometry.Point = F.Polar(LEFT, Thick)

            ''' Cylinder

            resultFigures.Add(Drawings.CommonSketches.GetPolyfaceFromRevolution(doc, New Geometry.Polyline(True, A, B, C, E, G),
                                                                      Thick, CurveResolution, MyColor, mat1))

            Return resultFigures
        End If

    End Function

    Public Shared Function SpareParts_SwitchDisconnectorPlasticHandle(ByVal doc As vdDocument, ByVal HandleColor As Color,
                                ByVal H As Double, ByVal L As Double, ByVal D As Double, ByVal Mat As Matrix, ByVal CurveResolution As Integer) As List(Of vdFigure)

        Dim MyFigures As New List(Of vdFigure)

        ''''Upper Round 

        Dim B As Geometry.Polyline = Geometry.Polyline.GetNGon(New Geometry.Point(0, 0), CurveResolution, D / 2)
        Dim C As Geometry.Polyline = Geometry.Polyline.GetNGon(New Geometry.Point(0, 0), CurveResolution, D / 3)
        C.AddZ(H)

        MyFigures.AddRange(C.To3DFaces(doc, HandleColor))
        MyFigures.AddRange(Drawings.CommonSketches.GetFacesFromConnectingPolylines(doc, B, C, HandleColor))

        '''Hand Bar 

        Dim A1 As New Geometry.Point(0, 0)
        ' The bar outline is a rectangle 2D/3 wide, running from y = 0 to y = -L. Its translation
        ' to 2H/3 plus an extrusion of H/3 makes it occupy the top third of the knob.
        Dim B1 As Geometry.Point = A1.Polar(RIGHT, (D / 3))
        Dim C1 As Geometry.Point = B1.Polar(-UP, L)
        Dim D1 As Geometry.Point = C1.Polar(LEFT, 2 * (D / 3))
        Dim E1 As Geometry.Point = A1.Polar(LEFT, D / 3)

        Dim Mat1 As New Matrix
        Mat1.TranslateMatrix(0, 0, H - H / 3)
        MyFigures.Add(Drawings.CommonSketches.GetPolyfaceFromExtrusion(doc, New Geometry.Polyline(True, B1, C1, D1, E1), H / 3, True, HandleColor, Mat1))

        ' A round end of the same radius, D/3, centred at the bar's far end (0, -L). It is lifted
        ' to 2H/3 by AddZ instead of a matrix, so it lines up with the bar.
        Dim BP As Geometry.Polyline = Geometry.Polyline.GetNGon(New Geometry.Point(0, -L), CurveResolution, D / 3)
        BP.AddZ(H - H / 3)

        MyFigures.Add(Drawings.CommonSketches.GetPolyfaceFromExtrusion(doc, BP, H / 3, True, HandleColor, Nothing))

        ''''Black Round

        Dim A2 As New Geometry.Point(0, 0)
        Dim B2 As Geometry.Point = A2.Polar(RIGHT, (D / 6))
        Dim C2 As Geometry.Point = B2.Polar(-UP, L / 2)
        Dim D2 As Geometry.Point = C2.Polar(LEFT, 2 * (D / 6))
        Dim E2 As Geometry.Point = A2.Polar(LEFT, D / 6)

        Dim Mat2 As New Matrix
        ' The strip is half the bar's width and length. Raised to 3H/4 and extruded H/3, it ends
        ' at H + H/12. Example: H 0.12 puts it from 0.09 to 0.13, 0.01 above the bar top.
        Mat2.TranslateMatrix(0, 0, H - H / 4)

        ' This strip is always drawn in Color.Red, whatever HandleColor is.
        MyFigures.Add(Drawings.CommonSketches.GetPolyfaceFromExtrusion(doc, New Geometry.Polyline(True, B2, C2, D2, E2), H / 3, True, Color.Red, Mat2))

        ' Mat is applied last to every part, after each part's own local offset.
        For Each V In MyFigures
            V.Transformby(Mat)
        Next
        Return MyFigures

    End Function

    Public Shared Function SpareParts_RoundPadLockableHandle(ByVal doc As vdDocument, ByVal HandleColor As Color,
                                ByVal H As Double, ByVal L As Double, ByVal D As Double, ByVal Mat As Matrix, ByVal CurveResolution As Integer) As List(Of vdFigure)

        Dim MyFigures As New List(Of vdFigure)

        ' Hr is the height of the centre post and H1 the thickness of the base plate. The handle
        ' bar fills the remaining H - H1.
        Dim Hr As Double = H / 2
        Dim H1 As Double = H / 4

        ''''Upper Round
        Dim D1 As Double = D / 12
        Dim A As New Geometry.Point(0, 0)
        ' B, C, E and F form a D by D square centred on the origin; the -LEFT step from B moves in
        ' the same direction as LEFT. The square is extruded H1 from z = 0.
        Dim B As Geometry.Point = A.Polar(RIGHT, D / 2).Polar(UP, D / 2)
        Dim C As Geometry.Point = B.Polar(-LEFT, D)
        Dim E As Geometry.Point = C.Polar(DOWN, D)
        Dim F As Geometry.Point = A.Polar(RIGHT, D / 2).Polar(DOWN, D / 2)

        MyFigures.Add(Drawings.CommonSketches.GetPolyfaceFromExtrusion(doc, New Geometry.Polyline(True, B, C, E, F), H1, True, HandleColor, Nothing))

        ''''UPPER METALLIC CYLINDERS
        Dim B1 As Geometry.Point = A.Polar(RIGHT, D1 / 2)
        Dim C1 As Geometry.Point = B1.Polar(UP, Hr)
        Dim D2 As Geometry.Point = C1.Polar(LEFT, D1)
        Dim E1 As Geometry.Point = A.Polar(LEFT, D1 / 2)

        ' The post is added only for a positive resolution; at 0 the handle has no post. Its open
        ' profile straddles x = 0 (width D1 = D/12, height Hr) and is lifted onto the plate top.
        If CurveResolution > 0 Then
            Dim Mat2 As New VectorDraw.Geometry.Matrix
            Mat2.TranslateMatrix(0, 0, H1)
            MyFigures.Add(Drawings.CommonSketches.GetPolyfaceFromRevolution(doc, New Geometry.Polyline(False, B1, C1, D2, E1), D / 2 - D1 / 2, CurveResolution, HandleColor, Mat2))

        End If

        ''Handle

        Dim Lr As Double = (3 * L) / 4

        ' The bar is 2·D1 wide and runs from x = L/2 back to x = L/2 - 3L/4. Example: L 0.08 gives
        ' x from -0.02 to 0.04, so it reaches farther on one side of the post.
        Dim B2 As Geometry.Point = A.Polar(RIGHT, L / 2).Polar(UP, D1)
        Dim C2 As Geometry.Point = B2.Polar(LEFT, Lr)
        Dim D21 As Geometry.Point = C2.Polar(DOWN, D1 * 2)
        Dim F1 As Geometry.Point = A.Polar(RIGHT, L / 2).Polar(DOWN, D1)

        Dim Mat1 As New VectorDraw.Geometry.Matrix
        Mat1.TranslateMatrix(0, 0, H1)

        ' Extruded H - H1 from the plate top, so the bar's top is at H; it is always Color.Red.
        MyFigures.Add(Drawings.CommonSketches.GetPolyfaceFromExtrusion(doc, New Geometry.Polyline(True, B2, C2, D21, F1), H - H1, True, Color.Red, Mat1))

        For Each V In MyFigures
            V.Transformby(Mat)
        Next
        Return MyFigures

    End Function

    Public Shared Function SpareParts_ManifoldHandWheel(ByVal doc As vdDocument, ByVal MyColor As Color, ByVal Diam As Double, ByVal Height As Double,
                                        ByVal Mat As Matrix, ByVal CurveResolution As Integer, ByVal lAssemblyView As Boolean) As List(Of vdFigure)

        Dim MyFigures As New List(Of vdFigure)


        '' Cylinder

        Dim A As Geometry.Polyline = Geometry.Polyline.GetNGon(New Geometry.Point(0, 0), CurveResolution, Diam / 2)
        MyFigures.Add(Drawings.CommonSketches.GetPolyfaceFromExtrusion(doc, A, Height, True, MyColor, Mat))
        Return MyFigures
    End Function

    Public Shared Function SpareParts_ManifoldLockShieldValveCap(ByVal doc As vdDocument, ByVal MyColor As Color, ByVal Diam As Double,
                                         ByVal Mat As Matrix, ByVal CurveResolution As Integer, ByVal lAssemblyView As Boolean) As List(Of vdFigure)


        Dim MyFigures As New List(Of vdFigure)

        '' Cylinder

        Dim A As New Geometry.Point(0, 0)
        Dim B As Geometry.Point = A.Polar(LEFT, Diam / 2)
        ' UP/90 is one degree in radians, so E and C lie at 150° and 120° on the radius Diam/2. B,
        ' E, C and D trace a quarter arc from 180° to 90° in 30° steps.
        Dim E As Geometry.Point = A.Polar(150 * (UP / 90), Diam / 2)
        Dim C As Geometry.Point = A.Polar(120 * (UP / 90), Diam / 2)
        Dim D As Geometry.Point = A.Polar(UP, Diam / 2)

        ' The open profile runs from the centre out to B and up the arc to the top at D. Revolving
        ' it gives a faceted dome; Mat is applied afterwards rather than passed to the helper.
        Dim halfProfile As New Geometry.Polyline(False, A, B, E, C, D)
        MyFigures.Add(Drawings.CommonSketches.GetPolyfaceFromRevolution(doc, halfProfile, 0.0001, CurveResolution, MyColor))

        For Each V In MyFigures
            V.Transformby(Mat)
        Next

        Return MyFigures

    End Function


    ''' <summary>
    ''' Draws the 3D model of the electrical product in Model Space
    ''' </summary>
    ''' <param name="VD">The VDrawBaseControl that contains the drawing</param>
    ''' <param name="Model">The Drawing is populated from the information of this Model</param>
    ''' <remarks></remarks>
    Public Shared Sub Update3DDrawing(Model As VelmeMex.Products.Model, VD As VectorDraw.Professional.Control.VectorDrawBaseControl, RenderMode As VelmeMex.Drawings.ViewTypes3D, Optional extraParameters As Object = Nothing)

        ' Without an active document there is nothing to clear or draw into, so nothing changes,
        ' including the cursor.
        If VD.ActiveDocument Is Nothing Then Exit Sub

        Dim Doc As New VelmeMex.Drawings.Document(VD)
        ' Clearing first makes each refresh replace the previous model instead of adding to it.
        VD.ActiveDocument.Model.Entities.RemoveAll()
        VD.BringToFront()

        If PreviewCursor Is Nothing Then
            ' The bitmap is disposed when the Using block ends, while the cursor is built from the
            ' icon handle taken from it. Because the result is cached in PreviewCursor, this runs
            ' once.
            Using Bmp As System.Drawing.Bitmap = Imaging.Utils.GetIcon("cursors\black_arrow.png").ToBitmap()
                Dim Buff As IntPtr = Bmp.GetHicon
                PreviewCursor = New System.Windows.Forms.Cursor(Buff)
            End Using
        End If
        VD.SetCustomMousePointer(PreviewCursor)

        ' Only these three model types produce figures. Any other model leaves the model space
        ' empty, but it is still zoomed and redrawn below.
        If TypeOf Model Is PVInverterModel Then
            Dim MyColor As Color = Color.LightGray
            Dim MyInverter As PVInverterModel = Model
            For Each Figure As VectorDraw.Professional.vdPrimaries.vdFigure In MyInverter.GetModel3DFigures(Doc.vdDoc, MyColor, 801, RenderMode)
                VD.ActiveDocument.Model.Entities.Add(Figure)
            Next

        ElseIf TypeOf Model Is BatteryModel Then
            Dim MyColor As Color = Color.LightGray
            Dim MySolarBattery As BatteryModel = Model
            For Each Figure As VectorDraw.Professional.vdPrimaries.vdFigure In MySolarBattery.GetModel3DFigures(Doc.vdDoc, MyColor, 801, RenderMode)
                VD.ActiveDocument.Model.Entities.Add(Figure)
            Next
        ElseIf TypeOf Model Is PVModuleModel Then

            ' A 1 by 1 cell grid with a single yellow entry, passed so the module draws with one
            ' cell definition.
            Dim Module_Cells(0, 0) As Quaduple(Of Color, Byte, Boolean, String)
            Module_Cells(0, 0) = New Quaduple(Of Color, Byte, Boolean, String)(Color.Yellow, 0, False, "")
            Dim MyModule As PVModuleModel = DirectCast(Model, PVModuleModel)

            Dim lSolarSettings As New SolarSettings
            For Each Figure As VectorDraw.Professional.vdPrimaries.vdFigure In MyModule.GetModel3DFigures(Doc.vdDoc,
                                             Color.DarkGray,
                                             Module_Cells,
                                             Color.LightGray,
                                             Color.Red, 801,
                                             RenderMode,
                                             VelmeMex.Electrical.Elements.PVArray_Symbol.PVModulePosition.Portrait,
                                             0,
                                             90,
                                             1,
                                             1,
                                             12,
                                             0,
                                             90,
                                             36,
                                             lSolarSettings)
                VD.ActiveDocument.Model.Entities.Add(Figure)
            Next
        Else

        End If

        ' Fits the view to the new entities, rescales it by 1.1 so they do not touch the edges,
        ' and forces a full redraw.
        VD.ActiveDocument.ZoomExtents()
        VD.ActiveDocument.ZoomScale(1.1)
        VD.ActiveDocument.Redraw(True)
    End Sub

End Class


End Namespace
