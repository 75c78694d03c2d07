Namespace WindowsForms
''' <summary>
''' The font of the programs' screens. Forms and panels call SetFont in their constructor so that
''' all screens show the same face whatever the designer stored; where that face is not installed
''' (e.g. on Linux) the nearest sans-serif face is used.
''' </summary>
Public Class Fonts

    ''' <summary>
    ''' The faces tried in turn for the screens.
    ''' </summary>
    Private Shared ReadOnly PreferredFamilies As String() = {"Segoe UI", "Tahoma", "DejaVu Sans", "Liberation Sans", "Arial"}

    ''' <summary>
    ''' The faces the designers of the screens used, which SetFont replaces.
    ''' </summary>
    Private Shared ReadOnly DesignerFamilies As String() = {"Microsoft Sans Serif", "Segoe UI", "Tahoma", "Arial", "Verdana"}

    Private Shared _FamilyName As String

    ''' <summary>
    ''' The first of the preferred faces that is installed.
    ''' </summary>
    Public Shared ReadOnly Property FamilyName As String
        Get
            If _FamilyName Is Nothing Then
                Dim installed = New Drawing.Text.InstalledFontCollection().Families.Select(Function(f) f.Name).ToList()
                _FamilyName = PreferredFamilies.FirstOrDefault(Function(p) installed.Any(Function(i) String.Equals(i, p, StringComparison.OrdinalIgnoreCase)))
                If _FamilyName Is Nothing Then _FamilyName = SystemFonts.DefaultFont.FontFamily.Name
            End If
            Return _FamilyName
        End Get
    End Property

    ''' <summary>
    ''' Gives the control the screens' face, keeping its size and style; with includeChildren also
    ''' every child control whose font was set apart from its parent (children that inherit the
    ''' font follow their parent anyway). Fonts of other faces (symbols, monospace) are kept.
    ''' </summary>
    Public Shared Sub SetFont(control As Control, Optional includeChildren As Boolean = True)
        If control Is Nothing Then Return
        ApplyFamily(control)
        If Not includeChildren Then Return
        For Each child As Control In control.Controls
            SetFont(child, True)
        Next
    End Sub

    Private Shared Sub ApplyFamily(control As Control)
        Dim f = control.Font
        If f Is Nothing Then Return
        If String.Equals(f.FontFamily.Name, FamilyName, StringComparison.OrdinalIgnoreCase) Then Return
        If Not DesignerFamilies.Any(Function(d) String.Equals(d, f.FontFamily.Name, StringComparison.OrdinalIgnoreCase)) Then Return
        ' Only fonts set on the control itself are replaced; inherited ones follow the parent.
        If control.Parent IsNot Nothing AndAlso f.Equals(control.Parent.Font) Then Return
        control.Font = New Font(FamilyName, f.Size, f.Style, f.Unit)
    End Sub

    ''' <summary>
    ''' A named text style (font and colours), as offered by the styles gallery of the text editor.
    ''' </summary>
    Public Class TextStyle
        Public Property Name As String
        Public Property Font As Font
        Public Property ForeColor As Color = Color.Black
        Public Property BackColor As Color = Color.White

        Public Sub New(name As String, font As Font, foreColor As Color, backColor As Color)
            Me.Name = name
            Me.Font = font
            Me.ForeColor = foreColor
            Me.BackColor = backColor
        End Sub

        Public Overrides Function ToString() As String
            Return Name
        End Function
    End Class

End Class
End Namespace
