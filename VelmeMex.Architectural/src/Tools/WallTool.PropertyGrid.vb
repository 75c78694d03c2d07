' Builds and configures the wall tool's property grid and responds to clicks on its button
' editors. InitializePropertyGrid collects property paths based on the selection size, the current
' application Id and the tool's display flags, and passes them to the grid. It then adjusts
' individual entries: construction-type combo boxes, an orientation drop-down, button editors and
' relabelled energy fields. The construction-type helpers filter the building's construction types
' by element type and wrap each one in a combo item.
Imports System.Collections.Generic
Imports System.IO
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Architectural.UI.Projects
Imports VelmeMex.Architectural.UI.ConstructionTypes
Imports VelmeMex.Architectural.Serialization.EDI
Imports VelmeMex.DataTypes.Numerical
Imports VelmeMex.Drawings
Imports VelmeMex.Geometry
Imports VelmeMex.Imaging
Imports VelmeMex.WindowsForms.PropertiesGrid
Imports VelmeMex.Projects
Imports VelmeMex.Math
Imports System.Linq
Imports VelmeMex.UI
Imports VelmeMex.Undo
Imports VelmeMex.Localization
Imports VelmeMex.Libraries
Imports VelmeMex.Architectural.UI.ProductSelection
Imports VelmeMex.Architectural.UI.ProductTypes

Namespace Tools
Partial Public Class WallTool : Implements ITool, IToolWithConstructionTypesGallery

    ''' <summary>
    ''' Property paths are collected first and handed to proGrid.Initialize in one call; every later
    ''' step edits entries that call created, so those steps must come after it.
    ''' </summary>
    Public Sub InitializePropertyGrid(proGrid As WindowsForms.XPropertyGrid, Selection As List(Of Element)) Implements ITool.InitializePropertyGrid

        ' Only the first selected element supplies per-wall values (U mode name, orientation), and
        ' they are read only when exactly one element is selected.
        Dim wall As Elements.Wall = Selection(0)

        Dim properties As New List(Of String)

        ' Identity and thermal fields appear only for a single selection. Application Ids 27 and
        ' 22 get ground-related fields; any other Id gets the U mode and Umax fields.
        If Selection.Count = 1 Then

            If Applications.Application.Current.Id = 27 Then
                properties.AddRange({"Name", "Thickness", "OrientationAngle",
                                 "U", "EnergySetting", "SurfaceBU",
                                 "GroundPercentage", "GroundElevationLeft", "GroundElevationRight",
                                 "TopBearingDepth", "BottomBearingDepth"})
            ElseIf Applications.Application.Current.Id = 22 Then
                properties.AddRange({"Name", "Thickness", "OrientationAngle",
                                            "U", "SurfaceBU", "GroundPercentage", "GroundElevationLeft", "GroundElevationRight"})
            Else
                properties.AddRange({"Name", "Thickness", "OrientationAngle",
                                             "U_mode_IndexName", "U", "Umax", "UmaxCategoryName"})
            End If

        End If
        ' ConstructionType is added for any selection size because the combo setup below looks it
        ' up without checking that it exists.
        properties.AddRange(New String() {"ConstructionType"})
        If Selection.Count = 1 Then properties.AddRange({"LeftLength", "RightLength", "MiddleLength"})
        ' Height and elevation appear only when the tool shows 3D; absolute bottom and top are
        ' added only for a single wall.
        If _ToolProperties.Show3D Then
            properties.AddRange({"Height", "Elevation"})
            If Selection.Count = 1 Then properties.AddRange({"AbsoluteBottom", "AbsoluteTop"})
        End If
        If _ToolProperties.ShowElementsHeatProperties Then properties.Add("GroundPercentage")

        If Applications.Application.Current.Id = 27 Then
            properties.AddRange({"ConcretePercentage", "ConcreteConstructionType"})
        End If

        proGrid.Initialize(properties, True, True)

        ' Only the default branch lists U_mode_IndexName, so its button editor is configured only
        ' when that entry is present; its value is unbound and copied from the wall.
        If Selection.Count = 1 AndAlso proGrid.Properties.ContainsKey("U_mode_IndexName") Then
            proGrid.Properties("U_mode_IndexName").ButtonImage = Utils.GetImage("Common\binoculars_16.png")
            proGrid.Properties("U_mode_IndexName").EditorType = EditorTypes.Button
            proGrid.Properties("U_mode_IndexName").UnboundValue = wall.U_mode_IndexName
        End If

        'Set the data source to be displayed and edited by the propertyGrid for the ConstructionType property.
        proGrid.Properties.Item("ConstructionType").SetProperties("", "", "Cat_General", True, "", EditorTypes.ComboBox, False).ComboBoxStyle = ComboBoxStyle.DropDownList
        ' Each item shows code and name, e.g. code W1 and name Brick give "W1, Brick", and carries
        ' the ConstructionType object as its value.
        proGrid.Properties.Item("ConstructionType").ComboBoxItems.AddRange(GetWallConstructionTypesComboItems)

        ' The concrete construction type is listed only for application Id 27, and its combo
        ' offers beam and column types rather than wall types.
        If proGrid.Properties.Any(Function(p As PropData) p.Path = "ConcreteConstructionType") Then
            proGrid.Properties.Item("ConcreteConstructionType").SetProperties("", "", "Cat_General", True, "", EditorTypes.ComboBox, False).ComboBoxStyle = ComboBoxStyle.DropDownList
            proGrid.Properties.Item("ConcreteConstructionType").ComboBoxItems.AddRange(GetConcreteConstructionTypesComboItems)
        End If

        If Selection.Count = 1 Then
            ' Inserting at positions 1 and 2 puts the orientation drop-down and angle right after
            ' the first entry and shifts later entries down.
            proGrid.Properties.Insert(1, New PropData("Orientation", True, "", "", "Cat_General", "", True, EditorTypes.ComboBox, False, Nothing))
            proGrid.Properties.Insert(2, New PropData("OrientationAngle", False, "", "", "", "", True, EditorTypes.NumericUpDown, False, Nothing))

            proGrid.Properties("Orientation").ComboBoxStyle = ComboBoxStyle.DropDownList
            ' One item is added for each Orientations value from 0 through 15, sixteen in all,
            ' each labelled in the tool's language.
            For foo As Coordinates.Orientations = 0 To 15
                Dim n As String = Coordinates.orienToStr(foo, _language)
                proGrid.Properties("Orientation").ComboBoxItems.Add(New WindowsForms.XComboItem(n, foo))
            Next
            ' The wall's current orientation is displayed but cannot be edited here.
            proGrid.Properties("Orientation").UnboundValue = wall.NormalizedOrientation
            proGrid.Properties("Orientation").AllowEdit = False
        End If

        ' For application Id 27, the energy setting and bU fields move to the physical properties
        ' category and get Greek display names and descriptions; each lookup is checked for
        ' Nothing before use.
        If Applications.Application.Current.Id = 27 Then
            Dim energySettingProp As PropData = proGrid.Properties("EnergySetting")
            If energySettingProp IsNot Nothing Then
                energySettingProp.Category = "Cat_PhysicalProperties"
                energySettingProp.Name = "Προσδιορισμός επιφανειών"
                energySettingProp.Description = "Για τη γρήγορη σήμανση επιφανειών σε επαφή με ΘΧ ή ΜΘΧ αν ΔΕΝ θέλουμε να προσθέσουμε περιμέτρους ΘΧ ή μη θερμαινόμενων χώρων. Αν θέσουμε Auto τότε ο τύπος των επιφανειών που θα προκύψουν από τον τοίχο θα καθοριστεί από τη γεωμετρία του κτηρίου. Αν επιλέξουμε ToHeated τότε οι επιφάνειες θα σημανθούν ως αδιαβατικές. Αν επιλέξουμε ToUnheated τότε το U των επιφανειών θα πολλαπλασιαστεί με το δοσμένο bU."
            End If
            Dim surfaceBUProp As PropData = proGrid.Properties("SurfaceBU")
            If surfaceBUProp IsNot Nothing Then
                surfaceBUProp.Category = "Cat_PhysicalProperties"
                surfaceBUProp.Name = "bU (για ΜΘΧ)"
                surfaceBUProp.Description = "Στις παραγόμενες από τον τοίχο επιφάνειες και εφόσον ο 'Προσδιορισμός επιφανειών' του τοίχου είναι ToUnheated, το U των επιφανειών προκύπτει από το γινόμενο του συντελεστή αυτού με το U του δομικού στοιχείου του τοίχου."
            End If
        End If

        ' GroundPercentage can come from the Id 27 or 22 lists or from the heat-properties flag,
        ' so the button editor is set whenever any of these added it.
        If proGrid.Properties.Any(Function(p As PropData) p.Path = "GroundPercentage") Then
            proGrid.Properties("GroundPercentage").EditorType = EditorTypes.Button
            proGrid.Properties("GroundPercentage").ButtonImage = Utils.GetImage("Architectural\wall_ground_left_16.png")
        End If

    End Sub

    Private Function GetWallConstructionTypesComboItems() As IEnumerable(Of WindowsForms.XComboItem)
        Dim wallConTypes = GetConstructionTypes(Architectural.Elements.ConstructionType.ElementTypes.Walls)
        Return GetConstructionTypesComboItems(wallConTypes)
    End Function

    Private Function GetConcreteConstructionTypesComboItems() As IEnumerable(Of WindowsForms.XComboItem)
        ' Concrete types are those whose element type is Beams or Columns.
        Dim conTypes = GetConstructionTypes(Architectural.Elements.ConstructionType.ElementTypes.Beams, Architectural.Elements.ConstructionType.ElementTypes.Columns)
        Return GetConstructionTypesComboItems(conTypes)
    End Function

    Private Function GetConstructionTypesComboItems(constructionTypes As IEnumerable(Of ConstructionType)) As IEnumerable(Of WindowsForms.XComboItem)
        Return (From ct As ConstructionType In constructionTypes
                     Select New WindowsForms.XComboItem(ct.Code & ", " & ct.Name, ct))
    End Function

    ''' <summary>
    ''' Returns a deferred query over the building's construction types, keeping those whose
    ''' ElementType is among elementTypes. With no element types passed, it yields nothing; it is
    ''' enumerated when the combo items are added.
    ''' </summary>
    Private Function GetConstructionTypes(ParamArray elementTypes() As ConstructionType.ElementTypes) As IEnumerable(Of ConstructionType)
        Return From ct As ConstructionType In _Building.ConstructionTypes
               Where elementTypes.Contains(ct.ElementType)
    End Function

    ''' <summary>
    ''' Only the U mode entry opens a dialog, which shows a sketch of the wall's construction type
    ''' in the tool's units. The dialog result is not used, and the method returns Nothing for every
    ''' path.
    ''' </summary>
    Public Function PropertyGridButtonClicked(pg As WindowsForms.XPropertyGrid, propertyPath As String, wall As Wall) As List(Of UndoableChange)

        ' Paths are compared in lower case, so the casing the grid uses does not matter.
        Select Case propertyPath.ToLowerInvariant

            Case "u_mode_indexname"
                Using f As New frmShowConTypeSketch(wall.ConstructionType, _units)
                    If f.ShowDialog() = DialogResult.OK Then
                    End If
                End Using

        End Select

        Return Nothing
    End Function

End Class
End Namespace
