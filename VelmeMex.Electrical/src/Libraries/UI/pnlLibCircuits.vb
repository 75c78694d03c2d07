' Declares the designer-managed half of a user control that shows circuit libraries. It releases
' its component container when disposed and holds fields for a toolset, several grids, a property
' grid, two feeder collections, a clipboard serializer, an image strip, two single-line sketchers
' and a material selection form.
Imports VelmeMex.Electrical.Libraries.UI
Imports VelmeMex.WindowsForms.Toolsets
Imports System.Windows.Forms
Imports VelmeMex.WindowsForms
Imports VelmeMex.Serialization
Imports VelmeMex.Serialization.WindowsForms
Imports VectorDraw.Professional.vdObjects
Imports VelmeMex.Undo
Imports VelmeMex.Electrical.Libraries
Imports VelmeMex.Electrical.Sketches
Imports VelmeMex.Geometry
Imports VelmeMex.Data
Imports VelmeMex.Applications.WindowsForms
Imports VelmeMex.Electrical.UI

Namespace Libraries.UI
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class pnlLibCircuits
    Inherits System.Windows.Forms.UserControl
    Implements IPanelWithVdraw, IDataChanger, IHasToolSet, IRaisesGenericEvent, IHasHelp, ILocalizable, IReceivesActions

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes the base Dispose run even if disposing the container throws.
        Try
            ' Components are released only on an explicit Dispose call, not during finalization,
            ' and only if a container was created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

#Region " Explicit implementation for IDataChanger events "
#End Region

#Region " Explicit inplementation for IHasToolSet "
#End Region

#Region " Explicit inplementation for IRaisesGenericEvent "
#End Region

    Private _HelpTopic As String

#Region " Properties "
    ''' <summary>
    ''' WithEvents lets methods with Handles clauses receive these objects' events; assigning a new
    ''' object moves those handlers to it.
    ''' </summary>
    Private WithEvents _toolSet As Toolset
    Private WithEvents _Controls As XControlList
    Private WithEvents _xGridCategories As XGrid
    Private WithEvents _xGridFeeders As XGrid
    Private WithEvents _xGridDetails As XGrid
    Private WithEvents _xFavorites As XGrid
    Private WithEvents _xPGrid As XPropertyGrid

#End Region

#Region " Module private variables "
    Private _libVelmeMexFeeders As Feeders
    Private _libUserFeeders As Feeders

    Private _xmlSer As ClipboardSerializer
    Private _ImageStrip As ImageStrip
    Private _Sketcher As Singleline
    Private _ExportSingleliner As Singleline
    ''' <summary>
    ''' Keys can combine a key with modifier flags; it stays Keys.None until assigned.
    ''' </summary>
    Private _DeleteShortcutKeys As Keys
    Private _frmLSM As frmLibSelectMaterial
#End Region

End Class
End Namespace
