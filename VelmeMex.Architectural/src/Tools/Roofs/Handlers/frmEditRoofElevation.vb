' Lets the user shift a roof up or down by editing any one of five linked numeric fields: lowest
' and highest elevation (absolute and floor-relative), and roof height. Each field's Tag keeps its
' starting value, taken from the roof's face points. When one field changes, its distance from its
' Tag becomes the shared extra elevation, and every other field is set to its own Tag plus that
' offset. The changeByCode flag stops the handler from re-entering while those fields are set.
' Callers read the chosen offset through GetExtraElevation after the dialog closes.
Imports VelmeMex.Applications
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Geometry

Namespace Tools.Roofs.Handlers
Public Class frmEditRoofElevation

    ''' <summary>
    ''' Offset from the original elevations; stays zero until a field is edited, and returns to zero
    ''' on Reset.
    ''' </summary>
    Private extraElevation As Double = 0

    Private roof As Roof


    'controlled flow for when handling value changed
    Private changeByCode As Boolean = False

    ''' <summary>
    ''' Without a roof, no Tags are set and no ValueChanged handlers are attached.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    Public Sub New(roof As Roof)
        InitializeComponent()
        Me.roof = roof

        SetInitialValuesToTags()

        ' Values are loaded before the handlers are attached below, so filling the fields fires no
        ' ValueChanged.
        Me.Controls.OfType(Of NumericUpDown).ToList.ForEach(Sub(n) n.Value = CDec(n.Tag))

        Me.Controls.OfType(Of NumericUpDown).ToList.ForEach(Sub(n) AddHandler n.ValueChanged, AddressOf ValueChanged)


        Localize
    End Sub

#Disable Warning IDE1006 ' Naming Styles
    Private Sub Localize()
#Enable Warning IDE1006 ' Naming Styles
        LabelHighestAbsolute.Text = L("Highest roof elevation (absolute)", "Άνω υψόμετρο στέγης (απόλυτο)")
        LabelHighestRelative.Text = L("Highest roof elevation (floor-relative)", "Άνω υψόμετρο στέγης (οροφοσχετικό)")
        LabelLowestAbsolute.Text = L("Lowest roof elevation (absolute)", "Κάτω υψόμετρο στέγης (απόλυτο)")
        LabelLowestRelative.Text = L("Lowest roof elevation (floor-relative)", "Κάτω υψόμετρο στέγης (οροφοσχετικό)")
        LabelRoofHeight.Text = L("Roof height", "Ύψος στέγης")
        ButtonReset.Text = L("Reset", "Αρχικοποίηση")

    End Sub

    Private Sub SetInitialValuesToTags()
        'set tags to roof elevation initial values
        With roof
            ' Min and Max below throw if the roof's faces hold no points.
            Dim elevations As List(Of Double) = .Faces.SelectMany(Function(f) f.Points).Select(Function(p) p.Z).ToList
            nmLowestAbsolute.Tag = CDec(elevations.Min)
            nmHighestAbsolute.Tag = CDec(elevations.Max)
            nmLowestRelative.Tag = CDec(elevations.Min - .Floor.Elevation)
            nmHighestRelative.Tag = CDec(elevations.Max - .Floor.Elevation)
            ' Reads the absolute Tags set just above.
            nmRoofHeight.Tag = CDec(nmHighestAbsolute.Tag) - CDec(nmLowestAbsolute.Tag) 'ALWAYS first absolute, then relative
        End With

        'set "zeroes"
        extraElevation = 0
    End Sub

    Public Function GetExtraElevation() As Double
        Return extraElevation
    End Function

    Private Sub ButtonOK_Click(sender As Object, e As EventArgs) Handles ButtonOK.Click
        DialogResult = Windows.Forms.DialogResult.OK
        Close()
    End Sub

    Private Sub ButtonCancel_Click(sender As Object, e As EventArgs) Handles ButtonCancel.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
        Close()
    End Sub

    Private Sub ValueChanged(sender As Object, e As EventArgs)
        If changeByCode Then Exit Sub 'flow control   ---------------------------------------------


        ' For example, a field tagged 10 and set to 12 gives an offset of 2, and every other field
        ' becomes its Tag plus 2.
        extraElevation = GetExtraElevation(DirectCast(sender, NumericUpDown)) 'from source, set current extra Z

        'get the rest of the fields
        Dim otherControls As List(Of NumericUpDown) = Controls.OfType(Of NumericUpDown).Except(New Object() {sender}.Cast(Of NumericUpDown)).ToList


        ' Assigning Value raises ValueChanged on each other field; the flag makes those calls exit
        ' at once.
        changeByCode = True 'flow control
        Try
            For Each n In otherControls
                n.Value = CDec(n.Tag) + CDec(extraElevation)
            Next
        Finally
            changeByCode = False 'flow control
        End Try

    End Sub

    Private Function GetExtraElevation(source As NumericUpDown) As Double

        'get the extra elevation of the particular field
        Return CDbl(source.Value - CDec(source.Tag))
    End Function

    Private Sub ButtonReset_Click(sender As Object, e As EventArgs) Handles ButtonReset.Click
        changeByCode = True 'flow control
        ' Restores all fields to their Tags with the handler muted, so no field recomputes the
        ' offset.
        extraElevation = 0

        'set all field values to the original (hold by the tags)
        Me.Controls.OfType(Of NumericUpDown).ToList.ForEach(Sub(n) n.Value = CDec(n.Tag))

        changeByCode = False 'flow control
    End Sub
End Class
End Namespace
