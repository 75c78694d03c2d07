' A dialog for browsing the construction types of one element type. It lists them with hatch
' thumbnails, code, name, thickness and weight in the current units, and previews the chosen type
' as a rendered 3D view and a 2D cross section. The constructor localizes the form, stores its
' inputs and fills the list, and the Load handler sets up both VectorDraw documents and draws the
' first preview. Picking a list item assigns ConstructionType, whose setter syncs the selection
' and redraws. OK, Cancel and double-click only set DialogResult, so callers read ConstructionType
' after the dialog closes.
Imports System.ComponentModel
Imports VelmeMex.Architectural.Sketches
Imports VelmeMex.Units
Imports VectorDraw.Actions
Imports VectorDraw.Geometry
Imports VectorDraw.Professional.ActionUtilities
Imports VectorDraw.Professional.vdCollections
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Render

Namespace UI.ConstructionTypes
Public Class frmBrowseConTypes
    Private _Language As String

    Private WithEvents _Controls As VelmeMex.WindowsForms.XControlList

    ''' <summary>
    ''' Looks up a localized text by key, merged with the given parameters, from the control list.
    ''' If no control list exists yet, it returns the key followed by " not found".
    ''' </summary>
    Private ReadOnly Property _Strings(p1 As String, ParamArray param As String()) As String
        Get
            If _Controls IsNot Nothing Then
                Return _Controls.GetMergedString(p1, param)
            Else
                Return p1 & " not found"
            End If
        End Get
    End Property


    Private _units As Units
    Private _elementType As VelmeMex.Architectural.Elements.ConstructionType.ElementTypes
    Private _cType As Elements.ConstructionType

    Private _ctypes As IList(Of Elements.ConstructionType)
    Private _ctypesUages As Dictionary(Of Elements.ConstructionType, List(Of Elements.Element))

    ''' <summary>
    ''' The setter matches list items to the new value by reference through their Tag.
    ''' </summary>
    Public Property ConstructionType As Elements.ConstructionType
        Get
            Return _cType
        End Get
        Set(value As Elements.ConstructionType)
            ' Assigning the instance already held does nothing. Assigning Nothing still runs and
            ' clears the list selection.
            If _cType IsNot Nothing AndAlso _cType Is value Then Exit Property
            _cType = value
            listCTypes.SelectedItems.Clear()
            If _cType IsNot Nothing Then
                For Each mitem As ListViewItem In listCTypes.Items
                    If mitem.Tag Is _cType Then
                        mitem.Selected = True
                        ' Repaints the list before the slower preview redraw. Only the first
                        ' matching item is selected.
                        listCTypes.Update()

                        UpdateDrawing()
                        Exit For
                    End If
                Next
            End If

        End Set
    End Property

    Public Sub New(Types As IList(Of Elements.ConstructionType), selected As Elements.ConstructionType, ctypesUsages As Dictionary(Of Elements.ConstructionType, List(Of Elements.Element)), units As Units, language As String)
        InitializeComponent()
        VelmeMex.WindowsForms.Fonts.SetFont(Me, True)

        _Language = language
        _Controls = New VelmeMex.WindowsForms.XControlList(Me, "ConstructionTypes\frmBrowseConTypes", False)
        _Controls.Localize(_Language)
        Text = _Strings("Title")

        _units = units
        _ctypes = Types
        _ctypesUages = ctypesUsages


        ' The initial selection must not be Nothing, because its ElementType decides which types
        ' LoadList shows.
        _elementType = selected.ElementType

        StartPosition = FormStartPosition.CenterScreen
        SetIcons()
        ' At this point the list is still empty, so this only stores the field. The preview is
        ' drawn later by InitializeVdraw.
        ConstructionType = selected

        LoadList()
        VelmeMex.Applications.WindowsForms.VdInit.SetGlobalProperties(Me.vd2d)
        VelmeMex.Applications.WindowsForms.VdInit.SetGlobalProperties(Me.vd3d)

    End Sub

    Private Sub frmBrowseConTypes_Load(sender As Object, e As EventArgs) Handles Me.Load
        InitializeVdraw()
    End Sub

#Region "Initialize VectorDraw"
    Public Sub InitializeVdraw()

        ' Both views get the same arrow cursor, built from the icon resource.
        vd3d.SetCustomMousePointer(New Cursor(VelmeMex.Imaging.Utils.GetIcon("cursors\black_arrow.png", -1).ToBitmap().GetHicon()))
        vd2d.SetCustomMousePointer(New Cursor(VelmeMex.Imaging.Utils.GetIcon("cursors\black_arrow.png", -1).ToBitmap().GetHicon()))

        Document3D.ToolTipDispProps.ToolTipAligment = StringAlignment.Near
        ' AliceBlue at alpha 180, so tooltips are semi-transparent.
        Dim toolTipColor As Color = Color.FromArgb(180, Color.AliceBlue.R, Color.AliceBlue.G, Color.AliceBlue.B)
        Document3D.ToolTipDispProps.BkColor = toolTipColor
        Document3D.ToolTipDispProps.FrameColor = Color.Blue


        Document3D.EnableAutoGripOn = False
        Document3D.ActiveLayOut.BkColorEx = Color.White
        Document3D.ShowUCSAxis = False

        Document2D.EnableAutoGripOn = False
        Document2D.ActiveLayOut.BkColorEx = Color.White
        Document2D.ShowUCSAxis = False


        ' Draws the preview for the current type. This works here because Document3D must exist,
        ' and UpdateDrawing exits without it.
        UpdateDrawing()

        ' Hides the second panel of splitVD at start.
        splitVD.Panel2Collapsed = True

    End Sub
#End Region


    Private Sub SetIcons()
        Icon = VelmeMex.Imaging.Utils.GetIcon("ConstructionTypes\construction_type_16.png", -1)
    End Sub

    ''' <summary>
    ''' Rebuilds the list from scratch. Clear removes both items and columns, so the four columns
    ''' are added again in the order the subitems expect. Thumbnails are cached in imgList under the
    ''' type's guid string and are only generated for keys not yet present.
    ''' </summary>
    Private Sub LoadList(Optional mitem As Object = Nothing)
        Dim sketcher As New ConstructionTypeSketcher()

        Dim ctypes As New VelmeMex.TSystem.ComponentModel.ExtendedList(Of Elements.ConstructionType)
        For Each [ctype] As Elements.ConstructionType In _ctypes
            If [ctype].ElementType = _elementType Then ctypes.Add([ctype])
        Next
        ' Sorts by the Code property, ascending.
        ctypes.Sort("Code", System.ComponentModel.ListSortDirection.Ascending)

        listCTypes.BeginUpdate()
        listCTypes.Clear()

        listCTypes.Columns.Add("Code")
        listCTypes.Columns.Add("Name")
        listCTypes.Columns.Add("Thickness")
        listCTypes.Columns.Add("Weight")

        For Each [ctype] As Elements.ConstructionType In ctypes
            If imgList.Images.ContainsKey([ctype].guid.ToString) = False Then
                Dim img = VelmeMex.Libraries.HatchPattern.Thumbnail([ctype].HatchPattern, [ctype].HatchScale, [ctype].FillColor, [ctype].FillBkColor, [ctype].Thickness, [ctype].Thickness, True, [ctype].PenColor, 64, 64, Nothing)
                imgList.Images.Add([ctype].guid.ToString, img)
            End If

            ' The image key ties the row to its cached thumbnail, and Tag keeps the object so
            ' selection can map back to it.
            Dim item As New ListViewItem([ctype].CodeU, [ctype].guid.ToString)
            item.Tag = [ctype]
            item.SubItems.Add([ctype].Name)
            ' For example, a thickness of 0.25 shows as "0.250 " followed by the length unit's
            ' description.
            item.SubItems.Add([ctype].Thickness.ToString("N3") & " " & UnitConverter.GetUnitDescription(_units.Unit_Length, False))
            item.SubItems.Add([ctype].Weight.ToString("N2") & " " & UnitConverter.GetUnitDescription(_units.Unit_Weight, False))


            listCTypes.Items.Add(item)

        Next
        listCTypes.EndUpdate()


    End Sub

    ''' <summary>
    ''' Refreshes the row of one type in place. The cached thumbnail is replaced by removing and
    ''' re-adding its key, so the row picks up the new image. Subitems 1 to 3 follow the Name,
    ''' Thickness and Weight columns.
    ''' </summary>
    Private Sub UpdateListItem(t As Elements.ConstructionType)
        For Each mitem As ListViewItem In listCTypes.Items
            If mitem.Tag Is t Then
                Dim img = VelmeMex.Libraries.HatchPattern.Thumbnail(t.HatchPattern, t.HatchScale, t.FillColor, t.FillBkColor, t.Thickness, t.Thickness, True, Nothing, 64, 64, Nothing)
                If imgList.Images.ContainsKey(t.guid.ToString) Then imgList.Images.RemoveByKey(t.guid.ToString)
                imgList.Images.Add(t.guid.ToString, img)

                mitem.Text = t.CodeU
                mitem.SubItems(1).Text = t.Name
                mitem.SubItems(2).Text = t.Thickness.ToString("N3") & " " & UnitConverter.GetUnitDescription(_units.Unit_Length, False)
                mitem.SubItems(3).Text = t.Weight.ToString("N2") & " " & UnitConverter.GetUnitDescription(_units.Unit_Weight, False)
                Exit Sub
            End If
        Next

    End Sub

    Private ReadOnly Property Document3D() As vdDocument
        Get
            Return vd3d.ActiveDocument
        End Get
    End Property

    Private ReadOnly Property Document2D() As vdDocument
        Get
            Return vd2d.ActiveDocument
        End Get
    End Property

    ''' <summary>
    ''' Clears the 3D model and, if a type is selected, draws its hatch preview into picHatch, its
    ''' 3D sketch and its cross section. Both documents are redrawn even when nothing is selected.
    ''' </summary>
    Private Sub UpdateDrawing()
        If Document3D Is Nothing Then Exit Sub
        Document3D.Model.Entities.RemoveAll()

        If _cType IsNot Nothing Then
            picHatch.Image = VelmeMex.Libraries.HatchPattern.Thumbnail(_cType.HatchPattern, _cType.HatchScale, _cType.FillColor, _cType.FillBkColor, _cType.Thickness, _cType.Thickness, True, Nothing, 100, 100, Nothing)

            ConstructionTypeSketcher.AddConstructionType3D(Document3D, _cType, False)

            Global.VectorDraw.Professional.ActionUtilities.vdCommandAction.View3D_Render(Document3D)
            ' Sets the camera at (1.5, -1.5, 1.5) looking toward (-0.5, 0, 0.4), then fits the
            ' view to the drawn entities.
            Document3D.CommandAction.LookAt(New gPoint(1.5, -1.5, 1.5), New gPoint(-0.5, 0, 0.4))
            Document3D.ZoomExtents()


            ConstructionTypeSketcher.AddConstructionTypeCrossSection(Document2D, _units, _cType, False, 0.1)
            ' Shows the cross section from above in 2D wireframe, fitted to the extents and then
            ' scaled by 1.1.
            Global.VectorDraw.Professional.ActionUtilities.vdCommandAction.View3D_VTop(Document2D)
            Global.VectorDraw.Professional.ActionUtilities.vdCommandAction.View3D_Wire2d(Document2D)
            Document2D.ZoomExtents()
            Document2D.ZoomScale(1.1)
        End If


        Document3D.Redraw(True)
        Document2D.Redraw(True)
    End Sub

    Private Sub ButtonOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        ' Setting DialogResult on a modal form closes it.
        DialogResult = DialogResult.OK
    End Sub

    Private Sub ButtonCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        DialogResult = DialogResult.Cancel
    End Sub


    Private Sub listCTypes_DoubleClick(sender As Object, e As EventArgs) Handles listCTypes.DoubleClick
        DialogResult = DialogResult.OK
    End Sub

    Private Sub listCTypes_ItemSelectionChanged(sender As Object, e As ListViewItemSelectionChangedEventArgs) Handles listCTypes.ItemSelectionChanged
        ' Only selection events are handled. Deselecting leaves the last chosen type in place, so
        ' clicking empty space keeps the current choice.
        If e.IsSelected And e.Item IsNot Nothing Then
            ConstructionType = e.Item.Tag
        End If
    End Sub
End Class
End Namespace
