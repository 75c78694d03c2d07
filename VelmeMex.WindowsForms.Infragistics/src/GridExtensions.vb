' Records and restores the widths of every column in an UltraGrid, and applies column definitions
' (caption, format, alignment, width, editability, tooltip, value list) to band 0 of a grid
' layout. A definition goes from SetTo on a grid, to SetTo on its layout, which finds or adds the
' column by key, to SetTo on that column, which writes the settings. Definitions can be built by
' reflection from a type's properties, using attributes for name, short name, unit, decimals,
' width and allowed values. The extension module applies a whole sequence and then hides the
' band-0 columns it does not name.
Imports System.Runtime.CompilerServices
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid

Public Class GridState
    Public ReadOnly ColumnWidths() As GridColumnWidth
    Private Sub New(widths As GridColumnWidth())
        ColumnWidths = widths
    End Sub
    ''' <summary>
    ''' Reads each column of each band into one flat array of band index, key and width, so it can
    ''' be restored onto a grid with the same layout later.
    ''' </summary>
    Public Shared Function From(grid As UltraGrid) As GridState
        Dim widths() = (From b In grid.DisplayLayout.Bands.Cast(Of UltraGridBand)
                        From c In b.Columns.Cast(Of UltraGridColumn)
                        Select New GridColumnWidth(c.Band.Index, c.Key, c.Width)).ToArray()
        Return New GridState(widths)
    End Function
    ''' <summary>
    ''' Looks up each stored column by band index and key, so the target grid must have those bands
    ''' and keys.
    ''' </summary>
    Public Sub SetTo(grid As UltraGrid)
        For Each cw In Me.ColumnWidths
            grid.DisplayLayout.Bands(cw.Band).Columns(cw.Key).Width = cw.Width
        Next
    End Sub
End Class

Public Class GridColumnWidth
    Public Band As Integer
    Public Key As String
    Public Width As Integer
    Public Sub New(band As Integer, key As String, width As Integer)
        Me.Band = band
        Me.Key = key
        Me.Width = width
    End Sub
End Class

Public Module GridColumnExtensions
    <Extension>
    Public Sub SetTo(columns As IEnumerable(Of VelmeMex.WindowsForms.Infragistics.GridColumn), layout As UltraGridLayout, Optional setColorsBasedOnEditability As Boolean = True)
        Dim columnKeys As List(Of String)

        ' The index in the sequence becomes the header's visible position, so the first definition
        ' is placed at position 0.
        For i As Integer = 0 To columns.Count - 1
            columns(i).SetTo(layout, setColorsBasedOnEditability, i)
        Next

        columnKeys = columns.Select(Function(c) c.Name).ToList

        ' Only band 0 is checked, and key matching is case-sensitive, so a definition named "id"
        ' leaves a column keyed "ID" hidden.
        For Each col As UltraGridColumn In layout.Bands(0).Columns
            If Not columnKeys.Contains(col.Key) Then col.Hidden = True
        Next
    End Sub
End Module

<DebuggerDisplay("{Name}")>
Public Class GridColumn
    Public Name As String
    Public Caption As String
    Public Format As String
    Public Alignment As HAlign
    Public Width As Integer?
    Public Editable As Boolean = False
    Public Tooltip As String
    Public Visible As Boolean = True
    Public ValueList As Dictionary(Of Object, String)
    Public IsExtra As Boolean
    Public DataType As Type
    Public Sub New(name As String,
                   caption As String,
                   Optional format As String = "",
                   Optional alignment As HAlign = HAlign.Default,
                   Optional width As Integer? = Nothing,
                   Optional editable As Boolean = False,
                   Optional tooltip As String = "")
        Me.Name = name
        Me.Caption = caption
        Me.Format = format
        Me.Alignment = alignment
        Me.Width = width
        Me.Editable = editable
        Me.Tooltip = tooltip
    End Sub
    Public Sub SetTo(grid As UltraGrid, Optional setColorsBasedOnEditability As Boolean = True, Optional position As Integer? = Nothing)
        SetTo(grid.DisplayLayout, setColorsBasedOnEditability, position)
    End Sub

    Public Sub SetTo(layout As UltraGridLayout, Optional setColorsBasedOnEditability As Boolean = True, Optional position As Integer? = Nothing)
        Dim target As UltraGridColumn

        ' A column missing from band 0 is created only for definitions marked IsExtra; otherwise
        ' the definition is silently skipped.
        target = layout.Bands(0).Columns.Cast(Of UltraGridColumn).FirstOrDefault(Function(c) c.Key = Name)
        If (target Is Nothing) AndAlso IsExtra AndAlso (Not layout.Bands(0).Columns.Exists(Name)) Then
            target = layout.Bands(0).Columns.Add(Name)
            If DataType IsNot Nothing Then target.DataType = DataType
        End If
        If target IsNot Nothing Then SetTo(target, setColorsBasedOnEditability, position)
    End Sub

    ''' <summary>
    ''' Width is left alone when unset, while visibility, caption, format, alignment, activation and
    ''' tooltip are always overwritten.
    ''' </summary>
    Public Sub SetTo(column As UltraGridColumn, Optional setColorsBasedOnEditability As Boolean = True, Optional position As Integer? = Nothing)
        With column
            .Hidden = Not Me.Visible
            .Header.Caption = Me.Caption
            .Format = Me.Format
            .Header.Appearance.TextHAlign = Me.Alignment
            If position.HasValue Then
                .Header.VisiblePosition = position.Value
            End If
            .CellAppearance.TextHAlign = Me.Alignment
            If Me.Width.HasValue Then .Width = Me.Width.Value
            .CellActivation = If(Me.Editable, Activation.AllowEdit, Activation.NoEdit)
            If setColorsBasedOnEditability Then
                ' When colouring is on, editable cells are shown in red and read-only cells in
                ' blue.
                .CellAppearance.ForeColor = If(Me.Editable, Color.Red, Color.Blue)
            End If
            .Header.ToolTipText = Tooltip
            If Me.ValueList IsNot Nothing Then Grids.SetValueList(column.Layout.Grid, Me.Name, Me.ValueList, False, "")
        End With
    End Sub
    ''' <summary>
    ''' All public properties are converted; when a name list is given, properties not in it are
    ''' dropped and the rest follow its order, e.g. names {"B","A"} over properties A, B, C yield B
    ''' then A.
    ''' </summary>
    Public Shared Function FromType(type As Type, Optional orderedPropertyNames As IEnumerable(Of String) = Nothing) As IEnumerable(Of VelmeMex.WindowsForms.Infragistics.GridColumn)
        Dim props As List(Of Reflection.PropertyInfo) = type.GetProperties.ToList
        Dim cols As List(Of VelmeMex.WindowsForms.Infragistics.GridColumn) = props.Select(Function(p As Reflection.PropertyInfo) FromProperty(p)).Where(Function(c) c IsNot Nothing).ToList
        If orderedPropertyNames IsNot Nothing Then
            cols = cols.Where(Function(c) orderedPropertyNames.Contains(c.Name)).OrderBy(Function(c) If(orderedPropertyNames.Contains(c.Name), orderedPropertyNames.ToList.IndexOf(c.Name), 0)).ToList
        End If
        Return cols
    End Function
    Public Shared Function FromProperty(prop As Reflection.PropertyInfo) As VelmeMex.WindowsForms.Infragistics.GridColumn
        Dim shortname As String = VelmeMex.TSystem.ComponentModel.Attributes.ShortNameAttribute.GetShortName(prop)
        Dim unit As String = VelmeMex.TSystem.ComponentModel.Attributes.UnitAttribute.GetUnit(prop)
        Dim displayName As String = VelmeMex.TSystem.ComponentModel.Attributes.NameAttribute.GetName(prop)
        Dim decimals As Integer? = VelmeMex.TSystem.ComponentModel.Attributes.DecimalsAttribute.GetDecimals(prop)
        ' Decimals of 2 give the numeric format "N2"; without the attribute the format stays
        ' empty.
        Dim formatString As String = If(decimals.HasValue, String.Format("N{0}", decimals), String.Empty)
        ' Generated columns are editable and centred, and the caption starts as the display name.
        Dim column As New VelmeMex.WindowsForms.Infragistics.GridColumn(prop.Name, displayName, formatString, HAlign.Center, Nothing, True)
        ' With a short name, the short name becomes the caption and the full display name moves to
        ' the tooltip; a unit then gives e.g. "Len (mm)".
        If Not String.IsNullOrWhiteSpace(shortname) Then
            column.Tooltip = displayName
            column.Caption = shortname
        End If
        If Not String.IsNullOrWhiteSpace(unit) Then
            column.Caption &= String.Format(" ({0})", unit)
        End If
        ' Only a property named "guid" (any casing) is hidden.
        column.Visible = prop.Name.ToLowerInvariant <> "guid"
        With column
            ' Each allowed string serves as both stored value and display text, so duplicate
            ' strings make ToDictionary throw.
            .ValueList = VelmeMex.TSystem.ComponentModel.Attributes.ValueListAttribute.GetValues(prop)?.ToDictionary(Function(s As String) CObj(s), Function(s) s)
            .Width = VelmeMex.TSystem.ComponentModel.Attributes.ColWidthAttribute.GetColumnWidth(prop)
            If Not .Width.HasValue AndAlso .ValueList IsNot Nothing Then .Width = GetColumnWidthFromValueList(.ValueList)
        End With
        Return column
    End Function
    ''' <summary>
    ''' Estimates about 7 pixels per character of the average entry: "Yes" and "No" sum to 5,
    ''' average 2.5 rounds to 2 when stored as Integer, giving 14.
    ''' </summary>
    Private Shared Function GetColumnWidthFromValueList(values As Dictionary(Of Object, String)) As Integer
        Dim valueWidthSum As Integer = values.Select(Function(v) v.Value.Length).Sum
        Dim valueWidthAvg As Integer = valueWidthSum / values.Count
        Return valueWidthAvg * 7
    End Function
End Class
