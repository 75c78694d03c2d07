' Holds the designer-managed half of a form. It declares a progress bar, a tab control with its
' pages, buttons in a bottom flow panel and an information label, and disposes the component
' container when the form closes. Alongside these sit read-only references to a heating project, a
' control list and a callback, plus a set of grid fields that are assigned later rather than by
' the designer.
Imports System.Windows.Forms
Imports VelmeMex.Architectural
Imports VelmeMex.Data
Imports VelmeMex.Documents
Imports VelmeMex.Geometry
Imports VelmeMex.Graphs
Imports VelmeMex.Heating.BusinessEntities
Imports VelmeMex.Heating.TheModules
Imports VelmeMex.Math
Imports VelmeMex.Physics
Imports VelmeMex.Reports
Imports VelmeMex.TSystem

Namespace UI
<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class frmCalculateAndCheckProject
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Components are released only on an explicit dispose, never from the finalizer path
            ' where disposing is False; the container may also be Nothing if no designer
            ' components were created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Kept in Finally so the base form releases its handle even if disposing the
            ' components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents ProgressBar1 As ProgressBar
    ''' <summary>
    ''' WithEvents lets Handles clauses in this class bind to these controls' events, and assigning
    ''' a new instance moves those handlers to it.
    ''' </summary>
    Friend WithEvents UltraTabControl As Infragistics.Win.UltraWinTabControl.UltraTabControl
    Friend WithEvents tabHeatLoads As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents tabUFHs As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents UltraTabSharedControlsPage2 As Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage
    Friend WithEvents tabRadiators As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents tabFCUs As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents tabPipes As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents tabErrors As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents tabWarnings As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents tabWaterVolume As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents tabClimatisation As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents pnlBottom As FlowLayoutPanel
    Friend WithEvents btnClose As Button
    Friend WithEvents btnHelp As Button
    Friend WithEvents btnExportToExcel As Button
    Friend WithEvents btnStart As Button
    Friend WithEvents LabelCurvesInfo As Label
    Friend WithEvents tabManifolds As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents tabHeatPumps As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents tabDHWBoilers As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents tabBufferTanks As Infragistics.Win.UltraWinTabControl.UltraTabPageControl

    ''' <summary>
    ''' ReadOnly fields can only be set in a constructor or initializer, so the project, control
    ''' list and callback stay fixed for the form's lifetime.
    ''' </summary>
    Private ReadOnly _Project As HeatingProject
    Private ReadOnly _Controls As WindowsForms.XControlList

    '-----------------------------------------------------------------------------------------------------------------------

    Private xGridHeatedRooms As WindowsForms.XGrid
    ''' <summary>
    ''' These grids are neither ReadOnly nor WithEvents, so they can be replaced at any time, but
    ''' Handles clauses cannot bind to their events.
    ''' </summary>
    Private xGridRoomsSummary As WindowsForms.XGrid
    Private xGridUFHs As WindowsForms.XGrid
    Private xGridRadiators As WindowsForms.XGrid
    Private xGridFCUs As WindowsForms.XGrid
    Private xGridPipes As WindowsForms.XGrid
    Private xGridManifolds As WindowsForms.XGrid
    Private xGridHeatPumps As WindowsForms.XGrid
    Private xGridDHWBoilers As WindowsForms.XGrid
    Private xGridBufferTanks As WindowsForms.XGrid
    Private xGridWaterVolume As WindowsForms.XGrid
    Private ReadOnly afterCalculate As Action

End Class

End Namespace
