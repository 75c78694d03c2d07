' Declares the fields of a designer-generated user control that implements several VelmeMex panel
' interfaces, holding two switchgear material sets, a clipboard flag, a URL list, units and a
' category, subcategory and material selection.
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinEditors
Imports VelmeMex.Electrical.Libraries.Material
Imports VelmeMex.Electrical.Libraries.MaterialList
Imports VelmeMex.WindowsForms.XControls
Imports VelmeMex.Reflection
Imports VelmeMex
Imports VelmeMex.Applications.WindowsForms
Imports VelmeMex.Reports.Win
Imports VelmeMex.Reports
Imports VelmeMex.Serialization.WindowsForms

Namespace Libraries.UI

    <Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
    Partial Public Class pnlLibSwitchgearMaterials
        Inherits System.Windows.Forms.UserControl
        Implements VelmeMex.Undo.IDataChanger
        Implements VelmeMex.WindowsForms.IHasHelp
        Implements VelmeMex.WindowsForms.Toolsets.IHasToolSet
        Implements VelmeMex.WindowsForms.ILocalizable
        Implements VelmeMex.WindowsForms.IRaisesGenericEvent
        Implements VelmeMex.WindowsForms.IReceivesActions
        Implements VelmeMex.WindowsForms.IPanelWithVdraw

        'Required by the Windows Form Designer
        Private components As System.ComponentModel.IContainer


#Region "Private   Fields"

        Private _UrlList As VelmeMex.Applications.WindowsForms.UrlList
        ''' <summary>
        ''' Typed the same as the user set below, so either one can be handled by the same code.
        ''' </summary>
        Private _libSwitchgearMaterials As SwitchgearMaterials
        Private _libUserMaterials As SwitchgearMaterials
        ''' <summary>
        ''' Starts as False until something sets it.
        ''' </summary>
        Private _IsClipboard As Boolean
        ''' <summary>
        ''' The category, subcategory and material selections are kept in separate fields, so
        ''' setting one does not update the others.
        ''' </summary>
        Private _ActiveMaterial As Material
        Private _ActiveSubcategory As MaterialSubCategory
        Private _ActiveCategory As MaterialCategory


        Private _units As Units


#End Region 'Fields

    End Class
End Namespace
