''' <summary>
''' Holds the display and editing settings of a value (default, unit symbol, format, range, step,
''' category, editor kind, resource file) and keeps one shared instance for each distinct set of
''' settings. GetSchemaInfo builds a candidate and finds its bucket in SInfos by GetHashCode. It
''' returns an instance already there that Equals the candidate, or else records the candidate in
''' both SInfos and SchemaInfos. The constructor is private, so wrapper values with matching
''' settings end up holding the same object. GetDistinctResourceFiles and DebugSchemaInfoHash read
''' the registry that GetSchemaInfo fills.
''' </summary>
Public Class SchemaInfo

    ''' <summary>
    ''' Editor kinds come first, then many aliases. An alias shares the number of the kind it names,
    ''' so it is equal to that kind in Equals and GetHashCode. Enum.ToString on a shared number may
    ''' give any of its names.
    ''' </summary>
    Public Enum PropType
        ''' <summary>
        ''' Text is 0, and the members up to URL count up by one, so URL is 11.
        ''' </summary>
        Text
        NumericUpDown
        Combobox
        BooleanCombo
        DatePicker
        ColorPicker
        Filepath
        Button
        SubObject
        Slider
        MultilineText
        URL
        ''' <summary>
        ''' Undefined is set apart at 20, above the numbered kinds; [Double] and None share it.
        ''' </summary>
        Undefined = 20
        ''' <summary>
        ''' An ordinary property, edited as text.
        ''' </summary>
        Normal = Text
        ''' <summary>
        ''' A value the user sets up, edited as a number.
        ''' </summary>
        Setup = NumericUpDown
        ''' <summary>
        ''' A value read as a number: its own type picks the editor, as Undefined (a Double edits
        ''' as a number, a text made from numbers, such as "92.0 %", shows as text).
        ''' </summary>
        [Double] = Undefined
        ''' <summary>
        ''' A yes/no value, edited in a combo box.
        ''' </summary>
        [Boolean] = BooleanCombo
        ''' <summary>
        ''' No editor of its own, as Undefined.
        ''' </summary>
        None = Undefined
        ''' <summary>
        ''' A value picked from a named list of values, edited in a combo box.
        ''' </summary>
        Enumeration = Combobox
        ''' <summary>
        ''' A yes/no choice, edited in a combo box.
        ''' </summary>
        YesNo = BooleanCombo
        ''' <summary>
        ''' A number, edited as a number.
        ''' </summary>
        [Number] = NumericUpDown
        ''' <summary>
        ''' These aliases all equal NumericUpDown, so a schema made with any of them is the same
        ''' schema as one made with NumericUpDown when all else matches.
        ''' </summary>
        [Numeric] = NumericUpDown
        [Integer] = NumericUpDown
        [Length] = NumericUpDown
        [Factor] = NumericUpDown
        [DecimalQuantity] = NumericUpDown
        [CalculatedQuantity] = NumericUpDown
        [Voltage] = NumericUpDown
        [ThermalResistance] = NumericUpDown
        [Dimension] = NumericUpDown
        ''' <summary>
        ''' PhysicalProperty equals Text, not NumericUpDown like the aliases above it.
        ''' </summary>
        [PhysicalProperty] = Text
        ''' <summary>
        ''' An ordinary or computed value, shown and edited as text.
        ''' </summary>
        [Standard] = Text
        ''' <summary>
        ''' Each alias from here to [Fields] equals Text (0), whatever its name suggests.
        ''' </summary>
        [String] = Text
        [Basic] = Text
        [Ordinary] = Text
        [Name] = Text
        [Default] = Text
        [Param] = Text
        [Solution_Parameter] = Text
        [Optional_Normal] = Text
        [Mandatory_Normal] = Text
        [Primitive] = Text
        [Data] = Text
        [Other] = Text
        [Commercial] = Text
        [Editable] = Text
        [ReadWrite] = Text
        [Variable] = Text
        [Project] = Text
        [Settings] = Text
        [CalculatorSetting] = Text
        [Internal] = Text
        [Auto] = Text
        [Unknown] = Text
        [UnknownConstraints] = Text
        [NotSet] = Text
        [version1] = Text
        [MustBe] = Text
        [Μέγεθος] = Text
        [Cat_UserData] = Text
        [Calculated] = Text
        [Computed] = Text
        [CalculatedValue] = Text
        [ReadOnlyText] = Text
        [Readonly] = Text
        [Read_Only] = Text
        [ReadOnlyNumber] = Text
        [ReadOnlyString] = Text
        [Read] = Text
        [Static] = Text
        [Fix] = Text
        [Fixed] = Text
        [Dependent] = Text
        [Indirect] = Text
        [Linked] = Text
        [Visible] = Text
        [VisibleProperty] = Text
        [Visibility] = Text
        [Hidden] = Text
        [DoNotStore] = Text
        [LocStrPermanent] = Text
        [Geometry] = Text
        [Fields] = Text
        ''' <summary>
        ''' A yes/no value, edited in a combo box.
        ''' </summary>
        [YesOrNo] = BooleanCombo
        [Bool] = BooleanCombo
        [Logical] = BooleanCombo
        [UnitYesNo] = BooleanCombo
        [BooleanNative_YesOrNoThings] = BooleanCombo
        [BooleanYesNoString] = BooleanCombo
        [YesNoChoice] = BooleanCombo
        [YesNo_Table] = BooleanCombo
        ''' <summary>
        ''' A colour, edited with a colour picker.
        ''' </summary>
        [Color] = ColorPicker
        [flColor] = ColorPicker
        [PropTypeColor] = ColorPicker
        [ColorSystemNamed] = ColorPicker
        ''' <summary>
        ''' A value picked from a list, edited in a combo box.
        ''' </summary>
        [List] = Combobox
        [DropDown] = Combobox
        [ComboOption] = Combobox
        [Enumerator] = Combobox
        [Enum] = Combobox
        [PropTypeEnumeration] = Combobox
        [GetProduct] = Combobox
        [ObjectFromTable] = Combobox
        [FlagLookUp_Table] = Combobox
        [DisplaySelection] = Combobox
        [EnumeratedDecimalBrowseString] = Combobox
        [LineType] = Combobox
        [LineWeight] = Combobox
        [Hatch] = Combobox
        [HatchPattern] = Combobox
        [AddVdHatchPattern] = Combobox
        [FontStyle] = Combobox
        ''' <summary>
        ''' A file, picked with a file dialog.
        ''' </summary>
        [File] = Filepath
        [stImage] = Filepath
        ''' <summary>
        ''' A long text, edited over several lines.
        ''' </summary>
        [stMultiText] = MultilineText
        [PropTypeMultiLine] = MultilineText
        ''' <summary>
        ''' A date and time, edited with a date picker.
        ''' </summary>
        [TimeStamp] = DatePicker
    End Enum

    ''' <summary>
    ''' Every instance GetSchemaInfo has recorded, in the order each was first made; it is shared by
    ''' the whole process, and nothing in this class removes entries.
    ''' </summary>
    Private Shared SchemaInfos As New List(Of SchemaInfo)
    ''' <summary>
    ''' Buckets of recorded instances keyed by GetHashCode; a bucket holds more than one instance
    ''' when different schemas share a hash.
    ''' </summary>
    Private Shared SInfos As New Dictionary(Of Integer, List(Of SchemaInfo))

    ''' <summary>
    ''' The result is shared, so changing a public field on it changes it for every holder with
    ''' those settings.
    ''' </summary>
    Public Shared Function GetSchemaInfo(Optional defaultValue As Object = 0,
        Optional symbol As String = "",
        Optional Format As String = "",
        Optional Min As Decimal = Decimal.MinValue,
        Optional Max As Decimal = Decimal.MaxValue,
        Optional Increment As Decimal = 1,
        Optional OldFieldName As String = "",
        Optional Comments As String = "",
        Optional StoreDecimalPlaces As Boolean = False,
        Optional Category As String = "",
        Optional PropertyType As PropType = PropType.Undefined,
        Optional DisplayZeroValues As Boolean = False,
        Optional ResourceFile As String = "",
        Optional IsReadOnly As Boolean = False,
        Optional EditFormat As String = "") As SchemaInfo

        ' IsReadOnly and EditFormat are not constructor parameters, so they are set here, before
        ' Equals runs. Equals compares them but GetHashCode leaves them out, so two requests that
        ' differ only in IsReadOnly share a bucket and get two instances.
        Dim lNewSchema As New SchemaInfo(defaultValue, symbol, Format, Min, Max, Increment, OldFieldName, Comments, StoreDecimalPlaces, Category, PropertyType, DisplayZeroValues, ResourceFile)
        lNewSchema.IsReadOnly = IsReadOnly
        lNewSchema.EditFormat = EditFormat
        Dim lHash = lNewSchema.GetHashCode

        ' A bucket hit is not yet a match. A default of Integer 1 and one of Double 1 hash alike
        ' through their text "1" but are not Equal.
        If SInfos.ContainsKey(lHash) Then
            For Each sch As SchemaInfo In SInfos(lHash)
                If sch.Equals(lNewSchema) Then Return sch
            Next

            ' The hash is shared but no equal schema exists, so the candidate joins that bucket
            ' and the ordered list.
            SInfos(lHash).Add(lNewSchema)
            SchemaInfos.Add(lNewSchema)
            Return lNewSchema
        Else
            SInfos.Add(lHash, New List(Of SchemaInfo))
            SInfos(lHash).Add(lNewSchema)
            SchemaInfos.Add(lNewSchema)
            Return lNewSchema
        End If
    End Function

    Public DefaultValue As Object = Nothing
    Public Symbol As String = ""
    Public Format As String = ""
    Public Min As Decimal = Decimal.MinValue
    Public Max As Decimal = Decimal.MaxValue
    Public Increment As Decimal = -1
    Public OldFieldName As String = ""
    Public Category As String = ""
    Public ResourceFile As String
    Public Comments As String = ""
    Public StoreDecimalPlaces As Boolean
    Public PropertyType As PropType = PropType.Undefined
    Public DisplayZeroValues As Boolean = False
    ''' <summary>
    ''' The value is shown but not edited by the user.
    ''' </summary>
    Public IsReadOnly As Boolean = False
    ''' <summary>
    ''' The format while the value is edited; blank edits in Format.
    ''' </summary>
    Public EditFormat As String = ""
    ''' <summary>
    ''' Private, so instances are made only inside this class; GetSchemaInfo is the one place here
    ''' that calls it.
    ''' </summary>
    Private Sub New(defaultValue As Object,
    Optional symbol As String = "",
    Optional Format As String = "",
    Optional Min As Decimal = Decimal.MinValue,
    Optional Max As Decimal = Decimal.MaxValue,
    Optional Increment As Decimal = 1,
    Optional OldFieldName As String = "",
    Optional Comments As String = "",
    Optional StoreDecimalPlaces As Boolean = False,
    Optional Category As String = "",
    Optional PropertyType As PropType = PropType.Undefined,
    Optional DisplayZeroValues As Boolean = False,
    Optional ResourceFile As String = "")

        Me.DefaultValue = defaultValue
        Me.Symbol = symbol
        Me.Format = Format
        Me.Min = Min
        Me.Max = Max
        Me.Increment = Increment
        Me.OldFieldName = OldFieldName
        Me.Comments = Comments
        Me.StoreDecimalPlaces = StoreDecimalPlaces
        Me.Category = Category
        Me.PropertyType = PropertyType
        Me.DisplayZeroValues = DisplayZeroValues
        Me.ResourceFile = ResourceFile

    End Sub

    ''' <summary>
    ''' Text for DebugSchemaInfoHash. It leaves out DisplayZeroValues, IsReadOnly and EditFormat,
    ''' and an aliased PropertyType may print under another of its names.
    ''' </summary>
    Public Overrides Function ToString() As String
        Dim txt As String = "SchemaInfo{" & "DefaultValue: " & DefaultValue.ToString & ", Symbol: " & Symbol & ", Format: " & Format & ", Min: " & Min & ", Max: " & Max & ", Increment: " & Increment & ", OldFieldName: " & OldFieldName & ", Category: " & Category & ", ResourceFile: " & ResourceFile & ", Comments: " & Comments & ", StoreDecimalPlaces: " & StoreDecimalPlaces & ", PropertyType: " & PropertyType.ToString
        Return txt
    End Function


    Public Overrides Function Equals(obj As Object) As Boolean
        If Not (TypeOf obj Is SchemaInfo) Then Return False
        Dim sm As SchemaInfo = DirectCast(obj, SchemaInfo)

        ' When this instance's default is a Date, the defaults are not compared. Two schemas that
        ' differ only in their Date default therefore count as one, and GetSchemaInfo hands back
        ' the first, with its Date.
        If Not TypeOf DefaultValue Is Date Then
            ' Object.Equals on boxed values also compares their types, so Integer 1 and Double 1
            ' differ here.
            If Not sm.DefaultValue.Equals(DefaultValue) Then Return False
        End If
        ' VB's string <> treats Nothing and "" as the same, so a schema with Nothing text matches
        ' one with blank text.
        If sm.Symbol <> Symbol Then Return False
        If sm.Format <> Format Then Return False
        If sm.Min <> Min Then Return False
        If sm.Max <> Max Then Return False
        If sm.Increment <> Increment Then Return False
        If sm.OldFieldName <> OldFieldName Then Return False
        If sm.Category <> Category Then Return False
        If sm.StoreDecimalPlaces <> StoreDecimalPlaces Then Return False
        If sm.ResourceFile <> ResourceFile Then Return False
        If sm.Comments <> Comments Then Return False
        If sm.Symbol <> Symbol Then Return False
        If sm.PropertyType <> PropertyType Then Return False
        If sm.DisplayZeroValues <> DisplayZeroValues Then Return False
        If sm.IsReadOnly <> IsReadOnly Then Return False
        If sm.EditFormat <> EditFormat Then Return False
        Return True
    End Function

    ''' <summary>
    ''' XOR of the settings' hashes. It reads DefaultValue through its text and leaves out
    ''' ResourceFile, IsReadOnly and EditFormat; Equals settles each bucket hit.
    ''' </summary>
    Public Overrides Function GetHashCode() As Integer

        ' Date defaults are left out of the hash just as Equals leaves them out, so schemas that
        ' Equals joins also land in one bucket.
        If Not TypeOf DefaultValue Is Date Then
            Return DefaultValue.ToString.GetHashCode Xor
                    Symbol.GetHashCode Xor
                    Format.GetHashCode Xor
                    Min.GetHashCode Xor
                    Max.GetHashCode Xor
                    Increment.GetHashCode Xor
                    OldFieldName.GetHashCode Xor
                    Category.GetHashCode Xor
                    StoreDecimalPlaces.GetHashCode Xor
                    Comments.GetHashCode Xor
                    Symbol.GetHashCode Xor
                    PropertyType.GetHashCode Xor
                    DisplayZeroValues.GetHashCode
        Else
            Return Symbol.GetHashCode Xor
                    Format.GetHashCode Xor
                    Min.GetHashCode Xor
                    Max.GetHashCode Xor
                    Increment.GetHashCode Xor
                    OldFieldName.GetHashCode Xor
                    Category.GetHashCode Xor
                    StoreDecimalPlaces.GetHashCode Xor
                    Comments.GetHashCode Xor
                    Symbol.GetHashCode Xor
                    PropertyType.GetHashCode Xor
                    DisplayZeroValues.GetHashCode
        End If

    End Function

    ''' <summary>
    ''' Walks SchemaInfos in creation order and keeps each resource file text once, in first-seen
    ''' order. Blank or all-space names are skipped, but the kept text is not trimmed and the
    ''' comparison is exact, so "a.resx" and " a.resx" both appear.
    ''' </summary>
    Public Shared Function GetDistinctResourceFiles() As List(Of String)

        Dim lResult As New List(Of String)

        For Each schinfo In SchemaInfos
            If schinfo.ResourceFile.Trim <> "" AndAlso Not lResult.Contains(schinfo.ResourceFile) Then
                lResult.Add(schinfo.ResourceFile)
            End If
        Next

        Return lResult

    End Function

    ''' <summary>
    ''' Prints each bucket's hash and size; a size above 1 marks schemas that share a hash yet are
    ''' not Equal. With lPrintSchemaInfoData, each schema's ToString follows its bucket line.
    ''' </summary>
    Public Shared Sub DebugSchemaInfoHash(lPrintSchemaInfoData As Boolean)
        For Each lItem In SInfos
            Console.WriteLine("Hash: " & lItem.Key & " Count: " & lItem.Value.Count)
            If lPrintSchemaInfoData Then
                For Each schinfo In lItem.Value
                    Console.WriteLine(schinfo.ToString)
                Next
            End If
        Next
    End Sub

End Class
