' Refreshes the user feeder library and the distribution tab caption whenever the panel becomes
' visible. Three data-sheet buttons share one click handler that opens the model link of the
' active inverter, PV string or battery.
Imports VelmeMex.Electrical.Elements
Imports VelmeMex.Electrical.Libraries
Imports VelmeMex.Libraries
Imports VelmeMex.Localization
Imports VelmeMex.Tests
Imports VelmeMex.TSystem.ComponentModel
Imports VelmeMex.TSystem.Extensions
Imports VelmeMex.Undo
Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.Toolsets
Namespace UI
Partial Public Class pnlNodeData
    Inherits System.Windows.Forms.UserControl

    '--------------------------------------------------------------------------------
    Private Sub pnlNodeData_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        If Visible Then
            ' A fresh user library is built on every show, so its favorites must be resolved again
            ' against the shared library.
            _UserFeeders = New Feeders(LibraryType.User, Nothing)
            _UserFeeders.ResolveFavorites(Feeders.SharedLib())
            _pnlDistribution.miniVD.TabText = Me("MiniVDTabText")
            If ActivePinakas IsNot Nothing Then
            End If
        End If
    End Sub

    '--------------------------------------------------------------------------------
    Private Sub ButtonProductDataSheet_Click(sender As Object, e As EventArgs) Handles ButtonInverterDataSheet.Click, ButtonPVModuleDataSheet.Click, ButtonBatteryDataSheet.Click
        ' Select Case True compares the sender by reference against each button in turn, so any
        ' other sender does nothing.
        Select Case True
            Case sender Is ButtonInverterDataSheet
                ' Any exception, such as no active inverter or a model without a link, is caught
                ' and dropped, so the click does nothing.
                Try
                    System.Diagnostics.Process.Start(ActiveInverter.Model.ModelURL)
                Catch ex As Exception
                End Try

            Case sender Is ButtonPVModuleDataSheet
                Try
                    System.Diagnostics.Process.Start(ActivePVString.Model.ModelURL)
                Catch ex As Exception
                End Try

            Case sender Is ButtonBatteryDataSheet
                Try
                    System.Diagnostics.Process.Start(ActiveBattery.Model.ModelURL)
                Catch ex As Exception
                End Try

        End Select
    End Sub

End Class
End Namespace
