' A dialog where the user picks a new pipe elevation, given either as a floor elevation or as a
' difference, plus a twin-pipe option. The constructor stores the current elevation and shows the
' twin-pipe checkbox only when a twin pipe exists. It then localizes the form and binds its
' controls to SelectedParameters. Changing the elevation mode resets NewElevation through the
' change handler.
Imports VelmeMex.WindowsForms.Fonts
Imports VelmeMex.WindowsForms
Imports VelmeMex.TSystem

Namespace UI
Public Class frmElevatePipe
    Public SelectedParameters As New Parameters
    Private _CurrentElevation As Double = 0.0


    Dim WithEvents _Controls As VelmeMex.WindowsForms.XControlList
    Public Sub New(currentElevation As Double, hasTwinPipe As Boolean)

        ' This call is required by the designer.
        InitializeComponent()
        _CurrentElevation = currentElevation
        checkDoublePipes.Visible = hasTwinPipe
        ' Add any initialization after the InitializeComponent() call.
        If UnitTestsUtil.InUnitTests Then
            ' This runs before SetDatasource, so the mocked value is already on the object when it
            ' is bound.
            SelectedParameters.NewElevation = UnitTestsUtil.mockedValueGetter()
        End If

        ' The control list must exist before Strings is read below; otherwise Strings returns the
        ' key followed by " not found".
        _Controls = New VelmeMex.WindowsForms.XControlList(Me, "Heating\" & Me.Name, False)
        _Controls.Localize(VelmeMex.Applications.Application.Current.Language)
        Me.Text = Me.Strings("Title")
        VelmeMex.WindowsForms.Fonts.SetFont(Me, True)


        _Controls.SetDatasource(SelectedParameters, NameOf(Parameters))


    End Sub

    Private Sub _Controls_ControlChangedData(sender As VelmeMex.WindowsForms.XControl, cmd As Undo.Command) Handles _Controls.ControlChangedData
        For Each change In cmd.Changes
            ' The name is compared in lower case, so its casing does not matter.
            If change.PropertyName.ToLowerInvariant = "elevationmode" Then
                ' With a current elevation of 12.5, choosing FloorElevation sets NewElevation to
                ' 12.5, and choosing Difference sets it to 0.0.
                If SelectedParameters.ElevationMode = Parameters.ElevationModes.FloorElevation Then
                    SelectedParameters.NewElevation = _CurrentElevation
                Else
                    SelectedParameters.NewElevation = 0.0
                End If
                _Controls.Update("")
            End If
        Next
    End Sub


    Private Overloads ReadOnly Property Strings(p1 As String, ParamArray args As String()) As String
        Get
            If _Controls IsNot Nothing Then
                Return _Controls.GetMergedString(p1, args)
            Else
                Return p1 & " not found"
            End If
        End Get

    End Property


    Public Class Parameters
        Public Enum ElevationModes
            FloorElevation
            Difference
        End Enum
        Public Sub New()

        End Sub
        Public Property NewElevation As Double = 0.0
        ''' <summary>
        ''' The defaults match Difference mode: a starting value of 0.0.
        ''' </summary>
        Public Property ElevationMode As ElevationModes = ElevationModes.Difference
        Public Property DoublePipe As Boolean = True
    End Class
End Class
End Namespace
