Imports VelmeMex.Applications
Imports VelmeMex.Libraries

Namespace Libraries.UI
    ''' <summary>
    ''' Picks a cable type from the shared cables library for a board of the given voltage (low
    ''' voltage types rated up to 0.6/1 kV, the medium voltage types otherwise). On OK the type
    ''' joins the user's recent cable types, so the cable dialogs list it from then on.
    ''' </summary>
    Public Class frmSelectCableType
        Inherits System.Windows.Forms.Form

        Private ReadOnly _NodeType As NodeTypeID
        Friend WithEvents ListTypes As New ListBox With {.Dock = DockStyle.Fill, .IntegralHeight = False}
        Friend WithEvents OK_Button As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Width = 90}
        Friend WithEvents Cancel_Button As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel, .Width = 90}
        Private ReadOnly _Buttons As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .FlowDirection = FlowDirection.RightToLeft, .Height = 36}

        Public Sub New(nodeType As NodeTypeID)
            _NodeType = nodeType
            Name = "frmSelectCableType"
            Text = SimpleLocalization.L("Cable types library", "Βιβλιοθήκη τύπων καλωδίων")
            StartPosition = FormStartPosition.CenterParent
            Size = New Size(460, 480)
            _Buttons.Controls.AddRange({Cancel_Button, OK_Button})
            Controls.Add(ListTypes)
            Controls.Add(_Buttons)
            AcceptButton = OK_Button
            CancelButton = Cancel_Button
            For Each ct As CableType In CableTypes(nodeType)
                ListTypes.Items.Add(ct)
            Next
            If ListTypes.Items.Count > 0 Then ListTypes.SelectedIndex = 0
        End Sub

        ''' <summary>The types offered for a board of the voltage, by designation.</summary>
        Public Shared Function CableTypes(nodeType As NodeTypeID) As List(Of CableType)
            Dim result As New List(Of CableType)
            If nodeType = NodeTypeID.MediumVoltage OrElse nodeType = NodeTypeID.HighVoltage Then
                result.AddRange(Cables.SharedLib.HighVoltageCableTypes)
            Else
                For Each rv As CableRatedVoltage In Cables.SharedLib.CableRatedVoltages
                    If rv.V2 <= 3 Then result.AddRange(rv.CableTypes)
                Next
            End If
            Return result.Distinct.OrderBy(Function(c) c.Designation).ToList()
        End Function

        ''' <summary>The type chosen; Nothing before OK.</summary>
        Public ReadOnly Property SelectedCableType As CableType
            Get
                Return TryCast(ListTypes.SelectedItem, CableType)
            End Get
        End Property

        Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click
            Dim ct = SelectedCableType
            If ct Is Nothing Then
                DialogResult = DialogResult.None
                Return
            End If
            Dim recent As New Cables(LibraryType.Recent)
            recent.ResolveFavorites(Cables.SharedLib())
            If Not recent.IsCableTypeFavorite(ct) Then
                Dim fav As New Favorite(Of CableType)()
                ' The type lies in the shared library, where ResolveFavorites finds it again.
                fav.LibType = LibraryType.VelmeMex
                fav.ReferenceGuid = ct.guid.ToString
                fav.Reference = ct
                fav.Description = ct.Name
                recent.Favorites.Add(fav)
                recent.Save()
            End If
        End Sub

        Private Sub ListTypes_DoubleClick(sender As Object, e As EventArgs) Handles ListTypes.DoubleClick
            If SelectedCableType IsNot Nothing Then OK_Button.PerformClick()
        End Sub
    End Class
End Namespace
