' Holds the chain of pipe accessories fitted onto one connection port of an element, ordered
' outward from that port. UpdateGeometry places each accessory's inlet on the previous outlet,
' starting from the element port. SizeAccessories sizes each accessory between the preceding port
' model and either the next user-sized accessory's inlet or the stored pipe port model. The
' derived ports, sketches, figures and error checks all walk the list in that same order. A
' one-way or no-way accessory plugs the chain, which stops sizing and makes FinalPort Nothing. The
' element port and pipe port model are kept in two Object fields shared by all of these members.
Imports System.Collections.ObjectModel
Imports System.ComponentModel
Imports VelmeMex.DataTypes
Imports VelmeMex.Drawings
Imports VelmeMex.Products
Imports VectorDraw.Geometry
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdPrimaries
Imports VelmeMex.Reflection
Imports VelmeMex.Piping.Products.ModelConnection
Namespace Products.ElementAccessories
Public Class PipeAccessoryCollection
    Inherits TList(Of PipeAccessory)
    Implements IHasProductReferences
    Implements IHasErrorInfo

    Public Sub New()
        MyBase.New()
        AllowNonStraight = True
    End Sub

    ''' <summary>
    ''' Creates a new accessory collection with specified items.
    ''' </summary>
    Public Sub New(items As IEnumerable(Of PipeAccessory), Optional AllowNonStraight As Boolean = True)
        MyBase.New()
        ' Items are added in enumeration order, which becomes the chain order starting at the
        ' element port.
        For Each item As PipeAccessory In items
            Add(item)
        Next
        Me.AllowNonStraight = AllowNonStraight
    End Sub

    Public Sub New(OtherList As PipeAccessoryCollection)
        MyBase.New()
        ' The port and model references are assigned, so both collections refer to the same port
        ' objects, while each accessory is copied through its own copy constructor.
        _ElementPortObj = OtherList._ElementPortObj
        _PipePortModelObj = OtherList._PipePortModelObj
        For Each PipeAccessory In OtherList
            Add(New PipeAccessory(PipeAccessory))
        Next
        AllowNonStraight = OtherList.AllowNonStraight
    End Sub

    ''' <summary>
    ''' Typed as Object and converted implicitly when read through ElementPort and PipePortModel.
    ''' </summary>
    Dim _ElementPortObj As Object
    Dim _PipePortModelObj As Object

    Private Sub OneWayAccessoryAdded(sender As Object, item As PipeAccessory) Handles MyBase.AddedItem

    End Sub

    ''' <summary>
    ''' Returns one reference per accessory, in chain order, including accessories after a plug.
    ''' </summary>
    Public Function GetProductReferences() As IList(Of VelmeMex.Products.IProductReference) Implements IHasProductReferences.GetProductReferences
        Dim result As New List(Of IProductReference)
        For Each item As PipeAccessory In Me
            result.Add(item.GetProductReference)
        Next
        Return result
    End Function

    Public Property AllowNonStraight As Boolean = True

    Overrides Function ToString() As String
        ' The port name lets a collection be told apart in lists, and "Unconnected" is shown
        ' before any port is set.
        If ElementPort Is Nothing Then Return "Unconnected" Else Return ElementPort.Name
    End Function

    ''' <summary>
    ''' Setting the port only stores it; the accessories are not moved until UpdateGeometry runs.
    ''' </summary>
    Public Property ElementPort As ConnectionPort
        Get
            Return _ElementPortObj
        End Get
        Set(value As ConnectionPort)
            _ElementPortObj = value
        End Set
    End Property

    ''' <summary>
    ''' Setting the model will not automatically resize the accessory size. 
    ''' The SizeAccessories method must be used for that.
    ''' </summary>
    Public Sub SetPipePortModel(pmc As ModelConnection)
        _PipePortModelObj = pmc
    End Sub

    Public ReadOnly Property Length As Double
        Get
            ' Sums the assembled length of every accessory and divides by 1000, so assembled
            ' lengths of 150 and 50 give 0.2.
            Dim L As Double = 0
            For Each acc As PipeAccessory In MyBase.Items
                L += acc.AssembledLength
            Next
            Return L / 1000.0
        End Get
    End Property

    ''' <summary>
    ''' True if any accessory anywhere in the list is ONE_WAY or None, not only the last one.
    ''' </summary>
    Public ReadOnly Property IsPlugged As Boolean
        Get
            For Each OAcc As PipeAccessory In Me
                If OAcc.Table.Ways = PipeAccessoryTable.NoOfWaysAndShape.ONE_WAY Or
                    OAcc.Table.Ways = PipeAccessoryTable.NoOfWaysAndShape.None Then
                    Return True
                End If
            Next
            Return False
        End Get
    End Property


    Public ReadOnly Property LastUnpluggedPort As ConnectionPort
        Get
            ' Requires ElementPort to be set. With an empty list, the result is a copy of the
            ' element port with its own direction.
            Dim Cp As New ConnectionPort(ElementPort)
            For Each OAcc As PipeAccessory In Me
                ' The first plugging accessory ends the walk and its inlet is returned. For
                ' example, with [two-way valve, cap] the result is the cap's inlet.
                If OAcc.Table.Ways = PipeAccessoryTable.NoOfWaysAndShape.ONE_WAY Or
                   OAcc.Table.Ways = PipeAccessoryTable.NoOfWaysAndShape.None Then
                    Cp = New ConnectionPort(OAcc.InletConnectionPort)
                    Exit For
                Else
                    Cp = New ConnectionPort(OAcc.OutletConnectionPort)
                    ' Outlets are reversed for inlet element ports, so the vector points back
                    ' along the chain, as FinalPort also does.
                    If ElementPort.FlowDirection = ModelConnection.Directions.Inlet Then
                        Cp.DirectionVector = Cp.DirectionVector.GetOpposite
                    End If
                End If
            Next
            ' Flow, fluid, connection type, colour and name always come from the element port, so
            ' the returned port stands in for it.
            Cp.FlowDirection = ElementPort.FlowDirection
            Cp.PipeFluid = ElementPort.PipeFluid
            Cp.ConnectionType = ElementPort.ConnectionType
            Cp.VectorColor = ElementPort.VectorColor
            Cp.Name = ElementPort.Name
            Return Cp
        End Get
    End Property

    Public ReadOnly Property FinalPort As ConnectionPort
        Get
            If IsPlugged Then Return Nothing
            If Count = 0 Then
                ' With no accessories the element port object itself is returned, not a copy, so
                ' changes to the result change the element port.
                Return ElementPort
            Else
                Dim Cp As New ConnectionPort(LastItem.OutletConnectionPort)
                If ElementPort.FlowDirection = ModelConnection.Directions.Inlet Then
                    Cp.DirectionVector = Cp.DirectionVector.GetOpposite
                End If
                Cp.FlowDirection = ElementPort.FlowDirection
                Cp.PipeFluid = ElementPort.PipeFluid
                Cp.ConnectionType = ElementPort.ConnectionType
                Cp.VectorColor = ElementPort.VectorColor
                Cp.Name = ElementPort.Name
                Return Cp
            End If
        End Get
    End Property

    Public Sub SizeAccessories(PipeModel As ModelConnection, Optional checkForErrors As Boolean = True)
        ' The model is stored before the loop so that the last accessory and CheckForErrors can
        ' read it through PipePortModel.
        If ElementPort Is Nothing Then Exit Sub
        SetPipePortModel(PipeModel)
        Dim AccList As New List(Of PipeAccessory)
        Dim lastPortModel As ModelConnection = ElementPort.ModelConnection
        For Each PipeAccessory In Me
            ' An accessory without a table ends the whole method, and the error check is then
            ' skipped.
            If PipeAccessory.Table Is Nothing Then Exit Sub

            Dim nextPortModel As ModelConnection = Nothing
            ' Compared by identity. The last accessory is sized against the pipe port model.
            If PipeAccessory Is LastItem Then         ' last item
                nextPortModel = PipePortModel
            Else
                ' The next accessory constrains this one only if it was sized by the user.
                ' Otherwise nextPortModel stays Nothing.
                If Item(IndexOf(PipeAccessory) + 1).DetailSizing = Elements.Sizing.ByUser Then
                    Dim o = Item(IndexOf(PipeAccessory) + 1)
                    nextPortModel = o.InletPort
                End If
            End If
            PipeAccessory.Size(lastPortModel, nextPortModel)
            ' A plugging accessory ends sizing, so any accessories after it keep their previous
            ' size.
            If PipeAccessory.Table.Ways = 0 OrElse
               PipeAccessory.Table.Ways = PipeAccessoryTable.NoOfWaysAndShape.ONE_WAY Then
                Exit For
            Else
                lastPortModel = PipeAccessory.OutletConnectionPort.ModelConnection
            End If
        Next

        If checkForErrors Then Me.CheckForErrors()
    End Sub

    Public Sub UpdateGeometry(ElementPort As ConnectionPort, Optional AssemblyView As Boolean = False, Optional ByVal elementRotationAngleRad As Double = 0)
        ' The given port replaces the stored one even when it is Nothing, in which case nothing is
        ' placed.
        _ElementPortObj = ElementPort
        If Me.ElementPort Is Nothing Then Exit Sub
        Dim cp As New ConnectionPort(Me.ElementPort)
        ' Unless the port name contains "virtual" in any case, an inlet port is flipped to point
        ' outward and marked as an outlet, so accessories are built away from the element.
        If Not Me.ElementPort.Name.ToLowerInvariant().Contains("virtual") Then
            If Me.ElementPort.FlowDirection = ModelConnection.Directions.Inlet Then
                cp.DirectionVector = cp.DirectionVector.GetOpposite
                cp.FlowDirection = ModelConnection.Directions.Outlet
            End If
        End If

        For Each PipeAccessory In Me
            Dim NotConnectedLength As Double = 0
            ' In assembly view the unconnected part is passed on. For example, a length of 80 with
            ' an assembled length of 60 gives 20.
            If AssemblyView Then NotConnectedLength = PipeAccessory.Length - PipeAccessory.AssembledLength
            PipeAccessory.ConnectInletOn(cp, NotConnectedLength, elementRotationAngleRad)
            ' Each outlet becomes the next accessory's mounting port, so list order decides the
            ' geometry. Unlike sizing, a plugging accessory does not stop the loop.
            cp = PipeAccessory.OutletConnectionPort
        Next
    End Sub

    Private ReadOnly Property PipePortModel As ModelConnection
        Get
            Return _PipePortModelObj
        End Get
    End Property

    ''' <summary>
    ''' Return the 2D sketch of the accessories.
    ''' Before drawing, call GetDimensionValues() method, to obtain the drawing dimensions.
    ''' </summary>
    Public Function Get2DSketch(doc As vdDocument, Optional Radius As Double = 1.75 / 100,
                                Optional TriangleSize As Double = 0.006,
                                Optional ByVal DrawMainCyrcle As Boolean = True,
                                Optional ByVal FillMainCyrcle As Boolean = True,
                                Optional ByVal BringToFrond As Boolean = True,
                                Optional ByVal DrawConnectionCyrcle As Boolean = True) As List(Of vdFigure)
        ' Only the final open port is sketched. A plugged chain returns an empty list.
        If FinalPort IsNot Nothing AndAlso Not IsPlugged Then
            Return FinalPort.GetSketch2D(doc, Radius,
                                         TriangleSize,
                                         DrawMainCyrcle, FillMainCyrcle, BringToFrond,
                                         DrawConnectionCyrcle, VelmeMex.Architectural.Sketches.Sketcher2D.SketchType.Normal)
        End If
        Return New List(Of vdFigure)
    End Function

    ''' <summary>
    ''' Returns the 3D figures of the accessories
    ''' </summary>
    ''' <param name="doc">The VectorDraw Document</param>
    ''' <param name="Clearance">Element to accessory clearance</param>
    ''' <param name="AssemblyView">True if in AssemblyView, False if in 3d view</param>
    ''' <param name="CurveResolution">Increasing the value causes the creation of smoother figures</param>
    ''' <returns>a list of 3d figures</returns>
    Public Function Get3DFigures(doc As vdDocument, Optional ByVal Clearance As Double = 0,
                                 Optional AssemblyView As Boolean = True,
                                 Optional ByVal CurveResolution As Integer = 12,
                                 Optional ByVal RenderMode As VelmeMex.Drawings.ViewTypes3D = ViewTypes3D.ShadedDisplayType,
                                 Optional ByVal AddDirectionArrows As Boolean = False,
                                 Optional ThermostaticModel As PipeAccessoryModel = Nothing,
                                 Optional ByVal SelectedItem As PipeAccessory = Nothing,
                                 Optional ByRef accsFigs As Dictionary(Of vdFigure, PipeAccessory) = Nothing) As List(Of vdFigure)
        Dim figList As New List(Of vdFigure)
        If Me.ElementPort Is Nothing Then Return figList
        Dim TextColor As System.Drawing.Color
        Dim CHColor As PipeAccessoryTable.ColorOfHandle = PipeAccessoryTable.ColorOfHandle.None
        ' Supply and domestic hot water give red handles, return and domestic cold water give
        ' blue, and any other fluid keeps handles at None.
        Select Case ElementPort.PipeFluid
            Case Elements.PipeRunningFluid.HeatingWaterSupply, Elements.PipeRunningFluid.DomesticHotWater
                TextColor = Color.Red
                CHColor = PipeAccessoryTable.ColorOfHandle.Red
            Case Elements.PipeRunningFluid.HeatingWaterReturn, Elements.PipeRunningFluid.DomesticColdWater
                TextColor = Color.Blue
                CHColor = PipeAccessoryTable.ColorOfHandle.Blue
            Case Else
                TextColor = Color.Gray
        End Select
        ' Starts as a shift by Clearance along the element port's connection vector.
        Dim clrMatrix As Matrix = Me.ClearanceMatrix(Me.ElementPort, Clearance)

        For Each accessory In Me
            Dim figs = accessory.Get3DFigures(doc, AssemblyView, CurveResolution, RenderMode, ThermostaticModel, 0.5, CHColor)
            For Each fig In figs
                ' The selected accessory's figures are drawn in pure green.
                If SelectedItem Is accessory Then fig.PenColor.SystemColor = Color.FromArgb(0, 255, 0)
                If Clearance <> 0 Then
                    fig.Transformby(clrMatrix)
                End If
            Next
            If Clearance <> 0 Then
                Dim Port = accessory.OutletConnectionPort()
                ' Accumulates the shift: the third accessory is moved by the element port offset
                ' plus the first and second outlet offsets.
                clrMatrix.Multiply(ClearanceMatrix(Port, Clearance))
            End If
            ' Maps each figure back to its accessory for the caller. Dictionary.Add throws if a
            ' figure is already a key.
            If accsFigs IsNot Nothing Then
                For Each fig In figs
                    accsFigs.Add(fig, accessory)
                Next
            End If
            figList.AddRange(figs)
        Next

        Return figList
    End Function

    Private Function ClearanceMatrix(ByVal PortToConnectOn As ConnectionPort, ByVal Clearance As Double) As Vectordraw.Geometry.Matrix
        Dim M As New Matrix
        ' The point is moved by Clearance along the port's connection vector at parameter 0, and
        ' the matrix translates by the resulting point. A clearance of 0 gives no offset.
        Dim vec As VelmeMex.Geometry.Point = New VelmeMex.Geometry.Point(0, 0, 0, -1, -1)
        vec.SetOffset(PortToConnectOn.GetConnectionVector(0), Clearance)
        M.TranslateMatrix(vec.togPoint)
        Return M
    End Function

    Public Function GetPreviewPipeCore(Optional ByVal AccessoriesClearance As Double = 0, Optional ByVal Length As Double = 0.1) As VelmeMex.Geometry.Polyline
        ' Starts from the last unplugged port and sets the end point Length away from the start
        ' along the same line (0.1 by default).
        Dim Ln = LastUnpluggedPort.GetConnectionVector(0)
        Ln.ToPoint.SetOffsetFrom(Ln.FromPoint, Ln, Length)
        If AccessoriesClearance <> 0 Then
            ' Unlike Get3DFigures, the starting offset uses the element port flipped outward for
            ' inlets. Then every accessory's outlet offset is added, including accessories after a
            ' plug.
            Dim Cp As New ConnectionPort(ElementPort)
            If ElementPort.FlowDirection = ModelConnection.Directions.Inlet Then
                Cp.DirectionVector = Cp.DirectionVector.GetOpposite
                Cp.FlowDirection = ModelConnection.Directions.Outlet
            End If
            Dim M As Matrix = ClearanceMatrix(Cp, AccessoriesClearance)
            For Each Accessory In Me
                Dim Port = Accessory.OutletConnectionPort()
                M.Multiply(ClearanceMatrix(Port, AccessoriesClearance))
            Next
            Ln.TransformBy(M)
        End If
        Return New Geometry.Polyline(Ln)
    End Function

    Public Function GetFinalArrow3DFigures(doc As vdDocument, LengthUnit As Integer, Optional ByVal ArrowLenght As Double = 0.1,
                                     Optional ByVal Clearance As Double = 0, Optional ByVal PipeLength As Double = 0,
                                     Optional ByVal CurveResolution As Integer = 12,
                                     Optional ByVal Color As System.Drawing.Color = Nothing) As List(Of vdFigure)
        ' FinalPort must not be Nothing, so a plugged chain cannot be passed here.
        Dim result = FinalPort.GetArrow3DFigures(doc, LengthUnit, CurveResolution, Nothing)

        ' The clearance offsets are accumulated over every accessory, in the same way as in
        ' Get3DFigures.
        Dim M As Matrix = ClearanceMatrix(ElementPort, Clearance)

        For Each Accessory In Me
            If Clearance <> 0 Then
                Dim Port = Accessory.OutletConnectionPort()
                M.Multiply(ClearanceMatrix(Port, Clearance))
            End If
        Next
        If PipeLength > 0 Then
            ' Moves the arrow a further Clearance plus PipeLength along the final port, placing it
            ' at the far end of the pipe.
            M.Multiply(ClearanceMatrix(FinalPort, Clearance + PipeLength))
        End If
        For Each fig In result
            ' Only a colour passed by the caller overrides the pen. The default Color value leaves
            ' the figure's own pen unchanged.
            If Color <> Nothing Then fig.PenColor.SystemColor = color
            fig.Transformby(M)
        Next
        Return result
    End Function

    Public Sub SetError(err As String) Implements DataTypes.IHasErrorInfo.SetError
        ' Both setters forward to the shared ErrorInfo, which backs the IDataErrorInfo members
        ' below.
        _errInfo.SetError(err)
    End Sub
    Public Sub SetPropertyError(propertyPath As String, err As String) Implements DataTypes.IHasErrorInfo.SetPropertyError
        _errInfo.SetPropertyError(propertyPath, err)
    End Sub
    Private _errInfo As New ErrorInfo(Me)
    ''' <summary>
    ''' These members are renamed so they do not clash with the list's own Item, and they are
    ''' implemented through IHasErrorInfo.
    ''' </summary>
    Public ReadOnly Property Error1 As String Implements System.ComponentModel.IDataErrorInfo.Error
        Get
            Return _errInfo.Error
        End Get
    End Property

    Public ReadOnly Property Item_err(columnName As String) As String Implements System.ComponentModel.IDataErrorInfo.Item
        Get
            Return _errInfo.Item(columnName)
        End Get
    End Property

    Public Sub CheckForErrors()
        ' Does nothing unless a debugger is attached, so SizeAccessories only reports errors while
        ' debugging.
        If Not System.Diagnostics.Debugger.IsAttached Then Exit Sub
        Dim local As New Localization.LocalizedStrings(Localization.ResourceFiles.LoadLocalizedObjectInfo("Products.ModelConnection", Applications.Application.Current.Language), "Localized resources")
        ' The collection's error is cleared first, so a clean run leaves no total message.
        SetError("")
        Dim errCount As Integer = 0
        Dim lastPortModel As ModelConnection = ElementPort.ModelConnection
        For index = 0 To Count - 1
            ' A missing table ends the check before the total is set, so earlier accessories keep
            ' their new errors.
            If Item(index).Table Is Nothing Then Exit Sub
            Dim PropName = ""
            Dim PipeAccessory As PipeAccessory = Item(index)
            ' Unlike sizing, the next accessory's inlet is used whatever its sizing mode. The last
            ' accessory uses the stored pipe model.
            Dim nextPortModel As ModelConnection = If(index = Count - 1, PipePortModel, Item(index + 1).InletPort)
            ' Skipping here also skips advancing lastPortModel, so the following accessory is
            ' checked against the older port model.
            If nextPortModel Is Nothing Then Continue For
            Dim errInlet As List(Of ModelConnection.ModelConnectionErrors) = PipeAccessory.InletPort.CheckPortConnections(lastPortModel)
            For Each err As ModelConnection.ModelConnectionErrors In errInlet
                ' Each error name is looked up under a "ModelConnectionErrors." key, and the texts
                ' are joined with CRLF.
                PropName &= local("ModelConnectionErrors." & err.ToString()) & vbCrLf
            Next
            Dim errOutlet As List(Of ModelConnection.ModelConnectionErrors) = PipeAccessory.OutletPort.CheckPortConnections(nextPortModel)
            For Each err As ModelConnection.ModelConnectionErrors In errOutlet
                PropName &= local("ModelConnectionErrors." & err.ToString()) & vbCrLf
            Next
            ' An accessory with no errors gets an empty string, which clears any earlier message.
            PipeAccessory.SetError(PropName)
            PipeAccessory.SetPropertyError("Model", PropName)
            ' For example, one inlet error and two outlet errors add 3 to the total.
            errCount += errInlet.Count + errOutlet.Count
            lastPortModel = PipeAccessory.OutletConnectionPort().ModelConnection
        Next
        ' The total is formatted through the "Err_Total" resource with the count as its argument.
        If errCount > 0 Then SetError(local("Err_Total", errCount.ToString()))
    End Sub
End Class
End Namespace
