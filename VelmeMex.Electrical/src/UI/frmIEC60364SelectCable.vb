' Declares the fields of a partial Windows Forms dialog that implements ILocalizable: a component
' container, event-bound labels, combo boxes, a check box, a numeric spinner, radio buttons,
' buttons and group boxes, plus private fields for the current cable element, a Settings object
' and two cable filters from the Libraries namespace. Partial declarations merge into one class at
' compile time. The last import brings the members of TableB22 into scope, so they can be used
' without qualification.
Imports VelmeMex
Imports VelmeMex.Electrical.Libraries
Imports VelmeMex.Electrical.Elements
Imports VelmeMex.Electrical.Measures
Imports VelmeMex.Electrical.NationalStandards.IEC60898_2.TableB22

Imports VelmeMex.WindowsForms

Namespace UI

    <Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
    Partial Public Class frmIEC60364SelectCable
        Inherits System.Windows.Forms.Form
        Implements ILocalizable

        Private components As System.ComponentModel.IContainer

        ''' <summary>
        ''' Friend lets other code in the assembly reach these controls, and WithEvents means any
        ''' method with a Handles clause on one of them is moved to the new control whenever the
        ''' field is reassigned.
        ''' </summary>
        Friend WithEvents LabelThirdHarmonicPercent As System.Windows.Forms.Label
        Friend WithEvents ButtonLib As System.Windows.Forms.Button
        ''' <summary>
        ''' VB identifiers ignore case, so writing CbAirTemperatureSolarCable3 still reaches the
        ''' lowercase cbAirTemperatureSolarCable3 below; only the trailing digit tells these three
        ''' combo boxes apart.
        ''' </summary>
        Friend WithEvents CbAirTemperatureSolarCable2 As System.Windows.Forms.ComboBox
        Friend WithEvents CbAirTemperatureSolarCable1 As System.Windows.Forms.ComboBox
        Friend WithEvents cbAirTemperatureSolarCable3 As System.Windows.Forms.ComboBox
        Friend WithEvents CheckSeparateNeutral As System.Windows.Forms.CheckBox
        Friend WithEvents LabelTableFactorH1 As System.Windows.Forms.Label
        Friend WithEvents LabelTableFactorThita1 As System.Windows.Forms.Label
        Friend WithEvents LabelTableFactorH2 As System.Windows.Forms.Label
        Friend WithEvents LabelTableFactorThita3 As System.Windows.Forms.Label
        Friend WithEvents LabelTableFactorG1 As System.Windows.Forms.Label
        Friend WithEvents LabelTableFactorH3 As System.Windows.Forms.Label
        Friend WithEvents LabelTableFactorThita4 As System.Windows.Forms.Label
        Friend WithEvents LabelTableFactorThita2 As System.Windows.Forms.Label
        Friend WithEvents GroupCableNoOfParallel As System.Windows.Forms.GroupBox
        Friend WithEvents NumericUpDown1 As System.Windows.Forms.NumericUpDown
        Friend WithEvents BtnSelectPE As System.Windows.Forms.Button
        Friend WithEvents LabelTableImax As System.Windows.Forms.Label
        Friend WithEvents GroupReducedNeutral As System.Windows.Forms.GroupBox
        Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
        Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton

#Region "Variables"

        ''' <summary>
        ''' The Elements prefix matters because both VelmeMex.Electrical.Elements and
        ''' VelmeMex.Electrical.Libraries are imported, and Libraries.Cable also exists. An
        ''' unqualified Cable could therefore resolve to the wrong one.
        ''' </summary>
        Private ActiveCable As Elements.Cable

        Private _settings As Settings

        'Data load variables
        ''' <summary>
        ''' This and the next field start as Nothing. Any use before assignment throws
        ''' NullReferenceException.
        ''' </summary>
        Private _FourPolesFilter As Libraries.Cable.FourPolesCablesFilter
        Private _ThreePolesFilter As Libraries.Cable.ThreePolesCablesFilter


#End Region

    End Class

End Namespace
