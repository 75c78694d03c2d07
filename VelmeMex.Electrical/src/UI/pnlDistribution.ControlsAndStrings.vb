' Part of the distribution panel user control: it holds the control list and toolset fields and a
' default indexed property that turns a key plus values into display text. Lookups go through the
' control list, so until that list is assigned each lookup yields placeholder text.
Imports VelmeMex
Imports VelmeMex.Actions
Imports VelmeMex.Applications
Imports VelmeMex.Characteristics
Imports VelmeMex.Converters
Imports VelmeMex.Drawings
Imports VelmeMex.Geometry
Imports VelmeMex.Licensing
Imports VelmeMex.OrderingSystems
Imports VelmeMex.Picturing
Imports VelmeMex.Quantities
Imports VelmeMex.Registers
Imports VelmeMex.Serialization
Imports VelmeMex.StringFunctions
Imports VelmeMex.StringFunctions.Structured
Imports VelmeMex.Tables
Imports VelmeMex.Undo
Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.Drawings
Imports VelmeMex.Electrical.Drawings
Imports VelmeMex.WindowsForms.Toolsets

Imports System
Imports System.ComponentModel
Imports System.Math
Imports System.Windows.Forms

Imports VectorDraw.Geometry
Imports VectorDraw.Professional.vdCollections
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.ActionUtilities
Imports VectorDraw.Professional.Constants
Imports VectorDraw.Professional.Constants.ConstantEnums

Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid

Imports VelmeMex.WindowsForms.Infragistics
Imports System.Drawing.Imaging


Namespace UI
Partial Public Class pnlDistribution
    Inherits System.Windows.Forms.UserControl
    Implements IDataChanger
    Implements IHasHelp
    Implements IHasToolSet
    Implements ILocalizable
    Implements IRaisesGenericEvent
    Implements IReceivesActions
    Implements ISetsHistoryCheckPoints
    Implements IPanelWithVdraw



    ''' <summary>
    ''' Source of the merged strings read through Item; while it is Nothing, every lookup falls back
    ''' to the placeholder text.
    ''' </summary>
    Private WithEvents _Controls As XControlList
    ''' <summary>
    ''' Declared WithEvents so Handles clauses can attach to the toolset's events.
    ''' </summary>
    Private WithEvents _toolSet As Toolset

    ''' <summary>
    ''' p1 is the lookup key and param holds the values merged into the text. Callers read it like
    ''' an indexed property, e.g. Me("Key", value) or Item("Key").
    ''' </summary>
    Default Protected ReadOnly Property Item(p1 As String, ParamArray param() As String) As String
        Get
            ' With no list, Item("Save") returns "Save not found !!!" and drops the param values,
            ' so a missing list shows up as on-screen text instead of throwing.
            Return If(_Controls IsNot Nothing, _Controls.GetMergedString(p1, param), String.Format("{0} not found !!!", p1))
        End Get
    End Property

End Class
End Namespace
