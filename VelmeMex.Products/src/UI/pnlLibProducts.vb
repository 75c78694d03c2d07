' Holds the designer side of a partial user control: a Dispose override that frees the component
' container before the base control, the events it raises for its implemented interfaces, and
' private state such as render mode, units, current model table, visible categories and the lists
' of tables, manufacturers and categories to show.
Imports VelmeMex.Undo
Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.Toolsets
Imports VelmeMex.TSystem.ComponentModel
Imports VelmeMex.Serialization.WindowsForms
Imports VelmeMex.Applications.WindowsForms

Namespace UI

''' <summary>is the panel containing a navigator to the tree of products and models<br/>
''' inherits from <see cref="Control"/></summary>
<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class pnlLibProducts
    Inherits System.Windows.Forms.UserControl
    Implements IDataChanger, ILocalizable, IHasHelp, IReceivesActions, IHasToolSet, IRaisesGenericEvent, IPanelWithVdraw, IProductsContainer

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' The container can be Nothing, so it is checked, and owned components are freed only
            ' when disposing is True, that is, on an explicit Dispose call rather than during
            ' finalization.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Sits in Finally so the base control still frees its own resources even if disposing
            ' the components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

#Region "DECLARATIONS"
    Public Event DataChanged As IDataChanger.DataChangedEventHandler Implements _
        IDataChanger.DataChanged

    Public Event GenericEvent As IRaisesGenericEvent.GenericEventEventHandler Implements _
        IRaisesGenericEvent.GenericEvent

    Public Event GetTool As IHasToolSet.GetToolEventHandler Implements IHasToolSet.GetTool

    Public Event UpdateVisualisedToolset As IHasToolSet.UpdateVisualisedToolsetEventHandler Implements IHasToolSet.UpdateVisualisedToolset

    Public Event FocusRibbonTab As IHasToolSet.FocusRibbonTabEventHandler Implements IHasToolSet.FocusRibbonTab

    Public Event DeleteRibbonGroup As IHasToolSet.DeleteRibbonGroupToolsEventHandler Implements IHasToolSet.DeleteRibbonGroupTools

    Private _RenderMode As VelmeMex.Drawings.ViewTypes3D

    ''' <summary>
    ''' Being ReadOnly, this value can be set only in a constructor or initializer.
    ''' </summary>
    Private ReadOnly _Edition As String
    Private _xFavorites As XGrid

    Private _units As Units
    Private _currentTable As ModelTable

    Private _visibleCategories As Categories()

    Private ActiveModelMainPanel As IModelMainPanel

    Private _MouseDownNode As System.Windows.Forms.TreeNode

    ''' <summary>
    ''' These three lists are created with the instance, so they start empty rather than Nothing.
    ''' </summary>
    Private _tablesToShow As New List(Of ModelTable)
    Private _manufacturersToShow As New List(Of VelmeMex.Libraries.Manufacturer)
    Private _categoriesToShow As New List(Of VelmeMex.Models.Category)

#End Region

End Class
End Namespace
