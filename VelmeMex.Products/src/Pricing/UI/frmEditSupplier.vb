' Dialog that builds one labelled text box per supplier field and keeps each box in _Fields with a
' path and its starting text. On OK, btnOK_Click compares each box's trimmed text with its
' starting text. For each field that differs, it records an UndoableChange holding the new and old
' values, then sets the new value on the supplier. The changes are wrapped in one Command, and
' DialogResult OK closes the form. Cancel closes through CancelButton without running that
' handler.
Imports VelmeMex.Applications
Imports VelmeMex.Undo

Namespace Pricing.UI
    ''' <summary>
    ''' Dialog that edits a supplier: its name, web site, discount and contact details. On OK the
    ''' edits are made on the supplier and UndoCommand holds one change per edited field, so the
    ''' caller can record the edit as one undoable step; Cancel leaves the supplier as it was.
    ''' </summary>
    Public Class frmEditSupplier
        Inherits Form

        Private ReadOnly _Supplier As Supplier
        ''' <summary>
        ''' Item1 is the path: a Supplier property name, or "ContactInfo." followed by a ContactInfo
        ''' property name. Item2 is the text shown at the start, and Item3 is the box. btnOK_Click
        ''' chooses what to do by Item1.
        ''' </summary>
        Private ReadOnly _Fields As New List(Of Tuple(Of String, String, TextBox))
        ''' <summary>
        ''' Stays Nothing until OK gets through every field.
        ''' </summary>
        Private _UndoCommand As Command

        Public Sub New(supplier As Supplier)
            _Supplier = supplier
            Text = SimpleLocalization.L("Supplier", "Προμηθευτής")
            FormBorderStyle = FormBorderStyle.FixedDialog
            StartPosition = FormStartPosition.CenterParent
            MinimizeBox = False
            MaximizeBox = False

            Dim table As New TableLayoutPanel With {.Dock = DockStyle.Fill, .ColumnCount = 2, .AutoSize = True, .Padding = New Padding(8)}
            table.ColumnStyles.Add(New ColumnStyle(SizeType.AutoSize))
            table.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 280))
            AddField(table, "Name", SimpleLocalization.L("Name", "Επωνυμία"), supplier.Name)
            AddField(table, "WebSite", SimpleLocalization.L("Web site", "Ιστοσελίδα"), supplier.WebSite)
            ' The discount is shown with Double.ToString and read back with Double.TryParse, both
            ' in the current culture. A value such as 12.5 therefore returns unchanged.
            AddField(table, "DiscountPercent", SimpleLocalization.L("Discount [%]", "Έκπτωση [%]"), supplier.DiscountPercent.ToString)
            Dim c As Models.ContactInfo = supplier.ContactInfo
            AddField(table, "ContactInfo.Address", SimpleLocalization.L("Address", "Διεύθυνση"), c.Address)
            AddField(table, "ContactInfo.City", SimpleLocalization.L("City", "Πόλη"), c.City)
            AddField(table, "ContactInfo.Zip", SimpleLocalization.L("Zip code", "Τ.Κ."), c.Zip)
            AddField(table, "ContactInfo.Phone1", SimpleLocalization.L("Phone 1", "Τηλέφωνο 1"), c.Phone1)
            AddField(table, "ContactInfo.Phone2", SimpleLocalization.L("Phone 2", "Τηλέφωνο 2"), c.Phone2)
            AddField(table, "ContactInfo.MobilePhone", SimpleLocalization.L("Mobile phone", "Κινητό"), c.MobilePhone)
            AddField(table, "ContactInfo.Fax", "Fax", c.Fax)
            AddField(table, "ContactInfo.Email", "Email", c.Email)

            Dim buttons As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .FlowDirection = FlowDirection.RightToLeft, .AutoSize = True}
            Dim btnCancel As New Button With {.Text = SimpleLocalization.L("Cancel", "Ακύρωση"), .DialogResult = DialogResult.Cancel}
            ' OK has no DialogResult of its own, so its handler can keep the dialog open. Cancel's
            ' DialogResult closes the form directly.
            Dim btnOK As New Button With {.Text = "OK"}
            AddHandler btnOK.Click, AddressOf btnOK_Click
            buttons.Controls.Add(btnCancel)
            buttons.Controls.Add(btnOK)
            AcceptButton = btnOK
            CancelButton = btnCancel

            Controls.Add(table)
            Controls.Add(buttons)
            AutoSize = True
            AutoSizeMode = AutoSizeMode.GrowAndShrink
        End Sub

        ''' <summary>
        ''' The changes made by the dialog, after OK; Nothing before.
        ''' </summary>
        Public ReadOnly Property UndoCommand As Command
            Get
                Return _UndoCommand
            End Get
        End Property

        Private Sub AddField(table As TableLayoutPanel, path As String, caption As String, value As String)
            ' Nothing is shown as empty text. The box name drops the dots, so "ContactInfo.Zip"
            ' becomes "txtContactInfoZip".
            Dim box As New TextBox With {.Text = If(value, ""), .Dock = DockStyle.Fill, .Name = "txt" & path.Replace(".", "")}
            table.Controls.Add(New Label With {.Text = caption, .AutoSize = True, .Anchor = AnchorStyles.Left})
            table.Controls.Add(box)
            ' The starting text also turns Nothing into "", so an untouched empty field compares
            ' equal on OK and is not recorded.
            _Fields.Add(Tuple.Create(path, If(value, ""), box))
        End Sub

        ''' <summary>
        ''' A discount that is not a number keeps the dialog open.
        ''' </summary>
        Private Sub btnOK_Click(sender As Object, e As EventArgs)
            Dim changes As New List(Of UndoableChange)
            For Each f In _Fields
                Dim newText As String = f.Item3.Text.Trim
                ' Only edited fields become changes. If nothing was edited, the Command is empty
                ' but still created.
                If newText = f.Item2 Then Continue For
                Select Case f.Item1
                    Case "Name"
                        ' The old value is read before the property is set, so the change holds
                        ' the new value and then the old one.
                        changes.Add(New UndoableChange(_Supplier, "Name", newText, _Supplier.Name))
                        _Supplier.Name = newText
                    Case "WebSite"
                        changes.Add(New UndoableChange(_Supplier, "WebSite", newText, _Supplier.WebSite))
                        _Supplier.WebSite = newText
                    Case "DiscountPercent"
                        Dim d As Double
                        ' For text such as "abc", the box gets focus and the handler leaves. The
                        ' form stays open and _UndoCommand is not set.
                        If Not Double.TryParse(newText, d) Then
                            f.Item3.Focus()
                            Exit Sub
                        End If
                        ' The change holds the parsed Double, not the typed text.
                        changes.Add(New UndoableChange(_Supplier, "DiscountPercent", d, _Supplier.DiscountPercent))
                        _Supplier.DiscountPercent = d
                    Case Else
                        ' Every remaining path starts with "ContactInfo.". For example,
                        ' "ContactInfo.Phone1" becomes "Phone1", which is then looked up by
                        ' reflection on ContactInfo. The change itself keeps the full path as its
                        ' property name.
                        Dim propertyName As String = f.Item1.Substring("ContactInfo.".Length)
                        Dim p = GetType(Models.ContactInfo).GetProperty(propertyName)
                        changes.Add(New UndoableChange(_Supplier, f.Item1, newText, p.GetValue(_Supplier.ContactInfo, Nothing)))
                        ' Sets the property by reflection on the object the supplier's ContactInfo
                        ' returns.
                        p.SetValue(_Supplier.ContactInfo, newText, Nothing)
                End Select
            Next
            _UndoCommand = New Command(changes, SimpleLocalization.L("Edit supplier", "Επεξεργασία προμηθευτή"), Nothing, Nothing)
            ' Setting DialogResult closes the modal dialog, and the caller then reads UndoCommand.
            DialogResult = DialogResult.OK
        End Sub
    End Class
End Namespace
