Namespace Installations.UI
Partial Class pnlInspectionProtocol
    Inherits System.Windows.Forms.UserControl

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance18 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance12 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance14 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance15 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance16 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance17 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim UltraTab7 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
        Dim UltraTab11 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
        Dim UltraTab3 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
        Dim UltraTab6 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
        Dim UltraTab1 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
        Dim Appearance21 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance36 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance23 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance37 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance19 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance22 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance10 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance29 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance13 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance11 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Me.TabProtocol = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl
        Me.TextBox_No = New System.Windows.Forms.TextBox
        Me.LabelProtocolNo = New System.Windows.Forms.Label
        Me.GroupStandardUsedFotEHE = New System.Windows.Forms.GroupBox
        Me.OptAccordingToIndex2 = New System.Windows.Forms.RadioButton
        Me.OptAccordingToIndex0 = New System.Windows.Forms.RadioButton
        Me.OptAccordingToIndex1 = New System.Windows.Forms.RadioButton
        Me.GroupOldProtocol = New System.Windows.Forms.GroupBox
        Me.CheckSecond = New System.Windows.Forms.CheckBox
        Me.CheckInitial = New System.Windows.Forms.CheckBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.CheckBox40 = New System.Windows.Forms.CheckBox
        Me.CheckBox39 = New System.Windows.Forms.CheckBox
        Me.CheckChangeCategory = New System.Windows.Forms.CheckBox
        Me.CheckAcceptance = New System.Windows.Forms.CheckBox
        Me.CheckNoErrors = New System.Windows.Forms.CheckBox
        Me.GroupNewProtocol = New System.Windows.Forms.GroupBox
        Me.TextBox2 = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.CheckBox41 = New System.Windows.Forms.CheckBox
        Me.CheckShowCableWithZeroLength = New System.Windows.Forms.CheckBox
        Me.TabVisualCheck = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl
        Me.GroupOpticalChecksNEW = New System.Windows.Forms.GroupBox
        Me.LabelOpticalCheck15 = New System.Windows.Forms.Label
        Me.CheckBoxOptical15 = New System.Windows.Forms.CheckBox
        Me.LabelOpticalCheck14 = New System.Windows.Forms.Label
        Me.CheckBoxOptical14 = New System.Windows.Forms.CheckBox
        Me.LabelOpticalCheck13 = New System.Windows.Forms.Label
        Me.CheckBoxOptical13 = New System.Windows.Forms.CheckBox
        Me.LabelOpticalCheck12 = New System.Windows.Forms.Label
        Me.CheckBoxOptical12 = New System.Windows.Forms.CheckBox
        Me.LabelOpticalCheck11 = New System.Windows.Forms.Label
        Me.CheckBoxOptical11 = New System.Windows.Forms.CheckBox
        Me.LabelOpticalCheck10 = New System.Windows.Forms.Label
        Me.CheckBoxOptical10 = New System.Windows.Forms.CheckBox
        Me.LabelOpticalCheck9 = New System.Windows.Forms.Label
        Me.CheckBoxOptical9 = New System.Windows.Forms.CheckBox
        Me.LabelOpticalCheck8 = New System.Windows.Forms.Label
        Me.CheckBoxOptical8 = New System.Windows.Forms.CheckBox
        Me.LabelOpticalCheck7 = New System.Windows.Forms.Label
        Me.CheckBoxOptical7 = New System.Windows.Forms.CheckBox
        Me.LabelOpticalCheck6 = New System.Windows.Forms.Label
        Me.CheckBoxOptical6 = New System.Windows.Forms.CheckBox
        Me.LabelOpticalCheck5 = New System.Windows.Forms.Label
        Me.CheckBoxOptical5 = New System.Windows.Forms.CheckBox
        Me.LabelOpticalCheck4 = New System.Windows.Forms.Label
        Me.CheckBoxOptical4 = New System.Windows.Forms.CheckBox
        Me.LabelOpticalCheck3 = New System.Windows.Forms.Label
        Me.CheckBoxOptical3 = New System.Windows.Forms.CheckBox
        Me.LabelOpticalCheck2 = New System.Windows.Forms.Label
        Me.CheckBoxOptical2 = New System.Windows.Forms.CheckBox
        Me.LabelOpticalCheck1 = New System.Windows.Forms.Label
        Me.CheckBoxOptical1 = New System.Windows.Forms.CheckBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.btnVisualCheckToLib = New System.Windows.Forms.Button
        Me.btnVisualCheckFromLib = New System.Windows.Forms.Button
        Me.TextOPTICAL_CHECK_REMARKS = New System.Windows.Forms.TextBox
        Me.LabelVisualNotes = New System.Windows.Forms.Label
        Me.GroupOpticalChecksOLD = New System.Windows.Forms.GroupBox
        Me.LabelOptical112 = New System.Windows.Forms.Label
        Me.LabelOptical111 = New System.Windows.Forms.Label
        Me.LabelOptical110 = New System.Windows.Forms.Label
        Me.LabelOptical19 = New System.Windows.Forms.Label
        Me.LabelOptical18 = New System.Windows.Forms.Label
        Me.LabelOptical17 = New System.Windows.Forms.Label
        Me.LabelOptical16 = New System.Windows.Forms.Label
        Me.LabelOptical15 = New System.Windows.Forms.Label
        Me.LabelOptical14 = New System.Windows.Forms.Label
        Me.LabelOptical13 = New System.Windows.Forms.Label
        Me.LabelOptical12 = New System.Windows.Forms.Label
        Me.LabelOptical11 = New System.Windows.Forms.Label
        Me.CheckBoxOptical12No = New System.Windows.Forms.CheckBox
        Me.CheckBoxOptical12Yes = New System.Windows.Forms.CheckBox
        Me.CheckBoxOptical11No = New System.Windows.Forms.CheckBox
        Me.CheckBoxOptical11Yes = New System.Windows.Forms.CheckBox
        Me.CheckBoxOptical10No = New System.Windows.Forms.CheckBox
        Me.CheckBoxOptical10Yes = New System.Windows.Forms.CheckBox
        Me.CheckBoxOptical9No = New System.Windows.Forms.CheckBox
        Me.CheckBoxOptical9Yes = New System.Windows.Forms.CheckBox
        Me.CheckBoxOptical8No = New System.Windows.Forms.CheckBox
        Me.CheckBoxOptical8Yes = New System.Windows.Forms.CheckBox
        Me.CheckBoxOptical7No = New System.Windows.Forms.CheckBox
        Me.CheckBoxOptical7Yes = New System.Windows.Forms.CheckBox
        Me.CheckBoxOptical6No = New System.Windows.Forms.CheckBox
        Me.CheckBoxOptical6Yes = New System.Windows.Forms.CheckBox
        Me.CheckBoxOptical5No = New System.Windows.Forms.CheckBox
        Me.CheckBoxOptical5Yes = New System.Windows.Forms.CheckBox
        Me.CheckBoxOptical4No = New System.Windows.Forms.CheckBox
        Me.CheckBoxOptical4Yes = New System.Windows.Forms.CheckBox
        Me.CheckBoxOptical3No = New System.Windows.Forms.CheckBox
        Me.CheckBoxOptical3Yes = New System.Windows.Forms.CheckBox
        Me.CheckBoxOptical2No = New System.Windows.Forms.CheckBox
        Me.CheckBoxOptical2Yes = New System.Windows.Forms.CheckBox
        Me.CheckBoxOptical1No = New System.Windows.Forms.CheckBox
        Me.CheckBoxOptical1Yes = New System.Windows.Forms.CheckBox
        Me.LabelNo = New System.Windows.Forms.Label
        Me.LabelGood = New System.Windows.Forms.Label
        Me.TabTests = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl
        Me.GroupTestingChecksNEW = New System.Windows.Forms.GroupBox
        Me.LabelTest6 = New System.Windows.Forms.Label
        Me.LabelTest5 = New System.Windows.Forms.Label
        Me.LabelTest4 = New System.Windows.Forms.Label
        Me.LabelTest3 = New System.Windows.Forms.Label
        Me.LabelTest2 = New System.Windows.Forms.Label
        Me.LabelTest1 = New System.Windows.Forms.Label
        Me.CheckBoxTesting6 = New System.Windows.Forms.CheckBox
        Me.CheckBoxTesting5 = New System.Windows.Forms.CheckBox
        Me.CheckBoxTesting4 = New System.Windows.Forms.CheckBox
        Me.CheckBoxTesting3 = New System.Windows.Forms.CheckBox
        Me.CheckBoxTesting2 = New System.Windows.Forms.CheckBox
        Me.CheckBoxTesting1 = New System.Windows.Forms.CheckBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.btnTestsToLib = New System.Windows.Forms.Button
        Me.btnTestsFromLib = New System.Windows.Forms.Button
        Me.LabelTestNotes = New System.Windows.Forms.Label
        Me.TextTESTING_CHECK_REMARKS = New System.Windows.Forms.TextBox
        Me.GroupTestingChecksOLD = New System.Windows.Forms.GroupBox
        Me.LabelTest26 = New System.Windows.Forms.Label
        Me.LabelTest25 = New System.Windows.Forms.Label
        Me.LabelTest24 = New System.Windows.Forms.Label
        Me.LabelTest23 = New System.Windows.Forms.Label
        Me.LabelTest22 = New System.Windows.Forms.Label
        Me.LabelTest21 = New System.Windows.Forms.Label
        Me.CheckBoxTesting6No = New System.Windows.Forms.CheckBox
        Me.CheckBoxTesting6Yes = New System.Windows.Forms.CheckBox
        Me.CheckBoxTesting5No = New System.Windows.Forms.CheckBox
        Me.CheckBoxTesting5Yes = New System.Windows.Forms.CheckBox
        Me.CheckBoxTesting4No = New System.Windows.Forms.CheckBox
        Me.CheckBoxTesting4Yes = New System.Windows.Forms.CheckBox
        Me.CheckBoxTesting3No = New System.Windows.Forms.CheckBox
        Me.CheckBoxTesting3Yes = New System.Windows.Forms.CheckBox
        Me.CheckBoxTesting2No = New System.Windows.Forms.CheckBox
        Me.CheckBoxTesting2Yes = New System.Windows.Forms.CheckBox
        Me.CheckBoxTesting1No = New System.Windows.Forms.CheckBox
        Me.CheckBoxTesting1Yes = New System.Windows.Forms.CheckBox
        Me.LabelNo1 = New System.Windows.Forms.Label
        Me.LabelGood1 = New System.Windows.Forms.Label
        Me.TabGrounding = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl
        Me.GroupBox31 = New System.Windows.Forms.GroupBox
        Me.GroupContinueNew = New System.Windows.Forms.GroupBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.CheckBox1 = New System.Windows.Forms.CheckBox
        Me.GroupContinueOld = New System.Windows.Forms.GroupBox
        Me.LabelNo2 = New System.Windows.Forms.Label
        Me.LabelGood2 = New System.Windows.Forms.Label
        Me.CheckBox37 = New System.Windows.Forms.CheckBox
        Me.CheckBox38 = New System.Windows.Forms.CheckBox
        Me.btnMesurments31ToLib = New System.Windows.Forms.Button
        Me.btnMesurments31FromLib = New System.Windows.Forms.Button
        Me.LabelMeasurmentNotes2 = New System.Windows.Forms.Label
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.Label31 = New System.Windows.Forms.Label
        Me.GroupBox35 = New System.Windows.Forms.GroupBox
        Me.cbMeasureMethod = New System.Windows.Forms.ComboBox
        Me.LabelEarthingMeasurementMethod = New System.Windows.Forms.Label
        Me.btnMesurments35ToLib = New System.Windows.Forms.Button
        Me.btnMesurments35FromLib = New System.Windows.Forms.Button
        Me.TextEARTH_RESISTANCE = New System.Windows.Forms.NumericUpDown
        Me.LabelMeasurmentNotes = New System.Windows.Forms.Label
        Me.TextMEASURMENT_REMARKS = New System.Windows.Forms.TextBox
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.TextBox8 = New System.Windows.Forms.TextBox
        Me.OptEarthTypeIndex2 = New System.Windows.Forms.RadioButton
        Me.OptEarthTypeIndex1 = New System.Windows.Forms.RadioButton
        Me.OptEarthTypeIndex0 = New System.Windows.Forms.RadioButton
        Me.LabelEarthResistance = New System.Windows.Forms.Label
        Me.TabMeasurements = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl
        Me.ButtonLoad = New System.Windows.Forms.Button
        Me.ButtonClear = New System.Windows.Forms.Button
        Me.GridMeasurements = New Infragistics.Win.UltraWinGrid.UltraGrid
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer
        Me.MyTree = New System.Windows.Forms.TreeView
        Me.SplitContainer3 = New System.Windows.Forms.SplitContainer
        Me.tbcInspectionProtocol = New Infragistics.Win.UltraWinTabControl.UltraTabControl
        Me.UltraTabSharedControlsPage1 = New Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage
        Me.GridCircuits = New Infragistics.Win.UltraWinGrid.UltraGrid
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer
        Me.VD = New VectorDraw.Professional.Control.VectorDrawBaseControl
        Me.LabelSymbol2 = New System.Windows.Forms.Label
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.TabProtocol.SuspendLayout()
        Me.GroupStandardUsedFotEHE.SuspendLayout()
        Me.GroupOldProtocol.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupNewProtocol.SuspendLayout()
        Me.TabVisualCheck.SuspendLayout()
        Me.GroupOpticalChecksNEW.SuspendLayout()
        Me.GroupOpticalChecksOLD.SuspendLayout()
        Me.TabTests.SuspendLayout()
        Me.GroupTestingChecksNEW.SuspendLayout()
        Me.GroupTestingChecksOLD.SuspendLayout()
        Me.TabGrounding.SuspendLayout()
        Me.GroupBox31.SuspendLayout()
        Me.GroupContinueNew.SuspendLayout()
        Me.GroupContinueOld.SuspendLayout()
        Me.GroupBox35.SuspendLayout()
        CType(Me.TextEARTH_RESISTANCE, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox4.SuspendLayout()
        Me.TabMeasurements.SuspendLayout()
        CType(Me.GridMeasurements, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.SplitContainer3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer3.Panel1.SuspendLayout()
        Me.SplitContainer3.Panel2.SuspendLayout()
        Me.SplitContainer3.SuspendLayout()
        CType(Me.tbcInspectionProtocol, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbcInspectionProtocol.SuspendLayout()
        CType(Me.GridCircuits, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabProtocol
        '
        Me.TabProtocol.Controls.Add(Me.TextBox_No)
        Me.TabProtocol.Controls.Add(Me.LabelProtocolNo)
        Me.TabProtocol.Controls.Add(Me.GroupStandardUsedFotEHE)
        Me.TabProtocol.Controls.Add(Me.GroupOldProtocol)
        Me.TabProtocol.Controls.Add(Me.GroupNewProtocol)
        Me.TabProtocol.Controls.Add(Me.CheckShowCableWithZeroLength)
        Me.TabProtocol.Location = New System.Drawing.Point(-10000, -10000)
        Me.TabProtocol.Name = "TabProtocol"
        Me.TabProtocol.Size = New System.Drawing.Size(1027, 675)
        '
        'TextBox_No
        '
        Me.TextBox_No.Location = New System.Drawing.Point(529, 54)
        Me.TextBox_No.Name = "TextBox_No"
        Me.TextBox_No.Size = New System.Drawing.Size(174, 22)
        Me.TextBox_No.TabIndex = 127
        Me.TextBox_No.Tag = "Table=InspectionProtocol column=No"
        '
        'LabelProtocolNo
        '
        Me.LabelProtocolNo.ForeColor = System.Drawing.Color.Black
        Me.LabelProtocolNo.Location = New System.Drawing.Point(526, 31)
        Me.LabelProtocolNo.Name = "LabelProtocolNo"
        Me.LabelProtocolNo.Size = New System.Drawing.Size(200, 20)
        Me.LabelProtocolNo.TabIndex = 126
        Me.LabelProtocolNo.Text = "Αριθμός Πρωτοκόλλου Ελέγχου :"
        Me.LabelProtocolNo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupStandardUsedFotEHE
        '
        Me.GroupStandardUsedFotEHE.BackColor = System.Drawing.Color.Transparent
        Me.GroupStandardUsedFotEHE.Controls.Add(Me.OptAccordingToIndex2)
        Me.GroupStandardUsedFotEHE.Controls.Add(Me.OptAccordingToIndex0)
        Me.GroupStandardUsedFotEHE.Controls.Add(Me.OptAccordingToIndex1)
        Me.GroupStandardUsedFotEHE.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupStandardUsedFotEHE.Location = New System.Drawing.Point(11, 7)
        Me.GroupStandardUsedFotEHE.Name = "GroupStandardUsedFotEHE"
        Me.GroupStandardUsedFotEHE.Size = New System.Drawing.Size(399, 111)
        Me.GroupStandardUsedFotEHE.TabIndex = 125
        Me.GroupStandardUsedFotEHE.TabStop = False
        Me.GroupStandardUsedFotEHE.Text = "Εφαρμοζόμενο πρότυπο τον χρόνο κατασκευής της ΕΗΕ"
        '
        'OptAccordingToIndex2
        '
        Me.OptAccordingToIndex2.AutoSize = True
        Me.OptAccordingToIndex2.ForeColor = System.Drawing.Color.Black
        Me.OptAccordingToIndex2.Location = New System.Drawing.Point(6, 21)
        Me.OptAccordingToIndex2.Name = "OptAccordingToIndex2"
        Me.OptAccordingToIndex2.Size = New System.Drawing.Size(119, 17)
        Me.OptAccordingToIndex2.TabIndex = 118
        Me.OptAccordingToIndex2.TabStop = True
        Me.OptAccordingToIndex2.Tag = "Table=InspectionProtocol column=AccordingToIndex value=2"
        Me.OptAccordingToIndex2.Text = "ΕΛΟΤ 60364 : 2021"
        Me.OptAccordingToIndex2.UseVisualStyleBackColor = True
        '
        'OptAccordingToIndex0
        '
        Me.OptAccordingToIndex0.AutoSize = True
        Me.OptAccordingToIndex0.ForeColor = System.Drawing.Color.Black
        Me.OptAccordingToIndex0.Location = New System.Drawing.Point(6, 82)
        Me.OptAccordingToIndex0.Name = "OptAccordingToIndex0"
        Me.OptAccordingToIndex0.Size = New System.Drawing.Size(81, 17)
        Me.OptAccordingToIndex0.TabIndex = 117
        Me.OptAccordingToIndex0.TabStop = True
        Me.OptAccordingToIndex0.Tag = "Table=InspectionProtocol column=AccordingToIndex value=0"
        Me.OptAccordingToIndex0.Text = "KEHE :1953"
        Me.OptAccordingToIndex0.UseVisualStyleBackColor = True
        '
        'OptAccordingToIndex1
        '
        Me.OptAccordingToIndex1.AutoSize = True
        Me.OptAccordingToIndex1.ForeColor = System.Drawing.Color.Black
        Me.OptAccordingToIndex1.Location = New System.Drawing.Point(6, 54)
        Me.OptAccordingToIndex1.Name = "OptAccordingToIndex1"
        Me.OptAccordingToIndex1.Size = New System.Drawing.Size(126, 17)
        Me.OptAccordingToIndex1.TabIndex = 116
        Me.OptAccordingToIndex1.TabStop = True
        Me.OptAccordingToIndex1.Tag = "Table=InspectionProtocol column=AccordingToIndex value=1"
        Me.OptAccordingToIndex1.Text = "ΕΛΟΤ HD 384 : 2004"
        Me.OptAccordingToIndex1.UseVisualStyleBackColor = True
        '
        'GroupOldProtocol
        '
        Me.GroupOldProtocol.BackColor = System.Drawing.Color.Cyan
        Me.GroupOldProtocol.Controls.Add(Me.CheckSecond)
        Me.GroupOldProtocol.Controls.Add(Me.CheckInitial)
        Me.GroupOldProtocol.Controls.Add(Me.GroupBox1)
        Me.GroupOldProtocol.Controls.Add(Me.CheckAcceptance)
        Me.GroupOldProtocol.Controls.Add(Me.CheckNoErrors)
        Me.GroupOldProtocol.Location = New System.Drawing.Point(12, 333)
        Me.GroupOldProtocol.Name = "GroupOldProtocol"
        Me.GroupOldProtocol.Size = New System.Drawing.Size(729, 189)
        Me.GroupOldProtocol.TabIndex = 123
        Me.GroupOldProtocol.TabStop = False
        Me.GroupOldProtocol.Text = "Παλαιό Πρωτόκολλο Ελέγχου ( ΦΕΚ Β'470/05.03.2004 )"
        '
        'CheckSecond
        '
        Me.CheckSecond.ForeColor = System.Drawing.Color.Black
        Me.CheckSecond.Location = New System.Drawing.Point(11, 56)
        Me.CheckSecond.Name = "CheckSecond"
        Me.CheckSecond.Size = New System.Drawing.Size(239, 27)
        Me.CheckSecond.TabIndex = 127
        Me.CheckSecond.Tag = "Table=InspectionProtocol column=SecondCheck"
        Me.CheckSecond.Text = "Επανέλεγχος"
        Me.CheckSecond.UseVisualStyleBackColor = True
        '
        'CheckInitial
        '
        Me.CheckInitial.ForeColor = System.Drawing.Color.Black
        Me.CheckInitial.Location = New System.Drawing.Point(11, 21)
        Me.CheckInitial.Name = "CheckInitial"
        Me.CheckInitial.Size = New System.Drawing.Size(251, 29)
        Me.CheckInitial.TabIndex = 126
        Me.CheckInitial.Tag = "Table=InspectionProtocol column=InitialCheck"
        Me.CheckInitial.Text = "Αρχικός έλεγχος"
        Me.CheckInitial.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.CheckBox40)
        Me.GroupBox1.Controls.Add(Me.CheckBox39)
        Me.GroupBox1.Controls.Add(Me.CheckChangeCategory)
        Me.GroupBox1.Location = New System.Drawing.Point(285, 24)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(303, 96)
        Me.GroupBox1.TabIndex = 128
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Αιτία ελέγχου"
        '
        'CheckBox40
        '
        Me.CheckBox40.ForeColor = System.Drawing.Color.Black
        Me.CheckBox40.Location = New System.Drawing.Point(6, 14)
        Me.CheckBox40.Name = "CheckBox40"
        Me.CheckBox40.Size = New System.Drawing.Size(280, 30)
        Me.CheckBox40.TabIndex = 124
        Me.CheckBox40.Tag = "Table=InspectionProtocol column=ReasonModificationCheck"
        Me.CheckBox40.Text = "Τροποποίηση"
        Me.CheckBox40.UseVisualStyleBackColor = True
        '
        'CheckBox39
        '
        Me.CheckBox39.ForeColor = System.Drawing.Color.Black
        Me.CheckBox39.Location = New System.Drawing.Point(6, 39)
        Me.CheckBox39.Name = "CheckBox39"
        Me.CheckBox39.Size = New System.Drawing.Size(291, 30)
        Me.CheckBox39.TabIndex = 123
        Me.CheckBox39.Tag = "Table=InspectionProtocol column=ReasonExtensionCheck"
        Me.CheckBox39.Text = "Επέκταση"
        Me.CheckBox39.UseVisualStyleBackColor = True
        '
        'CheckChangeCategory
        '
        Me.CheckChangeCategory.ForeColor = System.Drawing.Color.Black
        Me.CheckChangeCategory.Location = New System.Drawing.Point(6, 62)
        Me.CheckChangeCategory.Name = "CheckChangeCategory"
        Me.CheckChangeCategory.Size = New System.Drawing.Size(291, 30)
        Me.CheckChangeCategory.TabIndex = 122
        Me.CheckChangeCategory.Tag = "Table=InspectionProtocol column=ReasonChangeCategoryCheck"
        Me.CheckChangeCategory.Text = "Αλλαγή κατηγορίας"
        Me.CheckChangeCategory.UseVisualStyleBackColor = True
        '
        'CheckAcceptance
        '
        Me.CheckAcceptance.ForeColor = System.Drawing.Color.Black
        Me.CheckAcceptance.Location = New System.Drawing.Point(8, 152)
        Me.CheckAcceptance.Name = "CheckAcceptance"
        Me.CheckAcceptance.Size = New System.Drawing.Size(715, 31)
        Me.CheckAcceptance.TabIndex = 122
        Me.CheckAcceptance.Tag = "Table=InspectionProtocol column=AcceptanceCheck"
        Me.CheckAcceptance.Text = "Η ηλεκτρική εγκατάσταση ανταποκρίνεται στις απαιτήσεις του προτύπου ΕΛΟΤ HD 384 " & _
            "και της Κ.Υ.Α. Φ Α'50/12081/642/26.07.2006"
        Me.CheckAcceptance.UseVisualStyleBackColor = True
        '
        'CheckNoErrors
        '
        Me.CheckNoErrors.AutoSize = True
        Me.CheckNoErrors.ForeColor = System.Drawing.Color.Black
        Me.CheckNoErrors.Location = New System.Drawing.Point(8, 129)
        Me.CheckNoErrors.Name = "CheckNoErrors"
        Me.CheckNoErrors.Size = New System.Drawing.Size(240, 17)
        Me.CheckNoErrors.TabIndex = 121
        Me.CheckNoErrors.Tag = "Table=InspectionProtocol column=NoErrorCheck"
        Me.CheckNoErrors.Text = "Δεν διαπιστώθηκαν ελλείψεις / σφάλματα"
        Me.CheckNoErrors.UseVisualStyleBackColor = True
        '
        'GroupNewProtocol
        '
        Me.GroupNewProtocol.BackColor = System.Drawing.Color.MistyRose
        Me.GroupNewProtocol.Controls.Add(Me.TextBox2)
        Me.GroupNewProtocol.Controls.Add(Me.Label1)
        Me.GroupNewProtocol.Controls.Add(Me.CheckBox41)
        Me.GroupNewProtocol.Location = New System.Drawing.Point(11, 194)
        Me.GroupNewProtocol.Name = "GroupNewProtocol"
        Me.GroupNewProtocol.Size = New System.Drawing.Size(730, 116)
        Me.GroupNewProtocol.TabIndex = 122
        Me.GroupNewProtocol.TabStop = False
        Me.GroupNewProtocol.Text = "Νέο  Πρωτόκολλο Ελέγχου ( ΦΕΚ Β'4654/08.10.2021 )"
        '
        'TextBox2
        '
        Me.TextBox2.Location = New System.Drawing.Point(156, 50)
        Me.TextBox2.Multiline = True
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(568, 60)
        Me.TextBox2.TabIndex = 123
        Me.TextBox2.Tag = "Table=InspectionProtocol column=RecommendationsAndHints"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(3, 47)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(121, 13)
        Me.Label1.TabIndex = 122
        Me.Label1.Text = "Συστάσεις-Υποδείξεις :"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CheckBox41
        '
        Me.CheckBox41.ForeColor = System.Drawing.Color.Black
        Me.CheckBox41.Location = New System.Drawing.Point(9, 21)
        Me.CheckBox41.Name = "CheckBox41"
        Me.CheckBox41.Size = New System.Drawing.Size(579, 20)
        Me.CheckBox41.TabIndex = 121
        Me.CheckBox41.Tag = "Table=InspectionProtocol column=ControlTagPasteCheck"
        Me.CheckBox41.Text = "Επικόλληση ετικέτας ελέγχου"
        Me.CheckBox41.UseVisualStyleBackColor = True
        '
        'CheckShowCableWithZeroLength
        '
        Me.CheckShowCableWithZeroLength.ForeColor = System.Drawing.Color.Black
        Me.CheckShowCableWithZeroLength.Location = New System.Drawing.Point(17, 130)
        Me.CheckShowCableWithZeroLength.Name = "CheckShowCableWithZeroLength"
        Me.CheckShowCableWithZeroLength.Size = New System.Drawing.Size(523, 32)
        Me.CheckShowCableWithZeroLength.TabIndex = 121
        Me.CheckShowCableWithZeroLength.Tag = "Table=InspectionProtocol column=ShowCablesWithZerolength"
        Me.CheckShowCableWithZeroLength.Text = "Στο έντυπο του Πρωτοκόλλου Ελέγχου δείξε και τα δεδομένα των καλώδιων με L=0"
        Me.CheckShowCableWithZeroLength.UseVisualStyleBackColor = True
        '
        'TabVisualCheck
        '
        Me.TabVisualCheck.Controls.Add(Me.GroupOpticalChecksNEW)
        Me.TabVisualCheck.Controls.Add(Me.btnVisualCheckToLib)
        Me.TabVisualCheck.Controls.Add(Me.btnVisualCheckFromLib)
        Me.TabVisualCheck.Controls.Add(Me.TextOPTICAL_CHECK_REMARKS)
        Me.TabVisualCheck.Controls.Add(Me.LabelVisualNotes)
        Me.TabVisualCheck.Controls.Add(Me.GroupOpticalChecksOLD)
        Me.TabVisualCheck.Location = New System.Drawing.Point(-10000, -10000)
        Me.TabVisualCheck.Name = "TabVisualCheck"
        Me.TabVisualCheck.Size = New System.Drawing.Size(1027, 675)
        '
        'GroupOpticalChecksNEW
        '
        Me.GroupOpticalChecksNEW.BackColor = System.Drawing.Color.MistyRose
        Me.GroupOpticalChecksNEW.Controls.Add(Me.LabelOpticalCheck15)
        Me.GroupOpticalChecksNEW.Controls.Add(Me.CheckBoxOptical15)
        Me.GroupOpticalChecksNEW.Controls.Add(Me.LabelOpticalCheck14)
        Me.GroupOpticalChecksNEW.Controls.Add(Me.CheckBoxOptical14)
        Me.GroupOpticalChecksNEW.Controls.Add(Me.LabelOpticalCheck13)
        Me.GroupOpticalChecksNEW.Controls.Add(Me.CheckBoxOptical13)
        Me.GroupOpticalChecksNEW.Controls.Add(Me.LabelOpticalCheck12)
        Me.GroupOpticalChecksNEW.Controls.Add(Me.CheckBoxOptical12)
        Me.GroupOpticalChecksNEW.Controls.Add(Me.LabelOpticalCheck11)
        Me.GroupOpticalChecksNEW.Controls.Add(Me.CheckBoxOptical11)
        Me.GroupOpticalChecksNEW.Controls.Add(Me.LabelOpticalCheck10)
        Me.GroupOpticalChecksNEW.Controls.Add(Me.CheckBoxOptical10)
        Me.GroupOpticalChecksNEW.Controls.Add(Me.LabelOpticalCheck9)
        Me.GroupOpticalChecksNEW.Controls.Add(Me.CheckBoxOptical9)
        Me.GroupOpticalChecksNEW.Controls.Add(Me.LabelOpticalCheck8)
        Me.GroupOpticalChecksNEW.Controls.Add(Me.CheckBoxOptical8)
        Me.GroupOpticalChecksNEW.Controls.Add(Me.LabelOpticalCheck7)
        Me.GroupOpticalChecksNEW.Controls.Add(Me.CheckBoxOptical7)
        Me.GroupOpticalChecksNEW.Controls.Add(Me.LabelOpticalCheck6)
        Me.GroupOpticalChecksNEW.Controls.Add(Me.CheckBoxOptical6)
        Me.GroupOpticalChecksNEW.Controls.Add(Me.LabelOpticalCheck5)
        Me.GroupOpticalChecksNEW.Controls.Add(Me.CheckBoxOptical5)
        Me.GroupOpticalChecksNEW.Controls.Add(Me.LabelOpticalCheck4)
        Me.GroupOpticalChecksNEW.Controls.Add(Me.CheckBoxOptical4)
        Me.GroupOpticalChecksNEW.Controls.Add(Me.LabelOpticalCheck3)
        Me.GroupOpticalChecksNEW.Controls.Add(Me.CheckBoxOptical3)
        Me.GroupOpticalChecksNEW.Controls.Add(Me.LabelOpticalCheck2)
        Me.GroupOpticalChecksNEW.Controls.Add(Me.CheckBoxOptical2)
        Me.GroupOpticalChecksNEW.Controls.Add(Me.LabelOpticalCheck1)
        Me.GroupOpticalChecksNEW.Controls.Add(Me.CheckBoxOptical1)
        Me.GroupOpticalChecksNEW.Controls.Add(Me.Label3)
        Me.GroupOpticalChecksNEW.Location = New System.Drawing.Point(493, 9)
        Me.GroupOpticalChecksNEW.Name = "GroupOpticalChecksNEW"
        Me.GroupOpticalChecksNEW.Size = New System.Drawing.Size(487, 462)
        Me.GroupOpticalChecksNEW.TabIndex = 122
        Me.GroupOpticalChecksNEW.TabStop = False
        Me.GroupOpticalChecksNEW.Text = "Νέο Πρωτόκολλο ελέγχου - Οπτικός έλεγχος"
        '
        'LabelOpticalCheck15
        '
        Me.LabelOpticalCheck15.ForeColor = System.Drawing.Color.Black
        Me.LabelOpticalCheck15.Location = New System.Drawing.Point(6, 431)
        Me.LabelOpticalCheck15.Name = "LabelOpticalCheck15"
        Me.LabelOpticalCheck15.Size = New System.Drawing.Size(442, 25)
        Me.LabelOpticalCheck15.TabIndex = 203
        Me.LabelOpticalCheck15.Text = "LabelOpticalCheck15"
        Me.LabelOpticalCheck15.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CheckBoxOptical15
        '
        Me.CheckBoxOptical15.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CheckBoxOptical15.AutoSize = True
        Me.CheckBoxOptical15.Location = New System.Drawing.Point(454, 437)
        Me.CheckBoxOptical15.Name = "CheckBoxOptical15"
        Me.CheckBoxOptical15.Size = New System.Drawing.Size(15, 14)
        Me.CheckBoxOptical15.TabIndex = 202
        Me.CheckBoxOptical15.Tag = "Table=InspectionProtocol column=OpticalCheck_15"
        Me.CheckBoxOptical15.UseVisualStyleBackColor = True
        '
        'LabelOpticalCheck14
        '
        Me.LabelOpticalCheck14.ForeColor = System.Drawing.Color.Black
        Me.LabelOpticalCheck14.Location = New System.Drawing.Point(6, 402)
        Me.LabelOpticalCheck14.Name = "LabelOpticalCheck14"
        Me.LabelOpticalCheck14.Size = New System.Drawing.Size(442, 25)
        Me.LabelOpticalCheck14.TabIndex = 201
        Me.LabelOpticalCheck14.Text = "LabelOpticalCheck14"
        Me.LabelOpticalCheck14.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CheckBoxOptical14
        '
        Me.CheckBoxOptical14.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CheckBoxOptical14.AutoSize = True
        Me.CheckBoxOptical14.Location = New System.Drawing.Point(454, 408)
        Me.CheckBoxOptical14.Name = "CheckBoxOptical14"
        Me.CheckBoxOptical14.Size = New System.Drawing.Size(15, 14)
        Me.CheckBoxOptical14.TabIndex = 200
        Me.CheckBoxOptical14.Tag = "Table=InspectionProtocol column=OpticalCheck_14"
        Me.CheckBoxOptical14.UseVisualStyleBackColor = True
        '
        'LabelOpticalCheck13
        '
        Me.LabelOpticalCheck13.ForeColor = System.Drawing.Color.Black
        Me.LabelOpticalCheck13.Location = New System.Drawing.Point(6, 375)
        Me.LabelOpticalCheck13.Name = "LabelOpticalCheck13"
        Me.LabelOpticalCheck13.Size = New System.Drawing.Size(442, 25)
        Me.LabelOpticalCheck13.TabIndex = 199
        Me.LabelOpticalCheck13.Text = "LabelOpticalCheck13"
        Me.LabelOpticalCheck13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CheckBoxOptical13
        '
        Me.CheckBoxOptical13.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CheckBoxOptical13.AutoSize = True
        Me.CheckBoxOptical13.Location = New System.Drawing.Point(454, 381)
        Me.CheckBoxOptical13.Name = "CheckBoxOptical13"
        Me.CheckBoxOptical13.Size = New System.Drawing.Size(15, 14)
        Me.CheckBoxOptical13.TabIndex = 198
        Me.CheckBoxOptical13.Tag = "Table=InspectionProtocol column=OpticalCheck_13"
        Me.CheckBoxOptical13.UseVisualStyleBackColor = True
        '
        'LabelOpticalCheck12
        '
        Me.LabelOpticalCheck12.ForeColor = System.Drawing.Color.Black
        Me.LabelOpticalCheck12.Location = New System.Drawing.Point(6, 350)
        Me.LabelOpticalCheck12.Name = "LabelOpticalCheck12"
        Me.LabelOpticalCheck12.Size = New System.Drawing.Size(442, 25)
        Me.LabelOpticalCheck12.TabIndex = 197
        Me.LabelOpticalCheck12.Text = "LabelOpticalCheck12"
        Me.LabelOpticalCheck12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CheckBoxOptical12
        '
        Me.CheckBoxOptical12.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CheckBoxOptical12.AutoSize = True
        Me.CheckBoxOptical12.Location = New System.Drawing.Point(454, 355)
        Me.CheckBoxOptical12.Name = "CheckBoxOptical12"
        Me.CheckBoxOptical12.Size = New System.Drawing.Size(15, 14)
        Me.CheckBoxOptical12.TabIndex = 196
        Me.CheckBoxOptical12.Tag = "Table=InspectionProtocol column=OpticalCheck_12"
        Me.CheckBoxOptical12.UseVisualStyleBackColor = True
        '
        'LabelOpticalCheck11
        '
        Me.LabelOpticalCheck11.ForeColor = System.Drawing.Color.Black
        Me.LabelOpticalCheck11.Location = New System.Drawing.Point(6, 321)
        Me.LabelOpticalCheck11.Name = "LabelOpticalCheck11"
        Me.LabelOpticalCheck11.Size = New System.Drawing.Size(442, 25)
        Me.LabelOpticalCheck11.TabIndex = 195
        Me.LabelOpticalCheck11.Text = "LabelOpticalCheck11"
        Me.LabelOpticalCheck11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CheckBoxOptical11
        '
        Me.CheckBoxOptical11.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CheckBoxOptical11.AutoSize = True
        Me.CheckBoxOptical11.Location = New System.Drawing.Point(454, 326)
        Me.CheckBoxOptical11.Name = "CheckBoxOptical11"
        Me.CheckBoxOptical11.Size = New System.Drawing.Size(15, 14)
        Me.CheckBoxOptical11.TabIndex = 194
        Me.CheckBoxOptical11.Tag = "Table=InspectionProtocol column=OpticalCheck_11"
        Me.CheckBoxOptical11.UseVisualStyleBackColor = True
        '
        'LabelOpticalCheck10
        '
        Me.LabelOpticalCheck10.ForeColor = System.Drawing.Color.Black
        Me.LabelOpticalCheck10.Location = New System.Drawing.Point(6, 292)
        Me.LabelOpticalCheck10.Name = "LabelOpticalCheck10"
        Me.LabelOpticalCheck10.Size = New System.Drawing.Size(442, 25)
        Me.LabelOpticalCheck10.TabIndex = 193
        Me.LabelOpticalCheck10.Text = "LabelOpticalCheck10"
        Me.LabelOpticalCheck10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CheckBoxOptical10
        '
        Me.CheckBoxOptical10.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CheckBoxOptical10.AutoSize = True
        Me.CheckBoxOptical10.Location = New System.Drawing.Point(454, 297)
        Me.CheckBoxOptical10.Name = "CheckBoxOptical10"
        Me.CheckBoxOptical10.Size = New System.Drawing.Size(15, 14)
        Me.CheckBoxOptical10.TabIndex = 192
        Me.CheckBoxOptical10.Tag = "Table=InspectionProtocol column=OpticalCheck_10"
        Me.CheckBoxOptical10.UseVisualStyleBackColor = True
        '
        'LabelOpticalCheck9
        '
        Me.LabelOpticalCheck9.ForeColor = System.Drawing.Color.Black
        Me.LabelOpticalCheck9.Location = New System.Drawing.Point(6, 263)
        Me.LabelOpticalCheck9.Name = "LabelOpticalCheck9"
        Me.LabelOpticalCheck9.Size = New System.Drawing.Size(442, 25)
        Me.LabelOpticalCheck9.TabIndex = 191
        Me.LabelOpticalCheck9.Text = "LabelOpticalCheck9"
        Me.LabelOpticalCheck9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CheckBoxOptical9
        '
        Me.CheckBoxOptical9.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CheckBoxOptical9.AutoSize = True
        Me.CheckBoxOptical9.Location = New System.Drawing.Point(454, 268)
        Me.CheckBoxOptical9.Name = "CheckBoxOptical9"
        Me.CheckBoxOptical9.Size = New System.Drawing.Size(15, 14)
        Me.CheckBoxOptical9.TabIndex = 190
        Me.CheckBoxOptical9.Tag = "Table=InspectionProtocol column=OpticalCheck_9"
        Me.CheckBoxOptical9.UseVisualStyleBackColor = True
        '
        'LabelOpticalCheck8
        '
        Me.LabelOpticalCheck8.ForeColor = System.Drawing.Color.Black
        Me.LabelOpticalCheck8.Location = New System.Drawing.Point(6, 234)
        Me.LabelOpticalCheck8.Name = "LabelOpticalCheck8"
        Me.LabelOpticalCheck8.Size = New System.Drawing.Size(442, 25)
        Me.LabelOpticalCheck8.TabIndex = 189
        Me.LabelOpticalCheck8.Text = "LabelOpticalCheck8"
        Me.LabelOpticalCheck8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CheckBoxOptical8
        '
        Me.CheckBoxOptical8.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CheckBoxOptical8.AutoSize = True
        Me.CheckBoxOptical8.Location = New System.Drawing.Point(454, 239)
        Me.CheckBoxOptical8.Name = "CheckBoxOptical8"
        Me.CheckBoxOptical8.Size = New System.Drawing.Size(15, 14)
        Me.CheckBoxOptical8.TabIndex = 188
        Me.CheckBoxOptical8.Tag = "Table=InspectionProtocol column=OpticalCheck_8"
        Me.CheckBoxOptical8.UseVisualStyleBackColor = True
        '
        'LabelOpticalCheck7
        '
        Me.LabelOpticalCheck7.ForeColor = System.Drawing.Color.Black
        Me.LabelOpticalCheck7.Location = New System.Drawing.Point(6, 205)
        Me.LabelOpticalCheck7.Name = "LabelOpticalCheck7"
        Me.LabelOpticalCheck7.Size = New System.Drawing.Size(442, 25)
        Me.LabelOpticalCheck7.TabIndex = 187
        Me.LabelOpticalCheck7.Text = "LabelOpticalCheck7"
        Me.LabelOpticalCheck7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CheckBoxOptical7
        '
        Me.CheckBoxOptical7.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CheckBoxOptical7.AutoSize = True
        Me.CheckBoxOptical7.Location = New System.Drawing.Point(454, 210)
        Me.CheckBoxOptical7.Name = "CheckBoxOptical7"
        Me.CheckBoxOptical7.Size = New System.Drawing.Size(15, 14)
        Me.CheckBoxOptical7.TabIndex = 186
        Me.CheckBoxOptical7.Tag = "Table=InspectionProtocol column=OpticalCheck_7"
        Me.CheckBoxOptical7.UseVisualStyleBackColor = True
        '
        'LabelOpticalCheck6
        '
        Me.LabelOpticalCheck6.ForeColor = System.Drawing.Color.Black
        Me.LabelOpticalCheck6.Location = New System.Drawing.Point(6, 176)
        Me.LabelOpticalCheck6.Name = "LabelOpticalCheck6"
        Me.LabelOpticalCheck6.Size = New System.Drawing.Size(442, 25)
        Me.LabelOpticalCheck6.TabIndex = 185
        Me.LabelOpticalCheck6.Text = "LabelOpticalCheck6"
        Me.LabelOpticalCheck6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CheckBoxOptical6
        '
        Me.CheckBoxOptical6.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CheckBoxOptical6.AutoSize = True
        Me.CheckBoxOptical6.Location = New System.Drawing.Point(454, 181)
        Me.CheckBoxOptical6.Name = "CheckBoxOptical6"
        Me.CheckBoxOptical6.Size = New System.Drawing.Size(15, 14)
        Me.CheckBoxOptical6.TabIndex = 184
        Me.CheckBoxOptical6.Tag = "Table=InspectionProtocol column=OpticalCheck_6"
        Me.CheckBoxOptical6.UseVisualStyleBackColor = True
        '
        'LabelOpticalCheck5
        '
        Me.LabelOpticalCheck5.ForeColor = System.Drawing.Color.Black
        Me.LabelOpticalCheck5.Location = New System.Drawing.Point(6, 147)
        Me.LabelOpticalCheck5.Name = "LabelOpticalCheck5"
        Me.LabelOpticalCheck5.Size = New System.Drawing.Size(442, 25)
        Me.LabelOpticalCheck5.TabIndex = 183
        Me.LabelOpticalCheck5.Text = "LabelOpticalCheck5"
        Me.LabelOpticalCheck5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CheckBoxOptical5
        '
        Me.CheckBoxOptical5.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CheckBoxOptical5.AutoSize = True
        Me.CheckBoxOptical5.Location = New System.Drawing.Point(454, 152)
        Me.CheckBoxOptical5.Name = "CheckBoxOptical5"
        Me.CheckBoxOptical5.Size = New System.Drawing.Size(15, 14)
        Me.CheckBoxOptical5.TabIndex = 182
        Me.CheckBoxOptical5.Tag = "Table=InspectionProtocol column=OpticalCheck_5"
        Me.CheckBoxOptical5.UseVisualStyleBackColor = True
        '
        'LabelOpticalCheck4
        '
        Me.LabelOpticalCheck4.ForeColor = System.Drawing.Color.Black
        Me.LabelOpticalCheck4.Location = New System.Drawing.Point(6, 118)
        Me.LabelOpticalCheck4.Name = "LabelOpticalCheck4"
        Me.LabelOpticalCheck4.Size = New System.Drawing.Size(442, 25)
        Me.LabelOpticalCheck4.TabIndex = 181
        Me.LabelOpticalCheck4.Text = "LabelOpticalCheck4"
        Me.LabelOpticalCheck4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CheckBoxOptical4
        '
        Me.CheckBoxOptical4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CheckBoxOptical4.AutoSize = True
        Me.CheckBoxOptical4.Location = New System.Drawing.Point(454, 123)
        Me.CheckBoxOptical4.Name = "CheckBoxOptical4"
        Me.CheckBoxOptical4.Size = New System.Drawing.Size(15, 14)
        Me.CheckBoxOptical4.TabIndex = 180
        Me.CheckBoxOptical4.Tag = "Table=InspectionProtocol column=OpticalCheck_4"
        Me.CheckBoxOptical4.UseVisualStyleBackColor = True
        '
        'LabelOpticalCheck3
        '
        Me.LabelOpticalCheck3.ForeColor = System.Drawing.Color.Black
        Me.LabelOpticalCheck3.Location = New System.Drawing.Point(6, 89)
        Me.LabelOpticalCheck3.Name = "LabelOpticalCheck3"
        Me.LabelOpticalCheck3.Size = New System.Drawing.Size(442, 25)
        Me.LabelOpticalCheck3.TabIndex = 179
        Me.LabelOpticalCheck3.Text = "LabelOpticalCheck3"
        Me.LabelOpticalCheck3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CheckBoxOptical3
        '
        Me.CheckBoxOptical3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CheckBoxOptical3.AutoSize = True
        Me.CheckBoxOptical3.Location = New System.Drawing.Point(454, 94)
        Me.CheckBoxOptical3.Name = "CheckBoxOptical3"
        Me.CheckBoxOptical3.Size = New System.Drawing.Size(15, 14)
        Me.CheckBoxOptical3.TabIndex = 178
        Me.CheckBoxOptical3.Tag = "Table=InspectionProtocol column=OpticalCheck_3"
        Me.CheckBoxOptical3.UseVisualStyleBackColor = True
        '
        'LabelOpticalCheck2
        '
        Me.LabelOpticalCheck2.ForeColor = System.Drawing.Color.Black
        Me.LabelOpticalCheck2.Location = New System.Drawing.Point(6, 60)
        Me.LabelOpticalCheck2.Name = "LabelOpticalCheck2"
        Me.LabelOpticalCheck2.Size = New System.Drawing.Size(442, 25)
        Me.LabelOpticalCheck2.TabIndex = 177
        Me.LabelOpticalCheck2.Text = "LabelOpticalCheck2"
        Me.LabelOpticalCheck2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CheckBoxOptical2
        '
        Me.CheckBoxOptical2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CheckBoxOptical2.AutoSize = True
        Me.CheckBoxOptical2.Location = New System.Drawing.Point(454, 65)
        Me.CheckBoxOptical2.Name = "CheckBoxOptical2"
        Me.CheckBoxOptical2.Size = New System.Drawing.Size(15, 14)
        Me.CheckBoxOptical2.TabIndex = 176
        Me.CheckBoxOptical2.Tag = "Table=InspectionProtocol column=OpticalCheck_2"
        Me.CheckBoxOptical2.UseVisualStyleBackColor = True
        '
        'LabelOpticalCheck1
        '
        Me.LabelOpticalCheck1.ForeColor = System.Drawing.Color.Black
        Me.LabelOpticalCheck1.Location = New System.Drawing.Point(6, 26)
        Me.LabelOpticalCheck1.Name = "LabelOpticalCheck1"
        Me.LabelOpticalCheck1.Size = New System.Drawing.Size(442, 25)
        Me.LabelOpticalCheck1.TabIndex = 175
        Me.LabelOpticalCheck1.Text = "LabelOpticalCheck1"
        Me.LabelOpticalCheck1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CheckBoxOptical1
        '
        Me.CheckBoxOptical1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CheckBoxOptical1.AutoSize = True
        Me.CheckBoxOptical1.Location = New System.Drawing.Point(454, 32)
        Me.CheckBoxOptical1.Name = "CheckBoxOptical1"
        Me.CheckBoxOptical1.Size = New System.Drawing.Size(15, 14)
        Me.CheckBoxOptical1.TabIndex = 174
        Me.CheckBoxOptical1.Tag = "Table=InspectionProtocol column=OpticalCheck_1"
        Me.CheckBoxOptical1.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label3.AutoSize = True
        Me.Label3.ForeColor = System.Drawing.Color.Black
        Me.Label3.Location = New System.Drawing.Point(401, 13)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(80, 13)
        Me.Label3.TabIndex = 173
        Me.Label3.Text = "Συμμόρφωση"
        '
        'btnVisualCheckToLib
        '
        Me.btnVisualCheckToLib.Location = New System.Drawing.Point(957, 510)
        Me.btnVisualCheckToLib.Name = "btnVisualCheckToLib"
        Me.btnVisualCheckToLib.Size = New System.Drawing.Size(23, 23)
        Me.btnVisualCheckToLib.TabIndex = 121
        Me.btnVisualCheckToLib.Text = "Button2"
        Me.btnVisualCheckToLib.UseVisualStyleBackColor = True
        '
        'btnVisualCheckFromLib
        '
        Me.btnVisualCheckFromLib.Location = New System.Drawing.Point(957, 481)
        Me.btnVisualCheckFromLib.Name = "btnVisualCheckFromLib"
        Me.btnVisualCheckFromLib.Size = New System.Drawing.Size(23, 23)
        Me.btnVisualCheckFromLib.TabIndex = 120
        Me.btnVisualCheckFromLib.Text = "Button1"
        Me.btnVisualCheckFromLib.UseVisualStyleBackColor = True
        '
        'TextOPTICAL_CHECK_REMARKS
        '
        Me.TextOPTICAL_CHECK_REMARKS.Location = New System.Drawing.Point(102, 483)
        Me.TextOPTICAL_CHECK_REMARKS.Multiline = True
        Me.TextOPTICAL_CHECK_REMARKS.Name = "TextOPTICAL_CHECK_REMARKS"
        Me.TextOPTICAL_CHECK_REMARKS.Size = New System.Drawing.Size(839, 50)
        Me.TextOPTICAL_CHECK_REMARKS.TabIndex = 119
        Me.TextOPTICAL_CHECK_REMARKS.Tag = "Table=InspectionProtocol column=OpticalCheckRemarks"
        '
        'LabelVisualNotes
        '
        Me.LabelVisualNotes.AutoSize = True
        Me.LabelVisualNotes.ForeColor = System.Drawing.Color.Black
        Me.LabelVisualNotes.Location = New System.Drawing.Point(8, 480)
        Me.LabelVisualNotes.Name = "LabelVisualNotes"
        Me.LabelVisualNotes.Size = New System.Drawing.Size(88, 13)
        Me.LabelVisualNotes.TabIndex = 118
        Me.LabelVisualNotes.Text = "Παρατησήσεις :"
        Me.LabelVisualNotes.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupOpticalChecksOLD
        '
        Me.GroupOpticalChecksOLD.BackColor = System.Drawing.Color.Cyan
        Me.GroupOpticalChecksOLD.Controls.Add(Me.LabelOptical112)
        Me.GroupOpticalChecksOLD.Controls.Add(Me.LabelOptical111)
        Me.GroupOpticalChecksOLD.Controls.Add(Me.LabelOptical110)
        Me.GroupOpticalChecksOLD.Controls.Add(Me.LabelOptical19)
        Me.GroupOpticalChecksOLD.Controls.Add(Me.LabelOptical18)
        Me.GroupOpticalChecksOLD.Controls.Add(Me.LabelOptical17)
        Me.GroupOpticalChecksOLD.Controls.Add(Me.LabelOptical16)
        Me.GroupOpticalChecksOLD.Controls.Add(Me.LabelOptical15)
        Me.GroupOpticalChecksOLD.Controls.Add(Me.LabelOptical14)
        Me.GroupOpticalChecksOLD.Controls.Add(Me.LabelOptical13)
        Me.GroupOpticalChecksOLD.Controls.Add(Me.LabelOptical12)
        Me.GroupOpticalChecksOLD.Controls.Add(Me.LabelOptical11)
        Me.GroupOpticalChecksOLD.Controls.Add(Me.CheckBoxOptical12No)
        Me.GroupOpticalChecksOLD.Controls.Add(Me.CheckBoxOptical12Yes)
        Me.GroupOpticalChecksOLD.Controls.Add(Me.CheckBoxOptical11No)
        Me.GroupOpticalChecksOLD.Controls.Add(Me.CheckBoxOptical11Yes)
        Me.GroupOpticalChecksOLD.Controls.Add(Me.CheckBoxOptical10No)
        Me.GroupOpticalChecksOLD.Controls.Add(Me.CheckBoxOptical10Yes)
        Me.GroupOpticalChecksOLD.Controls.Add(Me.CheckBoxOptical9No)
        Me.GroupOpticalChecksOLD.Controls.Add(Me.CheckBoxOptical9Yes)
        Me.GroupOpticalChecksOLD.Controls.Add(Me.CheckBoxOptical8No)
        Me.GroupOpticalChecksOLD.Controls.Add(Me.CheckBoxOptical8Yes)
        Me.GroupOpticalChecksOLD.Controls.Add(Me.CheckBoxOptical7No)
        Me.GroupOpticalChecksOLD.Controls.Add(Me.CheckBoxOptical7Yes)
        Me.GroupOpticalChecksOLD.Controls.Add(Me.CheckBoxOptical6No)
        Me.GroupOpticalChecksOLD.Controls.Add(Me.CheckBoxOptical6Yes)
        Me.GroupOpticalChecksOLD.Controls.Add(Me.CheckBoxOptical5No)
        Me.GroupOpticalChecksOLD.Controls.Add(Me.CheckBoxOptical5Yes)
        Me.GroupOpticalChecksOLD.Controls.Add(Me.CheckBoxOptical4No)
        Me.GroupOpticalChecksOLD.Controls.Add(Me.CheckBoxOptical4Yes)
        Me.GroupOpticalChecksOLD.Controls.Add(Me.CheckBoxOptical3No)
        Me.GroupOpticalChecksOLD.Controls.Add(Me.CheckBoxOptical3Yes)
        Me.GroupOpticalChecksOLD.Controls.Add(Me.CheckBoxOptical2No)
        Me.GroupOpticalChecksOLD.Controls.Add(Me.CheckBoxOptical2Yes)
        Me.GroupOpticalChecksOLD.Controls.Add(Me.CheckBoxOptical1No)
        Me.GroupOpticalChecksOLD.Controls.Add(Me.CheckBoxOptical1Yes)
        Me.GroupOpticalChecksOLD.Controls.Add(Me.LabelNo)
        Me.GroupOpticalChecksOLD.Controls.Add(Me.LabelGood)
        Me.GroupOpticalChecksOLD.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupOpticalChecksOLD.Location = New System.Drawing.Point(8, 9)
        Me.GroupOpticalChecksOLD.Name = "GroupOpticalChecksOLD"
        Me.GroupOpticalChecksOLD.Size = New System.Drawing.Size(479, 462)
        Me.GroupOpticalChecksOLD.TabIndex = 104
        Me.GroupOpticalChecksOLD.TabStop = False
        Me.GroupOpticalChecksOLD.Text = "Παλαιό Πρωτόκολλο ελέγχου - Οπτικός έλεγχος"
        '
        'LabelOptical112
        '
        Me.LabelOptical112.ForeColor = System.Drawing.Color.Black
        Me.LabelOptical112.Location = New System.Drawing.Point(20, 350)
        Me.LabelOptical112.Name = "LabelOptical112"
        Me.LabelOptical112.Size = New System.Drawing.Size(366, 25)
        Me.LabelOptical112.TabIndex = 183
        Me.LabelOptical112.Text = "LabelOptical112"
        Me.LabelOptical112.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelOptical111
        '
        Me.LabelOptical111.ForeColor = System.Drawing.Color.Black
        Me.LabelOptical111.Location = New System.Drawing.Point(20, 321)
        Me.LabelOptical111.Name = "LabelOptical111"
        Me.LabelOptical111.Size = New System.Drawing.Size(366, 25)
        Me.LabelOptical111.TabIndex = 182
        Me.LabelOptical111.Text = "LabelOptical111"
        Me.LabelOptical111.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelOptical110
        '
        Me.LabelOptical110.ForeColor = System.Drawing.Color.Black
        Me.LabelOptical110.Location = New System.Drawing.Point(20, 292)
        Me.LabelOptical110.Name = "LabelOptical110"
        Me.LabelOptical110.Size = New System.Drawing.Size(366, 25)
        Me.LabelOptical110.TabIndex = 181
        Me.LabelOptical110.Text = "LabelOptical110"
        Me.LabelOptical110.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelOptical19
        '
        Me.LabelOptical19.ForeColor = System.Drawing.Color.Black
        Me.LabelOptical19.Location = New System.Drawing.Point(20, 263)
        Me.LabelOptical19.Name = "LabelOptical19"
        Me.LabelOptical19.Size = New System.Drawing.Size(366, 25)
        Me.LabelOptical19.TabIndex = 180
        Me.LabelOptical19.Text = "LabelOptical19"
        Me.LabelOptical19.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelOptical18
        '
        Me.LabelOptical18.ForeColor = System.Drawing.Color.Black
        Me.LabelOptical18.Location = New System.Drawing.Point(20, 234)
        Me.LabelOptical18.Name = "LabelOptical18"
        Me.LabelOptical18.Size = New System.Drawing.Size(366, 25)
        Me.LabelOptical18.TabIndex = 179
        Me.LabelOptical18.Text = "LabelOptical18"
        Me.LabelOptical18.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelOptical17
        '
        Me.LabelOptical17.ForeColor = System.Drawing.Color.Black
        Me.LabelOptical17.Location = New System.Drawing.Point(20, 205)
        Me.LabelOptical17.Name = "LabelOptical17"
        Me.LabelOptical17.Size = New System.Drawing.Size(366, 25)
        Me.LabelOptical17.TabIndex = 178
        Me.LabelOptical17.Text = "LabelOptical17"
        Me.LabelOptical17.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelOptical16
        '
        Me.LabelOptical16.ForeColor = System.Drawing.Color.Black
        Me.LabelOptical16.Location = New System.Drawing.Point(20, 176)
        Me.LabelOptical16.Name = "LabelOptical16"
        Me.LabelOptical16.Size = New System.Drawing.Size(366, 25)
        Me.LabelOptical16.TabIndex = 177
        Me.LabelOptical16.Text = "LabelOptical16"
        Me.LabelOptical16.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelOptical15
        '
        Me.LabelOptical15.ForeColor = System.Drawing.Color.Black
        Me.LabelOptical15.Location = New System.Drawing.Point(20, 147)
        Me.LabelOptical15.Name = "LabelOptical15"
        Me.LabelOptical15.Size = New System.Drawing.Size(366, 25)
        Me.LabelOptical15.TabIndex = 176
        Me.LabelOptical15.Text = "LabelOptical15"
        Me.LabelOptical15.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelOptical14
        '
        Me.LabelOptical14.ForeColor = System.Drawing.Color.Black
        Me.LabelOptical14.Location = New System.Drawing.Point(20, 118)
        Me.LabelOptical14.Name = "LabelOptical14"
        Me.LabelOptical14.Size = New System.Drawing.Size(366, 25)
        Me.LabelOptical14.TabIndex = 175
        Me.LabelOptical14.Text = "LabelOptical14"
        Me.LabelOptical14.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelOptical13
        '
        Me.LabelOptical13.ForeColor = System.Drawing.Color.Black
        Me.LabelOptical13.Location = New System.Drawing.Point(20, 89)
        Me.LabelOptical13.Name = "LabelOptical13"
        Me.LabelOptical13.Size = New System.Drawing.Size(366, 25)
        Me.LabelOptical13.TabIndex = 174
        Me.LabelOptical13.Text = "LabelOptical13"
        Me.LabelOptical13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelOptical12
        '
        Me.LabelOptical12.ForeColor = System.Drawing.Color.Black
        Me.LabelOptical12.Location = New System.Drawing.Point(20, 60)
        Me.LabelOptical12.Name = "LabelOptical12"
        Me.LabelOptical12.Size = New System.Drawing.Size(366, 25)
        Me.LabelOptical12.TabIndex = 173
        Me.LabelOptical12.Text = "LabelOptical12"
        Me.LabelOptical12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelOptical11
        '
        Me.LabelOptical11.ForeColor = System.Drawing.Color.Black
        Me.LabelOptical11.Location = New System.Drawing.Point(20, 31)
        Me.LabelOptical11.Name = "LabelOptical11"
        Me.LabelOptical11.Size = New System.Drawing.Size(366, 25)
        Me.LabelOptical11.TabIndex = 172
        Me.LabelOptical11.Text = "LabelOptical11"
        Me.LabelOptical11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CheckBoxOptical12No
        '
        Me.CheckBoxOptical12No.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CheckBoxOptical12No.AutoSize = True
        Me.CheckBoxOptical12No.Location = New System.Drawing.Point(449, 354)
        Me.CheckBoxOptical12No.Name = "CheckBoxOptical12No"
        Me.CheckBoxOptical12No.Size = New System.Drawing.Size(15, 14)
        Me.CheckBoxOptical12No.TabIndex = 171
        Me.CheckBoxOptical12No.Tag = "Table=InspectionProtocol column=OpticalCheck_1_12no"
        Me.CheckBoxOptical12No.UseVisualStyleBackColor = True
        '
        'CheckBoxOptical12Yes
        '
        Me.CheckBoxOptical12Yes.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CheckBoxOptical12Yes.AutoSize = True
        Me.CheckBoxOptical12Yes.Location = New System.Drawing.Point(399, 354)
        Me.CheckBoxOptical12Yes.Name = "CheckBoxOptical12Yes"
        Me.CheckBoxOptical12Yes.Size = New System.Drawing.Size(15, 14)
        Me.CheckBoxOptical12Yes.TabIndex = 170
        Me.CheckBoxOptical12Yes.Tag = "Table=InspectionProtocol column=OpticalCheck_1_12yes"
        Me.CheckBoxOptical12Yes.UseVisualStyleBackColor = True
        '
        'CheckBoxOptical11No
        '
        Me.CheckBoxOptical11No.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CheckBoxOptical11No.AutoSize = True
        Me.CheckBoxOptical11No.Location = New System.Drawing.Point(449, 325)
        Me.CheckBoxOptical11No.Name = "CheckBoxOptical11No"
        Me.CheckBoxOptical11No.Size = New System.Drawing.Size(15, 14)
        Me.CheckBoxOptical11No.TabIndex = 169
        Me.CheckBoxOptical11No.Tag = "Table=InspectionProtocol column=OpticalCheck_1_11no"
        Me.CheckBoxOptical11No.UseVisualStyleBackColor = True
        '
        'CheckBoxOptical11Yes
        '
        Me.CheckBoxOptical11Yes.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CheckBoxOptical11Yes.AutoSize = True
        Me.CheckBoxOptical11Yes.Location = New System.Drawing.Point(399, 325)
        Me.CheckBoxOptical11Yes.Name = "CheckBoxOptical11Yes"
        Me.CheckBoxOptical11Yes.Size = New System.Drawing.Size(15, 14)
        Me.CheckBoxOptical11Yes.TabIndex = 168
        Me.CheckBoxOptical11Yes.Tag = "Table=InspectionProtocol column=OpticalCheck_1_11yes"
        Me.CheckBoxOptical11Yes.UseVisualStyleBackColor = True
        '
        'CheckBoxOptical10No
        '
        Me.CheckBoxOptical10No.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CheckBoxOptical10No.AutoSize = True
        Me.CheckBoxOptical10No.Location = New System.Drawing.Point(449, 296)
        Me.CheckBoxOptical10No.Name = "CheckBoxOptical10No"
        Me.CheckBoxOptical10No.Size = New System.Drawing.Size(15, 14)
        Me.CheckBoxOptical10No.TabIndex = 167
        Me.CheckBoxOptical10No.Tag = "Table=InspectionProtocol column=OpticalCheck_1_10no"
        Me.CheckBoxOptical10No.UseVisualStyleBackColor = True
        '
        'CheckBoxOptical10Yes
        '
        Me.CheckBoxOptical10Yes.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CheckBoxOptical10Yes.AutoSize = True
        Me.CheckBoxOptical10Yes.Location = New System.Drawing.Point(399, 296)
        Me.CheckBoxOptical10Yes.Name = "CheckBoxOptical10Yes"
        Me.CheckBoxOptical10Yes.Size = New System.Drawing.Size(15, 14)
        Me.CheckBoxOptical10Yes.TabIndex = 166
        Me.CheckBoxOptical10Yes.Tag = "Table=InspectionProtocol column=OpticalCheck_1_10yes"
        Me.CheckBoxOptical10Yes.UseVisualStyleBackColor = True
        '
        'CheckBoxOptical9No
        '
        Me.CheckBoxOptical9No.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CheckBoxOptical9No.AutoSize = True
        Me.CheckBoxOptical9No.Location = New System.Drawing.Point(449, 267)
        Me.CheckBoxOptical9No.Name = "CheckBoxOptical9No"
        Me.CheckBoxOptical9No.Size = New System.Drawing.Size(15, 14)
        Me.CheckBoxOptical9No.TabIndex = 165
        Me.CheckBoxOptical9No.Tag = "Table=InspectionProtocol column=OpticalCheck_1_9no"
        Me.CheckBoxOptical9No.UseVisualStyleBackColor = True
        '
        'CheckBoxOptical9Yes
        '
        Me.CheckBoxOptical9Yes.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CheckBoxOptical9Yes.AutoSize = True
        Me.CheckBoxOptical9Yes.Location = New System.Drawing.Point(399, 267)
        Me.CheckBoxOptical9Yes.Name = "CheckBoxOptical9Yes"
        Me.CheckBoxOptical9Yes.Size = New System.Drawing.Size(15, 14)
        Me.CheckBoxOptical9Yes.TabIndex = 164
        Me.CheckBoxOptical9Yes.Tag = "Table=InspectionProtocol column=OpticalCheck_1_9yes"
        Me.CheckBoxOptical9Yes.UseVisualStyleBackColor = True
        '
        'CheckBoxOptical8No
        '
        Me.CheckBoxOptical8No.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CheckBoxOptical8No.AutoSize = True
        Me.CheckBoxOptical8No.Location = New System.Drawing.Point(449, 239)
        Me.CheckBoxOptical8No.Name = "CheckBoxOptical8No"
        Me.CheckBoxOptical8No.Size = New System.Drawing.Size(15, 14)
        Me.CheckBoxOptical8No.TabIndex = 163
        Me.CheckBoxOptical8No.Tag = "Table=InspectionProtocol column=OpticalCheck_1_8no"
        Me.CheckBoxOptical8No.UseVisualStyleBackColor = True
        '
        'CheckBoxOptical8Yes
        '
        Me.CheckBoxOptical8Yes.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CheckBoxOptical8Yes.AutoSize = True
        Me.CheckBoxOptical8Yes.Location = New System.Drawing.Point(399, 239)
        Me.CheckBoxOptical8Yes.Name = "CheckBoxOptical8Yes"
        Me.CheckBoxOptical8Yes.Size = New System.Drawing.Size(15, 14)
        Me.CheckBoxOptical8Yes.TabIndex = 162
        Me.CheckBoxOptical8Yes.Tag = "Table=InspectionProtocol column=OpticalCheck_1_8yes"
        Me.CheckBoxOptical8Yes.UseVisualStyleBackColor = True
        '
        'CheckBoxOptical7No
        '
        Me.CheckBoxOptical7No.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CheckBoxOptical7No.AutoSize = True
        Me.CheckBoxOptical7No.Location = New System.Drawing.Point(449, 209)
        Me.CheckBoxOptical7No.Name = "CheckBoxOptical7No"
        Me.CheckBoxOptical7No.Size = New System.Drawing.Size(15, 14)
        Me.CheckBoxOptical7No.TabIndex = 161
        Me.CheckBoxOptical7No.Tag = "Table=InspectionProtocol column=OpticalCheck_1_7no"
        Me.CheckBoxOptical7No.UseVisualStyleBackColor = True
        '
        'CheckBoxOptical7Yes
        '
        Me.CheckBoxOptical7Yes.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CheckBoxOptical7Yes.AutoSize = True
        Me.CheckBoxOptical7Yes.Location = New System.Drawing.Point(399, 209)
        Me.CheckBoxOptical7Yes.Name = "CheckBoxOptical7Yes"
        Me.CheckBoxOptical7Yes.Size = New System.Drawing.Size(15, 14)
        Me.CheckBoxOptical7Yes.TabIndex = 160
        Me.CheckBoxOptical7Yes.Tag = "Table=InspectionProtocol column=OpticalCheck_1_7yes"
        Me.CheckBoxOptical7Yes.UseVisualStyleBackColor = True
        '
        'CheckBoxOptical6No
        '
        Me.CheckBoxOptical6No.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CheckBoxOptical6No.AutoSize = True
        Me.CheckBoxOptical6No.Location = New System.Drawing.Point(449, 180)
        Me.CheckBoxOptical6No.Name = "CheckBoxOptical6No"
        Me.CheckBoxOptical6No.Size = New System.Drawing.Size(15, 14)
        Me.CheckBoxOptical6No.TabIndex = 159
        Me.CheckBoxOptical6No.Tag = "Table=InspectionProtocol column=OpticalCheck_1_6no"
        Me.CheckBoxOptical6No.UseVisualStyleBackColor = True
        '
        'CheckBoxOptical6Yes
        '
        Me.CheckBoxOptical6Yes.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CheckBoxOptical6Yes.AutoSize = True
        Me.CheckBoxOptical6Yes.Location = New System.Drawing.Point(399, 180)
        Me.CheckBoxOptical6Yes.Name = "CheckBoxOptical6Yes"
        Me.CheckBoxOptical6Yes.Size = New System.Drawing.Size(15, 14)
        Me.CheckBoxOptical6Yes.TabIndex = 158
        Me.CheckBoxOptical6Yes.Tag = "Table=InspectionProtocol column=OpticalCheck_1_6yes"
        Me.CheckBoxOptical6Yes.UseVisualStyleBackColor = True
        '
        'CheckBoxOptical5No
        '
        Me.CheckBoxOptical5No.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CheckBoxOptical5No.AutoSize = True
        Me.CheckBoxOptical5No.Location = New System.Drawing.Point(449, 151)
        Me.CheckBoxOptical5No.Name = "CheckBoxOptical5No"
        Me.CheckBoxOptical5No.Size = New System.Drawing.Size(15, 14)
        Me.CheckBoxOptical5No.TabIndex = 157
        Me.CheckBoxOptical5No.Tag = "Table=InspectionProtocol column=OpticalCheck_1_5no"
        Me.CheckBoxOptical5No.UseVisualStyleBackColor = True
        '
        'CheckBoxOptical5Yes
        '
        Me.CheckBoxOptical5Yes.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CheckBoxOptical5Yes.AutoSize = True
        Me.CheckBoxOptical5Yes.Location = New System.Drawing.Point(399, 151)
        Me.CheckBoxOptical5Yes.Name = "CheckBoxOptical5Yes"
        Me.CheckBoxOptical5Yes.Size = New System.Drawing.Size(15, 14)
        Me.CheckBoxOptical5Yes.TabIndex = 156
        Me.CheckBoxOptical5Yes.Tag = "Table=InspectionProtocol column=OpticalCheck_1_5yes"
        Me.CheckBoxOptical5Yes.UseVisualStyleBackColor = True
        '
        'CheckBoxOptical4No
        '
        Me.CheckBoxOptical4No.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CheckBoxOptical4No.AutoSize = True
        Me.CheckBoxOptical4No.Location = New System.Drawing.Point(449, 122)
        Me.CheckBoxOptical4No.Name = "CheckBoxOptical4No"
        Me.CheckBoxOptical4No.Size = New System.Drawing.Size(15, 14)
        Me.CheckBoxOptical4No.TabIndex = 155
        Me.CheckBoxOptical4No.Tag = "Table=InspectionProtocol column=OpticalCheck_1_4no"
        Me.CheckBoxOptical4No.UseVisualStyleBackColor = True
        '
        'CheckBoxOptical4Yes
        '
        Me.CheckBoxOptical4Yes.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CheckBoxOptical4Yes.AutoSize = True
        Me.CheckBoxOptical4Yes.Location = New System.Drawing.Point(399, 122)
        Me.CheckBoxOptical4Yes.Name = "CheckBoxOptical4Yes"
        Me.CheckBoxOptical4Yes.Size = New System.Drawing.Size(15, 14)
        Me.CheckBoxOptical4Yes.TabIndex = 154
        Me.CheckBoxOptical4Yes.Tag = "Table=InspectionProtocol column=OpticalCheck_1_4yes"
        Me.CheckBoxOptical4Yes.UseVisualStyleBackColor = True
        '
        'CheckBoxOptical3No
        '
        Me.CheckBoxOptical3No.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CheckBoxOptical3No.AutoSize = True
        Me.CheckBoxOptical3No.Location = New System.Drawing.Point(449, 93)
        Me.CheckBoxOptical3No.Name = "CheckBoxOptical3No"
        Me.CheckBoxOptical3No.Size = New System.Drawing.Size(15, 14)
        Me.CheckBoxOptical3No.TabIndex = 153
        Me.CheckBoxOptical3No.Tag = "Table=InspectionProtocol column=OpticalCheck_1_3no"
        Me.CheckBoxOptical3No.UseVisualStyleBackColor = True
        '
        'CheckBoxOptical3Yes
        '
        Me.CheckBoxOptical3Yes.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CheckBoxOptical3Yes.AutoSize = True
        Me.CheckBoxOptical3Yes.Location = New System.Drawing.Point(399, 93)
        Me.CheckBoxOptical3Yes.Name = "CheckBoxOptical3Yes"
        Me.CheckBoxOptical3Yes.Size = New System.Drawing.Size(15, 14)
        Me.CheckBoxOptical3Yes.TabIndex = 152
        Me.CheckBoxOptical3Yes.Tag = "Table=InspectionProtocol column=OpticalCheck_1_3yes"
        Me.CheckBoxOptical3Yes.UseVisualStyleBackColor = True
        '
        'CheckBoxOptical2No
        '
        Me.CheckBoxOptical2No.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CheckBoxOptical2No.AutoSize = True
        Me.CheckBoxOptical2No.Location = New System.Drawing.Point(449, 64)
        Me.CheckBoxOptical2No.Name = "CheckBoxOptical2No"
        Me.CheckBoxOptical2No.Size = New System.Drawing.Size(15, 14)
        Me.CheckBoxOptical2No.TabIndex = 151
        Me.CheckBoxOptical2No.Tag = "Table=InspectionProtocol column=OpticalCheck_1_2no"
        Me.CheckBoxOptical2No.UseVisualStyleBackColor = True
        '
        'CheckBoxOptical2Yes
        '
        Me.CheckBoxOptical2Yes.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CheckBoxOptical2Yes.AutoSize = True
        Me.CheckBoxOptical2Yes.Location = New System.Drawing.Point(399, 64)
        Me.CheckBoxOptical2Yes.Name = "CheckBoxOptical2Yes"
        Me.CheckBoxOptical2Yes.Size = New System.Drawing.Size(15, 14)
        Me.CheckBoxOptical2Yes.TabIndex = 150
        Me.CheckBoxOptical2Yes.Tag = "Table=InspectionProtocol column=OpticalCheck_1_2yes"
        Me.CheckBoxOptical2Yes.UseVisualStyleBackColor = True
        '
        'CheckBoxOptical1No
        '
        Me.CheckBoxOptical1No.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CheckBoxOptical1No.AutoSize = True
        Me.CheckBoxOptical1No.Location = New System.Drawing.Point(449, 37)
        Me.CheckBoxOptical1No.Name = "CheckBoxOptical1No"
        Me.CheckBoxOptical1No.Size = New System.Drawing.Size(15, 14)
        Me.CheckBoxOptical1No.TabIndex = 149
        Me.CheckBoxOptical1No.Tag = "Table=InspectionProtocol column=OpticalCheck_1_1no"
        Me.CheckBoxOptical1No.UseVisualStyleBackColor = True
        '
        'CheckBoxOptical1Yes
        '
        Me.CheckBoxOptical1Yes.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CheckBoxOptical1Yes.AutoSize = True
        Me.CheckBoxOptical1Yes.Location = New System.Drawing.Point(399, 37)
        Me.CheckBoxOptical1Yes.Name = "CheckBoxOptical1Yes"
        Me.CheckBoxOptical1Yes.Size = New System.Drawing.Size(15, 14)
        Me.CheckBoxOptical1Yes.TabIndex = 148
        Me.CheckBoxOptical1Yes.Tag = "Table=InspectionProtocol column=OpticalCheck_1_1yes"
        Me.CheckBoxOptical1Yes.UseVisualStyleBackColor = True
        '
        'LabelNo
        '
        Me.LabelNo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelNo.AutoSize = True
        Me.LabelNo.ForeColor = System.Drawing.Color.Black
        Me.LabelNo.Location = New System.Drawing.Point(442, 15)
        Me.LabelNo.Name = "LabelNo"
        Me.LabelNo.Size = New System.Drawing.Size(25, 13)
        Me.LabelNo.TabIndex = 147
        Me.LabelNo.Text = "Όχι"
        '
        'LabelGood
        '
        Me.LabelGood.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelGood.AutoSize = True
        Me.LabelGood.ForeColor = System.Drawing.Color.Black
        Me.LabelGood.Location = New System.Drawing.Point(387, 15)
        Me.LabelGood.Name = "LabelGood"
        Me.LabelGood.Size = New System.Drawing.Size(32, 13)
        Me.LabelGood.TabIndex = 146
        Me.LabelGood.Text = "Καλά"
        '
        'TabTests
        '
        Me.TabTests.Controls.Add(Me.GroupTestingChecksNEW)
        Me.TabTests.Controls.Add(Me.btnTestsToLib)
        Me.TabTests.Controls.Add(Me.btnTestsFromLib)
        Me.TabTests.Controls.Add(Me.LabelTestNotes)
        Me.TabTests.Controls.Add(Me.TextTESTING_CHECK_REMARKS)
        Me.TabTests.Controls.Add(Me.GroupTestingChecksOLD)
        Me.TabTests.Location = New System.Drawing.Point(1, 23)
        Me.TabTests.Name = "TabTests"
        Me.TabTests.Size = New System.Drawing.Size(1027, 675)
        '
        'GroupTestingChecksNEW
        '
        Me.GroupTestingChecksNEW.BackColor = System.Drawing.Color.MistyRose
        Me.GroupTestingChecksNEW.Controls.Add(Me.LabelTest6)
        Me.GroupTestingChecksNEW.Controls.Add(Me.LabelTest5)
        Me.GroupTestingChecksNEW.Controls.Add(Me.LabelTest4)
        Me.GroupTestingChecksNEW.Controls.Add(Me.LabelTest3)
        Me.GroupTestingChecksNEW.Controls.Add(Me.LabelTest2)
        Me.GroupTestingChecksNEW.Controls.Add(Me.LabelTest1)
        Me.GroupTestingChecksNEW.Controls.Add(Me.CheckBoxTesting6)
        Me.GroupTestingChecksNEW.Controls.Add(Me.CheckBoxTesting5)
        Me.GroupTestingChecksNEW.Controls.Add(Me.CheckBoxTesting4)
        Me.GroupTestingChecksNEW.Controls.Add(Me.CheckBoxTesting3)
        Me.GroupTestingChecksNEW.Controls.Add(Me.CheckBoxTesting2)
        Me.GroupTestingChecksNEW.Controls.Add(Me.CheckBoxTesting1)
        Me.GroupTestingChecksNEW.Controls.Add(Me.Label9)
        Me.GroupTestingChecksNEW.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupTestingChecksNEW.Location = New System.Drawing.Point(496, 9)
        Me.GroupTestingChecksNEW.Name = "GroupTestingChecksNEW"
        Me.GroupTestingChecksNEW.Size = New System.Drawing.Size(482, 259)
        Me.GroupTestingChecksNEW.TabIndex = 126
        Me.GroupTestingChecksNEW.TabStop = False
        Me.GroupTestingChecksNEW.Text = "Nέο Πρωτόκολλο ελέγχου κατά .... - Δοκιμές"
        '
        'LabelTest6
        '
        Me.LabelTest6.ForeColor = System.Drawing.Color.Black
        Me.LabelTest6.Location = New System.Drawing.Point(20, 176)
        Me.LabelTest6.Name = "LabelTest6"
        Me.LabelTest6.Size = New System.Drawing.Size(416, 25)
        Me.LabelTest6.TabIndex = 197
        Me.LabelTest6.Text = "LabelTest6"
        Me.LabelTest6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelTest5
        '
        Me.LabelTest5.ForeColor = System.Drawing.Color.Black
        Me.LabelTest5.Location = New System.Drawing.Point(20, 147)
        Me.LabelTest5.Name = "LabelTest5"
        Me.LabelTest5.Size = New System.Drawing.Size(416, 25)
        Me.LabelTest5.TabIndex = 196
        Me.LabelTest5.Text = "LabelTest5"
        Me.LabelTest5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelTest4
        '
        Me.LabelTest4.ForeColor = System.Drawing.Color.Black
        Me.LabelTest4.Location = New System.Drawing.Point(20, 118)
        Me.LabelTest4.Name = "LabelTest4"
        Me.LabelTest4.Size = New System.Drawing.Size(416, 25)
        Me.LabelTest4.TabIndex = 195
        Me.LabelTest4.Text = "LabelTest4"
        Me.LabelTest4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelTest3
        '
        Me.LabelTest3.ForeColor = System.Drawing.Color.Black
        Me.LabelTest3.Location = New System.Drawing.Point(20, 89)
        Me.LabelTest3.Name = "LabelTest3"
        Me.LabelTest3.Size = New System.Drawing.Size(416, 25)
        Me.LabelTest3.TabIndex = 194
        Me.LabelTest3.Text = "LabelTest3"
        Me.LabelTest3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelTest2
        '
        Me.LabelTest2.ForeColor = System.Drawing.Color.Black
        Me.LabelTest2.Location = New System.Drawing.Point(20, 56)
        Me.LabelTest2.Name = "LabelTest2"
        Me.LabelTest2.Size = New System.Drawing.Size(416, 35)
        Me.LabelTest2.TabIndex = 193
        Me.LabelTest2.Text = "LabelTest2"
        Me.LabelTest2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelTest1
        '
        Me.LabelTest1.ForeColor = System.Drawing.Color.Black
        Me.LabelTest1.Location = New System.Drawing.Point(20, 31)
        Me.LabelTest1.Name = "LabelTest1"
        Me.LabelTest1.Size = New System.Drawing.Size(416, 25)
        Me.LabelTest1.TabIndex = 192
        Me.LabelTest1.Text = "LabelTest1"
        Me.LabelTest1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CheckBoxTesting6
        '
        Me.CheckBoxTesting6.AutoSize = True
        Me.CheckBoxTesting6.Location = New System.Drawing.Point(442, 180)
        Me.CheckBoxTesting6.Name = "CheckBoxTesting6"
        Me.CheckBoxTesting6.Size = New System.Drawing.Size(15, 14)
        Me.CheckBoxTesting6.TabIndex = 191
        Me.CheckBoxTesting6.Tag = "Table=InspectionProtocol column=TestingCheck_6"
        Me.CheckBoxTesting6.UseVisualStyleBackColor = True
        '
        'CheckBoxTesting5
        '
        Me.CheckBoxTesting5.AutoSize = True
        Me.CheckBoxTesting5.Location = New System.Drawing.Point(442, 151)
        Me.CheckBoxTesting5.Name = "CheckBoxTesting5"
        Me.CheckBoxTesting5.Size = New System.Drawing.Size(15, 14)
        Me.CheckBoxTesting5.TabIndex = 189
        Me.CheckBoxTesting5.Tag = "Table=InspectionProtocol column=TestingCheck_5"
        Me.CheckBoxTesting5.UseVisualStyleBackColor = True
        '
        'CheckBoxTesting4
        '
        Me.CheckBoxTesting4.AutoSize = True
        Me.CheckBoxTesting4.Location = New System.Drawing.Point(442, 122)
        Me.CheckBoxTesting4.Name = "CheckBoxTesting4"
        Me.CheckBoxTesting4.Size = New System.Drawing.Size(15, 14)
        Me.CheckBoxTesting4.TabIndex = 187
        Me.CheckBoxTesting4.Tag = "Table=InspectionProtocol column=TestingCheck_4"
        Me.CheckBoxTesting4.UseVisualStyleBackColor = True
        '
        'CheckBoxTesting3
        '
        Me.CheckBoxTesting3.AutoSize = True
        Me.CheckBoxTesting3.Location = New System.Drawing.Point(442, 93)
        Me.CheckBoxTesting3.Name = "CheckBoxTesting3"
        Me.CheckBoxTesting3.Size = New System.Drawing.Size(15, 14)
        Me.CheckBoxTesting3.TabIndex = 185
        Me.CheckBoxTesting3.Tag = "Table=InspectionProtocol column=TestingCheck_3"
        Me.CheckBoxTesting3.UseVisualStyleBackColor = True
        '
        'CheckBoxTesting2
        '
        Me.CheckBoxTesting2.AutoSize = True
        Me.CheckBoxTesting2.Location = New System.Drawing.Point(442, 64)
        Me.CheckBoxTesting2.Name = "CheckBoxTesting2"
        Me.CheckBoxTesting2.Size = New System.Drawing.Size(15, 14)
        Me.CheckBoxTesting2.TabIndex = 183
        Me.CheckBoxTesting2.Tag = "Table=InspectionProtocol column=TestingCheck_2"
        Me.CheckBoxTesting2.UseVisualStyleBackColor = True
        '
        'CheckBoxTesting1
        '
        Me.CheckBoxTesting1.AutoSize = True
        Me.CheckBoxTesting1.Location = New System.Drawing.Point(442, 37)
        Me.CheckBoxTesting1.Name = "CheckBoxTesting1"
        Me.CheckBoxTesting1.Size = New System.Drawing.Size(15, 14)
        Me.CheckBoxTesting1.TabIndex = 181
        Me.CheckBoxTesting1.Tag = "Table=InspectionProtocol column=TestingCheck_1"
        Me.CheckBoxTesting1.UseVisualStyleBackColor = True
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.ForeColor = System.Drawing.Color.Black
        Me.Label9.Location = New System.Drawing.Point(396, 15)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(80, 13)
        Me.Label9.TabIndex = 179
        Me.Label9.Text = "Συμμόρφωση"
        '
        'btnTestsToLib
        '
        Me.btnTestsToLib.Location = New System.Drawing.Point(938, 321)
        Me.btnTestsToLib.Name = "btnTestsToLib"
        Me.btnTestsToLib.Size = New System.Drawing.Size(23, 23)
        Me.btnTestsToLib.TabIndex = 125
        Me.btnTestsToLib.Text = "Button2"
        Me.btnTestsToLib.UseVisualStyleBackColor = True
        '
        'btnTestsFromLib
        '
        Me.btnTestsFromLib.Location = New System.Drawing.Point(938, 292)
        Me.btnTestsFromLib.Name = "btnTestsFromLib"
        Me.btnTestsFromLib.Size = New System.Drawing.Size(23, 23)
        Me.btnTestsFromLib.TabIndex = 124
        Me.btnTestsFromLib.Text = "Button1"
        Me.btnTestsFromLib.UseVisualStyleBackColor = True
        '
        'LabelTestNotes
        '
        Me.LabelTestNotes.AutoSize = True
        Me.LabelTestNotes.ForeColor = System.Drawing.Color.Black
        Me.LabelTestNotes.Location = New System.Drawing.Point(3, 293)
        Me.LabelTestNotes.Name = "LabelTestNotes"
        Me.LabelTestNotes.Size = New System.Drawing.Size(88, 13)
        Me.LabelTestNotes.TabIndex = 123
        Me.LabelTestNotes.Text = "Παρατησήσεις :"
        Me.LabelTestNotes.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextTESTING_CHECK_REMARKS
        '
        Me.TextTESTING_CHECK_REMARKS.Location = New System.Drawing.Point(128, 290)
        Me.TextTESTING_CHECK_REMARKS.Multiline = True
        Me.TextTESTING_CHECK_REMARKS.Name = "TextTESTING_CHECK_REMARKS"
        Me.TextTESTING_CHECK_REMARKS.Size = New System.Drawing.Size(804, 54)
        Me.TextTESTING_CHECK_REMARKS.TabIndex = 122
        Me.TextTESTING_CHECK_REMARKS.Tag = "Table=InspectionProtocol column=TestingCHECKRemarks"
        '
        'GroupTestingChecksOLD
        '
        Me.GroupTestingChecksOLD.BackColor = System.Drawing.Color.Cyan
        Me.GroupTestingChecksOLD.Controls.Add(Me.LabelTest26)
        Me.GroupTestingChecksOLD.Controls.Add(Me.LabelTest25)
        Me.GroupTestingChecksOLD.Controls.Add(Me.LabelTest24)
        Me.GroupTestingChecksOLD.Controls.Add(Me.LabelTest23)
        Me.GroupTestingChecksOLD.Controls.Add(Me.LabelTest22)
        Me.GroupTestingChecksOLD.Controls.Add(Me.LabelTest21)
        Me.GroupTestingChecksOLD.Controls.Add(Me.CheckBoxTesting6No)
        Me.GroupTestingChecksOLD.Controls.Add(Me.CheckBoxTesting6Yes)
        Me.GroupTestingChecksOLD.Controls.Add(Me.CheckBoxTesting5No)
        Me.GroupTestingChecksOLD.Controls.Add(Me.CheckBoxTesting5Yes)
        Me.GroupTestingChecksOLD.Controls.Add(Me.CheckBoxTesting4No)
        Me.GroupTestingChecksOLD.Controls.Add(Me.CheckBoxTesting4Yes)
        Me.GroupTestingChecksOLD.Controls.Add(Me.CheckBoxTesting3No)
        Me.GroupTestingChecksOLD.Controls.Add(Me.CheckBoxTesting3Yes)
        Me.GroupTestingChecksOLD.Controls.Add(Me.CheckBoxTesting2No)
        Me.GroupTestingChecksOLD.Controls.Add(Me.CheckBoxTesting2Yes)
        Me.GroupTestingChecksOLD.Controls.Add(Me.CheckBoxTesting1No)
        Me.GroupTestingChecksOLD.Controls.Add(Me.CheckBoxTesting1Yes)
        Me.GroupTestingChecksOLD.Controls.Add(Me.LabelNo1)
        Me.GroupTestingChecksOLD.Controls.Add(Me.LabelGood1)
        Me.GroupTestingChecksOLD.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupTestingChecksOLD.Location = New System.Drawing.Point(8, 9)
        Me.GroupTestingChecksOLD.Name = "GroupTestingChecksOLD"
        Me.GroupTestingChecksOLD.Size = New System.Drawing.Size(482, 259)
        Me.GroupTestingChecksOLD.TabIndex = 120
        Me.GroupTestingChecksOLD.TabStop = False
        Me.GroupTestingChecksOLD.Text = "Παλαιό Πρωτόκολλο ελέγχου κατά .... - Δοκιμές"
        '
        'LabelTest26
        '
        Me.LabelTest26.ForeColor = System.Drawing.Color.Black
        Me.LabelTest26.Location = New System.Drawing.Point(20, 176)
        Me.LabelTest26.Name = "LabelTest26"
        Me.LabelTest26.Size = New System.Drawing.Size(366, 25)
        Me.LabelTest26.TabIndex = 197
        Me.LabelTest26.Text = "LabelTest26"
        Me.LabelTest26.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelTest25
        '
        Me.LabelTest25.ForeColor = System.Drawing.Color.Black
        Me.LabelTest25.Location = New System.Drawing.Point(20, 147)
        Me.LabelTest25.Name = "LabelTest25"
        Me.LabelTest25.Size = New System.Drawing.Size(366, 25)
        Me.LabelTest25.TabIndex = 196
        Me.LabelTest25.Text = "LabelTest25"
        Me.LabelTest25.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelTest24
        '
        Me.LabelTest24.ForeColor = System.Drawing.Color.Black
        Me.LabelTest24.Location = New System.Drawing.Point(20, 118)
        Me.LabelTest24.Name = "LabelTest24"
        Me.LabelTest24.Size = New System.Drawing.Size(366, 25)
        Me.LabelTest24.TabIndex = 195
        Me.LabelTest24.Text = "LabelTest24"
        Me.LabelTest24.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelTest23
        '
        Me.LabelTest23.ForeColor = System.Drawing.Color.Black
        Me.LabelTest23.Location = New System.Drawing.Point(20, 89)
        Me.LabelTest23.Name = "LabelTest23"
        Me.LabelTest23.Size = New System.Drawing.Size(366, 25)
        Me.LabelTest23.TabIndex = 194
        Me.LabelTest23.Text = "LabelTest23"
        Me.LabelTest23.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelTest22
        '
        Me.LabelTest22.ForeColor = System.Drawing.Color.Black
        Me.LabelTest22.Location = New System.Drawing.Point(20, 60)
        Me.LabelTest22.Name = "LabelTest22"
        Me.LabelTest22.Size = New System.Drawing.Size(366, 25)
        Me.LabelTest22.TabIndex = 193
        Me.LabelTest22.Text = "LabelTest22"
        Me.LabelTest22.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelTest21
        '
        Me.LabelTest21.ForeColor = System.Drawing.Color.Black
        Me.LabelTest21.Location = New System.Drawing.Point(20, 31)
        Me.LabelTest21.Name = "LabelTest21"
        Me.LabelTest21.Size = New System.Drawing.Size(366, 25)
        Me.LabelTest21.TabIndex = 192
        Me.LabelTest21.Text = "LabelTest21"
        Me.LabelTest21.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CheckBoxTesting6No
        '
        Me.CheckBoxTesting6No.AutoSize = True
        Me.CheckBoxTesting6No.Location = New System.Drawing.Point(442, 180)
        Me.CheckBoxTesting6No.Name = "CheckBoxTesting6No"
        Me.CheckBoxTesting6No.Size = New System.Drawing.Size(15, 14)
        Me.CheckBoxTesting6No.TabIndex = 191
        Me.CheckBoxTesting6No.Tag = "Table=InspectionProtocol column=TestingCheck_2_6no"
        Me.CheckBoxTesting6No.UseVisualStyleBackColor = True
        '
        'CheckBoxTesting6Yes
        '
        Me.CheckBoxTesting6Yes.AutoSize = True
        Me.CheckBoxTesting6Yes.Location = New System.Drawing.Point(392, 180)
        Me.CheckBoxTesting6Yes.Name = "CheckBoxTesting6Yes"
        Me.CheckBoxTesting6Yes.Size = New System.Drawing.Size(15, 14)
        Me.CheckBoxTesting6Yes.TabIndex = 190
        Me.CheckBoxTesting6Yes.Tag = "Table=InspectionProtocol column=TestingCheck_2_6yes"
        Me.CheckBoxTesting6Yes.UseVisualStyleBackColor = True
        '
        'CheckBoxTesting5No
        '
        Me.CheckBoxTesting5No.AutoSize = True
        Me.CheckBoxTesting5No.Location = New System.Drawing.Point(442, 151)
        Me.CheckBoxTesting5No.Name = "CheckBoxTesting5No"
        Me.CheckBoxTesting5No.Size = New System.Drawing.Size(15, 14)
        Me.CheckBoxTesting5No.TabIndex = 189
        Me.CheckBoxTesting5No.Tag = "Table=InspectionProtocol column=TestingCheck_2_5no"
        Me.CheckBoxTesting5No.UseVisualStyleBackColor = True
        '
        'CheckBoxTesting5Yes
        '
        Me.CheckBoxTesting5Yes.AutoSize = True
        Me.CheckBoxTesting5Yes.Location = New System.Drawing.Point(392, 151)
        Me.CheckBoxTesting5Yes.Name = "CheckBoxTesting5Yes"
        Me.CheckBoxTesting5Yes.Size = New System.Drawing.Size(15, 14)
        Me.CheckBoxTesting5Yes.TabIndex = 188
        Me.CheckBoxTesting5Yes.Tag = "Table=InspectionProtocol column=TestingCheck_2_5yes"
        Me.CheckBoxTesting5Yes.UseVisualStyleBackColor = True
        '
        'CheckBoxTesting4No
        '
        Me.CheckBoxTesting4No.AutoSize = True
        Me.CheckBoxTesting4No.Location = New System.Drawing.Point(442, 122)
        Me.CheckBoxTesting4No.Name = "CheckBoxTesting4No"
        Me.CheckBoxTesting4No.Size = New System.Drawing.Size(15, 14)
        Me.CheckBoxTesting4No.TabIndex = 187
        Me.CheckBoxTesting4No.Tag = "Table=InspectionProtocol column=TestingCheck_2_4no"
        Me.CheckBoxTesting4No.UseVisualStyleBackColor = True
        '
        'CheckBoxTesting4Yes
        '
        Me.CheckBoxTesting4Yes.AutoSize = True
        Me.CheckBoxTesting4Yes.Location = New System.Drawing.Point(392, 122)
        Me.CheckBoxTesting4Yes.Name = "CheckBoxTesting4Yes"
        Me.CheckBoxTesting4Yes.Size = New System.Drawing.Size(15, 14)
        Me.CheckBoxTesting4Yes.TabIndex = 186
        Me.CheckBoxTesting4Yes.Tag = "Table=InspectionProtocol column=TestingCheck_2_4yes"
        Me.CheckBoxTesting4Yes.UseVisualStyleBackColor = True
        '
        'CheckBoxTesting3No
        '
        Me.CheckBoxTesting3No.AutoSize = True
        Me.CheckBoxTesting3No.Location = New System.Drawing.Point(442, 93)
        Me.CheckBoxTesting3No.Name = "CheckBoxTesting3No"
        Me.CheckBoxTesting3No.Size = New System.Drawing.Size(15, 14)
        Me.CheckBoxTesting3No.TabIndex = 185
        Me.CheckBoxTesting3No.Tag = "Table=InspectionProtocol column=TestingCheck_2_3no"
        Me.CheckBoxTesting3No.UseVisualStyleBackColor = True
        '
        'CheckBoxTesting3Yes
        '
        Me.CheckBoxTesting3Yes.AutoSize = True
        Me.CheckBoxTesting3Yes.Location = New System.Drawing.Point(392, 93)
        Me.CheckBoxTesting3Yes.Name = "CheckBoxTesting3Yes"
        Me.CheckBoxTesting3Yes.Size = New System.Drawing.Size(15, 14)
        Me.CheckBoxTesting3Yes.TabIndex = 184
        Me.CheckBoxTesting3Yes.Tag = "Table=InspectionProtocol column=TestingCheck_2_3yes"
        Me.CheckBoxTesting3Yes.UseVisualStyleBackColor = True
        '
        'CheckBoxTesting2No
        '
        Me.CheckBoxTesting2No.AutoSize = True
        Me.CheckBoxTesting2No.Location = New System.Drawing.Point(442, 64)
        Me.CheckBoxTesting2No.Name = "CheckBoxTesting2No"
        Me.CheckBoxTesting2No.Size = New System.Drawing.Size(15, 14)
        Me.CheckBoxTesting2No.TabIndex = 183
        Me.CheckBoxTesting2No.Tag = "Table=InspectionProtocol column=TestingCheck_2_2no"
        Me.CheckBoxTesting2No.UseVisualStyleBackColor = True
        '
        'CheckBoxTesting2Yes
        '
        Me.CheckBoxTesting2Yes.AutoSize = True
        Me.CheckBoxTesting2Yes.Location = New System.Drawing.Point(392, 64)
        Me.CheckBoxTesting2Yes.Name = "CheckBoxTesting2Yes"
        Me.CheckBoxTesting2Yes.Size = New System.Drawing.Size(15, 14)
        Me.CheckBoxTesting2Yes.TabIndex = 182
        Me.CheckBoxTesting2Yes.Tag = "Table=InspectionProtocol column=TestingCheck_2_2yes"
        Me.CheckBoxTesting2Yes.UseVisualStyleBackColor = True
        '
        'CheckBoxTesting1No
        '
        Me.CheckBoxTesting1No.AutoSize = True
        Me.CheckBoxTesting1No.Location = New System.Drawing.Point(442, 37)
        Me.CheckBoxTesting1No.Name = "CheckBoxTesting1No"
        Me.CheckBoxTesting1No.Size = New System.Drawing.Size(15, 14)
        Me.CheckBoxTesting1No.TabIndex = 181
        Me.CheckBoxTesting1No.Tag = "Table=InspectionProtocol column=TestingCheck_2_1no"
        Me.CheckBoxTesting1No.UseVisualStyleBackColor = True
        '
        'CheckBoxTesting1Yes
        '
        Me.CheckBoxTesting1Yes.AutoSize = True
        Me.CheckBoxTesting1Yes.Location = New System.Drawing.Point(392, 37)
        Me.CheckBoxTesting1Yes.Name = "CheckBoxTesting1Yes"
        Me.CheckBoxTesting1Yes.Size = New System.Drawing.Size(15, 14)
        Me.CheckBoxTesting1Yes.TabIndex = 180
        Me.CheckBoxTesting1Yes.Tag = "Table=InspectionProtocol column=TestingCheck_2_1yes"
        Me.CheckBoxTesting1Yes.UseVisualStyleBackColor = True
        '
        'LabelNo1
        '
        Me.LabelNo1.AutoSize = True
        Me.LabelNo1.ForeColor = System.Drawing.Color.Black
        Me.LabelNo1.Location = New System.Drawing.Point(435, 15)
        Me.LabelNo1.Name = "LabelNo1"
        Me.LabelNo1.Size = New System.Drawing.Size(25, 13)
        Me.LabelNo1.TabIndex = 179
        Me.LabelNo1.Text = "Όχι"
        '
        'LabelGood1
        '
        Me.LabelGood1.AutoSize = True
        Me.LabelGood1.ForeColor = System.Drawing.Color.Black
        Me.LabelGood1.Location = New System.Drawing.Point(380, 15)
        Me.LabelGood1.Name = "LabelGood1"
        Me.LabelGood1.Size = New System.Drawing.Size(32, 13)
        Me.LabelGood1.TabIndex = 178
        Me.LabelGood1.Text = "Καλά"
        '
        'TabGrounding
        '
        Me.TabGrounding.Controls.Add(Me.GroupBox31)
        Me.TabGrounding.Controls.Add(Me.GroupBox35)
        Me.TabGrounding.Location = New System.Drawing.Point(-10000, -10000)
        Me.TabGrounding.Name = "TabGrounding"
        Me.TabGrounding.Size = New System.Drawing.Size(1027, 675)
        '
        'GroupBox31
        '
        Me.GroupBox31.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox31.Controls.Add(Me.GroupContinueNew)
        Me.GroupBox31.Controls.Add(Me.GroupContinueOld)
        Me.GroupBox31.Controls.Add(Me.btnMesurments31ToLib)
        Me.GroupBox31.Controls.Add(Me.btnMesurments31FromLib)
        Me.GroupBox31.Controls.Add(Me.LabelMeasurmentNotes2)
        Me.GroupBox31.Controls.Add(Me.TextBox1)
        Me.GroupBox31.Controls.Add(Me.Label31)
        Me.GroupBox31.Location = New System.Drawing.Point(8, 8)
        Me.GroupBox31.Name = "GroupBox31"
        Me.GroupBox31.Size = New System.Drawing.Size(1017, 158)
        Me.GroupBox31.TabIndex = 204
        Me.GroupBox31.TabStop = False
        Me.GroupBox31.Text = "3.1 Συνέχεια αγωγών"
        '
        'GroupContinueNew
        '
        Me.GroupContinueNew.BackColor = System.Drawing.Color.MistyRose
        Me.GroupContinueNew.Controls.Add(Me.Label2)
        Me.GroupContinueNew.Controls.Add(Me.CheckBox1)
        Me.GroupContinueNew.Location = New System.Drawing.Point(690, 9)
        Me.GroupContinueNew.Name = "GroupContinueNew"
        Me.GroupContinueNew.Size = New System.Drawing.Size(126, 68)
        Me.GroupContinueNew.TabIndex = 213
        Me.GroupContinueNew.TabStop = False
        Me.GroupContinueNew.Text = "Νέο Π.Ε."
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(24, 15)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(80, 13)
        Me.Label2.TabIndex = 212
        Me.Label2.Text = "Συμμόρφωση"
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Location = New System.Drawing.Point(55, 41)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(15, 14)
        Me.CheckBox1.TabIndex = 211
        Me.CheckBox1.Tag = "Table=InspectionProtocol column=MeasurementCheck_3_1"
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'GroupContinueOld
        '
        Me.GroupContinueOld.BackColor = System.Drawing.Color.Cyan
        Me.GroupContinueOld.Controls.Add(Me.LabelNo2)
        Me.GroupContinueOld.Controls.Add(Me.LabelGood2)
        Me.GroupContinueOld.Controls.Add(Me.CheckBox37)
        Me.GroupContinueOld.Controls.Add(Me.CheckBox38)
        Me.GroupContinueOld.Location = New System.Drawing.Point(524, 9)
        Me.GroupContinueOld.Name = "GroupContinueOld"
        Me.GroupContinueOld.Size = New System.Drawing.Size(128, 70)
        Me.GroupContinueOld.TabIndex = 212
        Me.GroupContinueOld.TabStop = False
        Me.GroupContinueOld.Text = "Παλαιό Π.Ε."
        '
        'LabelNo2
        '
        Me.LabelNo2.AutoSize = True
        Me.LabelNo2.ForeColor = System.Drawing.Color.Black
        Me.LabelNo2.Location = New System.Drawing.Point(81, 15)
        Me.LabelNo2.Name = "LabelNo2"
        Me.LabelNo2.Size = New System.Drawing.Size(25, 13)
        Me.LabelNo2.TabIndex = 211
        Me.LabelNo2.Text = "Όχι"
        '
        'LabelGood2
        '
        Me.LabelGood2.AutoSize = True
        Me.LabelGood2.ForeColor = System.Drawing.Color.Black
        Me.LabelGood2.Location = New System.Drawing.Point(22, 15)
        Me.LabelGood2.Name = "LabelGood2"
        Me.LabelGood2.Size = New System.Drawing.Size(32, 13)
        Me.LabelGood2.TabIndex = 210
        Me.LabelGood2.Text = "Καλά"
        '
        'CheckBox37
        '
        Me.CheckBox37.AutoSize = True
        Me.CheckBox37.Location = New System.Drawing.Point(85, 42)
        Me.CheckBox37.Name = "CheckBox37"
        Me.CheckBox37.Size = New System.Drawing.Size(15, 14)
        Me.CheckBox37.TabIndex = 209
        Me.CheckBox37.Tag = "Table=InspectionProtocol column=MeasurementCheck_3_1no"
        Me.CheckBox37.UseVisualStyleBackColor = True
        '
        'CheckBox38
        '
        Me.CheckBox38.AutoSize = True
        Me.CheckBox38.Location = New System.Drawing.Point(30, 42)
        Me.CheckBox38.Name = "CheckBox38"
        Me.CheckBox38.Size = New System.Drawing.Size(15, 14)
        Me.CheckBox38.TabIndex = 208
        Me.CheckBox38.Tag = "Table=InspectionProtocol column=MeasurementCheck_3_1yes"
        Me.CheckBox38.UseVisualStyleBackColor = True
        '
        'btnMesurments31ToLib
        '
        Me.btnMesurments31ToLib.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnMesurments31ToLib.Location = New System.Drawing.Point(987, 118)
        Me.btnMesurments31ToLib.Name = "btnMesurments31ToLib"
        Me.btnMesurments31ToLib.Size = New System.Drawing.Size(23, 23)
        Me.btnMesurments31ToLib.TabIndex = 211
        Me.btnMesurments31ToLib.Text = "Button2"
        Me.btnMesurments31ToLib.UseVisualStyleBackColor = True
        '
        'btnMesurments31FromLib
        '
        Me.btnMesurments31FromLib.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnMesurments31FromLib.Location = New System.Drawing.Point(987, 89)
        Me.btnMesurments31FromLib.Name = "btnMesurments31FromLib"
        Me.btnMesurments31FromLib.Size = New System.Drawing.Size(23, 23)
        Me.btnMesurments31FromLib.TabIndex = 210
        Me.btnMesurments31FromLib.Text = "Button1"
        Me.btnMesurments31FromLib.UseVisualStyleBackColor = True
        '
        'LabelMeasurmentNotes2
        '
        Me.LabelMeasurmentNotes2.AutoSize = True
        Me.LabelMeasurmentNotes2.ForeColor = System.Drawing.Color.Black
        Me.LabelMeasurmentNotes2.Location = New System.Drawing.Point(14, 82)
        Me.LabelMeasurmentNotes2.Name = "LabelMeasurmentNotes2"
        Me.LabelMeasurmentNotes2.Size = New System.Drawing.Size(85, 13)
        Me.LabelMeasurmentNotes2.TabIndex = 209
        Me.LabelMeasurmentNotes2.Text = "Παρατησήσεις "
        Me.LabelMeasurmentNotes2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBox1
        '
        Me.TextBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox1.Location = New System.Drawing.Point(139, 82)
        Me.TextBox1.Multiline = True
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(842, 66)
        Me.TextBox1.TabIndex = 208
        Me.TextBox1.Tag = "Table=InspectionProtocol column=MeasurementRemarks31"
        '
        'Label31
        '
        Me.Label31.ForeColor = System.Drawing.Color.Black
        Me.Label31.Location = New System.Drawing.Point(16, 37)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(502, 45)
        Me.Label31.TabIndex = 205
        Me.Label31.Text = "3.1 Συνέχεια αγωγών προστασίας ...."
        '
        'GroupBox35
        '
        Me.GroupBox35.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox35.Controls.Add(Me.cbMeasureMethod)
        Me.GroupBox35.Controls.Add(Me.LabelEarthingMeasurementMethod)
        Me.GroupBox35.Controls.Add(Me.btnMesurments35ToLib)
        Me.GroupBox35.Controls.Add(Me.btnMesurments35FromLib)
        Me.GroupBox35.Controls.Add(Me.TextEARTH_RESISTANCE)
        Me.GroupBox35.Controls.Add(Me.LabelMeasurmentNotes)
        Me.GroupBox35.Controls.Add(Me.TextMEASURMENT_REMARKS)
        Me.GroupBox35.Controls.Add(Me.GroupBox4)
        Me.GroupBox35.Controls.Add(Me.LabelEarthResistance)
        Me.GroupBox35.Location = New System.Drawing.Point(5, 196)
        Me.GroupBox35.Name = "GroupBox35"
        Me.GroupBox35.Size = New System.Drawing.Size(1016, 299)
        Me.GroupBox35.TabIndex = 203
        Me.GroupBox35.TabStop = False
        Me.GroupBox35.Text = "3.5 Αντίσταση ηλεκτροδίου γείωσης"
        '
        'cbMeasureMethod
        '
        Me.cbMeasureMethod.FormattingEnabled = True
        Me.cbMeasureMethod.Location = New System.Drawing.Point(139, 179)
        Me.cbMeasureMethod.Name = "cbMeasureMethod"
        Me.cbMeasureMethod.Size = New System.Drawing.Size(731, 21)
        Me.cbMeasureMethod.TabIndex = 140
        Me.cbMeasureMethod.TabStop = False
        Me.cbMeasureMethod.Tag = "Table=InspectionProtocol column=EarthingMeasurementMethod"
        '
        'LabelEarthingMeasurementMethod
        '
        Me.LabelEarthingMeasurementMethod.AutoSize = True
        Me.LabelEarthingMeasurementMethod.Location = New System.Drawing.Point(22, 183)
        Me.LabelEarthingMeasurementMethod.Name = "LabelEarthingMeasurementMethod"
        Me.LabelEarthingMeasurementMethod.Size = New System.Drawing.Size(108, 13)
        Me.LabelEarthingMeasurementMethod.TabIndex = 139
        Me.LabelEarthingMeasurementMethod.Text = "Μέθοδος μέτρησης"
        '
        'btnMesurments35ToLib
        '
        Me.btnMesurments35ToLib.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnMesurments35ToLib.Location = New System.Drawing.Point(987, 245)
        Me.btnMesurments35ToLib.Name = "btnMesurments35ToLib"
        Me.btnMesurments35ToLib.Size = New System.Drawing.Size(23, 23)
        Me.btnMesurments35ToLib.TabIndex = 137
        Me.btnMesurments35ToLib.Text = "Button2"
        Me.btnMesurments35ToLib.UseVisualStyleBackColor = True
        '
        'btnMesurments35FromLib
        '
        Me.btnMesurments35FromLib.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnMesurments35FromLib.Location = New System.Drawing.Point(987, 216)
        Me.btnMesurments35FromLib.Name = "btnMesurments35FromLib"
        Me.btnMesurments35FromLib.Size = New System.Drawing.Size(23, 23)
        Me.btnMesurments35FromLib.TabIndex = 136
        Me.btnMesurments35FromLib.Text = "Button1"
        Me.btnMesurments35FromLib.UseVisualStyleBackColor = True
        '
        'TextEARTH_RESISTANCE
        '
        Me.TextEARTH_RESISTANCE.Location = New System.Drawing.Point(223, 25)
        Me.TextEARTH_RESISTANCE.Name = "TextEARTH_RESISTANCE"
        Me.TextEARTH_RESISTANCE.Size = New System.Drawing.Size(77, 22)
        Me.TextEARTH_RESISTANCE.TabIndex = 135
        Me.TextEARTH_RESISTANCE.Tag = "Table=InspectionProtocol column=EarthResistance"
        '
        'LabelMeasurmentNotes
        '
        Me.LabelMeasurmentNotes.AutoSize = True
        Me.LabelMeasurmentNotes.ForeColor = System.Drawing.Color.Black
        Me.LabelMeasurmentNotes.Location = New System.Drawing.Point(19, 220)
        Me.LabelMeasurmentNotes.Name = "LabelMeasurmentNotes"
        Me.LabelMeasurmentNotes.Size = New System.Drawing.Size(85, 13)
        Me.LabelMeasurmentNotes.TabIndex = 134
        Me.LabelMeasurmentNotes.Text = "Παρατησήσεις "
        Me.LabelMeasurmentNotes.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextMEASURMENT_REMARKS
        '
        Me.TextMEASURMENT_REMARKS.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextMEASURMENT_REMARKS.Location = New System.Drawing.Point(139, 217)
        Me.TextMEASURMENT_REMARKS.Multiline = True
        Me.TextMEASURMENT_REMARKS.Name = "TextMEASURMENT_REMARKS"
        Me.TextMEASURMENT_REMARKS.Size = New System.Drawing.Size(842, 66)
        Me.TextMEASURMENT_REMARKS.TabIndex = 133
        Me.TextMEASURMENT_REMARKS.Tag = "Table=InspectionProtocol column=MeasurementRemarks35"
        '
        'GroupBox4
        '
        Me.GroupBox4.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox4.Controls.Add(Me.TextBox8)
        Me.GroupBox4.Controls.Add(Me.OptEarthTypeIndex2)
        Me.GroupBox4.Controls.Add(Me.OptEarthTypeIndex1)
        Me.GroupBox4.Controls.Add(Me.OptEarthTypeIndex0)
        Me.GroupBox4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupBox4.Location = New System.Drawing.Point(10, 49)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(503, 122)
        Me.GroupBox4.TabIndex = 132
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Είδος γείωσης"
        '
        'TextBox8
        '
        Me.TextBox8.Location = New System.Drawing.Point(129, 85)
        Me.TextBox8.Name = "TextBox8"
        Me.TextBox8.Size = New System.Drawing.Size(352, 22)
        Me.TextBox8.TabIndex = 126
        Me.TextBox8.Tag = "Table=InspectionProtocol column=EarthNameOther"
        '
        'OptEarthTypeIndex2
        '
        Me.OptEarthTypeIndex2.AutoSize = True
        Me.OptEarthTypeIndex2.ForeColor = System.Drawing.Color.Black
        Me.OptEarthTypeIndex2.Location = New System.Drawing.Point(6, 86)
        Me.OptEarthTypeIndex2.Name = "OptEarthTypeIndex2"
        Me.OptEarthTypeIndex2.Size = New System.Drawing.Size(49, 17)
        Me.OptEarthTypeIndex2.TabIndex = 118
        Me.OptEarthTypeIndex2.TabStop = True
        Me.OptEarthTypeIndex2.Tag = "Table=InspectionProtocol column=EarthTypeIndex value=2"
        Me.OptEarthTypeIndex2.Text = "Άλλο"
        Me.OptEarthTypeIndex2.UseVisualStyleBackColor = True
        '
        'OptEarthTypeIndex1
        '
        Me.OptEarthTypeIndex1.AutoSize = True
        Me.OptEarthTypeIndex1.ForeColor = System.Drawing.Color.Black
        Me.OptEarthTypeIndex1.Location = New System.Drawing.Point(6, 52)
        Me.OptEarthTypeIndex1.Name = "OptEarthTypeIndex1"
        Me.OptEarthTypeIndex1.Size = New System.Drawing.Size(130, 17)
        Me.OptEarthTypeIndex1.TabIndex = 117
        Me.OptEarthTypeIndex1.TabStop = True
        Me.OptEarthTypeIndex1.Tag = "Table=InspectionProtocol column=EarthTypeIndex value=1"
        Me.OptEarthTypeIndex1.Text = "Ηλεκτρόδιο γείωσης"
        Me.OptEarthTypeIndex1.UseVisualStyleBackColor = True
        '
        'OptEarthTypeIndex0
        '
        Me.OptEarthTypeIndex0.AutoSize = True
        Me.OptEarthTypeIndex0.ForeColor = System.Drawing.Color.Black
        Me.OptEarthTypeIndex0.Location = New System.Drawing.Point(6, 20)
        Me.OptEarthTypeIndex0.Name = "OptEarthTypeIndex0"
        Me.OptEarthTypeIndex0.Size = New System.Drawing.Size(78, 17)
        Me.OptEarthTypeIndex0.TabIndex = 116
        Me.OptEarthTypeIndex0.TabStop = True
        Me.OptEarthTypeIndex0.Tag = "Table=InspectionProtocol column=EarthTypeIndex value=0"
        Me.OptEarthTypeIndex0.Text = "Θεμελιακή"
        Me.OptEarthTypeIndex0.UseVisualStyleBackColor = True
        '
        'LabelEarthResistance
        '
        Me.LabelEarthResistance.ForeColor = System.Drawing.Color.Black
        Me.LabelEarthResistance.Location = New System.Drawing.Point(6, 23)
        Me.LabelEarthResistance.Name = "LabelEarthResistance"
        Me.LabelEarthResistance.Size = New System.Drawing.Size(211, 20)
        Me.LabelEarthResistance.TabIndex = 131
        Me.LabelEarthResistance.Text = "Αντίασταση γείωσης σε Ω :"
        Me.LabelEarthResistance.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TabMeasurements
        '
        Me.TabMeasurements.Controls.Add(Me.ButtonLoad)
        Me.TabMeasurements.Controls.Add(Me.ButtonClear)
        Me.TabMeasurements.Controls.Add(Me.GridMeasurements)
        Me.TabMeasurements.Location = New System.Drawing.Point(-10000, -10000)
        Me.TabMeasurements.Name = "TabMeasurements"
        Me.TabMeasurements.Size = New System.Drawing.Size(1027, 675)
        '
        'ButtonLoad
        '
        Me.ButtonLoad.Location = New System.Drawing.Point(6, 16)
        Me.ButtonLoad.Name = "ButtonLoad"
        Me.ButtonLoad.Size = New System.Drawing.Size(213, 34)
        Me.ButtonLoad.TabIndex = 2
        Me.ButtonLoad.Text = "Φόρτωσε από αρχείο..."
        Me.ButtonLoad.UseVisualStyleBackColor = True
        '
        'ButtonClear
        '
        Me.ButtonClear.Location = New System.Drawing.Point(225, 16)
        Me.ButtonClear.Name = "ButtonClear"
        Me.ButtonClear.Size = New System.Drawing.Size(118, 34)
        Me.ButtonClear.TabIndex = 1
        Me.ButtonClear.Text = "Διαγραφή όλων"
        Me.ButtonClear.UseVisualStyleBackColor = True
        '
        'GridMeasurements
        '
        Me.GridMeasurements.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance2.BackColor = System.Drawing.SystemColors.Window
        Appearance2.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.GridMeasurements.DisplayLayout.Appearance = Appearance2
        Me.GridMeasurements.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.GridMeasurements.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.True
        Appearance18.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance18.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance18.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance18.BorderColor = System.Drawing.SystemColors.Window
        Me.GridMeasurements.DisplayLayout.GroupByBox.Appearance = Appearance18
        Appearance1.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridMeasurements.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance1
        Me.GridMeasurements.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.GridMeasurements.DisplayLayout.GroupByBox.Hidden = True
        Appearance3.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance3.BackColor2 = System.Drawing.SystemColors.Control
        Appearance3.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance3.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridMeasurements.DisplayLayout.GroupByBox.PromptAppearance = Appearance3
        Me.GridMeasurements.DisplayLayout.MaxColScrollRegions = 1
        Me.GridMeasurements.DisplayLayout.MaxRowScrollRegions = 1
        Appearance12.BackColor = System.Drawing.SystemColors.Window
        Appearance12.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GridMeasurements.DisplayLayout.Override.ActiveCellAppearance = Appearance12
        Appearance14.BackColor = System.Drawing.SystemColors.Highlight
        Appearance14.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.GridMeasurements.DisplayLayout.Override.ActiveRowAppearance = Appearance14
        Me.GridMeasurements.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.GridMeasurements.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance15.BackColor = System.Drawing.SystemColors.Window
        Me.GridMeasurements.DisplayLayout.Override.CardAreaAppearance = Appearance15
        Appearance16.BorderColor = System.Drawing.Color.Silver
        Appearance16.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.GridMeasurements.DisplayLayout.Override.CellAppearance = Appearance16
        Me.GridMeasurements.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.GridMeasurements.DisplayLayout.Override.CellPadding = 0
        Appearance17.BackColor = System.Drawing.SystemColors.Control
        Appearance17.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance17.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance17.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance17.BorderColor = System.Drawing.SystemColors.Window
        Me.GridMeasurements.DisplayLayout.Override.GroupByRowAppearance = Appearance17
        Appearance4.TextHAlignAsString = "Left"
        Me.GridMeasurements.DisplayLayout.Override.HeaderAppearance = Appearance4
        Me.GridMeasurements.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.GridMeasurements.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance5.BackColor = System.Drawing.SystemColors.Window
        Appearance5.BorderColor = System.Drawing.Color.Silver
        Me.GridMeasurements.DisplayLayout.Override.RowAppearance = Appearance5
        Me.GridMeasurements.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.False
        Appearance8.BackColor = System.Drawing.SystemColors.ControlLight
        Me.GridMeasurements.DisplayLayout.Override.TemplateAddRowAppearance = Appearance8
        Me.GridMeasurements.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.GridMeasurements.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.GridMeasurements.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.GridMeasurements.Location = New System.Drawing.Point(3, 56)
        Me.GridMeasurements.Name = "GridMeasurements"
        Me.GridMeasurements.Size = New System.Drawing.Size(1021, 608)
        Me.GridMeasurements.TabIndex = 0
        Me.GridMeasurements.Text = "UltraGrid1"
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.MyTree)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.SplitContainer3)
        Me.SplitContainer1.Size = New System.Drawing.Size(1470, 699)
        Me.SplitContainer1.SplitterDistance = 157
        Me.SplitContainer1.TabIndex = 1
        Me.SplitContainer1.Tag = "savesize"
        '
        'MyTree
        '
        Me.MyTree.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MyTree.Font = New System.Drawing.Font("Tahoma", 7.5!)
        Me.MyTree.HideSelection = False
        Me.MyTree.HotTracking = True
        Me.MyTree.Location = New System.Drawing.Point(0, 0)
        Me.MyTree.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.MyTree.Name = "MyTree"
        Me.MyTree.ShowLines = False
        Me.MyTree.Size = New System.Drawing.Size(157, 699)
        Me.MyTree.TabIndex = 0
        '
        'SplitContainer3
        '
        Me.SplitContainer3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer3.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer3.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.SplitContainer3.Name = "SplitContainer3"
        '
        'SplitContainer3.Panel1
        '
        Me.SplitContainer3.Panel1.AutoScroll = True
        Me.SplitContainer3.Panel1.Controls.Add(Me.tbcInspectionProtocol)
        Me.SplitContainer3.Panel1.Controls.Add(Me.GridCircuits)
        '
        'SplitContainer3.Panel2
        '
        Me.SplitContainer3.Panel2.Controls.Add(Me.SplitContainer2)
        Me.SplitContainer3.Size = New System.Drawing.Size(1309, 699)
        Me.SplitContainer3.SplitterDistance = 1029
        Me.SplitContainer3.TabIndex = 62
        Me.SplitContainer3.Tag = "savesize"
        '
        'tbcInspectionProtocol
        '
        Appearance7.BackColor = System.Drawing.SystemColors.Control
        Appearance7.BackColor2 = System.Drawing.SystemColors.Control
        Me.tbcInspectionProtocol.ClientAreaAppearance = Appearance7
        Me.tbcInspectionProtocol.Controls.Add(Me.UltraTabSharedControlsPage1)
        Me.tbcInspectionProtocol.Controls.Add(Me.TabProtocol)
        Me.tbcInspectionProtocol.Controls.Add(Me.TabVisualCheck)
        Me.tbcInspectionProtocol.Controls.Add(Me.TabTests)
        Me.tbcInspectionProtocol.Controls.Add(Me.TabGrounding)
        Me.tbcInspectionProtocol.Controls.Add(Me.TabMeasurements)
        Me.tbcInspectionProtocol.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbcInspectionProtocol.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbcInspectionProtocol.Location = New System.Drawing.Point(0, 0)
        Me.tbcInspectionProtocol.Name = "tbcInspectionProtocol"
        Me.tbcInspectionProtocol.SharedControlsPage = Me.UltraTabSharedControlsPage1
        Me.tbcInspectionProtocol.Size = New System.Drawing.Size(1029, 699)
        Me.tbcInspectionProtocol.Style = CType(13, Infragistics.Win.UltraWinTabControl.UltraTabControlStyle)
        Me.tbcInspectionProtocol.TabIndex = 61
        UltraTab7.Key = "tabProtocol"
        UltraTab7.TabPage = Me.TabProtocol
        UltraTab7.Text = "Γενικά"
        UltraTab11.Key = "tabVisualCheck"
        UltraTab11.TabPage = Me.TabVisualCheck
        UltraTab11.Text = "1. Οπτικός έλεγχος"
        UltraTab3.Key = "tabTests"
        UltraTab3.TabPage = Me.TabTests
        UltraTab3.Text = "2. Δοκιμές"
        UltraTab6.Key = "TabGrounding"
        UltraTab6.TabPage = Me.TabGrounding
        UltraTab6.Text = "3. Μετρήσεις"
        UltraTab1.Key = "TabMeasurements"
        UltraTab1.TabPage = Me.TabMeasurements
        UltraTab1.Text = "Μετρήσεις από αρχείο"
        Me.tbcInspectionProtocol.Tabs.AddRange(New Infragistics.Win.UltraWinTabControl.UltraTab() {UltraTab7, UltraTab11, UltraTab3, UltraTab6, UltraTab1})
        Me.tbcInspectionProtocol.ViewStyle = CType(4, Infragistics.Win.UltraWinTabControl.ViewStyle)
        '
        'UltraTabSharedControlsPage1
        '
        Me.UltraTabSharedControlsPage1.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabSharedControlsPage1.Name = "UltraTabSharedControlsPage1"
        Me.UltraTabSharedControlsPage1.Size = New System.Drawing.Size(1027, 675)
        '
        'GridCircuits
        '
        Appearance21.BackColor = System.Drawing.SystemColors.Window
        Appearance21.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.GridCircuits.DisplayLayout.Appearance = Appearance21
        Me.GridCircuits.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance36.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance36.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance36.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance36.BorderColor = System.Drawing.SystemColors.Window
        Me.GridCircuits.DisplayLayout.GroupByBox.Appearance = Appearance36
        Appearance23.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridCircuits.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance23
        Me.GridCircuits.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.GridCircuits.DisplayLayout.GroupByBox.Hidden = True
        Appearance37.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance37.BackColor2 = System.Drawing.SystemColors.Control
        Appearance37.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance37.ForeColor = System.Drawing.SystemColors.GrayText
        Me.GridCircuits.DisplayLayout.GroupByBox.PromptAppearance = Appearance37
        Me.GridCircuits.DisplayLayout.MaxColScrollRegions = 1
        Me.GridCircuits.DisplayLayout.MaxRowScrollRegions = 1
        Appearance19.BackColor = System.Drawing.SystemColors.Window
        Appearance19.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GridCircuits.DisplayLayout.Override.ActiveCellAppearance = Appearance19
        Appearance22.BackColor = System.Drawing.SystemColors.Highlight
        Appearance22.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.GridCircuits.DisplayLayout.Override.ActiveRowAppearance = Appearance22
        Me.GridCircuits.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.GridCircuits.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance9.BackColor = System.Drawing.SystemColors.Window
        Me.GridCircuits.DisplayLayout.Override.CardAreaAppearance = Appearance9
        Appearance10.BorderColor = System.Drawing.Color.Silver
        Appearance10.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.GridCircuits.DisplayLayout.Override.CellAppearance = Appearance10
        Me.GridCircuits.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.GridCircuits.DisplayLayout.Override.CellPadding = 0
        Appearance13.BackColor = System.Drawing.SystemColors.Control
        Appearance13.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance13.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance13.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance13.BorderColor = System.Drawing.SystemColors.Window
        Me.GridCircuits.DisplayLayout.Override.GroupByRowAppearance = Appearance13
        Appearance11.TextHAlignAsString = "Left"
        Me.GridCircuits.DisplayLayout.Override.HeaderAppearance = Appearance11
        Me.GridCircuits.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.GridCircuits.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance29.BackColor = System.Drawing.SystemColors.Window
        Appearance29.BorderColor = System.Drawing.Color.Silver
        Me.GridCircuits.DisplayLayout.Override.RowAppearance = Appearance29
        Me.GridCircuits.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.False
        Appearance6.BackColor = System.Drawing.SystemColors.ControlLight
        Me.GridCircuits.DisplayLayout.Override.TemplateAddRowAppearance = Appearance6
        Me.GridCircuits.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.GridCircuits.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.GridCircuits.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.GridCircuits.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridCircuits.Font = New System.Drawing.Font("Tahoma", 7.5!)
        Me.GridCircuits.Location = New System.Drawing.Point(0, 0)
        Me.GridCircuits.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.GridCircuits.Name = "GridCircuits"
        Me.GridCircuits.Size = New System.Drawing.Size(1029, 699)
        Me.GridCircuits.TabIndex = 40
        Me.GridCircuits.Text = "GridPanels"
        '
        'SplitContainer2
        '
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer2.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.SplitContainer2.Name = "SplitContainer2"
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.AutoScroll = True
        Me.SplitContainer2.Panel1.Controls.Add(Me.VD)
        Me.SplitContainer2.Size = New System.Drawing.Size(276, 699)
        Me.SplitContainer2.SplitterDistance = 170
        Me.SplitContainer2.TabIndex = 0
        Me.SplitContainer2.Tag = "savesize"
        '
        'VD
        '
        Me.VD.AccessibleRole = System.Windows.Forms.AccessibleRole.Window
        Me.VD.AllowDrop = True
        Me.VD.Cursor = System.Windows.Forms.Cursors.Default
        Me.VD.Dock = System.Windows.Forms.DockStyle.Fill
        Me.VD.Location = New System.Drawing.Point(0, 0)
        Me.VD.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.VD.Name = "VD"
        Me.VD.Size = New System.Drawing.Size(170, 699)
        Me.VD.TabIndex = 71
        '
        'LabelSymbol2
        '
        Me.LabelSymbol2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelSymbol2.ForeColor = System.Drawing.Color.Black
        Me.LabelSymbol2.Location = New System.Drawing.Point(203, 18)
        Me.LabelSymbol2.Name = "LabelSymbol2"
        Me.LabelSymbol2.Size = New System.Drawing.Size(364, 22)
        Me.LabelSymbol2.TabIndex = 120
        Me.LabelSymbol2.Tag = "Table=InspectionProtocol column=NextCheckDateCalculated"
        Me.LabelSymbol2.Text = "Ημερομηνία επανελέγχου που υπολογίζεται"
        Me.LabelSymbol2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(61, 4)
        '
        'pnlInspectionProtocol
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.SplitContainer1)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "pnlInspectionProtocol"
        Me.Size = New System.Drawing.Size(1470, 699)
        Me.TabProtocol.ResumeLayout(False)
        Me.TabProtocol.PerformLayout()
        Me.GroupStandardUsedFotEHE.ResumeLayout(False)
        Me.GroupStandardUsedFotEHE.PerformLayout()
        Me.GroupOldProtocol.ResumeLayout(False)
        Me.GroupOldProtocol.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupNewProtocol.ResumeLayout(False)
        Me.GroupNewProtocol.PerformLayout()
        Me.TabVisualCheck.ResumeLayout(False)
        Me.TabVisualCheck.PerformLayout()
        Me.GroupOpticalChecksNEW.ResumeLayout(False)
        Me.GroupOpticalChecksNEW.PerformLayout()
        Me.GroupOpticalChecksOLD.ResumeLayout(False)
        Me.GroupOpticalChecksOLD.PerformLayout()
        Me.TabTests.ResumeLayout(False)
        Me.TabTests.PerformLayout()
        Me.GroupTestingChecksNEW.ResumeLayout(False)
        Me.GroupTestingChecksNEW.PerformLayout()
        Me.GroupTestingChecksOLD.ResumeLayout(False)
        Me.GroupTestingChecksOLD.PerformLayout()
        Me.TabGrounding.ResumeLayout(False)
        Me.GroupBox31.ResumeLayout(False)
        Me.GroupBox31.PerformLayout()
        Me.GroupContinueNew.ResumeLayout(False)
        Me.GroupContinueNew.PerformLayout()
        Me.GroupContinueOld.ResumeLayout(False)
        Me.GroupContinueOld.PerformLayout()
        Me.GroupBox35.ResumeLayout(False)
        Me.GroupBox35.PerformLayout()
        CType(Me.TextEARTH_RESISTANCE, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.TabMeasurements.ResumeLayout(False)
        CType(Me.GridMeasurements, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.SplitContainer3.Panel1.ResumeLayout(False)
        Me.SplitContainer3.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer3.ResumeLayout(False)
        CType(Me.tbcInspectionProtocol, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbcInspectionProtocol.ResumeLayout(False)
        CType(Me.GridCircuits, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.ResumeLayout(False)
        Me.ResumeLayout(False)

	End Sub
End Class
End Namespace
