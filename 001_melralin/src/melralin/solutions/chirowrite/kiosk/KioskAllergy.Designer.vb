Namespace melralin.solutions.chirowrite.kiosk
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class KioskAllergy
    Inherits melralin.Solutions.swfrmWfStandard.swfrmWfStandard

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(KioskAllergy))
        Me.SwLabel9 = New melralin.Solutions.swWindowControls.swLabel()
        Me.cmbMedication1 = New melralin.Solutions.swWindowControls.swComboBox()
        Me.SwLabel1 = New melralin.Solutions.swWindowControls.swLabel()
        Me.cmbReaction1 = New melralin.Solutions.swWindowControls.swComboBox()
        Me.lblInstructions = New melralin.Solutions.swWindowControls.swLabel()
        Me.cmbMedication2 = New melralin.Solutions.swWindowControls.swComboBox()
        Me.cmbMedication3 = New melralin.Solutions.swWindowControls.swComboBox()
        Me.cmbMedication4 = New melralin.Solutions.swWindowControls.swComboBox()
        Me.cmbMedication5 = New melralin.Solutions.swWindowControls.swComboBox()
        Me.cmbReaction2 = New melralin.Solutions.swWindowControls.swComboBox()
        Me.cmbReaction3 = New melralin.Solutions.swWindowControls.swComboBox()
        Me.cmbReaction4 = New melralin.Solutions.swWindowControls.swComboBox()
        Me.cmbReaction5 = New melralin.Solutions.swWindowControls.swComboBox()
        Me.txtMed1 = New melralin.Solutions.swWindowControls.swTextBox()
        Me.txtMed5 = New melralin.Solutions.swWindowControls.swTextBox()
        Me.txtMed3 = New melralin.Solutions.swWindowControls.swTextBox()
        Me.txtMed2 = New melralin.Solutions.swWindowControls.swTextBox()
        Me.txtMed4 = New melralin.Solutions.swWindowControls.swTextBox()
        Me.txtReaction4 = New melralin.Solutions.swWindowControls.swTextBox()
        Me.txtReaction2 = New melralin.Solutions.swWindowControls.swTextBox()
        Me.txtReaction3 = New melralin.Solutions.swWindowControls.swTextBox()
        Me.txtReaction5 = New melralin.Solutions.swWindowControls.swTextBox()
        Me.txtReaction1 = New melralin.Solutions.swWindowControls.swTextBox()
        Me.fgMedication = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.fgReaction = New C1.Win.C1FlexGrid.C1FlexGrid()
        CType(Me.myDataset, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fgMedication, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fgReaction, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SwLabel9
        '
        Me.SwLabel9.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel9.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SwLabel9.Location = New System.Drawing.Point(66, 64)
        Me.SwLabel9.Name = "SwLabel9"
        Me.SwLabel9.Size = New System.Drawing.Size(326, 38)
        Me.SwLabel9.TabIndex = 104
        Me.SwLabel9.Text = "Medication"
        Me.SwLabel9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SwLabel9.ZControlId = CType(255, Long)
        '
        'cmbMedication1
        '
        Me.cmbMedication1.AllowDrop = True
        Me.cmbMedication1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbMedication1.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbMedication1.Location = New System.Drawing.Point(181, 366)
        Me.cmbMedication1.MaxLength = 200
        Me.cmbMedication1.Name = "cmbMedication1"
        Me.cmbMedication1.Size = New System.Drawing.Size(328, 39)
        Me.cmbMedication1.TabIndex = 0
        Me.cmbMedication1.Visible = False
        Me.cmbMedication1.ZColumnName = ""
        Me.cmbMedication1.ZComboBoxId = CType(46, Long)
        Me.cmbMedication1.ZControlId = CType(0, Long)
        Me.cmbMedication1.ZDataType = "Number"
        Me.cmbMedication1.ZIsKey = False
        Me.cmbMedication1.ZTableName = Nothing
        '
        'SwLabel1
        '
        Me.SwLabel1.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel1.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SwLabel1.Location = New System.Drawing.Point(609, 64)
        Me.SwLabel1.Name = "SwLabel1"
        Me.SwLabel1.Size = New System.Drawing.Size(326, 38)
        Me.SwLabel1.TabIndex = 106
        Me.SwLabel1.Text = "Reaction"
        Me.SwLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SwLabel1.ZControlId = CType(255, Long)
        '
        'cmbReaction1
        '
        Me.cmbReaction1.AllowDrop = True
        Me.cmbReaction1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbReaction1.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbReaction1.Location = New System.Drawing.Point(515, 366)
        Me.cmbReaction1.Name = "cmbReaction1"
        Me.cmbReaction1.Size = New System.Drawing.Size(328, 39)
        Me.cmbReaction1.TabIndex = 1
        Me.cmbReaction1.Visible = False
        Me.cmbReaction1.ZColumnName = ""
        Me.cmbReaction1.ZComboBoxId = CType(46, Long)
        Me.cmbReaction1.ZControlId = CType(0, Long)
        Me.cmbReaction1.ZDataType = "Number"
        Me.cmbReaction1.ZIsKey = False
        Me.cmbReaction1.ZTableName = Nothing
        '
        'lblInstructions
        '
        Me.lblInstructions.BackColor = System.Drawing.Color.Transparent
        Me.lblInstructions.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInstructions.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.lblInstructions.Location = New System.Drawing.Point(2, -1)
        Me.lblInstructions.Name = "lblInstructions"
        Me.lblInstructions.Size = New System.Drawing.Size(1023, 64)
        Me.lblInstructions.TabIndex = 107
        Me.lblInstructions.Text = "Medication Allergies"
        Me.lblInstructions.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblInstructions.ZControlId = CType(0, Long)
        '
        'cmbMedication2
        '
        Me.cmbMedication2.AllowDrop = True
        Me.cmbMedication2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbMedication2.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbMedication2.Location = New System.Drawing.Point(181, 411)
        Me.cmbMedication2.Name = "cmbMedication2"
        Me.cmbMedication2.Size = New System.Drawing.Size(328, 39)
        Me.cmbMedication2.TabIndex = 2
        Me.cmbMedication2.Visible = False
        Me.cmbMedication2.ZColumnName = ""
        Me.cmbMedication2.ZComboBoxId = CType(46, Long)
        Me.cmbMedication2.ZControlId = CType(0, Long)
        Me.cmbMedication2.ZDataType = "Number"
        Me.cmbMedication2.ZIsKey = False
        Me.cmbMedication2.ZTableName = Nothing
        '
        'cmbMedication3
        '
        Me.cmbMedication3.AllowDrop = True
        Me.cmbMedication3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbMedication3.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbMedication3.Location = New System.Drawing.Point(181, 456)
        Me.cmbMedication3.Name = "cmbMedication3"
        Me.cmbMedication3.Size = New System.Drawing.Size(328, 39)
        Me.cmbMedication3.TabIndex = 4
        Me.cmbMedication3.Visible = False
        Me.cmbMedication3.ZColumnName = ""
        Me.cmbMedication3.ZComboBoxId = CType(46, Long)
        Me.cmbMedication3.ZControlId = CType(0, Long)
        Me.cmbMedication3.ZDataType = "Number"
        Me.cmbMedication3.ZIsKey = False
        Me.cmbMedication3.ZTableName = Nothing
        '
        'cmbMedication4
        '
        Me.cmbMedication4.AllowDrop = True
        Me.cmbMedication4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbMedication4.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbMedication4.Location = New System.Drawing.Point(181, 501)
        Me.cmbMedication4.Name = "cmbMedication4"
        Me.cmbMedication4.Size = New System.Drawing.Size(328, 39)
        Me.cmbMedication4.TabIndex = 6
        Me.cmbMedication4.Visible = False
        Me.cmbMedication4.ZColumnName = ""
        Me.cmbMedication4.ZComboBoxId = CType(46, Long)
        Me.cmbMedication4.ZControlId = CType(0, Long)
        Me.cmbMedication4.ZDataType = "Number"
        Me.cmbMedication4.ZIsKey = False
        Me.cmbMedication4.ZTableName = Nothing
        '
        'cmbMedication5
        '
        Me.cmbMedication5.AllowDrop = True
        Me.cmbMedication5.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbMedication5.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbMedication5.Location = New System.Drawing.Point(181, 546)
        Me.cmbMedication5.Name = "cmbMedication5"
        Me.cmbMedication5.Size = New System.Drawing.Size(328, 39)
        Me.cmbMedication5.TabIndex = 8
        Me.cmbMedication5.Visible = False
        Me.cmbMedication5.ZColumnName = ""
        Me.cmbMedication5.ZComboBoxId = CType(46, Long)
        Me.cmbMedication5.ZControlId = CType(0, Long)
        Me.cmbMedication5.ZDataType = "Number"
        Me.cmbMedication5.ZIsKey = False
        Me.cmbMedication5.ZTableName = Nothing
        '
        'cmbReaction2
        '
        Me.cmbReaction2.AllowDrop = True
        Me.cmbReaction2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbReaction2.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbReaction2.Location = New System.Drawing.Point(515, 411)
        Me.cmbReaction2.Name = "cmbReaction2"
        Me.cmbReaction2.Size = New System.Drawing.Size(328, 39)
        Me.cmbReaction2.TabIndex = 3
        Me.cmbReaction2.Visible = False
        Me.cmbReaction2.ZColumnName = ""
        Me.cmbReaction2.ZComboBoxId = CType(46, Long)
        Me.cmbReaction2.ZControlId = CType(0, Long)
        Me.cmbReaction2.ZDataType = "Number"
        Me.cmbReaction2.ZIsKey = False
        Me.cmbReaction2.ZTableName = Nothing
        '
        'cmbReaction3
        '
        Me.cmbReaction3.AllowDrop = True
        Me.cmbReaction3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbReaction3.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbReaction3.Location = New System.Drawing.Point(515, 456)
        Me.cmbReaction3.Name = "cmbReaction3"
        Me.cmbReaction3.Size = New System.Drawing.Size(328, 39)
        Me.cmbReaction3.TabIndex = 5
        Me.cmbReaction3.Visible = False
        Me.cmbReaction3.ZColumnName = ""
        Me.cmbReaction3.ZComboBoxId = CType(46, Long)
        Me.cmbReaction3.ZControlId = CType(0, Long)
        Me.cmbReaction3.ZDataType = "Number"
        Me.cmbReaction3.ZIsKey = False
        Me.cmbReaction3.ZTableName = Nothing
        '
        'cmbReaction4
        '
        Me.cmbReaction4.AllowDrop = True
        Me.cmbReaction4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbReaction4.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbReaction4.Location = New System.Drawing.Point(515, 501)
        Me.cmbReaction4.Name = "cmbReaction4"
        Me.cmbReaction4.Size = New System.Drawing.Size(328, 39)
        Me.cmbReaction4.TabIndex = 7
        Me.cmbReaction4.Visible = False
        Me.cmbReaction4.ZColumnName = ""
        Me.cmbReaction4.ZComboBoxId = CType(46, Long)
        Me.cmbReaction4.ZControlId = CType(0, Long)
        Me.cmbReaction4.ZDataType = "Number"
        Me.cmbReaction4.ZIsKey = False
        Me.cmbReaction4.ZTableName = Nothing
        '
        'cmbReaction5
        '
        Me.cmbReaction5.AllowDrop = True
        Me.cmbReaction5.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbReaction5.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbReaction5.Location = New System.Drawing.Point(515, 546)
        Me.cmbReaction5.Name = "cmbReaction5"
        Me.cmbReaction5.Size = New System.Drawing.Size(328, 39)
        Me.cmbReaction5.TabIndex = 9
        Me.cmbReaction5.Visible = False
        Me.cmbReaction5.ZColumnName = ""
        Me.cmbReaction5.ZComboBoxId = CType(46, Long)
        Me.cmbReaction5.ZControlId = CType(0, Long)
        Me.cmbReaction5.ZDataType = "Number"
        Me.cmbReaction5.ZIsKey = False
        Me.cmbReaction5.ZTableName = Nothing
        '
        'txtMed1
        '
        Me.txtMed1.EnableSpellChecking = False
        Me.txtMed1.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMed1.Location = New System.Drawing.Point(66, 106)
        Me.txtMed1.MaxLength = 50
        Me.txtMed1.Name = "txtMed1"
        Me.txtMed1.Size = New System.Drawing.Size(328, 38)
        Me.txtMed1.TabIndex = 112
        Me.txtMed1.Z_Val_FieldReference = Nothing
        Me.txtMed1.Z_Val_MaskEdit = ""
        Me.txtMed1.Z_Val_RegExPattern = melralin.Solutions.swWindowControls.swTextBox.RegularExpressionModes.None
        Me.txtMed1.Z_Val_Required = False
        Me.txtMed1.Z_Val_ShowErrorIcon = False
        Me.txtMed1.Z_Val_ValidationMode = melralin.Solutions.swWindowControls.swTextBox.ValidationModes.None
        Me.txtMed1.Z_Val_ValidText = Nothing
        Me.txtMed1.ZColumnName = ""
        Me.txtMed1.ZControlId = CType(0, Long)
        Me.txtMed1.ZDataType = "Number"
        Me.txtMed1.ZIsKey = False
        Me.txtMed1.ZNotesMiscKey = False
        Me.txtMed1.ZScreenPartId = CType(0, Long)
        Me.txtMed1.ZTableName = Nothing
        '
        'txtMed5
        '
        Me.txtMed5.EnableSpellChecking = False
        Me.txtMed5.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMed5.Location = New System.Drawing.Point(66, 287)
        Me.txtMed5.MaxLength = 50
        Me.txtMed5.Name = "txtMed5"
        Me.txtMed5.Size = New System.Drawing.Size(328, 38)
        Me.txtMed5.TabIndex = 113
        Me.txtMed5.Z_Val_FieldReference = Nothing
        Me.txtMed5.Z_Val_MaskEdit = ""
        Me.txtMed5.Z_Val_RegExPattern = melralin.Solutions.swWindowControls.swTextBox.RegularExpressionModes.None
        Me.txtMed5.Z_Val_Required = False
        Me.txtMed5.Z_Val_ShowErrorIcon = False
        Me.txtMed5.Z_Val_ValidationMode = melralin.Solutions.swWindowControls.swTextBox.ValidationModes.None
        Me.txtMed5.Z_Val_ValidText = Nothing
        Me.txtMed5.ZColumnName = ""
        Me.txtMed5.ZControlId = CType(0, Long)
        Me.txtMed5.ZDataType = "Number"
        Me.txtMed5.ZIsKey = False
        Me.txtMed5.ZNotesMiscKey = False
        Me.txtMed5.ZScreenPartId = CType(0, Long)
        Me.txtMed5.ZTableName = Nothing
        '
        'txtMed3
        '
        Me.txtMed3.EnableSpellChecking = False
        Me.txtMed3.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMed3.Location = New System.Drawing.Point(66, 196)
        Me.txtMed3.MaxLength = 50
        Me.txtMed3.Name = "txtMed3"
        Me.txtMed3.Size = New System.Drawing.Size(328, 38)
        Me.txtMed3.TabIndex = 114
        Me.txtMed3.Z_Val_FieldReference = Nothing
        Me.txtMed3.Z_Val_MaskEdit = ""
        Me.txtMed3.Z_Val_RegExPattern = melralin.Solutions.swWindowControls.swTextBox.RegularExpressionModes.None
        Me.txtMed3.Z_Val_Required = False
        Me.txtMed3.Z_Val_ShowErrorIcon = False
        Me.txtMed3.Z_Val_ValidationMode = melralin.Solutions.swWindowControls.swTextBox.ValidationModes.None
        Me.txtMed3.Z_Val_ValidText = Nothing
        Me.txtMed3.ZColumnName = ""
        Me.txtMed3.ZControlId = CType(0, Long)
        Me.txtMed3.ZDataType = "Number"
        Me.txtMed3.ZIsKey = False
        Me.txtMed3.ZNotesMiscKey = False
        Me.txtMed3.ZScreenPartId = CType(0, Long)
        Me.txtMed3.ZTableName = Nothing
        '
        'txtMed2
        '
        Me.txtMed2.EnableSpellChecking = False
        Me.txtMed2.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMed2.Location = New System.Drawing.Point(66, 151)
        Me.txtMed2.MaxLength = 50
        Me.txtMed2.Name = "txtMed2"
        Me.txtMed2.Size = New System.Drawing.Size(328, 38)
        Me.txtMed2.TabIndex = 115
        Me.txtMed2.Z_Val_FieldReference = Nothing
        Me.txtMed2.Z_Val_MaskEdit = ""
        Me.txtMed2.Z_Val_RegExPattern = melralin.Solutions.swWindowControls.swTextBox.RegularExpressionModes.None
        Me.txtMed2.Z_Val_Required = False
        Me.txtMed2.Z_Val_ShowErrorIcon = False
        Me.txtMed2.Z_Val_ValidationMode = melralin.Solutions.swWindowControls.swTextBox.ValidationModes.None
        Me.txtMed2.Z_Val_ValidText = Nothing
        Me.txtMed2.ZColumnName = ""
        Me.txtMed2.ZControlId = CType(0, Long)
        Me.txtMed2.ZDataType = "Number"
        Me.txtMed2.ZIsKey = False
        Me.txtMed2.ZNotesMiscKey = False
        Me.txtMed2.ZScreenPartId = CType(0, Long)
        Me.txtMed2.ZTableName = Nothing
        '
        'txtMed4
        '
        Me.txtMed4.EnableSpellChecking = False
        Me.txtMed4.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMed4.Location = New System.Drawing.Point(66, 242)
        Me.txtMed4.MaxLength = 50
        Me.txtMed4.Name = "txtMed4"
        Me.txtMed4.Size = New System.Drawing.Size(328, 38)
        Me.txtMed4.TabIndex = 116
        Me.txtMed4.Z_Val_FieldReference = Nothing
        Me.txtMed4.Z_Val_MaskEdit = ""
        Me.txtMed4.Z_Val_RegExPattern = melralin.Solutions.swWindowControls.swTextBox.RegularExpressionModes.None
        Me.txtMed4.Z_Val_Required = False
        Me.txtMed4.Z_Val_ShowErrorIcon = False
        Me.txtMed4.Z_Val_ValidationMode = melralin.Solutions.swWindowControls.swTextBox.ValidationModes.None
        Me.txtMed4.Z_Val_ValidText = Nothing
        Me.txtMed4.ZColumnName = ""
        Me.txtMed4.ZControlId = CType(0, Long)
        Me.txtMed4.ZDataType = "Number"
        Me.txtMed4.ZIsKey = False
        Me.txtMed4.ZNotesMiscKey = False
        Me.txtMed4.ZScreenPartId = CType(0, Long)
        Me.txtMed4.ZTableName = Nothing
        '
        'txtReaction4
        '
        Me.txtReaction4.EnableSpellChecking = False
        Me.txtReaction4.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtReaction4.Location = New System.Drawing.Point(615, 243)
        Me.txtReaction4.MaxLength = 50
        Me.txtReaction4.Name = "txtReaction4"
        Me.txtReaction4.Size = New System.Drawing.Size(328, 38)
        Me.txtReaction4.TabIndex = 121
        Me.txtReaction4.Z_Val_FieldReference = Nothing
        Me.txtReaction4.Z_Val_MaskEdit = ""
        Me.txtReaction4.Z_Val_RegExPattern = melralin.Solutions.swWindowControls.swTextBox.RegularExpressionModes.None
        Me.txtReaction4.Z_Val_Required = False
        Me.txtReaction4.Z_Val_ShowErrorIcon = False
        Me.txtReaction4.Z_Val_ValidationMode = melralin.Solutions.swWindowControls.swTextBox.ValidationModes.None
        Me.txtReaction4.Z_Val_ValidText = Nothing
        Me.txtReaction4.ZColumnName = ""
        Me.txtReaction4.ZControlId = CType(0, Long)
        Me.txtReaction4.ZDataType = "Number"
        Me.txtReaction4.ZIsKey = False
        Me.txtReaction4.ZNotesMiscKey = False
        Me.txtReaction4.ZScreenPartId = CType(0, Long)
        Me.txtReaction4.ZTableName = Nothing
        '
        'txtReaction2
        '
        Me.txtReaction2.EnableSpellChecking = False
        Me.txtReaction2.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtReaction2.Location = New System.Drawing.Point(615, 152)
        Me.txtReaction2.MaxLength = 50
        Me.txtReaction2.Name = "txtReaction2"
        Me.txtReaction2.Size = New System.Drawing.Size(328, 38)
        Me.txtReaction2.TabIndex = 120
        Me.txtReaction2.Z_Val_FieldReference = Nothing
        Me.txtReaction2.Z_Val_MaskEdit = ""
        Me.txtReaction2.Z_Val_RegExPattern = melralin.Solutions.swWindowControls.swTextBox.RegularExpressionModes.None
        Me.txtReaction2.Z_Val_Required = False
        Me.txtReaction2.Z_Val_ShowErrorIcon = False
        Me.txtReaction2.Z_Val_ValidationMode = melralin.Solutions.swWindowControls.swTextBox.ValidationModes.None
        Me.txtReaction2.Z_Val_ValidText = Nothing
        Me.txtReaction2.ZColumnName = ""
        Me.txtReaction2.ZControlId = CType(0, Long)
        Me.txtReaction2.ZDataType = "Number"
        Me.txtReaction2.ZIsKey = False
        Me.txtReaction2.ZNotesMiscKey = False
        Me.txtReaction2.ZScreenPartId = CType(0, Long)
        Me.txtReaction2.ZTableName = Nothing
        '
        'txtReaction3
        '
        Me.txtReaction3.EnableSpellChecking = False
        Me.txtReaction3.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtReaction3.Location = New System.Drawing.Point(615, 197)
        Me.txtReaction3.MaxLength = 50
        Me.txtReaction3.Name = "txtReaction3"
        Me.txtReaction3.Size = New System.Drawing.Size(328, 38)
        Me.txtReaction3.TabIndex = 119
        Me.txtReaction3.Z_Val_FieldReference = Nothing
        Me.txtReaction3.Z_Val_MaskEdit = ""
        Me.txtReaction3.Z_Val_RegExPattern = melralin.Solutions.swWindowControls.swTextBox.RegularExpressionModes.None
        Me.txtReaction3.Z_Val_Required = False
        Me.txtReaction3.Z_Val_ShowErrorIcon = False
        Me.txtReaction3.Z_Val_ValidationMode = melralin.Solutions.swWindowControls.swTextBox.ValidationModes.None
        Me.txtReaction3.Z_Val_ValidText = Nothing
        Me.txtReaction3.ZColumnName = ""
        Me.txtReaction3.ZControlId = CType(0, Long)
        Me.txtReaction3.ZDataType = "Number"
        Me.txtReaction3.ZIsKey = False
        Me.txtReaction3.ZNotesMiscKey = False
        Me.txtReaction3.ZScreenPartId = CType(0, Long)
        Me.txtReaction3.ZTableName = Nothing
        '
        'txtReaction5
        '
        Me.txtReaction5.EnableSpellChecking = False
        Me.txtReaction5.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtReaction5.Location = New System.Drawing.Point(615, 288)
        Me.txtReaction5.MaxLength = 50
        Me.txtReaction5.Name = "txtReaction5"
        Me.txtReaction5.Size = New System.Drawing.Size(328, 38)
        Me.txtReaction5.TabIndex = 118
        Me.txtReaction5.Z_Val_FieldReference = Nothing
        Me.txtReaction5.Z_Val_MaskEdit = ""
        Me.txtReaction5.Z_Val_RegExPattern = melralin.Solutions.swWindowControls.swTextBox.RegularExpressionModes.None
        Me.txtReaction5.Z_Val_Required = False
        Me.txtReaction5.Z_Val_ShowErrorIcon = False
        Me.txtReaction5.Z_Val_ValidationMode = melralin.Solutions.swWindowControls.swTextBox.ValidationModes.None
        Me.txtReaction5.Z_Val_ValidText = Nothing
        Me.txtReaction5.ZColumnName = ""
        Me.txtReaction5.ZControlId = CType(0, Long)
        Me.txtReaction5.ZDataType = "Number"
        Me.txtReaction5.ZIsKey = False
        Me.txtReaction5.ZNotesMiscKey = False
        Me.txtReaction5.ZScreenPartId = CType(0, Long)
        Me.txtReaction5.ZTableName = Nothing
        '
        'txtReaction1
        '
        Me.txtReaction1.EnableSpellChecking = False
        Me.txtReaction1.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtReaction1.Location = New System.Drawing.Point(615, 106)
        Me.txtReaction1.MaxLength = 50
        Me.txtReaction1.Name = "txtReaction1"
        Me.txtReaction1.Size = New System.Drawing.Size(328, 38)
        Me.txtReaction1.TabIndex = 117
        Me.txtReaction1.Z_Val_FieldReference = Nothing
        Me.txtReaction1.Z_Val_MaskEdit = ""
        Me.txtReaction1.Z_Val_RegExPattern = melralin.Solutions.swWindowControls.swTextBox.RegularExpressionModes.None
        Me.txtReaction1.Z_Val_Required = False
        Me.txtReaction1.Z_Val_ShowErrorIcon = False
        Me.txtReaction1.Z_Val_ValidationMode = melralin.Solutions.swWindowControls.swTextBox.ValidationModes.None
        Me.txtReaction1.Z_Val_ValidText = Nothing
        Me.txtReaction1.ZColumnName = ""
        Me.txtReaction1.ZControlId = CType(0, Long)
        Me.txtReaction1.ZDataType = "Number"
        Me.txtReaction1.ZIsKey = False
        Me.txtReaction1.ZNotesMiscKey = False
        Me.txtReaction1.ZScreenPartId = CType(0, Long)
        Me.txtReaction1.ZTableName = Nothing
        '
        'fgMedication
        '
        Me.fgMedication.AllowEditing = False
        Me.fgMedication.ColumnInfo = "1,0,0,0,0,170,Columns:0{Name:""Medication"";Caption:""Medication"";}" & Global.Microsoft.VisualBasic.ChrW(9)
        Me.fgMedication.ExtendLastCol = True
        Me.fgMedication.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fgMedication.Location = New System.Drawing.Point(66, 107)
        Me.fgMedication.Name = "fgMedication"
        Me.fgMedication.Rows.Count = 1
        Me.fgMedication.Rows.DefaultSize = 34
        Me.fgMedication.Size = New System.Drawing.Size(328, 180)
        Me.fgMedication.StyleInfo = resources.GetString("fgMedication.StyleInfo")
        Me.fgMedication.TabIndex = 122
        Me.fgMedication.Visible = False
        '
        'fgReaction
        '
        Me.fgReaction.AllowEditing = False
        Me.fgReaction.ColumnInfo = "1,0,0,0,0,170,Columns:0{Name:""Reaction"";Caption:""Reaction"";}" & Global.Microsoft.VisualBasic.ChrW(9)
        Me.fgReaction.ExtendLastCol = True
        Me.fgReaction.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fgReaction.Location = New System.Drawing.Point(615, 145)
        Me.fgReaction.Name = "fgReaction"
        Me.fgReaction.Rows.Count = 1
        Me.fgReaction.Rows.DefaultSize = 34
        Me.fgReaction.Size = New System.Drawing.Size(328, 180)
        Me.fgReaction.StyleInfo = resources.GetString("fgReaction.StyleInfo")
        Me.fgReaction.TabIndex = 123
        Me.fgReaction.Visible = False
        '
        'KioskAllergy
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 18.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1024, 610)
        Me.Controls.Add(Me.fgMedication)
        Me.Controls.Add(Me.fgReaction)
        Me.Controls.Add(Me.txtReaction4)
        Me.Controls.Add(Me.txtReaction2)
        Me.Controls.Add(Me.txtReaction3)
        Me.Controls.Add(Me.txtReaction5)
        Me.Controls.Add(Me.txtReaction1)
        Me.Controls.Add(Me.txtMed4)
        Me.Controls.Add(Me.txtMed2)
        Me.Controls.Add(Me.txtMed3)
        Me.Controls.Add(Me.txtMed5)
        Me.Controls.Add(Me.txtMed1)
        Me.Controls.Add(Me.cmbReaction5)
        Me.Controls.Add(Me.cmbReaction4)
        Me.Controls.Add(Me.cmbReaction3)
        Me.Controls.Add(Me.cmbReaction2)
        Me.Controls.Add(Me.cmbMedication5)
        Me.Controls.Add(Me.cmbMedication4)
        Me.Controls.Add(Me.cmbMedication3)
        Me.Controls.Add(Me.cmbMedication2)
        Me.Controls.Add(Me.lblInstructions)
        Me.Controls.Add(Me.SwLabel1)
        Me.Controls.Add(Me.cmbReaction1)
        Me.Controls.Add(Me.SwLabel9)
        Me.Controls.Add(Me.cmbMedication1)
        Me.Name = "KioskAllergy"
        Me.Text = "KioskAllergy"
        Me.Controls.SetChildIndex(Me.cmbMedication1, 0)
        Me.Controls.SetChildIndex(Me.SwLabel9, 0)
        Me.Controls.SetChildIndex(Me.cmbReaction1, 0)
        Me.Controls.SetChildIndex(Me.SwLabel1, 0)
        Me.Controls.SetChildIndex(Me.lblInstructions, 0)
        Me.Controls.SetChildIndex(Me.cmbMedication2, 0)
        Me.Controls.SetChildIndex(Me.cmbMedication3, 0)
        Me.Controls.SetChildIndex(Me.cmbMedication4, 0)
        Me.Controls.SetChildIndex(Me.cmbMedication5, 0)
        Me.Controls.SetChildIndex(Me.cmbReaction2, 0)
        Me.Controls.SetChildIndex(Me.cmbReaction3, 0)
        Me.Controls.SetChildIndex(Me.cmbReaction4, 0)
        Me.Controls.SetChildIndex(Me.cmbReaction5, 0)
        Me.Controls.SetChildIndex(Me.txtMed1, 0)
        Me.Controls.SetChildIndex(Me.txtMed5, 0)
        Me.Controls.SetChildIndex(Me.txtMed3, 0)
        Me.Controls.SetChildIndex(Me.txtMed2, 0)
        Me.Controls.SetChildIndex(Me.txtMed4, 0)
        Me.Controls.SetChildIndex(Me.txtReaction1, 0)
        Me.Controls.SetChildIndex(Me.txtReaction5, 0)
        Me.Controls.SetChildIndex(Me.txtReaction3, 0)
        Me.Controls.SetChildIndex(Me.txtReaction2, 0)
        Me.Controls.SetChildIndex(Me.txtReaction4, 0)
        Me.Controls.SetChildIndex(Me.fgReaction, 0)
        Me.Controls.SetChildIndex(Me.fgMedication, 0)
        CType(Me.myDataset, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fgMedication, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fgReaction, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents SwLabel9 As Solutions.swWindowControls.swLabel
    Friend WithEvents cmbMedication1 As Solutions.swWindowControls.swComboBox
    Friend WithEvents SwLabel1 As Solutions.swWindowControls.swLabel
    Friend WithEvents cmbReaction1 As Solutions.swWindowControls.swComboBox
    Friend WithEvents lblInstructions As Solutions.swWindowControls.swLabel
    Friend WithEvents cmbMedication2 As Solutions.swWindowControls.swComboBox
    Friend WithEvents cmbMedication3 As Solutions.swWindowControls.swComboBox
    Friend WithEvents cmbMedication4 As Solutions.swWindowControls.swComboBox
    Friend WithEvents cmbMedication5 As Solutions.swWindowControls.swComboBox
    Friend WithEvents cmbReaction2 As Solutions.swWindowControls.swComboBox
    Friend WithEvents cmbReaction3 As Solutions.swWindowControls.swComboBox
    Friend WithEvents cmbReaction4 As Solutions.swWindowControls.swComboBox
    Friend WithEvents cmbReaction5 As Solutions.swWindowControls.swComboBox
    Friend WithEvents txtMed1 As Solutions.swWindowControls.swTextBox
    Friend WithEvents txtMed5 As Solutions.swWindowControls.swTextBox
    Friend WithEvents txtMed3 As Solutions.swWindowControls.swTextBox
    Friend WithEvents txtMed2 As Solutions.swWindowControls.swTextBox
    Friend WithEvents txtMed4 As Solutions.swWindowControls.swTextBox
    Friend WithEvents txtReaction4 As Solutions.swWindowControls.swTextBox
    Friend WithEvents txtReaction2 As Solutions.swWindowControls.swTextBox
    Friend WithEvents txtReaction3 As Solutions.swWindowControls.swTextBox
    Friend WithEvents txtReaction5 As Solutions.swWindowControls.swTextBox
    Friend WithEvents txtReaction1 As Solutions.swWindowControls.swTextBox
    Friend WithEvents fgMedication As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents fgReaction As C1.Win.C1FlexGrid.C1FlexGrid
End Class
End Namespace
