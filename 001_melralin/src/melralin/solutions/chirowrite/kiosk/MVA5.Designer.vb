Option Strict Off
Option Explicit On

Imports melralin.solutions.swWindowControls

Namespace melralin.solutions.chirowrite.kiosk
    Partial Class MVA5
        Inherits Melralin.Solutions.swfrmWfStandard.swfrmWfStandard
#Region " Windows Form Designer generated code "

        'Form overrides dispose to clean up the component list.
        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then
                If Not (components Is Nothing) Then
                    components.Dispose()
                End If
            End If
            MyBase.Dispose(disposing)
        End Sub

        Friend WithEvents SwRadioButton7 As swRadioButton
        Friend WithEvents SwRadioButton6 As swRadioButton
        Friend WithEvents SwRadioButton5 As swRadioButton
        Friend WithEvents SwLabel11 As swLabel

        Friend WithEvents SwPanel1 As swPanel
        Friend WithEvents SwLabel5 As swLabel

        Friend WithEvents SwRadioButton18 As swRadioButton
        Friend WithEvents SwRadioButton19 As swRadioButton

        Friend WithEvents SwLabel17 As swLabel

        Friend WithEvents SwLabel8 As swLabel
        Friend WithEvents SwLabel7 As swLabel

        Friend WithEvents SwLabel6 As swLabel
        Friend WithEvents SwRadioButton20 As swRadioButton
        Friend WithEvents cmbOtherTransport As swComboBox
        Friend WithEvents rbMedCareNo As swRadioButton
        Friend WithEvents rbMedCareYes As swRadioButton
        Friend WithEvents pnlWhen As swPanel
        Friend WithEvents pnlTransport As swPanel
        Friend WithEvents pnlWentTo As swPanel
        Friend WithEvents pnlAdmitHosp As swPanel
        Friend WithEvents rbAdmittedHospNo As swRadioButton
        Friend WithEvents rbAdmittedHospYes As swRadioButton
        Friend WithEvents txtDaysAdmitted As swTextBox
        Friend WithEvents rbHospital As swRadioButton
        Friend WithEvents rbFamDoc As swRadioButton
        Friend WithEvents rbOrtho As swRadioButton
        Friend WithEvents rbChiro As swRadioButton
        Friend WithEvents rbNeuro As swRadioButton
        Friend WithEvents txtDaysLater As swTextBox
        Friend WithEvents rbDaysLater As swRadioButton
        'Required by the Windows Form Designer
        Private components As System.ComponentModel.IContainer

        'NOTE: The following procedure is required by the Windows Form Designer
        'It can be modified using the Windows Form Designer.
        'Do not modify it using the code editor.
        <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
            Me.pnlWhen = New melralin.solutions.swWindowControls.swPanel
            Me.txtDaysLater = New melralin.solutions.swWindowControls.swTextBox
            Me.rbDaysLater = New melralin.solutions.swWindowControls.swRadioButton
            Me.SwRadioButton7 = New melralin.solutions.swWindowControls.swRadioButton
            Me.SwRadioButton6 = New melralin.solutions.swWindowControls.swRadioButton
            Me.SwRadioButton5 = New melralin.solutions.swWindowControls.swRadioButton
            Me.SwLabel11 = New melralin.solutions.swWindowControls.swLabel
            Me.SwPanel1 = New melralin.solutions.swWindowControls.swPanel
            Me.rbMedCareNo = New melralin.solutions.swWindowControls.swRadioButton
            Me.rbMedCareYes = New melralin.solutions.swWindowControls.swRadioButton
            Me.SwLabel5 = New melralin.solutions.swWindowControls.swLabel
            Me.pnlTransport = New melralin.solutions.swWindowControls.swPanel
            Me.cmbOtherTransport = New melralin.solutions.swWindowControls.swComboBox
            Me.SwRadioButton20 = New melralin.solutions.swWindowControls.swRadioButton
            Me.SwRadioButton18 = New melralin.solutions.swWindowControls.swRadioButton
            Me.SwRadioButton19 = New melralin.solutions.swWindowControls.swRadioButton
            Me.pnlWentTo = New melralin.solutions.swWindowControls.swPanel
            Me.rbHospital = New melralin.solutions.swWindowControls.swRadioButton
            Me.rbFamDoc = New melralin.solutions.swWindowControls.swRadioButton
            Me.rbOrtho = New melralin.solutions.swWindowControls.swRadioButton
            Me.rbChiro = New melralin.solutions.swWindowControls.swRadioButton
            Me.rbNeuro = New melralin.solutions.swWindowControls.swRadioButton
            Me.SwLabel17 = New melralin.solutions.swWindowControls.swLabel
            Me.pnlAdmitHosp = New melralin.solutions.swWindowControls.swPanel
            Me.rbAdmittedHospNo = New melralin.solutions.swWindowControls.swRadioButton
            Me.rbAdmittedHospYes = New melralin.solutions.swWindowControls.swRadioButton
            Me.SwLabel7 = New melralin.solutions.swWindowControls.swLabel
            Me.txtDaysAdmitted = New melralin.solutions.swWindowControls.swTextBox
            Me.SwLabel8 = New melralin.solutions.swWindowControls.swLabel
            Me.SwLabel6 = New melralin.solutions.swWindowControls.swLabel
            CType(Me.myDataset, System.ComponentModel.ISupportInitialize).BeginInit()
            Me.pnlWhen.SuspendLayout()
            Me.SwPanel1.SuspendLayout()
            Me.pnlTransport.SuspendLayout()
            Me.pnlWentTo.SuspendLayout()
            Me.pnlAdmitHosp.SuspendLayout()
            Me.SuspendLayout()
            '
            'pnlWhen
            '
            Me.pnlWhen.BackColor = System.Drawing.Color.Transparent
            Me.pnlWhen.Controls.Add(Me.txtDaysLater)
            Me.pnlWhen.Controls.Add(Me.rbDaysLater)
            Me.pnlWhen.Controls.Add(Me.SwRadioButton7)
            Me.pnlWhen.Controls.Add(Me.SwRadioButton6)
            Me.pnlWhen.Controls.Add(Me.SwRadioButton5)
            Me.pnlWhen.Enabled = False
            Me.pnlWhen.Location = New System.Drawing.Point(144, 192)
            Me.pnlWhen.Name = "pnlWhen"
            Me.pnlWhen.Size = New System.Drawing.Size(528, 96)
            Me.pnlWhen.TabIndex = 64
            Me.pnlWhen.ZPanelType = melralin.solutions.swWindowControls.swPanel.PanelTypes.SubForm
            '
            'txtDaysLater
            '
            Me.txtDaysLater.Enabled = False
            Me.txtDaysLater.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.txtDaysLater.Location = New System.Drawing.Point(144, 56)
            Me.txtDaysLater.MaxLength = 200
            Me.txtDaysLater.Name = "txtDaysLater"
            Me.txtDaysLater.Size = New System.Drawing.Size(92, 38)
            Me.txtDaysLater.TabIndex = 87
            Me.txtDaysLater.Text = ""
            Me.txtDaysLater.Z_Val_FieldReference = Nothing
            Me.txtDaysLater.Z_Val_MaskEdit = ""
            Me.txtDaysLater.Z_Val_RegExPattern = melralin.solutions.swWindowControls.swTextBox.RegularExpressionModes.NONE
            Me.txtDaysLater.Z_Val_Required = False
            Me.txtDaysLater.Z_Val_ShowErrorIcon = False
            Me.txtDaysLater.Z_Val_ValidationMode = melralin.solutions.swWindowControls.swTextBox.ValidationModes.NONE
            Me.txtDaysLater.Z_Val_ValidText = Nothing
            Me.txtDaysLater.ZColumnName = "ai_time_scare_numb"
            Me.txtDaysLater.ZControlId = 0
            Me.txtDaysLater.ZDataType = "Number"
            Me.txtDaysLater.ZIsKey = False
            Me.txtDaysLater.ZNotesMiscKey = False
            Me.txtDaysLater.ZScreenPartId = 0
            Me.txtDaysLater.ZTableName = Nothing
            '
            'rbDaysLater
            '
            Me.rbDaysLater.Appearance = System.Windows.Forms.Appearance.Button
            Me.rbDaysLater.BackColor = System.Drawing.Color.WhiteSmoke
            Me.rbDaysLater.Location = New System.Drawing.Point(0, 56)
            Me.rbDaysLater.Name = "rbDaysLater"
            Me.rbDaysLater.Size = New System.Drawing.Size(112, 40)
            Me.rbDaysLater.TabIndex = 15
            Me.rbDaysLater.Text = "Days later"
            Me.rbDaysLater.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
            Me.rbDaysLater.ZCheckedColor = melralin.solutions.swWindowControls.swRadioButton.CheckedColorEnum.BackColor
            Me.rbDaysLater.ZColumnName = "ai_time_care"
            Me.rbDaysLater.ZControlId = 0
            Me.rbDaysLater.ZDatabaseValue = Nothing
            Me.rbDaysLater.ZFamily = melralin.solutions.swWindowControls.swRadioButton.Families.Family1
            Me.rbDaysLater.ZIsKey = False
            Me.rbDaysLater.ZSaveValue = Nothing
            Me.rbDaysLater.ZTableName = Nothing
            '
            'SwRadioButton7
            '
            Me.SwRadioButton7.Appearance = System.Windows.Forms.Appearance.Button
            Me.SwRadioButton7.BackColor = System.Drawing.Color.WhiteSmoke
            Me.SwRadioButton7.Location = New System.Drawing.Point(144, 0)
            Me.SwRadioButton7.Name = "SwRadioButton7"
            Me.SwRadioButton7.Size = New System.Drawing.Size(112, 40)
            Me.SwRadioButton7.TabIndex = 14
            Me.SwRadioButton7.Text = "Later that day"
            Me.SwRadioButton7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
            Me.SwRadioButton7.ZCheckedColor = melralin.solutions.swWindowControls.swRadioButton.CheckedColorEnum.BackColor
            Me.SwRadioButton7.ZColumnName = "ai_time_care"
            Me.SwRadioButton7.ZControlId = 0
            Me.SwRadioButton7.ZDatabaseValue = Nothing
            Me.SwRadioButton7.ZFamily = melralin.solutions.swWindowControls.swRadioButton.Families.Family1
            Me.SwRadioButton7.ZIsKey = False
            Me.SwRadioButton7.ZSaveValue = Nothing
            Me.SwRadioButton7.ZTableName = Nothing
            '
            'SwRadioButton6
            '
            Me.SwRadioButton6.Appearance = System.Windows.Forms.Appearance.Button
            Me.SwRadioButton6.BackColor = System.Drawing.Color.WhiteSmoke
            Me.SwRadioButton6.Location = New System.Drawing.Point(288, 0)
            Me.SwRadioButton6.Name = "SwRadioButton6"
            Me.SwRadioButton6.Size = New System.Drawing.Size(112, 40)
            Me.SwRadioButton6.TabIndex = 13
            Me.SwRadioButton6.Text = "Next day"
            Me.SwRadioButton6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
            Me.SwRadioButton6.ZCheckedColor = melralin.solutions.swWindowControls.swRadioButton.CheckedColorEnum.BackColor
            Me.SwRadioButton6.ZColumnName = "ai_time_care"
            Me.SwRadioButton6.ZControlId = 0
            Me.SwRadioButton6.ZDatabaseValue = Nothing
            Me.SwRadioButton6.ZFamily = melralin.solutions.swWindowControls.swRadioButton.Families.Family2
            Me.SwRadioButton6.ZIsKey = False
            Me.SwRadioButton6.ZSaveValue = Nothing
            Me.SwRadioButton6.ZTableName = Nothing
            '
            'SwRadioButton5
            '
            Me.SwRadioButton5.Appearance = System.Windows.Forms.Appearance.Button
            Me.SwRadioButton5.BackColor = System.Drawing.Color.WhiteSmoke
            Me.SwRadioButton5.Location = New System.Drawing.Point(0, 0)
            Me.SwRadioButton5.Name = "SwRadioButton5"
            Me.SwRadioButton5.Size = New System.Drawing.Size(112, 40)
            Me.SwRadioButton5.TabIndex = 12
            Me.SwRadioButton5.Text = "At time of accident"
            Me.SwRadioButton5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
            Me.SwRadioButton5.ZCheckedColor = melralin.solutions.swWindowControls.swRadioButton.CheckedColorEnum.BackColor
            Me.SwRadioButton5.ZColumnName = "ai_time_care"
            Me.SwRadioButton5.ZControlId = 0
            Me.SwRadioButton5.ZDatabaseValue = Nothing
            Me.SwRadioButton5.ZFamily = melralin.solutions.swWindowControls.swRadioButton.Families.Family1
            Me.SwRadioButton5.ZIsKey = False
            Me.SwRadioButton5.ZSaveValue = Nothing
            Me.SwRadioButton5.ZTableName = Nothing
            '
            'SwLabel11
            '
            Me.SwLabel11.BackColor = System.Drawing.Color.Transparent
            Me.SwLabel11.Location = New System.Drawing.Point(16, 192)
            Me.SwLabel11.Name = "SwLabel11"
            Me.SwLabel11.Size = New System.Drawing.Size(104, 32)
            Me.SwLabel11.TabIndex = 63
            Me.SwLabel11.Text = "When did you receive care?:"
            Me.SwLabel11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
            '
            'SwPanel1
            '
            Me.SwPanel1.BackColor = System.Drawing.Color.Transparent
            Me.SwPanel1.Controls.Add(Me.rbMedCareNo)
            Me.SwPanel1.Controls.Add(Me.rbMedCareYes)
            Me.SwPanel1.Location = New System.Drawing.Point(144, 128)
            Me.SwPanel1.Name = "SwPanel1"
            Me.SwPanel1.Size = New System.Drawing.Size(384, 40)
            Me.SwPanel1.TabIndex = 62
            Me.SwPanel1.ZPanelType = melralin.solutions.swWindowControls.swPanel.PanelTypes.SubForm
            '
            'rbMedCareNo
            '
            Me.rbMedCareNo.Appearance = System.Windows.Forms.Appearance.Button
            Me.rbMedCareNo.BackColor = System.Drawing.Color.WhiteSmoke
            Me.rbMedCareNo.Location = New System.Drawing.Point(0, 0)
            Me.rbMedCareNo.Name = "rbMedCareNo"
            Me.rbMedCareNo.Size = New System.Drawing.Size(112, 40)
            Me.rbMedCareNo.TabIndex = 13
            Me.rbMedCareNo.Text = "No"
            Me.rbMedCareNo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
            Me.rbMedCareNo.ZCheckedColor = melralin.solutions.swWindowControls.swRadioButton.CheckedColorEnum.BackColor
            Me.rbMedCareNo.ZColumnName = "ai_med_care"
            Me.rbMedCareNo.ZControlId = 0
            Me.rbMedCareNo.ZDatabaseValue = Nothing
            Me.rbMedCareNo.ZFamily = melralin.solutions.swWindowControls.swRadioButton.Families.Family1
            Me.rbMedCareNo.ZIsKey = False
            Me.rbMedCareNo.ZSaveValue = Nothing
            Me.rbMedCareNo.ZTableName = Nothing
            '
            'rbMedCareYes
            '
            Me.rbMedCareYes.Appearance = System.Windows.Forms.Appearance.Button
            Me.rbMedCareYes.BackColor = System.Drawing.Color.WhiteSmoke
            Me.rbMedCareYes.Location = New System.Drawing.Point(144, 0)
            Me.rbMedCareYes.Name = "rbMedCareYes"
            Me.rbMedCareYes.Size = New System.Drawing.Size(112, 40)
            Me.rbMedCareYes.TabIndex = 11
            Me.rbMedCareYes.Text = "Yes"
            Me.rbMedCareYes.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
            Me.rbMedCareYes.ZCheckedColor = melralin.solutions.swWindowControls.swRadioButton.CheckedColorEnum.BackColor
            Me.rbMedCareYes.ZColumnName = "ai_med_care"
            Me.rbMedCareYes.ZControlId = 0
            Me.rbMedCareYes.ZDatabaseValue = Nothing
            Me.rbMedCareYes.ZFamily = melralin.solutions.swWindowControls.swRadioButton.Families.Family2
            Me.rbMedCareYes.ZIsKey = False
            Me.rbMedCareYes.ZSaveValue = Nothing
            Me.rbMedCareYes.ZTableName = Nothing
            '
            'SwLabel5
            '
            Me.SwLabel5.BackColor = System.Drawing.Color.Transparent
            Me.SwLabel5.Location = New System.Drawing.Point(16, 128)
            Me.SwLabel5.Name = "SwLabel5"
            Me.SwLabel5.Size = New System.Drawing.Size(120, 32)
            Me.SwLabel5.TabIndex = 61
            Me.SwLabel5.Text = "Did you receive medical care?:"
            Me.SwLabel5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
            '
            'pnlTransport
            '
            Me.pnlTransport.BackColor = System.Drawing.Color.Transparent
            Me.pnlTransport.Controls.Add(Me.cmbOtherTransport)
            Me.pnlTransport.Controls.Add(Me.SwRadioButton20)
            Me.pnlTransport.Controls.Add(Me.SwRadioButton18)
            Me.pnlTransport.Controls.Add(Me.SwRadioButton19)
            Me.pnlTransport.Enabled = False
            Me.pnlTransport.Location = New System.Drawing.Point(144, 312)
            Me.pnlTransport.Name = "pnlTransport"
            Me.pnlTransport.Size = New System.Drawing.Size(800, 40)
            Me.pnlTransport.TabIndex = 95
            Me.pnlTransport.ZPanelType = melralin.solutions.swWindowControls.swPanel.PanelTypes.SubForm
            '
            'cmbOtherTransport
            '
            Me.cmbOtherTransport.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
            Me.cmbOtherTransport.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.cmbOtherTransport.Location = New System.Drawing.Point(432, 4)
            Me.cmbOtherTransport.Name = "cmbOtherTransport"
            Me.cmbOtherTransport.Size = New System.Drawing.Size(368, 33)
            Me.cmbOtherTransport.TabIndex = 89
            Me.cmbOtherTransport.ZColumnName = ""
            Me.cmbOtherTransport.ZComboBoxId = -12
            Me.cmbOtherTransport.ZControlId = 0
            Me.cmbOtherTransport.ZDataType = Nothing
            Me.cmbOtherTransport.ZIsKey = False
            Me.cmbOtherTransport.ZTableName = Nothing
            '
            'SwRadioButton20
            '
            Me.SwRadioButton20.Appearance = System.Windows.Forms.Appearance.Button
            Me.SwRadioButton20.BackColor = System.Drawing.Color.WhiteSmoke
            Me.SwRadioButton20.Location = New System.Drawing.Point(288, 0)
            Me.SwRadioButton20.Name = "SwRadioButton20"
            Me.SwRadioButton20.Size = New System.Drawing.Size(112, 40)
            Me.SwRadioButton20.TabIndex = 88
            Me.SwRadioButton20.Text = "Other"
            Me.SwRadioButton20.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
            Me.SwRadioButton20.ZCheckedColor = melralin.solutions.swWindowControls.swRadioButton.CheckedColorEnum.BackColor
            Me.SwRadioButton20.ZColumnName = "ai_trans"
            Me.SwRadioButton20.ZControlId = 0
            Me.SwRadioButton20.ZDatabaseValue = Nothing
            Me.SwRadioButton20.ZFamily = melralin.solutions.swWindowControls.swRadioButton.Families.Family1
            Me.SwRadioButton20.ZIsKey = False
            Me.SwRadioButton20.ZSaveValue = Nothing
            Me.SwRadioButton20.ZTableName = Nothing
            '
            'SwRadioButton18
            '
            Me.SwRadioButton18.Appearance = System.Windows.Forms.Appearance.Button
            Me.SwRadioButton18.BackColor = System.Drawing.Color.WhiteSmoke
            Me.SwRadioButton18.Location = New System.Drawing.Point(144, 0)
            Me.SwRadioButton18.Name = "SwRadioButton18"
            Me.SwRadioButton18.Size = New System.Drawing.Size(112, 40)
            Me.SwRadioButton18.TabIndex = 13
            Me.SwRadioButton18.Text = "Ambulance"
            Me.SwRadioButton18.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
            Me.SwRadioButton18.ZCheckedColor = melralin.solutions.swWindowControls.swRadioButton.CheckedColorEnum.BackColor
            Me.SwRadioButton18.ZColumnName = "ai_trans"
            Me.SwRadioButton18.ZControlId = 0
            Me.SwRadioButton18.ZDatabaseValue = Nothing
            Me.SwRadioButton18.ZFamily = melralin.solutions.swWindowControls.swRadioButton.Families.Family1
            Me.SwRadioButton18.ZIsKey = False
            Me.SwRadioButton18.ZSaveValue = Nothing
            Me.SwRadioButton18.ZTableName = Nothing
            '
            'SwRadioButton19
            '
            Me.SwRadioButton19.Appearance = System.Windows.Forms.Appearance.Button
            Me.SwRadioButton19.BackColor = System.Drawing.Color.WhiteSmoke
            Me.SwRadioButton19.Location = New System.Drawing.Point(0, 0)
            Me.SwRadioButton19.Name = "SwRadioButton19"
            Me.SwRadioButton19.Size = New System.Drawing.Size(112, 40)
            Me.SwRadioButton19.TabIndex = 11
            Me.SwRadioButton19.Text = "Drove self"
            Me.SwRadioButton19.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
            Me.SwRadioButton19.ZCheckedColor = melralin.solutions.swWindowControls.swRadioButton.CheckedColorEnum.BackColor
            Me.SwRadioButton19.ZColumnName = "ai_trans"
            Me.SwRadioButton19.ZControlId = 0
            Me.SwRadioButton19.ZDatabaseValue = Nothing
            Me.SwRadioButton19.ZFamily = melralin.solutions.swWindowControls.swRadioButton.Families.Family2
            Me.SwRadioButton19.ZIsKey = False
            Me.SwRadioButton19.ZSaveValue = Nothing
            Me.SwRadioButton19.ZTableName = Nothing
            '
            'pnlWentTo
            '
            Me.pnlWentTo.BackColor = System.Drawing.Color.Transparent
            Me.pnlWentTo.Controls.Add(Me.rbHospital)
            Me.pnlWentTo.Controls.Add(Me.rbFamDoc)
            Me.pnlWentTo.Controls.Add(Me.rbOrtho)
            Me.pnlWentTo.Controls.Add(Me.rbChiro)
            Me.pnlWentTo.Controls.Add(Me.rbNeuro)
            Me.pnlWentTo.Enabled = False
            Me.pnlWentTo.Location = New System.Drawing.Point(144, 376)
            Me.pnlWentTo.Name = "pnlWentTo"
            Me.pnlWentTo.Size = New System.Drawing.Size(720, 40)
            Me.pnlWentTo.TabIndex = 94
            Me.pnlWentTo.ZPanelType = melralin.solutions.swWindowControls.swPanel.PanelTypes.SubForm
            '
            'rbHospital
            '
            Me.rbHospital.Appearance = System.Windows.Forms.Appearance.Button
            Me.rbHospital.BackColor = System.Drawing.Color.WhiteSmoke
            Me.rbHospital.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.rbHospital.Location = New System.Drawing.Point(144, 0)
            Me.rbHospital.Name = "rbHospital"
            Me.rbHospital.Size = New System.Drawing.Size(112, 40)
            Me.rbHospital.TabIndex = 80
            Me.rbHospital.Text = "Hospital ER"
            Me.rbHospital.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
            Me.rbHospital.ZCheckedColor = melralin.solutions.swWindowControls.swRadioButton.CheckedColorEnum.BackColor
            Me.rbHospital.ZColumnName = "ai_went_to"
            Me.rbHospital.ZControlId = 0
            Me.rbHospital.ZDatabaseValue = Nothing
            Me.rbHospital.ZFamily = melralin.solutions.swWindowControls.swRadioButton.Families.Family1
            Me.rbHospital.ZIsKey = False
            Me.rbHospital.ZSaveValue = "hospital ER"
            Me.rbHospital.ZTableName = Nothing
            '
            'rbFamDoc
            '
            Me.rbFamDoc.Appearance = System.Windows.Forms.Appearance.Button
            Me.rbFamDoc.BackColor = System.Drawing.Color.WhiteSmoke
            Me.rbFamDoc.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.rbFamDoc.Location = New System.Drawing.Point(576, 0)
            Me.rbFamDoc.Name = "rbFamDoc"
            Me.rbFamDoc.Size = New System.Drawing.Size(112, 40)
            Me.rbFamDoc.TabIndex = 83
            Me.rbFamDoc.Text = "Family Doctor"
            Me.rbFamDoc.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
            Me.rbFamDoc.ZCheckedColor = melralin.solutions.swWindowControls.swRadioButton.CheckedColorEnum.BackColor
            Me.rbFamDoc.ZColumnName = "ai_went_to"
            Me.rbFamDoc.ZControlId = 0
            Me.rbFamDoc.ZDatabaseValue = Nothing
            Me.rbFamDoc.ZFamily = melralin.solutions.swWindowControls.swRadioButton.Families.Family1
            Me.rbFamDoc.ZIsKey = False
            Me.rbFamDoc.ZSaveValue = Nothing
            Me.rbFamDoc.ZTableName = Nothing
            '
            'rbOrtho
            '
            Me.rbOrtho.Appearance = System.Windows.Forms.Appearance.Button
            Me.rbOrtho.BackColor = System.Drawing.Color.WhiteSmoke
            Me.rbOrtho.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.rbOrtho.Location = New System.Drawing.Point(288, 0)
            Me.rbOrtho.Name = "rbOrtho"
            Me.rbOrtho.Size = New System.Drawing.Size(112, 40)
            Me.rbOrtho.TabIndex = 82
            Me.rbOrtho.Text = "Orthopedic"
            Me.rbOrtho.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
            Me.rbOrtho.ZCheckedColor = melralin.solutions.swWindowControls.swRadioButton.CheckedColorEnum.BackColor
            Me.rbOrtho.ZColumnName = "ai_went_to"
            Me.rbOrtho.ZControlId = 0
            Me.rbOrtho.ZDatabaseValue = Nothing
            Me.rbOrtho.ZFamily = melralin.solutions.swWindowControls.swRadioButton.Families.Family2
            Me.rbOrtho.ZIsKey = False
            Me.rbOrtho.ZSaveValue = Nothing
            Me.rbOrtho.ZTableName = Nothing
            '
            'rbChiro
            '
            Me.rbChiro.Appearance = System.Windows.Forms.Appearance.Button
            Me.rbChiro.BackColor = System.Drawing.Color.WhiteSmoke
            Me.rbChiro.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.rbChiro.Location = New System.Drawing.Point(0, 0)
            Me.rbChiro.Name = "rbChiro"
            Me.rbChiro.Size = New System.Drawing.Size(112, 40)
            Me.rbChiro.TabIndex = 84
            Me.rbChiro.Text = "Chiropractor"
            Me.rbChiro.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
            Me.rbChiro.ZCheckedColor = melralin.solutions.swWindowControls.swRadioButton.CheckedColorEnum.BackColor
            Me.rbChiro.ZColumnName = "ai_went_to"
            Me.rbChiro.ZControlId = 0
            Me.rbChiro.ZDatabaseValue = ""
            Me.rbChiro.ZFamily = melralin.solutions.swWindowControls.swRadioButton.Families.Family1
            Me.rbChiro.ZIsKey = False
            Me.rbChiro.ZSaveValue = Nothing
            Me.rbChiro.ZTableName = Nothing
            '
            'rbNeuro
            '
            Me.rbNeuro.Appearance = System.Windows.Forms.Appearance.Button
            Me.rbNeuro.BackColor = System.Drawing.Color.WhiteSmoke
            Me.rbNeuro.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.rbNeuro.Location = New System.Drawing.Point(432, 0)
            Me.rbNeuro.Name = "rbNeuro"
            Me.rbNeuro.Size = New System.Drawing.Size(112, 40)
            Me.rbNeuro.TabIndex = 81
            Me.rbNeuro.Text = "Neurologist"
            Me.rbNeuro.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
            Me.rbNeuro.ZCheckedColor = melralin.solutions.swWindowControls.swRadioButton.CheckedColorEnum.BackColor
            Me.rbNeuro.ZColumnName = "ai_went_to"
            Me.rbNeuro.ZControlId = 0
            Me.rbNeuro.ZDatabaseValue = Nothing
            Me.rbNeuro.ZFamily = melralin.solutions.swWindowControls.swRadioButton.Families.Family1
            Me.rbNeuro.ZIsKey = False
            Me.rbNeuro.ZSaveValue = Nothing
            Me.rbNeuro.ZTableName = Nothing
            '
            'SwLabel17
            '
            Me.SwLabel17.BackColor = System.Drawing.Color.Transparent
            Me.SwLabel17.Location = New System.Drawing.Point(16, 320)
            Me.SwLabel17.Name = "SwLabel17"
            Me.SwLabel17.Size = New System.Drawing.Size(96, 23)
            Me.SwLabel17.TabIndex = 93
            Me.SwLabel17.Text = "Transported:"
            Me.SwLabel17.TextAlign = System.Drawing.ContentAlignment.MiddleRight
            '
            'pnlAdmitHosp
            '
            Me.pnlAdmitHosp.BackColor = System.Drawing.Color.Transparent
            Me.pnlAdmitHosp.Controls.Add(Me.rbAdmittedHospNo)
            Me.pnlAdmitHosp.Controls.Add(Me.rbAdmittedHospYes)
            Me.pnlAdmitHosp.Controls.Add(Me.SwLabel7)
            Me.pnlAdmitHosp.Controls.Add(Me.txtDaysAdmitted)
            Me.pnlAdmitHosp.Enabled = False
            Me.pnlAdmitHosp.Location = New System.Drawing.Point(144, 440)
            Me.pnlAdmitHosp.Name = "pnlAdmitHosp"
            Me.pnlAdmitHosp.Size = New System.Drawing.Size(544, 40)
            Me.pnlAdmitHosp.TabIndex = 92
            Me.pnlAdmitHosp.ZPanelType = melralin.solutions.swWindowControls.swPanel.PanelTypes.SubForm
            '
            'rbAdmittedHospNo
            '
            Me.rbAdmittedHospNo.Appearance = System.Windows.Forms.Appearance.Button
            Me.rbAdmittedHospNo.BackColor = System.Drawing.Color.WhiteSmoke
            Me.rbAdmittedHospNo.Location = New System.Drawing.Point(0, 0)
            Me.rbAdmittedHospNo.Name = "rbAdmittedHospNo"
            Me.rbAdmittedHospNo.Size = New System.Drawing.Size(112, 40)
            Me.rbAdmittedHospNo.TabIndex = 13
            Me.rbAdmittedHospNo.Text = "No"
            Me.rbAdmittedHospNo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
            Me.rbAdmittedHospNo.ZCheckedColor = melralin.solutions.swWindowControls.swRadioButton.CheckedColorEnum.BackColor
            Me.rbAdmittedHospNo.ZColumnName = "ai_ad_hopital"
            Me.rbAdmittedHospNo.ZControlId = 0
            Me.rbAdmittedHospNo.ZDatabaseValue = Nothing
            Me.rbAdmittedHospNo.ZFamily = melralin.solutions.swWindowControls.swRadioButton.Families.Family1
            Me.rbAdmittedHospNo.ZIsKey = False
            Me.rbAdmittedHospNo.ZSaveValue = Nothing
            Me.rbAdmittedHospNo.ZTableName = Nothing
            '
            'rbAdmittedHospYes
            '
            Me.rbAdmittedHospYes.Appearance = System.Windows.Forms.Appearance.Button
            Me.rbAdmittedHospYes.BackColor = System.Drawing.Color.WhiteSmoke
            Me.rbAdmittedHospYes.Location = New System.Drawing.Point(144, 0)
            Me.rbAdmittedHospYes.Name = "rbAdmittedHospYes"
            Me.rbAdmittedHospYes.Size = New System.Drawing.Size(112, 40)
            Me.rbAdmittedHospYes.TabIndex = 11
            Me.rbAdmittedHospYes.Text = "Yes"
            Me.rbAdmittedHospYes.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
            Me.rbAdmittedHospYes.ZCheckedColor = melralin.solutions.swWindowControls.swRadioButton.CheckedColorEnum.BackColor
            Me.rbAdmittedHospYes.ZColumnName = "ai_ad_hopital"
            Me.rbAdmittedHospYes.ZControlId = 0
            Me.rbAdmittedHospYes.ZDatabaseValue = Nothing
            Me.rbAdmittedHospYes.ZFamily = melralin.solutions.swWindowControls.swRadioButton.Families.Family2
            Me.rbAdmittedHospYes.ZIsKey = False
            Me.rbAdmittedHospYes.ZSaveValue = Nothing
            Me.rbAdmittedHospYes.ZTableName = Nothing
            '
            'SwLabel7
            '
            Me.SwLabel7.BackColor = System.Drawing.Color.Transparent
            Me.SwLabel7.Location = New System.Drawing.Point(288, 8)
            Me.SwLabel7.Name = "SwLabel7"
            Me.SwLabel7.Size = New System.Drawing.Size(88, 23)
            Me.SwLabel7.TabIndex = 90
            Me.SwLabel7.Text = "Days spent:"
            Me.SwLabel7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
            '
            'txtDaysAdmitted
            '
            Me.txtDaysAdmitted.Enabled = False
            Me.txtDaysAdmitted.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.txtDaysAdmitted.Location = New System.Drawing.Point(384, 0)
            Me.txtDaysAdmitted.MaxLength = 200
            Me.txtDaysAdmitted.Name = "txtDaysAdmitted"
            Me.txtDaysAdmitted.Size = New System.Drawing.Size(92, 38)
            Me.txtDaysAdmitted.TabIndex = 112
            Me.txtDaysAdmitted.Text = ""
            Me.txtDaysAdmitted.Z_Val_FieldReference = Nothing
            Me.txtDaysAdmitted.Z_Val_MaskEdit = ""
            Me.txtDaysAdmitted.Z_Val_RegExPattern = melralin.solutions.swWindowControls.swTextBox.RegularExpressionModes.NONE
            Me.txtDaysAdmitted.Z_Val_Required = False
            Me.txtDaysAdmitted.Z_Val_ShowErrorIcon = False
            Me.txtDaysAdmitted.Z_Val_ValidationMode = melralin.solutions.swWindowControls.swTextBox.ValidationModes.NONE
            Me.txtDaysAdmitted.Z_Val_ValidText = Nothing
            Me.txtDaysAdmitted.ZColumnName = "ai_days_spent"
            Me.txtDaysAdmitted.ZControlId = 0
            Me.txtDaysAdmitted.ZDataType = "Number"
            Me.txtDaysAdmitted.ZIsKey = False
            Me.txtDaysAdmitted.ZNotesMiscKey = False
            Me.txtDaysAdmitted.ZScreenPartId = 0
            Me.txtDaysAdmitted.ZTableName = Nothing
            '
            'SwLabel8
            '
            Me.SwLabel8.BackColor = System.Drawing.Color.Transparent
            Me.SwLabel8.Location = New System.Drawing.Point(16, 384)
            Me.SwLabel8.Name = "SwLabel8"
            Me.SwLabel8.Size = New System.Drawing.Size(64, 23)
            Me.SwLabel8.TabIndex = 91
            Me.SwLabel8.Text = "Went to:"
            Me.SwLabel8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
            '
            'SwLabel6
            '
            Me.SwLabel6.BackColor = System.Drawing.Color.Transparent
            Me.SwLabel6.Location = New System.Drawing.Point(16, 440)
            Me.SwLabel6.Name = "SwLabel6"
            Me.SwLabel6.Size = New System.Drawing.Size(88, 32)
            Me.SwLabel6.TabIndex = 89
            Me.SwLabel6.Text = "Admitted to hospital?"
            Me.SwLabel6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
            '
            'MVA5
            '
            Me.AutoScaleBaseSize = New System.Drawing.Size(7, 17)
            Me.ClientSize = New System.Drawing.Size(992, 600)
            Me.Controls.Add(Me.pnlTransport)
            Me.Controls.Add(Me.pnlWentTo)
            Me.Controls.Add(Me.SwLabel17)
            Me.Controls.Add(Me.pnlAdmitHosp)
            Me.Controls.Add(Me.SwLabel8)
            Me.Controls.Add(Me.SwLabel6)
            Me.Controls.Add(Me.pnlWhen)
            Me.Controls.Add(Me.SwLabel11)
            Me.Controls.Add(Me.SwPanel1)
            Me.Controls.Add(Me.SwLabel5)
            Me.Name = "MVA5"
            Me.Text = "MVA5"
            Me.ZTableName = "k_accident"
            Me.Controls.SetChildIndex(Me.SwLabel5, 0)
            Me.Controls.SetChildIndex(Me.SwPanel1, 0)
            Me.Controls.SetChildIndex(Me.SwLabel11, 0)
            Me.Controls.SetChildIndex(Me.pnlWhen, 0)
            Me.Controls.SetChildIndex(Me.SwLabel6, 0)
            Me.Controls.SetChildIndex(Me.SwLabel8, 0)
            Me.Controls.SetChildIndex(Me.pnlAdmitHosp, 0)
            Me.Controls.SetChildIndex(Me.SwLabel17, 0)
            Me.Controls.SetChildIndex(Me.pnlWentTo, 0)
            Me.Controls.SetChildIndex(Me.pnlTransport, 0)
            CType(Me.myDataset, System.ComponentModel.ISupportInitialize).EndInit()
            Me.pnlWhen.ResumeLayout(False)
            Me.SwPanel1.ResumeLayout(False)
            Me.pnlTransport.ResumeLayout(False)
            Me.pnlWentTo.ResumeLayout(False)
            Me.pnlAdmitHosp.ResumeLayout(False)
            Me.ResumeLayout(False)

        End Sub

#End Region

    End Class
End Namespace
