' Dialog that lets the user edit three of the surface discovery settings and saves them to disk on
' OK. The constructor loads the stored settings into the settings field and fills the controls. OK
' copies the control values back into that same object before saving, so properties without a
' control keep their loaded values. Cancel closes without writing anything.
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Applications
Imports VelmeMex.Imaging

Namespace SurfaceDiscovery

    Public Class frmEditDiscoverySettings

        Private settings As DiscoverySettings

        Public Sub New()

            ' This call is required by the designer.
            InitializeComponent()
            Me.Text = SimpleLocalization.L("Surface discovery settings", "Ρυθμίσεις ανακάλυψης επιφανειών")
            LabelMinimumAreaThreshold.Text = SimpleLocalization.L("Ignore surfaces with area smaller than (m²)", "Αγνόησε τις επιφάνειες με εμβαδό μικρότερο από (m²)")
            LabelWallDistanceTolerance.Text = SimpleLocalization.L("Room boundaries to wall distance tolerance (m)", "Απόσταση ανοχής ορίων δωματίου από τοίχους (m)")
            CheckTryMergeOtherElementSurfaces.Text = SimpleLocalization.L("Try to merge arch. element surfaces with nearest surface", "Προσπάθεια συνένωσης επιφανειών αρχ. στοιχείων με την κοντινότερη")
            ' Add any initialization after the InitializeComponent() call.
            settings = DiscoverySettings.LoadFromDisk
            ' NumericUpDown.Value is Decimal, like these properties, so no conversion is needed. A
            ' stored value outside a control's Minimum to Maximum range makes this assignment
            ' throw.
            nmMinimumSurfaceArea.Value = settings.MinimumAreaThreshold
            nmWallDistanceTolerance.Value = settings.WallDistanceTolerance
            CheckTryMergeOtherElementSurfaces.Checked = settings.TryMergeOtherElementSurfaces

        End Sub

        Private Sub ButtonOK_Click(sender As Object, e As EventArgs) Handles ButtonOK.Click

            ' Set before Close so the caller of ShowDialog receives OK.
            DialogResult = Windows.Forms.DialogResult.OK
            settings.TryMergeOtherElementSurfaces = CheckTryMergeOtherElementSurfaces.Checked
            settings.MinimumAreaThreshold = nmMinimumSurfaceArea.Value
            settings.WallDistanceTolerance = nmWallDistanceTolerance.Value
            settings.SaveToDisk
            Me.Close()

        End Sub

        Private Sub ButtonCancel_Click(sender As Object, e As EventArgs) Handles ButtonCancel.Click

            DialogResult = Windows.Forms.DialogResult.Cancel
            Me.Close()

        End Sub

    End Class

End Namespace
