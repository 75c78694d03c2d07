' Dialog that collects a floor's name, elevation, height and net height, either for a new floor of
' a building or to edit an existing one. The constructor fills the controls from the building's
' last floor or from the edited floor while a flag keeps the change handler quiet. After that,
' each edit re-runs the name check that enables OK. A name passes only if it is not blank and no
' other floor of the building already uses it, ignoring case. The caller reads the results through
' the read-only properties, and two shared fields can override the name and elevation for a single
' read.
Imports System
Imports System.ComponentModel
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Localization
Imports VelmeMex.TSystem
Imports VelmeMex.Applications.SimpleLocalization

Namespace UI
Public Class frmGetFloorProperties

    Private _Building As Elements.Building
    ''' <summary>
    ''' Nothing in add mode. In edit mode it holds the floor being edited, so the name check can
    ''' skip that floor.
    ''' </summary>
    Private _editFloor As Floor = Nothing

    ''' <summary>
    ''' True while code fills the controls, so the change handler does not re-evaluate OK from
    ''' partly set values.
    ''' </summary>
    Private _lChangeByCode As Boolean = False
    Private _Strings As LocalizedStrings

    Public Sub New(building As Elements.Building, Optional floor As Floor = Nothing)

        ' This call is required by the designer.
        Call InitializeComponent()

        ' The net height controls are hidden when the application name contains "energy", but
        ' FloorNetHeight still returns the hidden control's value.
        If Applications.Application.Current.Name.ToLowerInvariant.Contains("energy") Then
            Me.nmNetHeight.Hide()
            Me.LabelNetHeight.Hide()
        End If

        Me._Building = building

        ' Set before any control value is assigned, because the assignments below raise
        ' TextChanged and ValueChanged.
        _lChangeByCode = True
        Me.PictureBox_HelpTopic.SizeMode = PictureBoxSizeMode.StretchImage
        Me._Strings = New LocalizedStrings("Architectural\frmGetFloorProperties_" & Applications.Application.Current.Language)

        If IsNothing(floor) Then

            Me.Text = Me._Strings.LocalizedString("AddFloor")
            Me.TextFloorName.Text = Me.GetNewFloorName
            ' The new floor starts on top of the last one and copies its heights. For example,
            ' elevation 3.0 and height 3.2 give 6.2.
            Dim lastFloor As Floor = building.LastFloor()
            Me.nmElevation.Value = lastFloor.Elevation + lastFloor.Height
            Me.nmHeight.Value = lastFloor.Height
            Me.nmNetHeight.Value = lastFloor.NetHeight
        Else
            ' OK starts disabled when editing. The change handler enables it only after the user
            ' changes a field and the name is valid.
            Me.OK_Button.Enabled = False
            Me._editFloor = floor
            Me.Text = floor.Name
            Try
                Me.TextFloorName.Text = floor.Name
                Me.nmElevation.Value = CDec(floor.Elevation)
                Me.nmHeight.Value = CDec(floor.Height)
                Me.nmNetHeight.Value = CDec(floor.NetHeight)
            Catch ex As Exception
            End Try
        End If

        Me.LabelName.Text = Me._Strings.LocalizedString("Name")
        Me.LabelElevation.Text = Me._Strings.LocalizedString("Elevation")
        Me.LabelHeight.Text = Me._Strings.LocalizedString("Height")
        Me.LabelNetHeight.Text = Me._Strings.LocalizedString("NetHeight")

        _lChangeByCode = False

    End Sub

    Public Function GetNewFloorName() As String

        Dim NewFloorName As String

        Try
            ' Collects the number found in each floor name that has digits, e.g. "1st Floor" and
            ' "2nd Floor" give 1 and 2. A parse failure jumps to the fallback name.
            Dim numberList As List(Of Integer) = _Building.Floors.Where(Function(f) f.Name.ContainsDigits).Select(Function(f) Integer.Parse(f.Name.GetSubstringWithDigits)).ToList
            numberList.Sort()

            Dim NewFloorNumber As Integer = 1
            ' After sorting, the next number is one past the highest, e.g. 2 gives 3. With no
            ' numbered floors it is 1.
            If numberList.Any Then NewFloorNumber = numberList.Last + 1

            Dim suffix As String = "ος"

            If Not VelmeMex.Applications.Application.Current.Language.ToLowerInvariant = "greek" Then
                suffix = "th"
                ' The English suffix follows the last digit, e.g. 22 gives "22nd", except that 11 to 13 take "th".
                If NewFloorNumber.ToString.EndsWith("1") Then suffix = "st"
                If NewFloorNumber.ToString.EndsWith("2") Then suffix = "nd"
                If NewFloorNumber.ToString.EndsWith("3") Then suffix = "rd"
                ' Checked last so it overrides the digit checks. For example, 112 ends in "2", but
                ' 112 Mod 100 is 12, so it gets "th".
                If NewFloorNumber Mod 100 >= 11 AndAlso NewFloorNumber Mod 100 <= 13 Then suffix = "th"
            End If

            NewFloorName = $"{NewFloorNumber.ToString}{suffix} {Me._Strings.LocalizedString("Floor_").Trim}"

        Catch ex As Exception
            ' The fallback numbers by count, e.g. a building with 4 floors gives 5.
            NewFloorName = $"{L("Floor", "Όροφος")} {_Building.Floors.Count + 1}"
        End Try

        Return NewFloorName
    End Function

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Each property returns its override once and then clears it, so the next read comes from the
    ''' control again. FloorHeight and FloorNetHeight have no override.
    ''' </summary>
    Public Shared MockedNewFloorName As String = String.Empty
    Public Shared MockedNewFloorElevation As Double? = Nothing
    Public ReadOnly Property FloorElevation As Double
        Get
            If MockedNewFloorElevation.HasValue Then
                Dim uiElevation As Double = MockedNewFloorElevation.Value
                MockedNewFloorElevation = Nothing
                Return uiElevation
            End If

            Return Convert.ToDouble(nmElevation.Value)
        End Get
    End Property
    Public ReadOnly Property FloorName As String
        Get
            ' A blank or whitespace-only override counts as unset.
            If Not String.IsNullOrWhiteSpace(MockedNewFloorName) Then
                Dim uiFloorName As String = MockedNewFloorName
                MockedNewFloorName = String.Empty
                Return uiFloorName
            End If

            Return TextFloorName.Text
        End Get
    End Property
    Public ReadOnly Property FloorHeight As Double
        Get
            Return Convert.ToDouble(nmHeight.Value)
        End Get
    End Property
    Public ReadOnly Property FloorNetHeight As Double
        Get
            Return Convert.ToDouble(nmNetHeight.Value)
        End Get
    End Property

    ''' <summary>
    ''' Elevation, height and net height changes also run this check, but only the name decides whether OK is
    ''' enabled.
    ''' </summary>
    Private Sub TextFloorName_TextChanged(sender As Object, e As EventArgs) Handles TextFloorName.TextChanged, nmElevation.ValueChanged, nmHeight.ValueChanged, nmNetHeight.ValueChanged

        If _lChangeByCode Then Return
        Me.OK_Button.Enabled = Me.IsValidFloorName(Me.TextFloorName.Text)

    End Sub

    Public Function IsValidFloorName(NewFloorName As String) As Boolean
        Dim IsValid As Boolean = True

        ' Blank or whitespace-only names are invalid.
        If NewFloorName.Trim = "" Then Return False
        For Each Flr As Floor In _Building.Floors
            ' The comparison ignores case, so "Roof" clashes with "roof". In edit mode the edited
            ' floor itself is skipped, so keeping its current name stays valid.
            If _editFloor Is Nothing AndAlso Flr.Name.ToLowerInvariant = NewFloorName.ToLowerInvariant Then Return False
            If _editFloor IsNot Nothing AndAlso _editFloor IsNot Flr AndAlso Flr.Name.ToLowerInvariant = NewFloorName.ToLowerInvariant Then Return False
        Next Flr

        Return True
    End Function

    Private Sub PictureBox_HelpTopic_Click(sender As Object, e As EventArgs) Handles PictureBox_HelpTopic.Click
        Dim path = L("https://www.vendor.example/en/support/help/common/levels/leitoyrgies_sth_forma_epipeda_ktirioy/prosthhkh_epipedoy",
                     "https://www.vendor.example/el/support/help/common/levels/leitoyrgies_sth_forma_epipeda_ktirioy/prosthhkh_epipedoy")
        ' Opens the address with the system's default handler for it.
        Process.Start(path)
    End Sub

End Class
End Namespace
