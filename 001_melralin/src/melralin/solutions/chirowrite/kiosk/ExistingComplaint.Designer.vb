Imports System
Imports System.ComponentModel
Imports System.Drawing
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports melralin.solutions.swfrmBase
Imports melralin.solutions.swfrmWfStandard
Imports System.Web

Imports melralin.solutions.swGlobals
Imports melralin.solutions.ImageMap.Controls
Imports System.Math
Imports WorxFlow

Namespace melralin.solutions.chirowrite.kiosk
    Partial Public Class ExistingComplaint
        Inherits melralin.solutions.swfrmWfStandard.swfrmWfStandard

        <System.Diagnostics.DebuggerStepThrough()> _
        Private Sub InitializeComponent()
            Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(ExistingComplaint))
            Me.pnlDoing = New melralin.solutions.swWindowControls.swPanel
            Me.lblLeaveBlank = New melralin.solutions.swWindowControls.swLabel
            Me.dtpOnset = New melralin.solutions.swWindowControls.swDateTimePicker
            Me.rbNoProblem = New melralin.solutions.swWindowControls.swRadioButton
            Me.rbWorse = New melralin.solutions.swWindowControls.swRadioButton
            Me.rbSame = New melralin.solutions.swWindowControls.swRadioButton
            Me.rbBetter = New melralin.solutions.swWindowControls.swRadioButton
            Me.ImageMap1 = New melralin.solutions.ImageMap.Controls.ImageMap
            Me.lblComplaintDoing = New melralin.solutions.swWindowControls.swLabel
            Me.lblFrequency = New melralin.solutions.swWindowControls.swLabel
            Me.pnlFrequency = New melralin.solutions.swWindowControls.swPanel
            Me.rbFreq75 = New melralin.solutions.swWindowControls.swRadioButton
            Me.rbFreq5075 = New melralin.solutions.swWindowControls.swRadioButton
            Me.rbFreq2550 = New melralin.solutions.swWindowControls.swRadioButton
            Me.rbFreq25 = New melralin.solutions.swWindowControls.swRadioButton
            Me.lblSeverity = New melralin.solutions.swWindowControls.swLabel
            Me.pnlSeverity = New melralin.solutions.swWindowControls.swPanel
            Me.rbSevSevere = New melralin.solutions.swWindowControls.swRadioButton
            Me.rbSevModerateSevere = New melralin.solutions.swWindowControls.swRadioButton
            Me.rbSevModerate = New melralin.solutions.swWindowControls.swRadioButton
            Me.rbSevMildModerate = New melralin.solutions.swWindowControls.swRadioButton
            Me.rbSevMild = New melralin.solutions.swWindowControls.swRadioButton
            Me.lblIntensity = New melralin.solutions.swWindowControls.swLabel
            Me.pnlIntensity = New melralin.solutions.swWindowControls.swPanel
            Me.rbIntensity10 = New melralin.solutions.swWindowControls.swRadioButton
            Me.rbIntensity9 = New melralin.solutions.swWindowControls.swRadioButton
            Me.rbIntensity8 = New melralin.solutions.swWindowControls.swRadioButton
            Me.rbIntensity7 = New melralin.solutions.swWindowControls.swRadioButton
            Me.rbIntensity6 = New melralin.solutions.swWindowControls.swRadioButton
            Me.rbIntensity0 = New melralin.solutions.swWindowControls.swRadioButton
            Me.rbIntensity5 = New melralin.solutions.swWindowControls.swRadioButton
            Me.rbIntensity4 = New melralin.solutions.swWindowControls.swRadioButton
            Me.rbIntensity3 = New melralin.solutions.swWindowControls.swRadioButton
            Me.rbIntensity2 = New melralin.solutions.swWindowControls.swRadioButton
            Me.rbIntensity1 = New melralin.solutions.swWindowControls.swRadioButton
            Me.Panel1 = New System.Windows.Forms.Panel
            Me.pnlHighLevel = New System.Windows.Forms.Panel
            Me.lblLocation = New melralin.solutions.swWindowControls.swLabel
            Me.pnlLocation = New melralin.solutions.swWindowControls.swPanel
            Me.rbLocCenter = New melralin.solutions.swWindowControls.swRadioButton
            Me.rbLocBilateral = New melralin.solutions.swWindowControls.swRadioButton
            Me.rbLocRight = New melralin.solutions.swWindowControls.swRadioButton
            Me.rbLocLeft = New melralin.solutions.swWindowControls.swRadioButton
            Me.pnlDetailOptions = New System.Windows.Forms.Panel
            Me.lblBot = New System.Windows.Forms.Label
            Me.lblTop = New System.Windows.Forms.Label
            Me.cbBot20 = New melralin.solutions.swWindowControls.swCheckBox
            Me.cbBot19 = New melralin.solutions.swWindowControls.swCheckBox
            Me.cbBot18 = New melralin.solutions.swWindowControls.swCheckBox
            Me.cbBot17 = New melralin.solutions.swWindowControls.swCheckBox
            Me.cbBot16 = New melralin.solutions.swWindowControls.swCheckBox
            Me.cbBot15 = New melralin.solutions.swWindowControls.swCheckBox
            Me.cbBot14 = New melralin.solutions.swWindowControls.swCheckBox
            Me.cbBot13 = New melralin.solutions.swWindowControls.swCheckBox
            Me.cbBot12 = New melralin.solutions.swWindowControls.swCheckBox
            Me.cbBot11 = New melralin.solutions.swWindowControls.swCheckBox
            Me.cbBot10 = New melralin.solutions.swWindowControls.swCheckBox
            Me.cbBot9 = New melralin.solutions.swWindowControls.swCheckBox
            Me.cbBot8 = New melralin.solutions.swWindowControls.swCheckBox
            Me.cbBot7 = New melralin.solutions.swWindowControls.swCheckBox
            Me.cbBot6 = New melralin.solutions.swWindowControls.swCheckBox
            Me.cbBot5 = New melralin.solutions.swWindowControls.swCheckBox
            Me.cbBot4 = New melralin.solutions.swWindowControls.swCheckBox
            Me.cbBot3 = New melralin.solutions.swWindowControls.swCheckBox
            Me.cbBot2 = New melralin.solutions.swWindowControls.swCheckBox
            Me.cbBot1 = New melralin.solutions.swWindowControls.swCheckBox
            Me.cbTop20 = New melralin.solutions.swWindowControls.swCheckBox
            Me.cbTop19 = New melralin.solutions.swWindowControls.swCheckBox
            Me.cbTop18 = New melralin.solutions.swWindowControls.swCheckBox
            Me.cbTop17 = New melralin.solutions.swWindowControls.swCheckBox
            Me.cbTop16 = New melralin.solutions.swWindowControls.swCheckBox
            Me.cbTop15 = New melralin.solutions.swWindowControls.swCheckBox
            Me.cbTop14 = New melralin.solutions.swWindowControls.swCheckBox
            Me.cbTop13 = New melralin.solutions.swWindowControls.swCheckBox
            Me.cbTop12 = New melralin.solutions.swWindowControls.swCheckBox
            Me.cbTop11 = New melralin.solutions.swWindowControls.swCheckBox
            Me.cbTop10 = New melralin.solutions.swWindowControls.swCheckBox
            Me.cbTop9 = New melralin.solutions.swWindowControls.swCheckBox
            Me.cbTop8 = New melralin.solutions.swWindowControls.swCheckBox
            Me.cbTop7 = New melralin.solutions.swWindowControls.swCheckBox
            Me.cbTop6 = New melralin.solutions.swWindowControls.swCheckBox
            Me.cbTop5 = New melralin.solutions.swWindowControls.swCheckBox
            Me.cbTop4 = New melralin.solutions.swWindowControls.swCheckBox
            Me.cbTop3 = New melralin.solutions.swWindowControls.swCheckBox
            Me.cbTop2 = New melralin.solutions.swWindowControls.swCheckBox
            Me.cbTop1 = New melralin.solutions.swWindowControls.swCheckBox
            Me.lblComplaintArea = New System.Windows.Forms.Label
            DirectCast(Me.myDataset, System.ComponentModel.ISupportInitialize).BeginInit()
            Me.pnlDoing.SuspendLayout()
            Me.pnlFrequency.SuspendLayout()
            Me.pnlSeverity.SuspendLayout()
            Me.pnlIntensity.SuspendLayout()
            Me.pnlHighLevel.SuspendLayout()
            Me.pnlLocation.SuspendLayout()
            Me.pnlDetailOptions.SuspendLayout()
            Me.SuspendLayout()
            '
            'pnlDoing
            '
            Me.pnlDoing.BackColor = System.Drawing.Color.Transparent
            Me.pnlDoing.Controls.Add(Me.lblLeaveBlank)
            Me.pnlDoing.Controls.Add(Me.dtpOnset)
            Me.pnlDoing.Controls.Add(Me.rbNoProblem)
            Me.pnlDoing.Controls.Add(Me.rbWorse)
            Me.pnlDoing.Controls.Add(Me.rbSame)
            Me.pnlDoing.Controls.Add(Me.rbBetter)
            Me.pnlDoing.Location = New System.Drawing.Point(8, 144)
            Me.pnlDoing.Name = "pnlDoing"
            Me.pnlDoing.Size = New System.Drawing.Size(664, 40)
            Me.pnlDoing.TabIndex = 21
            Me.pnlDoing.ZPanelType = 1
            '
            'lblLeaveBlank
            '
            Me.lblLeaveBlank.BackColor = System.Drawing.Color.Transparent
            Me.lblLeaveBlank.Location = New System.Drawing.Point(448, 9)
            Me.lblLeaveBlank.Name = "lblLeaveBlank"
            Me.lblLeaveBlank.Size = New System.Drawing.Size(200, 23)
            Me.lblLeaveBlank.TabIndex = 127
            Me.lblLeaveBlank.Text = "Leave blank if unsure"
            Me.lblLeaveBlank.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
            Me.lblLeaveBlank.Visible = False
            '
            'dtpOnset
            '
            Me.dtpOnset.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.dtpOnset.Location = New System.Drawing.Point(0, 5)
            Me.dtpOnset.MinDate = New Date(1800, 1, 1, 0, 0, 0, 0)
            Me.dtpOnset.Name = "dtpOnset"
            Me.dtpOnset.ShowCheckBox = True
            Me.dtpOnset.Size = New System.Drawing.Size(424, 31)
            Me.dtpOnset.TabIndex = 10
            Me.dtpOnset.Visible = False
            Me.dtpOnset.ZColumnName = "accident_dt"
            Me.dtpOnset.ZControlId = 0
            Me.dtpOnset.ZIsKey = False
            Me.dtpOnset.ZTableName = Nothing
            '
            'rbNoProblem
            '
            Me.rbNoProblem.Appearance = System.Windows.Forms.Appearance.Button
            Me.rbNoProblem.BackColor = System.Drawing.Color.WhiteSmoke
            Me.rbNoProblem.FlatStyle = System.Windows.Forms.FlatStyle.Flat
            Me.rbNoProblem.Location = New System.Drawing.Point(384, 0)
            Me.rbNoProblem.Name = "rbNoProblem"
            Me.rbNoProblem.Size = New System.Drawing.Size(104, 40)
            Me.rbNoProblem.TabIndex = 3
            Me.rbNoProblem.Text = "No problems today"
            Me.rbNoProblem.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
            Me.rbNoProblem.ZCheckedColor = melralin.solutions.swWindowControls.swRadioButton.CheckColor.Purple
            Me.rbNoProblem.ZColumnName = "vital_complexion"
            Me.rbNoProblem.ZControlId = 0
            Me.rbNoProblem.ZDatabaseValue = Nothing
            Me.rbNoProblem.ZFamily = 0
            Me.rbNoProblem.ZIsKey = False
            Me.rbNoProblem.ZSaveValue = ""
            Me.rbNoProblem.ZTableName = Nothing
            '
            'rbWorse
            '
            Me.rbWorse.Appearance = System.Windows.Forms.Appearance.Button
            Me.rbWorse.BackColor = System.Drawing.Color.WhiteSmoke
            Me.rbWorse.FlatStyle = System.Windows.Forms.FlatStyle.Flat
            Me.rbWorse.Location = New System.Drawing.Point(256, 0)
            Me.rbWorse.Name = "rbWorse"
            Me.rbWorse.Size = New System.Drawing.Size(104, 40)
            Me.rbWorse.TabIndex = 2
            Me.rbWorse.Text = "Worse"
            Me.rbWorse.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
            Me.rbWorse.ZCheckedColor = melralin.solutions.swWindowControls.swRadioButton.CheckColor.Purple
            Me.rbWorse.ZColumnName = "vital_complexion"
            Me.rbWorse.ZControlId = 0
            Me.rbWorse.ZDatabaseValue = Nothing
            Me.rbWorse.ZFamily = 0
            Me.rbWorse.ZIsKey = False
            Me.rbWorse.ZSaveValue = ""
            Me.rbWorse.ZTableName = Nothing
            '
            'rbSame
            '
            Me.rbSame.Appearance = System.Windows.Forms.Appearance.Button
            Me.rbSame.BackColor = System.Drawing.Color.WhiteSmoke
            Me.rbSame.FlatStyle = System.Windows.Forms.FlatStyle.Flat
            Me.rbSame.Location = New System.Drawing.Point(128, 0)
            Me.rbSame.Name = "rbSame"
            Me.rbSame.Size = New System.Drawing.Size(104, 40)
            Me.rbSame.TabIndex = 1
            Me.rbSame.Text = "Same"
            Me.rbSame.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
            Me.rbSame.ZCheckedColor = melralin.solutions.swWindowControls.swRadioButton.CheckColor.Purple
            Me.rbSame.ZColumnName = "vital_complexion"
            Me.rbSame.ZControlId = 0
            Me.rbSame.ZDatabaseValue = Nothing
            Me.rbSame.ZFamily = 0
            Me.rbSame.ZIsKey = False
            Me.rbSame.ZSaveValue = ""
            Me.rbSame.ZTableName = Nothing
            '
            'rbBetter
            '
            Me.rbBetter.Appearance = System.Windows.Forms.Appearance.Button
            Me.rbBetter.BackColor = System.Drawing.Color.WhiteSmoke
            Me.rbBetter.FlatStyle = System.Windows.Forms.FlatStyle.Flat
            Me.rbBetter.Location = New System.Drawing.Point(0, 0)
            Me.rbBetter.Name = "rbBetter"
            Me.rbBetter.Size = New System.Drawing.Size(104, 40)
            Me.rbBetter.TabIndex = 0
            Me.rbBetter.Text = "Better"
            Me.rbBetter.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
            Me.rbBetter.ZCheckedColor = melralin.solutions.swWindowControls.swRadioButton.CheckColor.Purple
            Me.rbBetter.ZColumnName = "vital_complexion"
            Me.rbBetter.ZControlId = 0
            Me.rbBetter.ZDatabaseValue = Nothing
            Me.rbBetter.ZFamily = 1
            Me.rbBetter.ZIsKey = False
            Me.rbBetter.ZSaveValue = ""
            Me.rbBetter.ZTableName = Nothing
            '
            'ImageMap1
            '
            Me.ImageMap1.Cursor = System.Windows.Forms.Cursors.Default
            Me.ImageMap1.Image = CType(resources.GetObject("ImageMap1.Image"), System.Drawing.Image)
            Me.ImageMap1.Location = New System.Drawing.Point(-80, 0)
            Me.ImageMap1.Name = "ImageMap1"
            Me.ImageMap1.Size = New System.Drawing.Size(400, 576)
            Me.ImageMap1.TabIndex = 34
            '
            'lblComplaintDoing
            '
            Me.lblComplaintDoing.BackColor = System.Drawing.Color.LightSteelBlue
            Me.lblComplaintDoing.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.lblComplaintDoing.Location = New System.Drawing.Point(0, 112)
            Me.lblComplaintDoing.Name = "lblComplaintDoing"
            Me.lblComplaintDoing.Size = New System.Drawing.Size(240, 24)
            Me.lblComplaintDoing.TabIndex = 35
            Me.lblComplaintDoing.Text = "This complaint is doing:"
            Me.lblComplaintDoing.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
            '
            'lblFrequency
            '
            Me.lblFrequency.BackColor = System.Drawing.Color.LightSteelBlue
            Me.lblFrequency.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.lblFrequency.Location = New System.Drawing.Point(0, 200)
            Me.lblFrequency.Name = "lblFrequency"
            Me.lblFrequency.Size = New System.Drawing.Size(240, 24)
            Me.lblFrequency.TabIndex = 37
            Me.lblFrequency.Text = "Frequency:"
            Me.lblFrequency.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
            '
            'pnlFrequency
            '
            Me.pnlFrequency.BackColor = System.Drawing.Color.Transparent
            Me.pnlFrequency.Controls.Add(Me.rbFreq75)
            Me.pnlFrequency.Controls.Add(Me.rbFreq5075)
            Me.pnlFrequency.Controls.Add(Me.rbFreq2550)
            Me.pnlFrequency.Controls.Add(Me.rbFreq25)
            Me.pnlFrequency.Location = New System.Drawing.Point(8, 232)
            Me.pnlFrequency.Name = "pnlFrequency"
            Me.pnlFrequency.Size = New System.Drawing.Size(496, 40)
            Me.pnlFrequency.TabIndex = 36
            Me.pnlFrequency.ZPanelType = 1
            '
            'rbFreq75
            '
            Me.rbFreq75.Appearance = System.Windows.Forms.Appearance.Button
            Me.rbFreq75.BackColor = System.Drawing.Color.WhiteSmoke
            Me.rbFreq75.Location = New System.Drawing.Point(384, 0)
            Me.rbFreq75.Name = "rbFreq75"
            Me.rbFreq75.Size = New System.Drawing.Size(104, 40)
            Me.rbFreq75.TabIndex = 3
            Me.rbFreq75.Text = "> 75%"
            Me.rbFreq75.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
            Me.rbFreq75.ZCheckedColor = melralin.solutions.swWindowControls.swRadioButton.CheckColor.Purple
            Me.rbFreq75.ZColumnName = "vital_complexion"
            Me.rbFreq75.ZControlId = 0
            Me.rbFreq75.ZDatabaseValue = Nothing
            Me.rbFreq75.ZFamily = 0
            Me.rbFreq75.ZIsKey = False
            Me.rbFreq75.ZSaveValue = ""
            Me.rbFreq75.ZTableName = Nothing
            '
            'rbFreq5075
            '
            Me.rbFreq5075.Appearance = System.Windows.Forms.Appearance.Button
            Me.rbFreq5075.BackColor = System.Drawing.Color.WhiteSmoke
            Me.rbFreq5075.Location = New System.Drawing.Point(256, 0)
            Me.rbFreq5075.Name = "rbFreq5075"
            Me.rbFreq5075.Size = New System.Drawing.Size(104, 40)
            Me.rbFreq5075.TabIndex = 2
            Me.rbFreq5075.Text = "50% - 75%"
            Me.rbFreq5075.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
            Me.rbFreq5075.ZCheckedColor = melralin.solutions.swWindowControls.swRadioButton.CheckColor.Purple
            Me.rbFreq5075.ZColumnName = "vital_complexion"
            Me.rbFreq5075.ZControlId = 0
            Me.rbFreq5075.ZDatabaseValue = Nothing
            Me.rbFreq5075.ZFamily = 0
            Me.rbFreq5075.ZIsKey = False
            Me.rbFreq5075.ZSaveValue = ""
            Me.rbFreq5075.ZTableName = Nothing
            '
            'rbFreq2550
            '
            Me.rbFreq2550.Appearance = System.Windows.Forms.Appearance.Button
            Me.rbFreq2550.BackColor = System.Drawing.Color.WhiteSmoke
            Me.rbFreq2550.Location = New System.Drawing.Point(128, 0)
            Me.rbFreq2550.Name = "rbFreq2550"
            Me.rbFreq2550.Size = New System.Drawing.Size(104, 40)
            Me.rbFreq2550.TabIndex = 1
            Me.rbFreq2550.Text = "25% - 50%"
            Me.rbFreq2550.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
            Me.rbFreq2550.ZCheckedColor = melralin.solutions.swWindowControls.swRadioButton.CheckColor.Purple
            Me.rbFreq2550.ZColumnName = "vital_complexion"
            Me.rbFreq2550.ZControlId = 0
            Me.rbFreq2550.ZDatabaseValue = Nothing
            Me.rbFreq2550.ZFamily = 0
            Me.rbFreq2550.ZIsKey = False
            Me.rbFreq2550.ZSaveValue = ""
            Me.rbFreq2550.ZTableName = Nothing
            '
            'rbFreq25
            '
            Me.rbFreq25.Appearance = System.Windows.Forms.Appearance.Button
            Me.rbFreq25.BackColor = System.Drawing.Color.WhiteSmoke
            Me.rbFreq25.Location = New System.Drawing.Point(0, 0)
            Me.rbFreq25.Name = "rbFreq25"
            Me.rbFreq25.Size = New System.Drawing.Size(104, 40)
            Me.rbFreq25.TabIndex = 0
            Me.rbFreq25.Text = "< 25%"
            Me.rbFreq25.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
            Me.rbFreq25.ZCheckedColor = melralin.solutions.swWindowControls.swRadioButton.CheckColor.Purple
            Me.rbFreq25.ZColumnName = "vital_complexion"
            Me.rbFreq25.ZControlId = 0
            Me.rbFreq25.ZDatabaseValue = Nothing
            Me.rbFreq25.ZFamily = 1
            Me.rbFreq25.ZIsKey = False
            Me.rbFreq25.ZSaveValue = ""
            Me.rbFreq25.ZTableName = Nothing
            '
            'lblSeverity
            '
            Me.lblSeverity.BackColor = System.Drawing.Color.LightSteelBlue
            Me.lblSeverity.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.lblSeverity.Location = New System.Drawing.Point(0, 288)
            Me.lblSeverity.Name = "lblSeverity"
            Me.lblSeverity.Size = New System.Drawing.Size(240, 24)
            Me.lblSeverity.TabIndex = 39
            Me.lblSeverity.Text = "Severity:"
            Me.lblSeverity.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
            '
            'pnlSeverity
            '
            Me.pnlSeverity.BackColor = System.Drawing.Color.Transparent
            Me.pnlSeverity.Controls.Add(Me.rbSevSevere)
            Me.pnlSeverity.Controls.Add(Me.rbSevModerateSevere)
            Me.pnlSeverity.Controls.Add(Me.rbSevModerate)
            Me.pnlSeverity.Controls.Add(Me.rbSevMildModerate)
            Me.pnlSeverity.Controls.Add(Me.rbSevMild)
            Me.pnlSeverity.Location = New System.Drawing.Point(8, 320)
            Me.pnlSeverity.Name = "pnlSeverity"
            Me.pnlSeverity.Size = New System.Drawing.Size(616, 40)
            Me.pnlSeverity.TabIndex = 38
            Me.pnlSeverity.ZPanelType = 1
            '
            'rbSevSevere
            '
            Me.rbSevSevere.Appearance = System.Windows.Forms.Appearance.Button
            Me.rbSevSevere.BackColor = System.Drawing.Color.WhiteSmoke
            Me.rbSevSevere.Location = New System.Drawing.Point(512, 0)
            Me.rbSevSevere.Name = "rbSevSevere"
            Me.rbSevSevere.Size = New System.Drawing.Size(104, 40)
            Me.rbSevSevere.TabIndex = 4
            Me.rbSevSevere.Text = "Severe"
            Me.rbSevSevere.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
            Me.rbSevSevere.ZCheckedColor = melralin.solutions.swWindowControls.swRadioButton.CheckColor.Purple
            Me.rbSevSevere.ZColumnName = "vital_complexion"
            Me.rbSevSevere.ZControlId = 0
            Me.rbSevSevere.ZDatabaseValue = Nothing
            Me.rbSevSevere.ZFamily = 0
            Me.rbSevSevere.ZIsKey = False
            Me.rbSevSevere.ZSaveValue = ""
            Me.rbSevSevere.ZTableName = Nothing
            '
            'rbSevModerateSevere
            '
            Me.rbSevModerateSevere.Appearance = System.Windows.Forms.Appearance.Button
            Me.rbSevModerateSevere.BackColor = System.Drawing.Color.WhiteSmoke
            Me.rbSevModerateSevere.Location = New System.Drawing.Point(384, 0)
            Me.rbSevModerateSevere.Name = "rbSevModerateSevere"
            Me.rbSevModerateSevere.Size = New System.Drawing.Size(104, 40)
            Me.rbSevModerateSevere.TabIndex = 3
            Me.rbSevModerateSevere.Text = "Moderate to Severe"
            Me.rbSevModerateSevere.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
            Me.rbSevModerateSevere.ZCheckedColor = melralin.solutions.swWindowControls.swRadioButton.CheckColor.Purple
            Me.rbSevModerateSevere.ZColumnName = "vital_complexion"
            Me.rbSevModerateSevere.ZControlId = 0
            Me.rbSevModerateSevere.ZDatabaseValue = Nothing
            Me.rbSevModerateSevere.ZFamily = 0
            Me.rbSevModerateSevere.ZIsKey = False
            Me.rbSevModerateSevere.ZSaveValue = ""
            Me.rbSevModerateSevere.ZTableName = Nothing
            '
            'rbSevModerate
            '
            Me.rbSevModerate.Appearance = System.Windows.Forms.Appearance.Button
            Me.rbSevModerate.BackColor = System.Drawing.Color.WhiteSmoke
            Me.rbSevModerate.Location = New System.Drawing.Point(256, 0)
            Me.rbSevModerate.Name = "rbSevModerate"
            Me.rbSevModerate.Size = New System.Drawing.Size(104, 40)
            Me.rbSevModerate.TabIndex = 2
            Me.rbSevModerate.Text = "Moderate"
            Me.rbSevModerate.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
            Me.rbSevModerate.ZCheckedColor = melralin.solutions.swWindowControls.swRadioButton.CheckColor.Purple
            Me.rbSevModerate.ZColumnName = "vital_complexion"
            Me.rbSevModerate.ZControlId = 0
            Me.rbSevModerate.ZDatabaseValue = Nothing
            Me.rbSevModerate.ZFamily = 0
            Me.rbSevModerate.ZIsKey = False
            Me.rbSevModerate.ZSaveValue = ""
            Me.rbSevModerate.ZTableName = Nothing
            '
            'rbSevMildModerate
            '
            Me.rbSevMildModerate.Appearance = System.Windows.Forms.Appearance.Button
            Me.rbSevMildModerate.BackColor = System.Drawing.Color.WhiteSmoke
            Me.rbSevMildModerate.Location = New System.Drawing.Point(128, 0)
            Me.rbSevMildModerate.Name = "rbSevMildModerate"
            Me.rbSevMildModerate.Size = New System.Drawing.Size(104, 40)
            Me.rbSevMildModerate.TabIndex = 1
            Me.rbSevMildModerate.Text = "Mild to Moderate"
            Me.rbSevMildModerate.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
            Me.rbSevMildModerate.ZCheckedColor = melralin.solutions.swWindowControls.swRadioButton.CheckColor.Purple
            Me.rbSevMildModerate.ZColumnName = "vital_complexion"
            Me.rbSevMildModerate.ZControlId = 0
            Me.rbSevMildModerate.ZDatabaseValue = Nothing
            Me.rbSevMildModerate.ZFamily = 0
            Me.rbSevMildModerate.ZIsKey = False
            Me.rbSevMildModerate.ZSaveValue = ""
            Me.rbSevMildModerate.ZTableName = Nothing
            '
            'rbSevMild
            '
            Me.rbSevMild.Appearance = System.Windows.Forms.Appearance.Button
            Me.rbSevMild.BackColor = System.Drawing.Color.WhiteSmoke
            Me.rbSevMild.Location = New System.Drawing.Point(0, 0)
            Me.rbSevMild.Name = "rbSevMild"
            Me.rbSevMild.Size = New System.Drawing.Size(104, 40)
            Me.rbSevMild.TabIndex = 0
            Me.rbSevMild.Text = "Mild"
            Me.rbSevMild.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
            Me.rbSevMild.ZCheckedColor = melralin.solutions.swWindowControls.swRadioButton.CheckColor.Purple
            Me.rbSevMild.ZColumnName = "vital_complexion"
            Me.rbSevMild.ZControlId = 0
            Me.rbSevMild.ZDatabaseValue = Nothing
            Me.rbSevMild.ZFamily = 1
            Me.rbSevMild.ZIsKey = False
            Me.rbSevMild.ZSaveValue = ""
            Me.rbSevMild.ZTableName = Nothing
            '
            'lblIntensity
            '
            Me.lblIntensity.BackColor = System.Drawing.Color.LightSteelBlue
            Me.lblIntensity.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.lblIntensity.Location = New System.Drawing.Point(0, 376)
            Me.lblIntensity.Name = "lblIntensity"
            Me.lblIntensity.Size = New System.Drawing.Size(240, 24)
            Me.lblIntensity.TabIndex = 40
            Me.lblIntensity.Text = "Intensity:"
            Me.lblIntensity.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
            '
            'pnlIntensity
            '
            Me.pnlIntensity.BackColor = System.Drawing.Color.Transparent
            Me.pnlIntensity.Controls.Add(Me.rbIntensity10)
            Me.pnlIntensity.Controls.Add(Me.rbIntensity9)
            Me.pnlIntensity.Controls.Add(Me.rbIntensity8)
            Me.pnlIntensity.Controls.Add(Me.rbIntensity7)
            Me.pnlIntensity.Controls.Add(Me.rbIntensity6)
            Me.pnlIntensity.Controls.Add(Me.rbIntensity0)
            Me.pnlIntensity.Controls.Add(Me.rbIntensity5)
            Me.pnlIntensity.Controls.Add(Me.rbIntensity4)
            Me.pnlIntensity.Controls.Add(Me.rbIntensity3)
            Me.pnlIntensity.Controls.Add(Me.rbIntensity2)
            Me.pnlIntensity.Controls.Add(Me.rbIntensity1)
            Me.pnlIntensity.Location = New System.Drawing.Point(0, 408)
            Me.pnlIntensity.Name = "pnlIntensity"
            Me.pnlIntensity.Size = New System.Drawing.Size(728, 40)
            Me.pnlIntensity.TabIndex = 41
            Me.pnlIntensity.ZPanelType = 1
            '
            'rbIntensity10
            '
            Me.rbIntensity10.Appearance = System.Windows.Forms.Appearance.Button
            Me.rbIntensity10.BackColor = System.Drawing.Color.WhiteSmoke
            Me.rbIntensity10.Location = New System.Drawing.Point(648, 0)
            Me.rbIntensity10.Name = "rbIntensity10"
            Me.rbIntensity10.Size = New System.Drawing.Size(56, 40)
            Me.rbIntensity10.TabIndex = 10
            Me.rbIntensity10.Text = "10"
            Me.rbIntensity10.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
            Me.rbIntensity10.ZCheckedColor = melralin.solutions.swWindowControls.swRadioButton.CheckColor.Purple
            Me.rbIntensity10.ZColumnName = "vital_complexion"
            Me.rbIntensity10.ZControlId = 0
            Me.rbIntensity10.ZDatabaseValue = Nothing
            Me.rbIntensity10.ZFamily = 0
            Me.rbIntensity10.ZIsKey = False
            Me.rbIntensity10.ZSaveValue = ""
            Me.rbIntensity10.ZTableName = Nothing
            '
            'rbIntensity9
            '
            Me.rbIntensity9.Appearance = System.Windows.Forms.Appearance.Button
            Me.rbIntensity9.BackColor = System.Drawing.Color.WhiteSmoke
            Me.rbIntensity9.Location = New System.Drawing.Point(584, 0)
            Me.rbIntensity9.Name = "rbIntensity9"
            Me.rbIntensity9.Size = New System.Drawing.Size(56, 40)
            Me.rbIntensity9.TabIndex = 9
            Me.rbIntensity9.Text = "9"
            Me.rbIntensity9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
            Me.rbIntensity9.ZCheckedColor = melralin.solutions.swWindowControls.swRadioButton.CheckColor.Purple
            Me.rbIntensity9.ZColumnName = "vital_complexion"
            Me.rbIntensity9.ZControlId = 0
            Me.rbIntensity9.ZDatabaseValue = Nothing
            Me.rbIntensity9.ZFamily = 0
            Me.rbIntensity9.ZIsKey = False
            Me.rbIntensity9.ZSaveValue = ""
            Me.rbIntensity9.ZTableName = Nothing
            '
            'rbIntensity8
            '
            Me.rbIntensity8.Appearance = System.Windows.Forms.Appearance.Button
            Me.rbIntensity8.BackColor = System.Drawing.Color.WhiteSmoke
            Me.rbIntensity8.Location = New System.Drawing.Point(520, 0)
            Me.rbIntensity8.Name = "rbIntensity8"
            Me.rbIntensity8.Size = New System.Drawing.Size(56, 40)
            Me.rbIntensity8.TabIndex = 8
            Me.rbIntensity8.Text = "8"
            Me.rbIntensity8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
            Me.rbIntensity8.ZCheckedColor = melralin.solutions.swWindowControls.swRadioButton.CheckColor.Purple
            Me.rbIntensity8.ZColumnName = "vital_complexion"
            Me.rbIntensity8.ZControlId = 0
            Me.rbIntensity8.ZDatabaseValue = Nothing
            Me.rbIntensity8.ZFamily = 0
            Me.rbIntensity8.ZIsKey = False
            Me.rbIntensity8.ZSaveValue = ""
            Me.rbIntensity8.ZTableName = Nothing
            '
            'rbIntensity7
            '
            Me.rbIntensity7.Appearance = System.Windows.Forms.Appearance.Button
            Me.rbIntensity7.BackColor = System.Drawing.Color.WhiteSmoke
            Me.rbIntensity7.Location = New System.Drawing.Point(456, 0)
            Me.rbIntensity7.Name = "rbIntensity7"
            Me.rbIntensity7.Size = New System.Drawing.Size(56, 40)
            Me.rbIntensity7.TabIndex = 7
            Me.rbIntensity7.Text = "7"
            Me.rbIntensity7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
            Me.rbIntensity7.ZCheckedColor = melralin.solutions.swWindowControls.swRadioButton.CheckColor.Purple
            Me.rbIntensity7.ZColumnName = "vital_complexion"
            Me.rbIntensity7.ZControlId = 0
            Me.rbIntensity7.ZDatabaseValue = Nothing
            Me.rbIntensity7.ZFamily = 0
            Me.rbIntensity7.ZIsKey = False
            Me.rbIntensity7.ZSaveValue = ""
            Me.rbIntensity7.ZTableName = Nothing
            '
            'rbIntensity6
            '
            Me.rbIntensity6.Appearance = System.Windows.Forms.Appearance.Button
            Me.rbIntensity6.BackColor = System.Drawing.Color.WhiteSmoke
            Me.rbIntensity6.Location = New System.Drawing.Point(392, 0)
            Me.rbIntensity6.Name = "rbIntensity6"
            Me.rbIntensity6.Size = New System.Drawing.Size(56, 40)
            Me.rbIntensity6.TabIndex = 6
            Me.rbIntensity6.Text = "6"
            Me.rbIntensity6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
            Me.rbIntensity6.ZCheckedColor = melralin.solutions.swWindowControls.swRadioButton.CheckColor.Purple
            Me.rbIntensity6.ZColumnName = "vital_complexion"
            Me.rbIntensity6.ZControlId = 0
            Me.rbIntensity6.ZDatabaseValue = Nothing
            Me.rbIntensity6.ZFamily = 1
            Me.rbIntensity6.ZIsKey = False
            Me.rbIntensity6.ZSaveValue = ""
            Me.rbIntensity6.ZTableName = Nothing
            '
            'rbIntensity0
            '
            Me.rbIntensity0.Appearance = System.Windows.Forms.Appearance.Button
            Me.rbIntensity0.BackColor = System.Drawing.Color.WhiteSmoke
            Me.rbIntensity0.Location = New System.Drawing.Point(8, 0)
            Me.rbIntensity0.Name = "rbIntensity0"
            Me.rbIntensity0.Size = New System.Drawing.Size(56, 40)
            Me.rbIntensity0.TabIndex = 5
            Me.rbIntensity0.Text = "0"
            Me.rbIntensity0.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
            Me.rbIntensity0.ZCheckedColor = melralin.solutions.swWindowControls.swRadioButton.CheckColor.Purple
            Me.rbIntensity0.ZColumnName = "vital_complexion"
            Me.rbIntensity0.ZControlId = 0
            Me.rbIntensity0.ZDatabaseValue = Nothing
            Me.rbIntensity0.ZFamily = 1
            Me.rbIntensity0.ZIsKey = False
            Me.rbIntensity0.ZSaveValue = ""
            Me.rbIntensity0.ZTableName = Nothing
            '
            'rbIntensity5
            '
            Me.rbIntensity5.Appearance = System.Windows.Forms.Appearance.Button
            Me.rbIntensity5.BackColor = System.Drawing.Color.WhiteSmoke
            Me.rbIntensity5.Location = New System.Drawing.Point(328, 0)
            Me.rbIntensity5.Name = "rbIntensity5"
            Me.rbIntensity5.Size = New System.Drawing.Size(56, 40)
            Me.rbIntensity5.TabIndex = 4
            Me.rbIntensity5.Text = "5"
            Me.rbIntensity5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
            Me.rbIntensity5.ZCheckedColor = melralin.solutions.swWindowControls.swRadioButton.CheckColor.Purple
            Me.rbIntensity5.ZColumnName = "vital_complexion"
            Me.rbIntensity5.ZControlId = 0
            Me.rbIntensity5.ZDatabaseValue = Nothing
            Me.rbIntensity5.ZFamily = 0
            Me.rbIntensity5.ZIsKey = False
            Me.rbIntensity5.ZSaveValue = ""
            Me.rbIntensity5.ZTableName = Nothing
            '
            'rbIntensity4
            '
            Me.rbIntensity4.Appearance = System.Windows.Forms.Appearance.Button
            Me.rbIntensity4.BackColor = System.Drawing.Color.WhiteSmoke
            Me.rbIntensity4.Location = New System.Drawing.Point(264, 0)
            Me.rbIntensity4.Name = "rbIntensity4"
            Me.rbIntensity4.Size = New System.Drawing.Size(56, 40)
            Me.rbIntensity4.TabIndex = 3
            Me.rbIntensity4.Text = "4"
            Me.rbIntensity4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
            Me.rbIntensity4.ZCheckedColor = melralin.solutions.swWindowControls.swRadioButton.CheckColor.Purple
            Me.rbIntensity4.ZColumnName = "vital_complexion"
            Me.rbIntensity4.ZControlId = 0
            Me.rbIntensity4.ZDatabaseValue = Nothing
            Me.rbIntensity4.ZFamily = 0
            Me.rbIntensity4.ZIsKey = False
            Me.rbIntensity4.ZSaveValue = ""
            Me.rbIntensity4.ZTableName = Nothing
            '
            'rbIntensity3
            '
            Me.rbIntensity3.Appearance = System.Windows.Forms.Appearance.Button
            Me.rbIntensity3.BackColor = System.Drawing.Color.WhiteSmoke
            Me.rbIntensity3.Location = New System.Drawing.Point(200, 0)
            Me.rbIntensity3.Name = "rbIntensity3"
            Me.rbIntensity3.Size = New System.Drawing.Size(56, 40)
            Me.rbIntensity3.TabIndex = 2
            Me.rbIntensity3.Text = "3"
            Me.rbIntensity3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
            Me.rbIntensity3.ZCheckedColor = melralin.solutions.swWindowControls.swRadioButton.CheckColor.Purple
            Me.rbIntensity3.ZColumnName = "vital_complexion"
            Me.rbIntensity3.ZControlId = 0
            Me.rbIntensity3.ZDatabaseValue = Nothing
            Me.rbIntensity3.ZFamily = 0
            Me.rbIntensity3.ZIsKey = False
            Me.rbIntensity3.ZSaveValue = ""
            Me.rbIntensity3.ZTableName = Nothing
            '
            'rbIntensity2
            '
            Me.rbIntensity2.Appearance = System.Windows.Forms.Appearance.Button
            Me.rbIntensity2.BackColor = System.Drawing.Color.WhiteSmoke
            Me.rbIntensity2.Location = New System.Drawing.Point(136, 0)
            Me.rbIntensity2.Name = "rbIntensity2"
            Me.rbIntensity2.Size = New System.Drawing.Size(56, 40)
            Me.rbIntensity2.TabIndex = 1
            Me.rbIntensity2.Text = "2"
            Me.rbIntensity2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
            Me.rbIntensity2.ZCheckedColor = melralin.solutions.swWindowControls.swRadioButton.CheckColor.Purple
            Me.rbIntensity2.ZColumnName = "vital_complexion"
            Me.rbIntensity2.ZControlId = 0
            Me.rbIntensity2.ZDatabaseValue = Nothing
            Me.rbIntensity2.ZFamily = 0
            Me.rbIntensity2.ZIsKey = False
            Me.rbIntensity2.ZSaveValue = ""
            Me.rbIntensity2.ZTableName = Nothing
            '
            'rbIntensity1
            '
            Me.rbIntensity1.Appearance = System.Windows.Forms.Appearance.Button
            Me.rbIntensity1.BackColor = System.Drawing.Color.WhiteSmoke
            Me.rbIntensity1.Location = New System.Drawing.Point(72, 0)
            Me.rbIntensity1.Name = "rbIntensity1"
            Me.rbIntensity1.Size = New System.Drawing.Size(56, 40)
            Me.rbIntensity1.TabIndex = 0
            Me.rbIntensity1.Text = "1"
            Me.rbIntensity1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
            Me.rbIntensity1.ZCheckedColor = melralin.solutions.swWindowControls.swRadioButton.CheckColor.Purple
            Me.rbIntensity1.ZColumnName = "vital_complexion"
            Me.rbIntensity1.ZControlId = 0
            Me.rbIntensity1.ZDatabaseValue = Nothing
            Me.rbIntensity1.ZFamily = 1
            Me.rbIntensity1.ZIsKey = False
            Me.rbIntensity1.ZSaveValue = ""
            Me.rbIntensity1.ZTableName = Nothing
            '
            'Panel1
            '
            Me.Panel1.BackColor = System.Drawing.Color.White
            Me.Panel1.Location = New System.Drawing.Point(0, 576)
            Me.Panel1.Name = "Panel1"
            Me.Panel1.Size = New System.Drawing.Size(320, 32)
            Me.Panel1.TabIndex = 42
            '
            'pnlHighLevel
            '
            Me.pnlHighLevel.BackColor = System.Drawing.Color.Transparent
            Me.pnlHighLevel.Controls.Add(Me.lblLocation)
            Me.pnlHighLevel.Controls.Add(Me.pnlLocation)
            Me.pnlHighLevel.Controls.Add(Me.lblComplaintDoing)
            Me.pnlHighLevel.Controls.Add(Me.lblFrequency)
            Me.pnlHighLevel.Controls.Add(Me.pnlFrequency)
            Me.pnlHighLevel.Controls.Add(Me.lblSeverity)
            Me.pnlHighLevel.Controls.Add(Me.pnlSeverity)
            Me.pnlHighLevel.Controls.Add(Me.lblIntensity)
            Me.pnlHighLevel.Controls.Add(Me.pnlIntensity)
            Me.pnlHighLevel.Controls.Add(Me.pnlDoing)
            Me.pnlHighLevel.Location = New System.Drawing.Point(320, 40)
            Me.pnlHighLevel.Name = "pnlHighLevel"
            Me.pnlHighLevel.Size = New System.Drawing.Size(704, 568)
            Me.pnlHighLevel.TabIndex = 43
            '
            'lblLocation
            '
            Me.lblLocation.BackColor = System.Drawing.Color.LightSteelBlue
            Me.lblLocation.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.lblLocation.Location = New System.Drawing.Point(0, 24)
            Me.lblLocation.Name = "lblLocation"
            Me.lblLocation.Size = New System.Drawing.Size(240, 24)
            Me.lblLocation.TabIndex = 43
            Me.lblLocation.Text = "Location:"
            Me.lblLocation.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
            '
            'pnlLocation
            '
            Me.pnlLocation.BackColor = System.Drawing.Color.Transparent
            Me.pnlLocation.Controls.Add(Me.rbLocCenter)
            Me.pnlLocation.Controls.Add(Me.rbLocBilateral)
            Me.pnlLocation.Controls.Add(Me.rbLocRight)
            Me.pnlLocation.Controls.Add(Me.rbLocLeft)
            Me.pnlLocation.Location = New System.Drawing.Point(8, 56)
            Me.pnlLocation.Name = "pnlLocation"
            Me.pnlLocation.Size = New System.Drawing.Size(496, 40)
            Me.pnlLocation.TabIndex = 42
            Me.pnlLocation.ZPanelType = 1
            '
            'rbLocCenter
            '
            Me.rbLocCenter.Appearance = System.Windows.Forms.Appearance.Button
            Me.rbLocCenter.BackColor = System.Drawing.Color.WhiteSmoke
            Me.rbLocCenter.FlatStyle = System.Windows.Forms.FlatStyle.Flat
            Me.rbLocCenter.Location = New System.Drawing.Point(384, 0)
            Me.rbLocCenter.Name = "rbLocCenter"
            Me.rbLocCenter.Size = New System.Drawing.Size(104, 40)
            Me.rbLocCenter.TabIndex = 3
            Me.rbLocCenter.Text = "Center"
            Me.rbLocCenter.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
            Me.rbLocCenter.ZCheckedColor = melralin.solutions.swWindowControls.swRadioButton.CheckColor.Purple
            Me.rbLocCenter.ZColumnName = "vital_complexion"
            Me.rbLocCenter.ZControlId = 0
            Me.rbLocCenter.ZDatabaseValue = Nothing
            Me.rbLocCenter.ZFamily = 0
            Me.rbLocCenter.ZIsKey = False
            Me.rbLocCenter.ZSaveValue = ""
            Me.rbLocCenter.ZTableName = Nothing
            '
            'rbLocBilateral
            '
            Me.rbLocBilateral.Appearance = System.Windows.Forms.Appearance.Button
            Me.rbLocBilateral.BackColor = System.Drawing.Color.WhiteSmoke
            Me.rbLocBilateral.FlatStyle = System.Windows.Forms.FlatStyle.Flat
            Me.rbLocBilateral.Location = New System.Drawing.Point(256, 0)
            Me.rbLocBilateral.Name = "rbLocBilateral"
            Me.rbLocBilateral.Size = New System.Drawing.Size(104, 40)
            Me.rbLocBilateral.TabIndex = 2
            Me.rbLocBilateral.Text = "Both Sides"
            Me.rbLocBilateral.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
            Me.rbLocBilateral.ZCheckedColor = melralin.solutions.swWindowControls.swRadioButton.CheckColor.Purple
            Me.rbLocBilateral.ZColumnName = "vital_complexion"
            Me.rbLocBilateral.ZControlId = 0
            Me.rbLocBilateral.ZDatabaseValue = Nothing
            Me.rbLocBilateral.ZFamily = 0
            Me.rbLocBilateral.ZIsKey = False
            Me.rbLocBilateral.ZSaveValue = ""
            Me.rbLocBilateral.ZTableName = Nothing
            '
            'rbLocRight
            '
            Me.rbLocRight.Appearance = System.Windows.Forms.Appearance.Button
            Me.rbLocRight.BackColor = System.Drawing.Color.WhiteSmoke
            Me.rbLocRight.FlatStyle = System.Windows.Forms.FlatStyle.Flat
            Me.rbLocRight.Location = New System.Drawing.Point(128, 0)
            Me.rbLocRight.Name = "rbLocRight"
            Me.rbLocRight.Size = New System.Drawing.Size(104, 40)
            Me.rbLocRight.TabIndex = 1
            Me.rbLocRight.Text = "Right"
            Me.rbLocRight.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
            Me.rbLocRight.ZCheckedColor = melralin.solutions.swWindowControls.swRadioButton.CheckColor.Purple
            Me.rbLocRight.ZColumnName = "vital_complexion"
            Me.rbLocRight.ZControlId = 0
            Me.rbLocRight.ZDatabaseValue = Nothing
            Me.rbLocRight.ZFamily = 0
            Me.rbLocRight.ZIsKey = False
            Me.rbLocRight.ZSaveValue = ""
            Me.rbLocRight.ZTableName = Nothing
            '
            'rbLocLeft
            '
            Me.rbLocLeft.Appearance = System.Windows.Forms.Appearance.Button
            Me.rbLocLeft.BackColor = System.Drawing.Color.WhiteSmoke
            Me.rbLocLeft.FlatStyle = System.Windows.Forms.FlatStyle.Flat
            Me.rbLocLeft.Location = New System.Drawing.Point(0, 0)
            Me.rbLocLeft.Name = "rbLocLeft"
            Me.rbLocLeft.Size = New System.Drawing.Size(104, 40)
            Me.rbLocLeft.TabIndex = 0
            Me.rbLocLeft.Text = "Left"
            Me.rbLocLeft.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
            Me.rbLocLeft.ZCheckedColor = melralin.solutions.swWindowControls.swRadioButton.CheckColor.Purple
            Me.rbLocLeft.ZColumnName = "vital_complexion"
            Me.rbLocLeft.ZControlId = 0
            Me.rbLocLeft.ZDatabaseValue = Nothing
            Me.rbLocLeft.ZFamily = 1
            Me.rbLocLeft.ZIsKey = False
            Me.rbLocLeft.ZSaveValue = ""
            Me.rbLocLeft.ZTableName = Nothing
            '
            'pnlDetailOptions
            '
            Me.pnlDetailOptions.BackColor = System.Drawing.Color.Transparent
            Me.pnlDetailOptions.Controls.Add(Me.lblBot)
            Me.pnlDetailOptions.Controls.Add(Me.lblTop)
            Me.pnlDetailOptions.Controls.Add(Me.cbBot20)
            Me.pnlDetailOptions.Controls.Add(Me.cbBot19)
            Me.pnlDetailOptions.Controls.Add(Me.cbBot18)
            Me.pnlDetailOptions.Controls.Add(Me.cbBot17)
            Me.pnlDetailOptions.Controls.Add(Me.cbBot16)
            Me.pnlDetailOptions.Controls.Add(Me.cbBot15)
            Me.pnlDetailOptions.Controls.Add(Me.cbBot14)
            Me.pnlDetailOptions.Controls.Add(Me.cbBot13)
            Me.pnlDetailOptions.Controls.Add(Me.cbBot12)
            Me.pnlDetailOptions.Controls.Add(Me.cbBot11)
            Me.pnlDetailOptions.Controls.Add(Me.cbBot10)
            Me.pnlDetailOptions.Controls.Add(Me.cbBot9)
            Me.pnlDetailOptions.Controls.Add(Me.cbBot8)
            Me.pnlDetailOptions.Controls.Add(Me.cbBot7)
            Me.pnlDetailOptions.Controls.Add(Me.cbBot6)
            Me.pnlDetailOptions.Controls.Add(Me.cbBot5)
            Me.pnlDetailOptions.Controls.Add(Me.cbBot4)
            Me.pnlDetailOptions.Controls.Add(Me.cbBot3)
            Me.pnlDetailOptions.Controls.Add(Me.cbBot2)
            Me.pnlDetailOptions.Controls.Add(Me.cbBot1)
            Me.pnlDetailOptions.Controls.Add(Me.cbTop20)
            Me.pnlDetailOptions.Controls.Add(Me.cbTop19)
            Me.pnlDetailOptions.Controls.Add(Me.cbTop18)
            Me.pnlDetailOptions.Controls.Add(Me.cbTop17)
            Me.pnlDetailOptions.Controls.Add(Me.cbTop16)
            Me.pnlDetailOptions.Controls.Add(Me.cbTop15)
            Me.pnlDetailOptions.Controls.Add(Me.cbTop14)
            Me.pnlDetailOptions.Controls.Add(Me.cbTop13)
            Me.pnlDetailOptions.Controls.Add(Me.cbTop12)
            Me.pnlDetailOptions.Controls.Add(Me.cbTop11)
            Me.pnlDetailOptions.Controls.Add(Me.cbTop10)
            Me.pnlDetailOptions.Controls.Add(Me.cbTop9)
            Me.pnlDetailOptions.Controls.Add(Me.cbTop8)
            Me.pnlDetailOptions.Controls.Add(Me.cbTop7)
            Me.pnlDetailOptions.Controls.Add(Me.cbTop6)
            Me.pnlDetailOptions.Controls.Add(Me.cbTop5)
            Me.pnlDetailOptions.Controls.Add(Me.cbTop4)
            Me.pnlDetailOptions.Controls.Add(Me.cbTop3)
            Me.pnlDetailOptions.Controls.Add(Me.cbTop2)
            Me.pnlDetailOptions.Controls.Add(Me.cbTop1)
            Me.pnlDetailOptions.Location = New System.Drawing.Point(320, 40)
            Me.pnlDetailOptions.Name = "pnlDetailOptions"
            Me.pnlDetailOptions.Size = New System.Drawing.Size(704, 568)
            Me.pnlDetailOptions.TabIndex = 44
            '
            'lblBot
            '
            Me.lblBot.BackColor = System.Drawing.Color.LightSteelBlue
            Me.lblBot.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.lblBot.Location = New System.Drawing.Point(8, 296)
            Me.lblBot.Name = "lblBot"
            Me.lblBot.Size = New System.Drawing.Size(672, 40)
            Me.lblBot.TabIndex = 65
            Me.lblBot.Text = "What makes this condition Worse?"
            Me.lblBot.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
            '
            'lblTop
            '
            Me.lblTop.BackColor = System.Drawing.Color.LightSteelBlue
            Me.lblTop.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.lblTop.Location = New System.Drawing.Point(8, 16)
            Me.lblTop.Name = "lblTop"
            Me.lblTop.Size = New System.Drawing.Size(672, 40)
            Me.lblTop.TabIndex = 64
            Me.lblTop.Text = "What makes this condition better?"
            Me.lblTop.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
            '
            'cbBot20
            '
            Me.cbBot20.Appearance = System.Windows.Forms.Appearance.Button
            Me.cbBot20.BackColor = System.Drawing.Color.WhiteSmoke
            Me.cbBot20.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.cbBot20.Location = New System.Drawing.Point(532, 512)
            Me.cbBot20.Name = "cbBot20"
            Me.cbBot20.Size = New System.Drawing.Size(168, 32)
            Me.cbBot20.TabIndex = 63
            Me.cbBot20.Text = "SwCheckBox4"
            Me.cbBot20.ZCheckedColor = melralin.solutions.swWindowControls.swCheckBox.CheckColor.Purple
            Me.cbBot20.ZColumnName = Nothing
            Me.cbBot20.ZControlId = 0
            Me.cbBot20.ZDatabaseValue = Nothing
            Me.cbBot20.ZIsKey = False
            Me.cbBot20.ZSaveValue = Nothing
            Me.cbBot20.ZTableName = Nothing
            '
            'cbBot19
            '
            Me.cbBot19.Appearance = System.Windows.Forms.Appearance.Button
            Me.cbBot19.BackColor = System.Drawing.Color.WhiteSmoke
            Me.cbBot19.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.cbBot19.Location = New System.Drawing.Point(356, 512)
            Me.cbBot19.Name = "cbBot19"
            Me.cbBot19.Size = New System.Drawing.Size(168, 32)
            Me.cbBot19.TabIndex = 62
            Me.cbBot19.Text = "SwCheckBox3"
            Me.cbBot19.ZCheckedColor = melralin.solutions.swWindowControls.swCheckBox.CheckColor.Purple
            Me.cbBot19.ZColumnName = Nothing
            Me.cbBot19.ZControlId = 0
            Me.cbBot19.ZDatabaseValue = Nothing
            Me.cbBot19.ZIsKey = False
            Me.cbBot19.ZSaveValue = Nothing
            Me.cbBot19.ZTableName = Nothing
            '
            'cbBot18
            '
            Me.cbBot18.Appearance = System.Windows.Forms.Appearance.Button
            Me.cbBot18.BackColor = System.Drawing.Color.WhiteSmoke
            Me.cbBot18.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.cbBot18.Location = New System.Drawing.Point(180, 512)
            Me.cbBot18.Name = "cbBot18"
            Me.cbBot18.Size = New System.Drawing.Size(168, 32)
            Me.cbBot18.TabIndex = 61
            Me.cbBot18.Text = "SwCheckBox2"
            Me.cbBot18.ZCheckedColor = melralin.solutions.swWindowControls.swCheckBox.CheckColor.Purple
            Me.cbBot18.ZColumnName = Nothing
            Me.cbBot18.ZControlId = 0
            Me.cbBot18.ZDatabaseValue = Nothing
            Me.cbBot18.ZIsKey = False
            Me.cbBot18.ZSaveValue = Nothing
            Me.cbBot18.ZTableName = Nothing
            '
            'cbBot17
            '
            Me.cbBot17.Appearance = System.Windows.Forms.Appearance.Button
            Me.cbBot17.BackColor = System.Drawing.Color.WhiteSmoke
            Me.cbBot17.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.cbBot17.Location = New System.Drawing.Point(4, 512)
            Me.cbBot17.Name = "cbBot17"
            Me.cbBot17.Size = New System.Drawing.Size(168, 32)
            Me.cbBot17.TabIndex = 60
            Me.cbBot17.Text = "SwCheckBox1"
            Me.cbBot17.ZCheckedColor = melralin.solutions.swWindowControls.swCheckBox.CheckColor.Purple
            Me.cbBot17.ZColumnName = Nothing
            Me.cbBot17.ZControlId = 0
            Me.cbBot17.ZDatabaseValue = Nothing
            Me.cbBot17.ZIsKey = False
            Me.cbBot17.ZSaveValue = Nothing
            Me.cbBot17.ZTableName = Nothing
            '
            'cbBot16
            '
            Me.cbBot16.Appearance = System.Windows.Forms.Appearance.Button
            Me.cbBot16.BackColor = System.Drawing.Color.WhiteSmoke
            Me.cbBot16.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.cbBot16.Location = New System.Drawing.Point(532, 472)
            Me.cbBot16.Name = "cbBot16"
            Me.cbBot16.Size = New System.Drawing.Size(168, 32)
            Me.cbBot16.TabIndex = 59
            Me.cbBot16.Text = "SwCheckBox4"
            Me.cbBot16.ZCheckedColor = melralin.solutions.swWindowControls.swCheckBox.CheckColor.Purple
            Me.cbBot16.ZColumnName = Nothing
            Me.cbBot16.ZControlId = 0
            Me.cbBot16.ZDatabaseValue = Nothing
            Me.cbBot16.ZIsKey = False
            Me.cbBot16.ZSaveValue = Nothing
            Me.cbBot16.ZTableName = Nothing
            '
            'cbBot15
            '
            Me.cbBot15.Appearance = System.Windows.Forms.Appearance.Button
            Me.cbBot15.BackColor = System.Drawing.Color.WhiteSmoke
            Me.cbBot15.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.cbBot15.Location = New System.Drawing.Point(356, 472)
            Me.cbBot15.Name = "cbBot15"
            Me.cbBot15.Size = New System.Drawing.Size(168, 32)
            Me.cbBot15.TabIndex = 58
            Me.cbBot15.Text = "SwCheckBox3"
            Me.cbBot15.ZCheckedColor = melralin.solutions.swWindowControls.swCheckBox.CheckColor.Purple
            Me.cbBot15.ZColumnName = Nothing
            Me.cbBot15.ZControlId = 0
            Me.cbBot15.ZDatabaseValue = Nothing
            Me.cbBot15.ZIsKey = False
            Me.cbBot15.ZSaveValue = Nothing
            Me.cbBot15.ZTableName = Nothing
            '
            'cbBot14
            '
            Me.cbBot14.Appearance = System.Windows.Forms.Appearance.Button
            Me.cbBot14.BackColor = System.Drawing.Color.WhiteSmoke
            Me.cbBot14.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.cbBot14.Location = New System.Drawing.Point(180, 472)
            Me.cbBot14.Name = "cbBot14"
            Me.cbBot14.Size = New System.Drawing.Size(168, 32)
            Me.cbBot14.TabIndex = 57
            Me.cbBot14.Text = "SwCheckBox2"
            Me.cbBot14.ZCheckedColor = melralin.solutions.swWindowControls.swCheckBox.CheckColor.Purple
            Me.cbBot14.ZColumnName = Nothing
            Me.cbBot14.ZControlId = 0
            Me.cbBot14.ZDatabaseValue = Nothing
            Me.cbBot14.ZIsKey = False
            Me.cbBot14.ZSaveValue = Nothing
            Me.cbBot14.ZTableName = Nothing
            '
            'cbBot13
            '
            Me.cbBot13.Appearance = System.Windows.Forms.Appearance.Button
            Me.cbBot13.BackColor = System.Drawing.Color.WhiteSmoke
            Me.cbBot13.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.cbBot13.Location = New System.Drawing.Point(4, 472)
            Me.cbBot13.Name = "cbBot13"
            Me.cbBot13.Size = New System.Drawing.Size(168, 32)
            Me.cbBot13.TabIndex = 56
            Me.cbBot13.Text = "SwCheckBox1"
            Me.cbBot13.ZCheckedColor = melralin.solutions.swWindowControls.swCheckBox.CheckColor.Purple
            Me.cbBot13.ZColumnName = Nothing
            Me.cbBot13.ZControlId = 0
            Me.cbBot13.ZDatabaseValue = Nothing
            Me.cbBot13.ZIsKey = False
            Me.cbBot13.ZSaveValue = Nothing
            Me.cbBot13.ZTableName = Nothing
            '
            'cbBot12
            '
            Me.cbBot12.Appearance = System.Windows.Forms.Appearance.Button
            Me.cbBot12.BackColor = System.Drawing.Color.WhiteSmoke
            Me.cbBot12.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.cbBot12.Location = New System.Drawing.Point(532, 432)
            Me.cbBot12.Name = "cbBot12"
            Me.cbBot12.Size = New System.Drawing.Size(168, 32)
            Me.cbBot12.TabIndex = 55
            Me.cbBot12.Text = "SwCheckBox4"
            Me.cbBot12.ZCheckedColor = melralin.solutions.swWindowControls.swCheckBox.CheckColor.Purple
            Me.cbBot12.ZColumnName = Nothing
            Me.cbBot12.ZControlId = 0
            Me.cbBot12.ZDatabaseValue = Nothing
            Me.cbBot12.ZIsKey = False
            Me.cbBot12.ZSaveValue = Nothing
            Me.cbBot12.ZTableName = Nothing
            '
            'cbBot11
            '
            Me.cbBot11.Appearance = System.Windows.Forms.Appearance.Button
            Me.cbBot11.BackColor = System.Drawing.Color.WhiteSmoke
            Me.cbBot11.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.cbBot11.Location = New System.Drawing.Point(356, 432)
            Me.cbBot11.Name = "cbBot11"
            Me.cbBot11.Size = New System.Drawing.Size(168, 32)
            Me.cbBot11.TabIndex = 54
            Me.cbBot11.Text = "SwCheckBox3"
            Me.cbBot11.ZCheckedColor = melralin.solutions.swWindowControls.swCheckBox.CheckColor.Purple
            Me.cbBot11.ZColumnName = Nothing
            Me.cbBot11.ZControlId = 0
            Me.cbBot11.ZDatabaseValue = Nothing
            Me.cbBot11.ZIsKey = False
            Me.cbBot11.ZSaveValue = Nothing
            Me.cbBot11.ZTableName = Nothing
            '
            'cbBot10
            '
            Me.cbBot10.Appearance = System.Windows.Forms.Appearance.Button
            Me.cbBot10.BackColor = System.Drawing.Color.WhiteSmoke
            Me.cbBot10.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.cbBot10.Location = New System.Drawing.Point(180, 432)
            Me.cbBot10.Name = "cbBot10"
            Me.cbBot10.Size = New System.Drawing.Size(168, 32)
            Me.cbBot10.TabIndex = 53
            Me.cbBot10.Text = "SwCheckBox2"
            Me.cbBot10.ZCheckedColor = melralin.solutions.swWindowControls.swCheckBox.CheckColor.Purple
            Me.cbBot10.ZColumnName = Nothing
            Me.cbBot10.ZControlId = 0
            Me.cbBot10.ZDatabaseValue = Nothing
            Me.cbBot10.ZIsKey = False
            Me.cbBot10.ZSaveValue = Nothing
            Me.cbBot10.ZTableName = Nothing
            '
            'cbBot9
            '
            Me.cbBot9.Appearance = System.Windows.Forms.Appearance.Button
            Me.cbBot9.BackColor = System.Drawing.Color.WhiteSmoke
            Me.cbBot9.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.cbBot9.Location = New System.Drawing.Point(4, 432)
            Me.cbBot9.Name = "cbBot9"
            Me.cbBot9.Size = New System.Drawing.Size(168, 32)
            Me.cbBot9.TabIndex = 52
            Me.cbBot9.Text = "SwCheckBox1"
            Me.cbBot9.ZCheckedColor = melralin.solutions.swWindowControls.swCheckBox.CheckColor.Purple
            Me.cbBot9.ZColumnName = Nothing
            Me.cbBot9.ZControlId = 0
            Me.cbBot9.ZDatabaseValue = Nothing
            Me.cbBot9.ZIsKey = False
            Me.cbBot9.ZSaveValue = Nothing
            Me.cbBot9.ZTableName = Nothing
            '
            'cbBot8
            '
            Me.cbBot8.Appearance = System.Windows.Forms.Appearance.Button
            Me.cbBot8.BackColor = System.Drawing.Color.WhiteSmoke
            Me.cbBot8.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.cbBot8.Location = New System.Drawing.Point(532, 392)
            Me.cbBot8.Name = "cbBot8"
            Me.cbBot8.Size = New System.Drawing.Size(168, 32)
            Me.cbBot8.TabIndex = 51
            Me.cbBot8.Text = "SwCheckBox4"
            Me.cbBot8.ZCheckedColor = melralin.solutions.swWindowControls.swCheckBox.CheckColor.Purple
            Me.cbBot8.ZColumnName = Nothing
            Me.cbBot8.ZControlId = 0
            Me.cbBot8.ZDatabaseValue = Nothing
            Me.cbBot8.ZIsKey = False
            Me.cbBot8.ZSaveValue = Nothing
            Me.cbBot8.ZTableName = Nothing
            '
            'cbBot7
            '
            Me.cbBot7.Appearance = System.Windows.Forms.Appearance.Button
            Me.cbBot7.BackColor = System.Drawing.Color.WhiteSmoke
            Me.cbBot7.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.cbBot7.Location = New System.Drawing.Point(356, 392)
            Me.cbBot7.Name = "cbBot7"
            Me.cbBot7.Size = New System.Drawing.Size(168, 32)
            Me.cbBot7.TabIndex = 50
            Me.cbBot7.Text = "SwCheckBox3"
            Me.cbBot7.ZCheckedColor = melralin.solutions.swWindowControls.swCheckBox.CheckColor.Purple
            Me.cbBot7.ZColumnName = Nothing
            Me.cbBot7.ZControlId = 0
            Me.cbBot7.ZDatabaseValue = Nothing
            Me.cbBot7.ZIsKey = False
            Me.cbBot7.ZSaveValue = Nothing
            Me.cbBot7.ZTableName = Nothing
            '
            'cbBot6
            '
            Me.cbBot6.Appearance = System.Windows.Forms.Appearance.Button
            Me.cbBot6.BackColor = System.Drawing.Color.WhiteSmoke
            Me.cbBot6.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.cbBot6.Location = New System.Drawing.Point(180, 392)
            Me.cbBot6.Name = "cbBot6"
            Me.cbBot6.Size = New System.Drawing.Size(168, 32)
            Me.cbBot6.TabIndex = 49
            Me.cbBot6.Text = "SwCheckBox2"
            Me.cbBot6.ZCheckedColor = melralin.solutions.swWindowControls.swCheckBox.CheckColor.Purple
            Me.cbBot6.ZColumnName = Nothing
            Me.cbBot6.ZControlId = 0
            Me.cbBot6.ZDatabaseValue = Nothing
            Me.cbBot6.ZIsKey = False
            Me.cbBot6.ZSaveValue = Nothing
            Me.cbBot6.ZTableName = Nothing
            '
            'cbBot5
            '
            Me.cbBot5.Appearance = System.Windows.Forms.Appearance.Button
            Me.cbBot5.BackColor = System.Drawing.Color.WhiteSmoke
            Me.cbBot5.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.cbBot5.Location = New System.Drawing.Point(4, 392)
            Me.cbBot5.Name = "cbBot5"
            Me.cbBot5.Size = New System.Drawing.Size(168, 32)
            Me.cbBot5.TabIndex = 48
            Me.cbBot5.Text = "SwCheckBox1"
            Me.cbBot5.ZCheckedColor = melralin.solutions.swWindowControls.swCheckBox.CheckColor.Purple
            Me.cbBot5.ZColumnName = Nothing
            Me.cbBot5.ZControlId = 0
            Me.cbBot5.ZDatabaseValue = Nothing
            Me.cbBot5.ZIsKey = False
            Me.cbBot5.ZSaveValue = Nothing
            Me.cbBot5.ZTableName = Nothing
            '
            'cbBot4
            '
            Me.cbBot4.Appearance = System.Windows.Forms.Appearance.Button
            Me.cbBot4.BackColor = System.Drawing.Color.WhiteSmoke
            Me.cbBot4.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.cbBot4.Location = New System.Drawing.Point(532, 352)
            Me.cbBot4.Name = "cbBot4"
            Me.cbBot4.Size = New System.Drawing.Size(168, 32)
            Me.cbBot4.TabIndex = 47
            Me.cbBot4.Text = "SwCheckBox4"
            Me.cbBot4.ZCheckedColor = melralin.solutions.swWindowControls.swCheckBox.CheckColor.Purple
            Me.cbBot4.ZColumnName = Nothing
            Me.cbBot4.ZControlId = 0
            Me.cbBot4.ZDatabaseValue = Nothing
            Me.cbBot4.ZIsKey = False
            Me.cbBot4.ZSaveValue = Nothing
            Me.cbBot4.ZTableName = Nothing
            '
            'cbBot3
            '
            Me.cbBot3.Appearance = System.Windows.Forms.Appearance.Button
            Me.cbBot3.BackColor = System.Drawing.Color.WhiteSmoke
            Me.cbBot3.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.cbBot3.Location = New System.Drawing.Point(356, 352)
            Me.cbBot3.Name = "cbBot3"
            Me.cbBot3.Size = New System.Drawing.Size(168, 32)
            Me.cbBot3.TabIndex = 46
            Me.cbBot3.Text = "SwCheckBox3"
            Me.cbBot3.ZCheckedColor = melralin.solutions.swWindowControls.swCheckBox.CheckColor.Purple
            Me.cbBot3.ZColumnName = Nothing
            Me.cbBot3.ZControlId = 0
            Me.cbBot3.ZDatabaseValue = Nothing
            Me.cbBot3.ZIsKey = False
            Me.cbBot3.ZSaveValue = Nothing
            Me.cbBot3.ZTableName = Nothing
            '
            'cbBot2
            '
            Me.cbBot2.Appearance = System.Windows.Forms.Appearance.Button
            Me.cbBot2.BackColor = System.Drawing.Color.WhiteSmoke
            Me.cbBot2.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.cbBot2.Location = New System.Drawing.Point(180, 352)
            Me.cbBot2.Name = "cbBot2"
            Me.cbBot2.Size = New System.Drawing.Size(168, 32)
            Me.cbBot2.TabIndex = 45
            Me.cbBot2.Text = "SwCheckBox2"
            Me.cbBot2.ZCheckedColor = melralin.solutions.swWindowControls.swCheckBox.CheckColor.Purple
            Me.cbBot2.ZColumnName = Nothing
            Me.cbBot2.ZControlId = 0
            Me.cbBot2.ZDatabaseValue = Nothing
            Me.cbBot2.ZIsKey = False
            Me.cbBot2.ZSaveValue = Nothing
            Me.cbBot2.ZTableName = Nothing
            '
            'cbBot1
            '
            Me.cbBot1.Appearance = System.Windows.Forms.Appearance.Button
            Me.cbBot1.BackColor = System.Drawing.Color.WhiteSmoke
            Me.cbBot1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.cbBot1.Location = New System.Drawing.Point(4, 352)
            Me.cbBot1.Name = "cbBot1"
            Me.cbBot1.Size = New System.Drawing.Size(168, 32)
            Me.cbBot1.TabIndex = 44
            Me.cbBot1.Text = "SwCheckBox1"
            Me.cbBot1.ZCheckedColor = melralin.solutions.swWindowControls.swCheckBox.CheckColor.Purple
            Me.cbBot1.ZColumnName = Nothing
            Me.cbBot1.ZControlId = 0
            Me.cbBot1.ZDatabaseValue = Nothing
            Me.cbBot1.ZIsKey = False
            Me.cbBot1.ZSaveValue = Nothing
            Me.cbBot1.ZTableName = Nothing
            '
            'cbTop20
            '
            Me.cbTop20.Appearance = System.Windows.Forms.Appearance.Button
            Me.cbTop20.BackColor = System.Drawing.Color.WhiteSmoke
            Me.cbTop20.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.cbTop20.Location = New System.Drawing.Point(532, 224)
            Me.cbTop20.Name = "cbTop20"
            Me.cbTop20.Size = New System.Drawing.Size(168, 32)
            Me.cbTop20.TabIndex = 43
            Me.cbTop20.Text = "SwCheckBox4"
            Me.cbTop20.ZCheckedColor = melralin.solutions.swWindowControls.swCheckBox.CheckColor.Purple
            Me.cbTop20.ZColumnName = Nothing
            Me.cbTop20.ZControlId = 0
            Me.cbTop20.ZDatabaseValue = Nothing
            Me.cbTop20.ZIsKey = False
            Me.cbTop20.ZSaveValue = Nothing
            Me.cbTop20.ZTableName = Nothing
            '
            'cbTop19
            '
            Me.cbTop19.Appearance = System.Windows.Forms.Appearance.Button
            Me.cbTop19.BackColor = System.Drawing.Color.WhiteSmoke
            Me.cbTop19.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.cbTop19.Location = New System.Drawing.Point(356, 224)
            Me.cbTop19.Name = "cbTop19"
            Me.cbTop19.Size = New System.Drawing.Size(168, 32)
            Me.cbTop19.TabIndex = 42
            Me.cbTop19.Text = "SwCheckBox3"
            Me.cbTop19.ZCheckedColor = melralin.solutions.swWindowControls.swCheckBox.CheckColor.Purple
            Me.cbTop19.ZColumnName = Nothing
            Me.cbTop19.ZControlId = 0
            Me.cbTop19.ZDatabaseValue = Nothing
            Me.cbTop19.ZIsKey = False
            Me.cbTop19.ZSaveValue = Nothing
            Me.cbTop19.ZTableName = Nothing
            '
            'cbTop18
            '
            Me.cbTop18.Appearance = System.Windows.Forms.Appearance.Button
            Me.cbTop18.BackColor = System.Drawing.Color.WhiteSmoke
            Me.cbTop18.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.cbTop18.Location = New System.Drawing.Point(180, 224)
            Me.cbTop18.Name = "cbTop18"
            Me.cbTop18.Size = New System.Drawing.Size(168, 32)
            Me.cbTop18.TabIndex = 41
            Me.cbTop18.Text = "SwCheckBox2"
            Me.cbTop18.ZCheckedColor = melralin.solutions.swWindowControls.swCheckBox.CheckColor.Purple
            Me.cbTop18.ZColumnName = Nothing
            Me.cbTop18.ZControlId = 0
            Me.cbTop18.ZDatabaseValue = Nothing
            Me.cbTop18.ZIsKey = False
            Me.cbTop18.ZSaveValue = Nothing
            Me.cbTop18.ZTableName = Nothing
            '
            'cbTop17
            '
            Me.cbTop17.Appearance = System.Windows.Forms.Appearance.Button
            Me.cbTop17.BackColor = System.Drawing.Color.WhiteSmoke
            Me.cbTop17.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.cbTop17.Location = New System.Drawing.Point(4, 224)
            Me.cbTop17.Name = "cbTop17"
            Me.cbTop17.Size = New System.Drawing.Size(168, 32)
            Me.cbTop17.TabIndex = 40
            Me.cbTop17.Text = "SwCheckBox1"
            Me.cbTop17.ZCheckedColor = melralin.solutions.swWindowControls.swCheckBox.CheckColor.Purple
            Me.cbTop17.ZColumnName = Nothing
            Me.cbTop17.ZControlId = 0
            Me.cbTop17.ZDatabaseValue = Nothing
            Me.cbTop17.ZIsKey = False
            Me.cbTop17.ZSaveValue = Nothing
            Me.cbTop17.ZTableName = Nothing
            '
            'cbTop16
            '
            Me.cbTop16.Appearance = System.Windows.Forms.Appearance.Button
            Me.cbTop16.BackColor = System.Drawing.Color.WhiteSmoke
            Me.cbTop16.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.cbTop16.Location = New System.Drawing.Point(532, 184)
            Me.cbTop16.Name = "cbTop16"
            Me.cbTop16.Size = New System.Drawing.Size(168, 32)
            Me.cbTop16.TabIndex = 39
            Me.cbTop16.Text = "SwCheckBox4"
            Me.cbTop16.ZCheckedColor = melralin.solutions.swWindowControls.swCheckBox.CheckColor.Purple
            Me.cbTop16.ZColumnName = Nothing
            Me.cbTop16.ZControlId = 0
            Me.cbTop16.ZDatabaseValue = Nothing
            Me.cbTop16.ZIsKey = False
            Me.cbTop16.ZSaveValue = Nothing
            Me.cbTop16.ZTableName = Nothing
            '
            'cbTop15
            '
            Me.cbTop15.Appearance = System.Windows.Forms.Appearance.Button
            Me.cbTop15.BackColor = System.Drawing.Color.WhiteSmoke
            Me.cbTop15.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.cbTop15.Location = New System.Drawing.Point(356, 184)
            Me.cbTop15.Name = "cbTop15"
            Me.cbTop15.Size = New System.Drawing.Size(168, 32)
            Me.cbTop15.TabIndex = 38
            Me.cbTop15.Text = "SwCheckBox3"
            Me.cbTop15.ZCheckedColor = melralin.solutions.swWindowControls.swCheckBox.CheckColor.Purple
            Me.cbTop15.ZColumnName = Nothing
            Me.cbTop15.ZControlId = 0
            Me.cbTop15.ZDatabaseValue = Nothing
            Me.cbTop15.ZIsKey = False
            Me.cbTop15.ZSaveValue = Nothing
            Me.cbTop15.ZTableName = Nothing
            '
            'cbTop14
            '
            Me.cbTop14.Appearance = System.Windows.Forms.Appearance.Button
            Me.cbTop14.BackColor = System.Drawing.Color.WhiteSmoke
            Me.cbTop14.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.cbTop14.Location = New System.Drawing.Point(180, 184)
            Me.cbTop14.Name = "cbTop14"
            Me.cbTop14.Size = New System.Drawing.Size(168, 32)
            Me.cbTop14.TabIndex = 37
            Me.cbTop14.Text = "SwCheckBox2"
            Me.cbTop14.ZCheckedColor = melralin.solutions.swWindowControls.swCheckBox.CheckColor.Purple
            Me.cbTop14.ZColumnName = Nothing
            Me.cbTop14.ZControlId = 0
            Me.cbTop14.ZDatabaseValue = Nothing
            Me.cbTop14.ZIsKey = False
            Me.cbTop14.ZSaveValue = Nothing
            Me.cbTop14.ZTableName = Nothing
            '
            'cbTop13
            '
            Me.cbTop13.Appearance = System.Windows.Forms.Appearance.Button
            Me.cbTop13.BackColor = System.Drawing.Color.WhiteSmoke
            Me.cbTop13.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.cbTop13.Location = New System.Drawing.Point(4, 184)
            Me.cbTop13.Name = "cbTop13"
            Me.cbTop13.Size = New System.Drawing.Size(168, 32)
            Me.cbTop13.TabIndex = 36
            Me.cbTop13.Text = "SwCheckBox1"
            Me.cbTop13.ZCheckedColor = melralin.solutions.swWindowControls.swCheckBox.CheckColor.Purple
            Me.cbTop13.ZColumnName = Nothing
            Me.cbTop13.ZControlId = 0
            Me.cbTop13.ZDatabaseValue = Nothing
            Me.cbTop13.ZIsKey = False
            Me.cbTop13.ZSaveValue = Nothing
            Me.cbTop13.ZTableName = Nothing
            '
            'cbTop12
            '
            Me.cbTop12.Appearance = System.Windows.Forms.Appearance.Button
            Me.cbTop12.BackColor = System.Drawing.Color.WhiteSmoke
            Me.cbTop12.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.cbTop12.Location = New System.Drawing.Point(532, 144)
            Me.cbTop12.Name = "cbTop12"
            Me.cbTop12.Size = New System.Drawing.Size(168, 32)
            Me.cbTop12.TabIndex = 35
            Me.cbTop12.Text = "SwCheckBox4"
            Me.cbTop12.ZCheckedColor = melralin.solutions.swWindowControls.swCheckBox.CheckColor.Purple
            Me.cbTop12.ZColumnName = Nothing
            Me.cbTop12.ZControlId = 0
            Me.cbTop12.ZDatabaseValue = Nothing
            Me.cbTop12.ZIsKey = False
            Me.cbTop12.ZSaveValue = Nothing
            Me.cbTop12.ZTableName = Nothing
            '
            'cbTop11
            '
            Me.cbTop11.Appearance = System.Windows.Forms.Appearance.Button
            Me.cbTop11.BackColor = System.Drawing.Color.WhiteSmoke
            Me.cbTop11.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.cbTop11.Location = New System.Drawing.Point(356, 144)
            Me.cbTop11.Name = "cbTop11"
            Me.cbTop11.Size = New System.Drawing.Size(168, 32)
            Me.cbTop11.TabIndex = 34
            Me.cbTop11.Text = "SwCheckBox3"
            Me.cbTop11.ZCheckedColor = melralin.solutions.swWindowControls.swCheckBox.CheckColor.Purple
            Me.cbTop11.ZColumnName = Nothing
            Me.cbTop11.ZControlId = 0
            Me.cbTop11.ZDatabaseValue = Nothing
            Me.cbTop11.ZIsKey = False
            Me.cbTop11.ZSaveValue = Nothing
            Me.cbTop11.ZTableName = Nothing
            '
            'cbTop10
            '
            Me.cbTop10.Appearance = System.Windows.Forms.Appearance.Button
            Me.cbTop10.BackColor = System.Drawing.Color.WhiteSmoke
            Me.cbTop10.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.cbTop10.Location = New System.Drawing.Point(180, 144)
            Me.cbTop10.Name = "cbTop10"
            Me.cbTop10.Size = New System.Drawing.Size(168, 32)
            Me.cbTop10.TabIndex = 33
            Me.cbTop10.Text = "SwCheckBox2"
            Me.cbTop10.ZCheckedColor = melralin.solutions.swWindowControls.swCheckBox.CheckColor.Purple
            Me.cbTop10.ZColumnName = Nothing
            Me.cbTop10.ZControlId = 0
            Me.cbTop10.ZDatabaseValue = Nothing
            Me.cbTop10.ZIsKey = False
            Me.cbTop10.ZSaveValue = Nothing
            Me.cbTop10.ZTableName = Nothing
            '
            'cbTop9
            '
            Me.cbTop9.Appearance = System.Windows.Forms.Appearance.Button
            Me.cbTop9.BackColor = System.Drawing.Color.WhiteSmoke
            Me.cbTop9.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.cbTop9.Location = New System.Drawing.Point(4, 144)
            Me.cbTop9.Name = "cbTop9"
            Me.cbTop9.Size = New System.Drawing.Size(168, 32)
            Me.cbTop9.TabIndex = 32
            Me.cbTop9.Text = "SwCheckBox1"
            Me.cbTop9.ZCheckedColor = melralin.solutions.swWindowControls.swCheckBox.CheckColor.Purple
            Me.cbTop9.ZColumnName = Nothing
            Me.cbTop9.ZControlId = 0
            Me.cbTop9.ZDatabaseValue = Nothing
            Me.cbTop9.ZIsKey = False
            Me.cbTop9.ZSaveValue = Nothing
            Me.cbTop9.ZTableName = Nothing
            '
            'cbTop8
            '
            Me.cbTop8.Appearance = System.Windows.Forms.Appearance.Button
            Me.cbTop8.BackColor = System.Drawing.Color.WhiteSmoke
            Me.cbTop8.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.cbTop8.Location = New System.Drawing.Point(532, 104)
            Me.cbTop8.Name = "cbTop8"
            Me.cbTop8.Size = New System.Drawing.Size(168, 32)
            Me.cbTop8.TabIndex = 31
            Me.cbTop8.Text = "SwCheckBox4"
            Me.cbTop8.ZCheckedColor = melralin.solutions.swWindowControls.swCheckBox.CheckColor.Purple
            Me.cbTop8.ZColumnName = Nothing
            Me.cbTop8.ZControlId = 0
            Me.cbTop8.ZDatabaseValue = Nothing
            Me.cbTop8.ZIsKey = False
            Me.cbTop8.ZSaveValue = Nothing
            Me.cbTop8.ZTableName = Nothing
            '
            'cbTop7
            '
            Me.cbTop7.Appearance = System.Windows.Forms.Appearance.Button
            Me.cbTop7.BackColor = System.Drawing.Color.WhiteSmoke
            Me.cbTop7.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.cbTop7.Location = New System.Drawing.Point(356, 104)
            Me.cbTop7.Name = "cbTop7"
            Me.cbTop7.Size = New System.Drawing.Size(168, 32)
            Me.cbTop7.TabIndex = 30
            Me.cbTop7.Text = "SwCheckBox3"
            Me.cbTop7.ZCheckedColor = melralin.solutions.swWindowControls.swCheckBox.CheckColor.Purple
            Me.cbTop7.ZColumnName = Nothing
            Me.cbTop7.ZControlId = 0
            Me.cbTop7.ZDatabaseValue = Nothing
            Me.cbTop7.ZIsKey = False
            Me.cbTop7.ZSaveValue = Nothing
            Me.cbTop7.ZTableName = Nothing
            '
            'cbTop6
            '
            Me.cbTop6.Appearance = System.Windows.Forms.Appearance.Button
            Me.cbTop6.BackColor = System.Drawing.Color.WhiteSmoke
            Me.cbTop6.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.cbTop6.Location = New System.Drawing.Point(180, 104)
            Me.cbTop6.Name = "cbTop6"
            Me.cbTop6.Size = New System.Drawing.Size(168, 32)
            Me.cbTop6.TabIndex = 29
            Me.cbTop6.Text = "SwCheckBox2"
            Me.cbTop6.ZCheckedColor = melralin.solutions.swWindowControls.swCheckBox.CheckColor.Purple
            Me.cbTop6.ZColumnName = Nothing
            Me.cbTop6.ZControlId = 0
            Me.cbTop6.ZDatabaseValue = Nothing
            Me.cbTop6.ZIsKey = False
            Me.cbTop6.ZSaveValue = Nothing
            Me.cbTop6.ZTableName = Nothing
            '
            'cbTop5
            '
            Me.cbTop5.Appearance = System.Windows.Forms.Appearance.Button
            Me.cbTop5.BackColor = System.Drawing.Color.WhiteSmoke
            Me.cbTop5.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.cbTop5.Location = New System.Drawing.Point(4, 104)
            Me.cbTop5.Name = "cbTop5"
            Me.cbTop5.Size = New System.Drawing.Size(168, 32)
            Me.cbTop5.TabIndex = 28
            Me.cbTop5.Text = "SwCheckBox1"
            Me.cbTop5.ZCheckedColor = melralin.solutions.swWindowControls.swCheckBox.CheckColor.Purple
            Me.cbTop5.ZColumnName = Nothing
            Me.cbTop5.ZControlId = 0
            Me.cbTop5.ZDatabaseValue = Nothing
            Me.cbTop5.ZIsKey = False
            Me.cbTop5.ZSaveValue = Nothing
            Me.cbTop5.ZTableName = Nothing
            '
            'cbTop4
            '
            Me.cbTop4.Appearance = System.Windows.Forms.Appearance.Button
            Me.cbTop4.BackColor = System.Drawing.Color.WhiteSmoke
            Me.cbTop4.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.cbTop4.Location = New System.Drawing.Point(532, 64)
            Me.cbTop4.Name = "cbTop4"
            Me.cbTop4.Size = New System.Drawing.Size(168, 32)
            Me.cbTop4.TabIndex = 27
            Me.cbTop4.Text = "SwCheckBox4"
            Me.cbTop4.ZCheckedColor = melralin.solutions.swWindowControls.swCheckBox.CheckColor.Purple
            Me.cbTop4.ZColumnName = Nothing
            Me.cbTop4.ZControlId = 0
            Me.cbTop4.ZDatabaseValue = Nothing
            Me.cbTop4.ZIsKey = False
            Me.cbTop4.ZSaveValue = Nothing
            Me.cbTop4.ZTableName = Nothing
            '
            'cbTop3
            '
            Me.cbTop3.Appearance = System.Windows.Forms.Appearance.Button
            Me.cbTop3.BackColor = System.Drawing.Color.WhiteSmoke
            Me.cbTop3.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.cbTop3.Location = New System.Drawing.Point(356, 64)
            Me.cbTop3.Name = "cbTop3"
            Me.cbTop3.Size = New System.Drawing.Size(168, 32)
            Me.cbTop3.TabIndex = 26
            Me.cbTop3.Text = "SwCheckBox3"
            Me.cbTop3.ZCheckedColor = melralin.solutions.swWindowControls.swCheckBox.CheckColor.Purple
            Me.cbTop3.ZColumnName = Nothing
            Me.cbTop3.ZControlId = 0
            Me.cbTop3.ZDatabaseValue = Nothing
            Me.cbTop3.ZIsKey = False
            Me.cbTop3.ZSaveValue = Nothing
            Me.cbTop3.ZTableName = Nothing
            '
            'cbTop2
            '
            Me.cbTop2.Appearance = System.Windows.Forms.Appearance.Button
            Me.cbTop2.BackColor = System.Drawing.Color.WhiteSmoke
            Me.cbTop2.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.cbTop2.Location = New System.Drawing.Point(180, 64)
            Me.cbTop2.Name = "cbTop2"
            Me.cbTop2.Size = New System.Drawing.Size(168, 32)
            Me.cbTop2.TabIndex = 25
            Me.cbTop2.Text = "SwCheckBox2"
            Me.cbTop2.ZCheckedColor = melralin.solutions.swWindowControls.swCheckBox.CheckColor.Purple
            Me.cbTop2.ZColumnName = Nothing
            Me.cbTop2.ZControlId = 0
            Me.cbTop2.ZDatabaseValue = Nothing
            Me.cbTop2.ZIsKey = False
            Me.cbTop2.ZSaveValue = Nothing
            Me.cbTop2.ZTableName = Nothing
            '
            'cbTop1
            '
            Me.cbTop1.Appearance = System.Windows.Forms.Appearance.Button
            Me.cbTop1.BackColor = System.Drawing.Color.WhiteSmoke
            Me.cbTop1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.cbTop1.Location = New System.Drawing.Point(4, 64)
            Me.cbTop1.Name = "cbTop1"
            Me.cbTop1.Size = New System.Drawing.Size(168, 32)
            Me.cbTop1.TabIndex = 24
            Me.cbTop1.Text = "SwCheckBox1"
            Me.cbTop1.ZCheckedColor = melralin.solutions.swWindowControls.swCheckBox.CheckColor.Purple
            Me.cbTop1.ZColumnName = Nothing
            Me.cbTop1.ZControlId = 0
            Me.cbTop1.ZDatabaseValue = Nothing
            Me.cbTop1.ZIsKey = False
            Me.cbTop1.ZSaveValue = Nothing
            Me.cbTop1.ZTableName = Nothing
            '
            'lblComplaintArea
            '
            Me.lblComplaintArea.BackColor = System.Drawing.Color.Transparent
            Me.lblComplaintArea.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.lblComplaintArea.Location = New System.Drawing.Point(320, 0)
            Me.lblComplaintArea.Name = "lblComplaintArea"
            Me.lblComplaintArea.Size = New System.Drawing.Size(672, 40)
            Me.lblComplaintArea.TabIndex = 65
            Me.lblComplaintArea.Text = "Complaint Area"
            Me.lblComplaintArea.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
            '
            'ExistingComplaint
            '
            Me.AutoScaleBaseSize = New System.Drawing.Size(7, 17)
            Me.ClientSize = New System.Drawing.Size(1024, 610)
            Me.Controls.Add(Me.lblComplaintArea)
            Me.Controls.Add(Me.Panel1)
            Me.Controls.Add(Me.ImageMap1)
            Me.Controls.Add(Me.pnlHighLevel)
            Me.Controls.Add(Me.pnlDetailOptions)
            Me.Name = "ExistingComplaint"
            Me.Text = "PatientComplaint"
            Me.ZScreenId = 1001
            Me.ZTableName = ""
            Me.Controls.SetChildIndex(Me.pnlDetailOptions, 0)
            Me.Controls.SetChildIndex(Me.pnlHighLevel, 0)
            Me.Controls.SetChildIndex(Me.ImageMap1, 0)
            Me.Controls.SetChildIndex(Me.Panel1, 0)
            Me.Controls.SetChildIndex(Me.lblComplaintArea, 0)
            DirectCast(Me.myDataset, System.ComponentModel.ISupportInitialize).EndInit()
            Me.pnlDoing.ResumeLayout(False)
            Me.pnlFrequency.ResumeLayout(False)
            Me.pnlSeverity.ResumeLayout(False)
            Me.pnlIntensity.ResumeLayout(False)
            Me.pnlHighLevel.ResumeLayout(False)
            Me.pnlLocation.ResumeLayout(False)
            Me.pnlDetailOptions.ResumeLayout(False)
            Me.ResumeLayout(False)

        End Sub

    End Class

End Namespace
