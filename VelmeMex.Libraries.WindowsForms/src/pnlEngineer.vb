' Binds an Engineer model to the panel's child controls through an XControlList, localizes them,
' and re-raises each control's data change as DataChanged with its undo command. The constructor
' creates the list before assigning Engineer, because the Engineer setter rebinds the controls
' through that list.
Imports VelmeMex.Localization
Imports VelmeMex.Undo
Imports VelmeMex.WindowsForms
Imports VelmeMex.Applications

 
Public Class pnlEngineer
    Implements IDataChanger
    Implements ILocalizable
  
    Public Event DataChanged(cmd As Command, sender As Object) Implements IDataChanger.DataChanged
    Private WithEvents _Controls As XControlList
    Private _Engineer As Models.Engineer

    Public Sub New(ByVal lReadonly As Boolean, Engineer As Models.Engineer)
        InitializeComponent()
        _Controls = New XControlList(Me, String.Format("Engineers\{0}", Name), lReadonly)
        _Controls.Localize(Application.Current.Language)
        Fonts.SetFont(Me, True)
        PictureBox1.Image = Imaging.Utils.GetImage("Common\note_write.png")
        Me.Engineer = Engineer
        HideControls()
    End Sub

    Private Sub HideControls()
        ' The check ignores case, so "Greek" or "GREEK" keeps the Greek-only fields visible, and
        ' any other language hides them.
        If Application.Current.Language.ToLowerInvariant <> "greek" Then
            Me.pnlGreeceOnly.Visible = False
            Me.LabelADT.Visible = False
            Me.LabelAMKA.Visible = False
            Me.TextBox1.Visible = False
            Me.TextBox2.Visible = False
        End If
    End Sub
        Public Property Engineer As Models.Engineer
        Get
            Return _Engineer
        End Get
        Set(value As Models.Engineer)
            _Engineer = value
            ' Every assignment rebinds the controls, including the one made in the constructor.
            _Controls.SetDatasource(Engineer, "Engineer")
        End Set
    End Property
  
    Private Sub _Controls_ControlChangedData(sender As XControl, cmd As Undo.Command) Handles _Controls.ControlChangedData
        ' The undo command goes first and the changed control second, the reverse of the handler's
        ' own parameter order.
        RaiseEvent DataChanged(cmd, sender)
    End Sub

    Public Sub Localize(Language As String) Implements ILocalizable.Localize
        _Controls.Localize(Language)
    End Sub

    Public ReadOnly Property ResxFiles As List(Of String) Implements ILocalizable.ResxFiles
        Get
            ' Resource files are looked up by the panel's Name.
            Return Localization.ResourceFiles.GetResxFiles(Name)
        End Get
    End Property

End Class
