Option Strict Off
Option Explicit On

Namespace melralin.solutions.chirowrite.kiosk
Partial Class MVA2
#Region "Windows Form Designer generated code "
	
	'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub
	'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
	Friend WithEvents SwPanel10 As melralin.solutions.swWindowControls.swPanel
	Friend WithEvents rbVisFair As melralin.solutions.swWindowControls.swRadioButton
	Friend WithEvents rbVisPoor As melralin.solutions.swWindowControls.swRadioButton
	Friend WithEvents rbVisGood As melralin.solutions.swWindowControls.swRadioButton
	Friend WithEvents SwPanel6 As melralin.solutions.swWindowControls.swPanel
	Friend WithEvents rbConIce As melralin.solutions.swWindowControls.swRadioButton
	Friend WithEvents rbConDamp As melralin.solutions.swWindowControls.swRadioButton
	Friend WithEvents rbConWet As melralin.solutions.swWindowControls.swRadioButton
	Friend WithEvents rbConSnow As melralin.solutions.swWindowControls.swRadioButton
	Friend WithEvents rbConDry As melralin.solutions.swWindowControls.swRadioButton
	Friend WithEvents SwPanel5 As melralin.solutions.swWindowControls.swPanel
	Friend WithEvents rbTDusk As melralin.solutions.swWindowControls.swRadioButton
	Friend WithEvents rbTDark As melralin.solutions.swWindowControls.swRadioButton
	Friend WithEvents rbTDawn As melralin.solutions.swWindowControls.swRadioButton
	Friend WithEvents rbTDayLight As melralin.solutions.swWindowControls.swRadioButton
	Friend WithEvents SwPanel4 As melralin.solutions.swWindowControls.swPanel
	Friend WithEvents rbPVFullSize As melralin.solutions.swWindowControls.swRadioButton
	Friend WithEvents rbPVMedSize As melralin.solutions.swWindowControls.swRadioButton
	Friend WithEvents rbPVCompact As melralin.solutions.swWindowControls.swRadioButton
	Friend WithEvents rbPVSubCompact As melralin.solutions.swWindowControls.swRadioButton
	Friend WithEvents rbPVMini As melralin.solutions.swWindowControls.swRadioButton
	Friend WithEvents SwPanel3 As melralin.solutions.swWindowControls.swPanel
	Friend WithEvents rbPVMotercycle As melralin.solutions.swWindowControls.swRadioButton
	Friend WithEvents rbPVOther As melralin.solutions.swWindowControls.swRadioButton
	Friend WithEvents rbPVSUV As melralin.solutions.swWindowControls.swRadioButton
	Friend WithEvents rbPVBus As melralin.solutions.swWindowControls.swRadioButton
	Friend WithEvents rbPVTruck As melralin.solutions.swWindowControls.swRadioButton
	Friend WithEvents rbPVPickUp As melralin.solutions.swWindowControls.swRadioButton
	Friend WithEvents rbPVVan As melralin.solutions.swWindowControls.swRadioButton
	Friend WithEvents rbPVCar As melralin.solutions.swWindowControls.swRadioButton
	Friend WithEvents SwPanel9 As melralin.solutions.swWindowControls.swPanel
	Friend WithEvents rbPVCruising As melralin.solutions.swWindowControls.swRadioButton
	Friend WithEvents rbPVStopped As melralin.solutions.swWindowControls.swRadioButton
	Friend WithEvents rbPVSlowing As melralin.solutions.swWindowControls.swRadioButton
	Friend WithEvents rbPVAccelerating As melralin.solutions.swWindowControls.swRadioButton
	Friend WithEvents SwLabel4 As melralin.solutions.swWindowControls.swLabel
	Friend WithEvents SwLabel5 As melralin.solutions.swWindowControls.swLabel
	Friend WithEvents SwLabel19 As melralin.solutions.swWindowControls.swLabel
	Friend WithEvents SwLabel6 As melralin.solutions.swWindowControls.swLabel
	Friend WithEvents SwLabel8 As melralin.solutions.swWindowControls.swLabel
	Friend WithEvents SwLabel9 As melralin.solutions.swWindowControls.swLabel
	Friend WithEvents SwLabel3 As melralin.solutions.swWindowControls.swLabel
	Friend WithEvents pbPlus5 As System.Windows.Forms.Button
	Friend WithEvents pbPlus1 As System.Windows.Forms.Button
	Friend WithEvents pbMinus1 As System.Windows.Forms.Button
	Friend WithEvents pbMinus5 As System.Windows.Forms.Button
	Friend WithEvents txtSpeed As melralin.solutions.swWindowControls.swTextBox
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SwPanel10 = New melralin.solutions.swWindowControls.swPanel()
        Me.rbVisFair = New melralin.solutions.swWindowControls.swRadioButton()
        Me.rbVisPoor = New melralin.solutions.swWindowControls.swRadioButton()
        Me.rbVisGood = New melralin.solutions.swWindowControls.swRadioButton()
        Me.SwPanel6 = New melralin.solutions.swWindowControls.swPanel()
        Me.rbConIce = New melralin.solutions.swWindowControls.swRadioButton()
        Me.rbConDamp = New melralin.solutions.swWindowControls.swRadioButton()
        Me.rbConWet = New melralin.solutions.swWindowControls.swRadioButton()
        Me.rbConSnow = New melralin.solutions.swWindowControls.swRadioButton()
        Me.rbConDry = New melralin.solutions.swWindowControls.swRadioButton()
        Me.SwPanel5 = New melralin.solutions.swWindowControls.swPanel()
        Me.rbTDusk = New melralin.solutions.swWindowControls.swRadioButton()
        Me.rbTDark = New melralin.solutions.swWindowControls.swRadioButton()
        Me.rbTDawn = New melralin.solutions.swWindowControls.swRadioButton()
        Me.rbTDayLight = New melralin.solutions.swWindowControls.swRadioButton()
        Me.SwPanel4 = New melralin.solutions.swWindowControls.swPanel()
        Me.rbPVFullSize = New melralin.solutions.swWindowControls.swRadioButton()
        Me.rbPVMedSize = New melralin.solutions.swWindowControls.swRadioButton()
        Me.rbPVCompact = New melralin.solutions.swWindowControls.swRadioButton()
        Me.rbPVSubCompact = New melralin.solutions.swWindowControls.swRadioButton()
        Me.rbPVMini = New melralin.solutions.swWindowControls.swRadioButton()
        Me.SwPanel3 = New melralin.solutions.swWindowControls.swPanel()
        Me.rbPVMotercycle = New melralin.solutions.swWindowControls.swRadioButton()
        Me.rbPVOther = New melralin.solutions.swWindowControls.swRadioButton()
        Me.rbPVSUV = New melralin.solutions.swWindowControls.swRadioButton()
        Me.rbPVBus = New melralin.solutions.swWindowControls.swRadioButton()
        Me.rbPVTruck = New melralin.solutions.swWindowControls.swRadioButton()
        Me.rbPVPickUp = New melralin.solutions.swWindowControls.swRadioButton()
        Me.rbPVVan = New melralin.solutions.swWindowControls.swRadioButton()
        Me.rbPVCar = New melralin.solutions.swWindowControls.swRadioButton()
        Me.SwPanel9 = New melralin.solutions.swWindowControls.swPanel()
        Me.rbPVCruising = New melralin.solutions.swWindowControls.swRadioButton()
        Me.rbPVStopped = New melralin.solutions.swWindowControls.swRadioButton()
        Me.rbPVSlowing = New melralin.solutions.swWindowControls.swRadioButton()
        Me.rbPVAccelerating = New melralin.solutions.swWindowControls.swRadioButton()
        Me.SwLabel4 = New melralin.solutions.swWindowControls.swLabel()
        Me.SwLabel5 = New melralin.solutions.swWindowControls.swLabel()
        Me.SwLabel19 = New melralin.solutions.swWindowControls.swLabel()
        Me.SwLabel6 = New melralin.solutions.swWindowControls.swLabel()
        Me.SwLabel8 = New melralin.solutions.swWindowControls.swLabel()
        Me.SwLabel9 = New melralin.solutions.swWindowControls.swLabel()
        Me.SwLabel3 = New melralin.solutions.swWindowControls.swLabel()
        Me.txtSpeed = New melralin.solutions.swWindowControls.swTextBox()
        Me.pbPlus5 = New System.Windows.Forms.Button()
        Me.pbPlus1 = New System.Windows.Forms.Button()
        Me.pbMinus1 = New System.Windows.Forms.Button()
        Me.pbMinus5 = New System.Windows.Forms.Button()
        CType(Me.myDataset, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SwPanel10.SuspendLayout()
        Me.SwPanel6.SuspendLayout()
        Me.SwPanel5.SuspendLayout()
        Me.SwPanel4.SuspendLayout()
        Me.SwPanel3.SuspendLayout()
        Me.SwPanel9.SuspendLayout()
        Me.SuspendLayout()
        '
        'SwPanel10
        '
        Me.SwPanel10.BackColor = System.Drawing.Color.Transparent
        Me.SwPanel10.Controls.Add(Me.rbVisFair)
        Me.SwPanel10.Controls.Add(Me.rbVisPoor)
        Me.SwPanel10.Controls.Add(Me.rbVisGood)
        Me.SwPanel10.Location = New System.Drawing.Point(216, 464)
        Me.SwPanel10.Name = "SwPanel10"
        Me.SwPanel10.Size = New System.Drawing.Size(440, 40)
        Me.SwPanel10.TabIndex = 146
        Me.SwPanel10.ZPanelType = melralin.solutions.swWindowControls.swPanelType.Inner
        '
        'rbVisFair
        '
        Me.rbVisFair.Appearance = System.Windows.Forms.Appearance.Button
        Me.rbVisFair.BackColor = System.Drawing.Color.WhiteSmoke
        Me.rbVisFair.Location = New System.Drawing.Point(144, 0)
        Me.rbVisFair.Name = "rbVisFair"
        Me.rbVisFair.Size = New System.Drawing.Size(112, 40)
        Me.rbVisFair.TabIndex = 3
        Me.rbVisFair.Text = "Fair"
        Me.rbVisFair.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.rbVisFair.ZCheckedColor = melralin.solutions.ZColors.Orange
        Me.rbVisFair.ZColumnName = "patient_visibility"
        Me.rbVisFair.ZControlId = 0
        Me.rbVisFair.ZDatabaseValue = Nothing
        Me.rbVisFair.ZFamily = 0
        Me.rbVisFair.ZIsKey = False
        Me.rbVisFair.ZSaveValue = Nothing
        Me.rbVisFair.ZTableName = Nothing
        '
        'rbVisPoor
        '
        Me.rbVisPoor.Appearance = System.Windows.Forms.Appearance.Button
        Me.rbVisPoor.BackColor = System.Drawing.Color.WhiteSmoke
        Me.rbVisPoor.Location = New System.Drawing.Point(288, 0)
        Me.rbVisPoor.Name = "rbVisPoor"
        Me.rbVisPoor.Size = New System.Drawing.Size(112, 40)
        Me.rbVisPoor.TabIndex = 2
        Me.rbVisPoor.Text = "Poor"
        Me.rbVisPoor.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.rbVisPoor.ZCheckedColor = melralin.solutions.ZColors.Orange
        Me.rbVisPoor.ZColumnName = "patient_visibility"
        Me.rbVisPoor.ZControlId = 0
        Me.rbVisPoor.ZDatabaseValue = Nothing
        Me.rbVisPoor.ZFamily = 0
        Me.rbVisPoor.ZIsKey = False
        Me.rbVisPoor.ZSaveValue = Nothing
        Me.rbVisPoor.ZTableName = Nothing
        '
        'rbVisGood
        '
        Me.rbVisGood.Appearance = System.Windows.Forms.Appearance.Button
        Me.rbVisGood.BackColor = System.Drawing.Color.WhiteSmoke
        Me.rbVisGood.Location = New System.Drawing.Point(0, 0)
        Me.rbVisGood.Name = "rbVisGood"
        Me.rbVisGood.Size = New System.Drawing.Size(112, 40)
        Me.rbVisGood.TabIndex = 1
        Me.rbVisGood.Text = "Good"
        Me.rbVisGood.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.rbVisGood.ZCheckedColor = melralin.solutions.ZColors.Orange
        Me.rbVisGood.ZColumnName = "patient_visibility"
        Me.rbVisGood.ZControlId = 0
        Me.rbVisGood.ZDatabaseValue = Nothing
        Me.rbVisGood.ZFamily = 1
        Me.rbVisGood.ZIsKey = False
        Me.rbVisGood.ZSaveValue = Nothing
        Me.rbVisGood.ZTableName = Nothing
        '
        'SwPanel6
        '
        Me.SwPanel6.BackColor = System.Drawing.Color.Transparent
        Me.SwPanel6.Controls.Add(Me.rbConIce)
        Me.SwPanel6.Controls.Add(Me.rbConDamp)
        Me.SwPanel6.Controls.Add(Me.rbConWet)
        Me.SwPanel6.Controls.Add(Me.rbConSnow)
        Me.SwPanel6.Controls.Add(Me.rbConDry)
        Me.SwPanel6.Location = New System.Drawing.Point(216, 408)
        Me.SwPanel6.Name = "SwPanel6"
        Me.SwPanel6.Size = New System.Drawing.Size(696, 40)
        Me.SwPanel6.TabIndex = 145
        Me.SwPanel6.ZPanelType = melralin.solutions.swWindowControls.swPanelType.Inner
        '
        'rbConIce
        '
        Me.rbConIce.Appearance = System.Windows.Forms.Appearance.Button
        Me.rbConIce.BackColor = System.Drawing.Color.WhiteSmoke
        Me.rbConIce.Location = New System.Drawing.Point(576, 0)
        Me.rbConIce.Name = "rbConIce"
        Me.rbConIce.Size = New System.Drawing.Size(112, 40)
        Me.rbConIce.TabIndex = 5
        Me.rbConIce.Text = "Icy"
        Me.rbConIce.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.rbConIce.ZCheckedColor = melralin.solutions.ZColors.Orange
        Me.rbConIce.ZColumnName = "ground_road_condition"
        Me.rbConIce.ZControlId = 0
        Me.rbConIce.ZDatabaseValue = Nothing
        Me.rbConIce.ZFamily = 0
        Me.rbConIce.ZIsKey = False
        Me.rbConIce.ZSaveValue = "Icy"
        Me.rbConIce.ZTableName = Nothing
        '
        'rbConDamp
        '
        Me.rbConDamp.Appearance = System.Windows.Forms.Appearance.Button
        Me.rbConDamp.BackColor = System.Drawing.Color.WhiteSmoke
        Me.rbConDamp.Location = New System.Drawing.Point(144, 0)
        Me.rbConDamp.Name = "rbConDamp"
        Me.rbConDamp.Size = New System.Drawing.Size(112, 40)
        Me.rbConDamp.TabIndex = 4
        Me.rbConDamp.Text = "Damp"
        Me.rbConDamp.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.rbConDamp.ZCheckedColor = melralin.solutions.ZColors.Orange
        Me.rbConDamp.ZColumnName = "ground_road_condition"
        Me.rbConDamp.ZControlId = 0
        Me.rbConDamp.ZDatabaseValue = Nothing
        Me.rbConDamp.ZFamily = 0
        Me.rbConDamp.ZIsKey = False
        Me.rbConDamp.ZSaveValue = Nothing
        Me.rbConDamp.ZTableName = Nothing
        '
        'rbConWet
        '
        Me.rbConWet.Appearance = System.Windows.Forms.Appearance.Button
        Me.rbConWet.BackColor = System.Drawing.Color.WhiteSmoke
        Me.rbConWet.Location = New System.Drawing.Point(288, 0)
        Me.rbConWet.Name = "rbConWet"
        Me.rbConWet.Size = New System.Drawing.Size(112, 40)
        Me.rbConWet.TabIndex = 3
        Me.rbConWet.Text = "Wet"
        Me.rbConWet.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.rbConWet.ZCheckedColor = melralin.solutions.ZColors.Orange
        Me.rbConWet.ZColumnName = "ground_road_condition"
        Me.rbConWet.ZControlId = 0
        Me.rbConWet.ZDatabaseValue = Nothing
        Me.rbConWet.ZFamily = 0
        Me.rbConWet.ZIsKey = False
        Me.rbConWet.ZSaveValue = Nothing
        Me.rbConWet.ZTableName = Nothing
        '
        'rbConSnow
        '
        Me.rbConSnow.Appearance = System.Windows.Forms.Appearance.Button
        Me.rbConSnow.BackColor = System.Drawing.Color.WhiteSmoke
        Me.rbConSnow.Location = New System.Drawing.Point(432, 0)
        Me.rbConSnow.Name = "rbConSnow"
        Me.rbConSnow.Size = New System.Drawing.Size(112, 40)
        Me.rbConSnow.TabIndex = 2
        Me.rbConSnow.Text = "Snowy"
        Me.rbConSnow.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.rbConSnow.ZCheckedColor = melralin.solutions.ZColors.Orange
        Me.rbConSnow.ZColumnName = "ground_road_condition"
        Me.rbConSnow.ZControlId = 0
        Me.rbConSnow.ZDatabaseValue = Nothing
        Me.rbConSnow.ZFamily = 0
        Me.rbConSnow.ZIsKey = False
        Me.rbConSnow.ZSaveValue = Nothing
        Me.rbConSnow.ZTableName = Nothing
        '
        'rbConDry
        '
        Me.rbConDry.Appearance = System.Windows.Forms.Appearance.Button
        Me.rbConDry.BackColor = System.Drawing.Color.WhiteSmoke
        Me.rbConDry.Location = New System.Drawing.Point(0, 0)
        Me.rbConDry.Name = "rbConDry"
        Me.rbConDry.Size = New System.Drawing.Size(112, 40)
        Me.rbConDry.TabIndex = 1
        Me.rbConDry.Text = "Dry"
        Me.rbConDry.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.rbConDry.ZCheckedColor = melralin.solutions.ZColors.Orange
        Me.rbConDry.ZColumnName = "ground_road_condition"
        Me.rbConDry.ZControlId = 0
        Me.rbConDry.ZDatabaseValue = Nothing
        Me.rbConDry.ZFamily = 1
        Me.rbConDry.ZIsKey = False
        Me.rbConDry.ZSaveValue = Nothing
        Me.rbConDry.ZTableName = Nothing
        '
        'SwPanel5
        '
        Me.SwPanel5.BackColor = System.Drawing.Color.Transparent
        Me.SwPanel5.Controls.Add(Me.rbTDusk)
        Me.SwPanel5.Controls.Add(Me.rbTDark)
        Me.SwPanel5.Controls.Add(Me.rbTDawn)
        Me.SwPanel5.Controls.Add(Me.rbTDayLight)
        Me.SwPanel5.Location = New System.Drawing.Point(216, 352)
        Me.SwPanel5.Name = "SwPanel5"
        Me.SwPanel5.Size = New System.Drawing.Size(552, 40)
        Me.SwPanel5.TabIndex = 144
        Me.SwPanel5.ZPanelType = melralin.solutions.swWindowControls.swPanelType.Inner
        '
        'rbTDusk
        '
        Me.rbTDusk.Appearance = System.Windows.Forms.Appearance.Button
        Me.rbTDusk.BackColor = System.Drawing.Color.WhiteSmoke
        Me.rbTDusk.Location = New System.Drawing.Point(288, 0)
        Me.rbTDusk.Name = "rbTDusk"
        Me.rbTDusk.Size = New System.Drawing.Size(112, 40)
        Me.rbTDusk.TabIndex = 4
        Me.rbTDusk.Text = "Dusk"
        Me.rbTDusk.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.rbTDusk.ZCheckedColor = melralin.solutions.ZColors.Orange
        Me.rbTDusk.ZColumnName = "mv_pv_time"
        Me.rbTDusk.ZControlId = 0
        Me.rbTDusk.ZDatabaseValue = Nothing
        Me.rbTDusk.ZFamily = 0
        Me.rbTDusk.ZIsKey = False
        Me.rbTDusk.ZSaveValue = Nothing
        Me.rbTDusk.ZTableName = Nothing
        '
        'rbTDark
        '
        Me.rbTDark.Appearance = System.Windows.Forms.Appearance.Button
        Me.rbTDark.BackColor = System.Drawing.Color.WhiteSmoke
        Me.rbTDark.Location = New System.Drawing.Point(432, 0)
        Me.rbTDark.Name = "rbTDark"
        Me.rbTDark.Size = New System.Drawing.Size(112, 40)
        Me.rbTDark.TabIndex = 3
        Me.rbTDark.Text = "Dark"
        Me.rbTDark.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.rbTDark.ZCheckedColor = melralin.solutions.ZColors.Orange
        Me.rbTDark.ZColumnName = "mv_pv_time"
        Me.rbTDark.ZControlId = 0
        Me.rbTDark.ZDatabaseValue = Nothing
        Me.rbTDark.ZFamily = 0
        Me.rbTDark.ZIsKey = False
        Me.rbTDark.ZSaveValue = Nothing
        Me.rbTDark.ZTableName = Nothing
        '
        'rbTDawn
        '
        Me.rbTDawn.Appearance = System.Windows.Forms.Appearance.Button
        Me.rbTDawn.BackColor = System.Drawing.Color.WhiteSmoke
        Me.rbTDawn.Location = New System.Drawing.Point(144, 0)
        Me.rbTDawn.Name = "rbTDawn"
        Me.rbTDawn.Size = New System.Drawing.Size(112, 40)
        Me.rbTDawn.TabIndex = 2
        Me.rbTDawn.Text = "Dawn"
        Me.rbTDawn.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.rbTDawn.ZCheckedColor = melralin.solutions.ZColors.Orange
        Me.rbTDawn.ZColumnName = "mv_pv_time"
        Me.rbTDawn.ZControlId = 0
        Me.rbTDawn.ZDatabaseValue = Nothing
        Me.rbTDawn.ZFamily = 0
        Me.rbTDawn.ZIsKey = False
        Me.rbTDawn.ZSaveValue = Nothing
        Me.rbTDawn.ZTableName = Nothing
        '
        'rbTDayLight
        '
        Me.rbTDayLight.Appearance = System.Windows.Forms.Appearance.Button
        Me.rbTDayLight.BackColor = System.Drawing.Color.WhiteSmoke
        Me.rbTDayLight.Location = New System.Drawing.Point(0, 0)
        Me.rbTDayLight.Name = "rbTDayLight"
        Me.rbTDayLight.Size = New System.Drawing.Size(112, 40)
        Me.rbTDayLight.TabIndex = 1
        Me.rbTDayLight.Text = "Daylight"
        Me.rbTDayLight.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.rbTDayLight.ZCheckedColor = melralin.solutions.ZColors.Orange
        Me.rbTDayLight.ZColumnName = "mv_pv_time"
        Me.rbTDayLight.ZControlId = 0
        Me.rbTDayLight.ZDatabaseValue = Nothing
        Me.rbTDayLight.ZFamily = 1
        Me.rbTDayLight.ZIsKey = False
        Me.rbTDayLight.ZSaveValue = Nothing
        Me.rbTDayLight.ZTableName = Nothing
        '
        'SwPanel4
        '
        Me.SwPanel4.BackColor = System.Drawing.Color.Transparent
        Me.SwPanel4.Controls.Add(Me.rbPVFullSize)
        Me.SwPanel4.Controls.Add(Me.rbPVMedSize)
        Me.SwPanel4.Controls.Add(Me.rbPVCompact)
        Me.SwPanel4.Controls.Add(Me.rbPVSubCompact)
        Me.SwPanel4.Controls.Add(Me.rbPVMini)
        Me.SwPanel4.Location = New System.Drawing.Point(216, 184)
        Me.SwPanel4.Name = "SwPanel4"
        Me.SwPanel4.Size = New System.Drawing.Size(696, 40)
        Me.SwPanel4.TabIndex = 143
        Me.SwPanel4.ZPanelType = melralin.solutions.swWindowControls.swPanelType.Inner
        '
        'rbPVFullSize
        '
        Me.rbPVFullSize.Appearance = System.Windows.Forms.Appearance.Button
        Me.rbPVFullSize.BackColor = System.Drawing.Color.WhiteSmoke
        Me.rbPVFullSize.Location = New System.Drawing.Point(576, 0)
        Me.rbPVFullSize.Name = "rbPVFullSize"
        Me.rbPVFullSize.Size = New System.Drawing.Size(112, 40)
        Me.rbPVFullSize.TabIndex = 5
        Me.rbPVFullSize.Text = "Full-Size"
        Me.rbPVFullSize.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.rbPVFullSize.ZCheckedColor = melralin.solutions.ZColors.Orange
        Me.rbPVFullSize.ZColumnName = "mv_pv_vsize"
        Me.rbPVFullSize.ZControlId = 0
        Me.rbPVFullSize.ZDatabaseValue = Nothing
        Me.rbPVFullSize.ZFamily = 0
        Me.rbPVFullSize.ZIsKey = False
        Me.rbPVFullSize.ZSaveValue = Nothing
        Me.rbPVFullSize.ZTableName = Nothing
        '
        'rbPVMedSize
        '
        Me.rbPVMedSize.Appearance = System.Windows.Forms.Appearance.Button
        Me.rbPVMedSize.BackColor = System.Drawing.Color.WhiteSmoke
        Me.rbPVMedSize.Location = New System.Drawing.Point(432, 0)
        Me.rbPVMedSize.Name = "rbPVMedSize"
        Me.rbPVMedSize.Size = New System.Drawing.Size(112, 40)
        Me.rbPVMedSize.TabIndex = 4
        Me.rbPVMedSize.Text = "Mid-Size"
        Me.rbPVMedSize.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.rbPVMedSize.ZCheckedColor = melralin.solutions.ZColors.Orange
        Me.rbPVMedSize.ZColumnName = "mv_pv_vsize"
        Me.rbPVMedSize.ZControlId = 0
        Me.rbPVMedSize.ZDatabaseValue = Nothing
        Me.rbPVMedSize.ZFamily = 0
        Me.rbPVMedSize.ZIsKey = False
        Me.rbPVMedSize.ZSaveValue = Nothing
        Me.rbPVMedSize.ZTableName = Nothing
        '
        'rbPVCompact
        '
        Me.rbPVCompact.Appearance = System.Windows.Forms.Appearance.Button
        Me.rbPVCompact.BackColor = System.Drawing.Color.WhiteSmoke
        Me.rbPVCompact.Location = New System.Drawing.Point(288, 0)
        Me.rbPVCompact.Name = "rbPVCompact"
        Me.rbPVCompact.Size = New System.Drawing.Size(112, 40)
        Me.rbPVCompact.TabIndex = 3
        Me.rbPVCompact.Text = "Compact"
        Me.rbPVCompact.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.rbPVCompact.ZCheckedColor = melralin.solutions.ZColors.Orange
        Me.rbPVCompact.ZColumnName = "mv_pv_vsize"
        Me.rbPVCompact.ZControlId = 0
        Me.rbPVCompact.ZDatabaseValue = Nothing
        Me.rbPVCompact.ZFamily = 0
        Me.rbPVCompact.ZIsKey = False
        Me.rbPVCompact.ZSaveValue = Nothing
        Me.rbPVCompact.ZTableName = Nothing
        '
        'rbPVSubCompact
        '
        Me.rbPVSubCompact.Appearance = System.Windows.Forms.Appearance.Button
        Me.rbPVSubCompact.BackColor = System.Drawing.Color.WhiteSmoke
        Me.rbPVSubCompact.Location = New System.Drawing.Point(144, 0)
        Me.rbPVSubCompact.Name = "rbPVSubCompact"
        Me.rbPVSubCompact.Size = New System.Drawing.Size(112, 40)
        Me.rbPVSubCompact.TabIndex = 2
        Me.rbPVSubCompact.Text = "Sub-Compact"
        Me.rbPVSubCompact.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.rbPVSubCompact.ZCheckedColor = melralin.solutions.ZColors.Orange
        Me.rbPVSubCompact.ZColumnName = "mv_pv_vsize"
        Me.rbPVSubCompact.ZControlId = 0
        Me.rbPVSubCompact.ZDatabaseValue = Nothing
        Me.rbPVSubCompact.ZFamily = 0
        Me.rbPVSubCompact.ZIsKey = False
        Me.rbPVSubCompact.ZSaveValue = Nothing
        Me.rbPVSubCompact.ZTableName = Nothing
        '
        'rbPVMini
        '
        Me.rbPVMini.Appearance = System.Windows.Forms.Appearance.Button
        Me.rbPVMini.BackColor = System.Drawing.Color.WhiteSmoke
        Me.rbPVMini.Location = New System.Drawing.Point(0, 0)
        Me.rbPVMini.Name = "rbPVMini"
        Me.rbPVMini.Size = New System.Drawing.Size(112, 40)
        Me.rbPVMini.TabIndex = 1
        Me.rbPVMini.Text = "Mini"
        Me.rbPVMini.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.rbPVMini.ZCheckedColor = melralin.solutions.ZColors.Orange
        Me.rbPVMini.ZColumnName = "mv_pv_vsize"
        Me.rbPVMini.ZControlId = 0
        Me.rbPVMini.ZDatabaseValue = Nothing
        Me.rbPVMini.ZFamily = 1
        Me.rbPVMini.ZIsKey = False
        Me.rbPVMini.ZSaveValue = Nothing
        Me.rbPVMini.ZTableName = Nothing
        '
        'SwPanel3
        '
        Me.SwPanel3.BackColor = System.Drawing.Color.Transparent
        Me.SwPanel3.Controls.Add(Me.rbPVMotercycle)
        Me.SwPanel3.Controls.Add(Me.rbPVOther)
        Me.SwPanel3.Controls.Add(Me.rbPVSUV)
        Me.SwPanel3.Controls.Add(Me.rbPVBus)
        Me.SwPanel3.Controls.Add(Me.rbPVTruck)
        Me.SwPanel3.Controls.Add(Me.rbPVPickUp)
        Me.SwPanel3.Controls.Add(Me.rbPVVan)
        Me.SwPanel3.Controls.Add(Me.rbPVCar)
        Me.SwPanel3.Location = New System.Drawing.Point(216, 64)
        Me.SwPanel3.Name = "SwPanel3"
        Me.SwPanel3.Size = New System.Drawing.Size(568, 104)
        Me.SwPanel3.TabIndex = 142
        Me.SwPanel3.ZPanelType = melralin.solutions.swWindowControls.swPanelType.Inner
        '
        'rbPVMotercycle
        '
        Me.rbPVMotercycle.Appearance = System.Windows.Forms.Appearance.Button
        Me.rbPVMotercycle.BackColor = System.Drawing.Color.WhiteSmoke
        Me.rbPVMotercycle.Location = New System.Drawing.Point(288, 56)
        Me.rbPVMotercycle.Name = "rbPVMotercycle"
        Me.rbPVMotercycle.Size = New System.Drawing.Size(112, 40)
        Me.rbPVMotercycle.TabIndex = 9
        Me.rbPVMotercycle.Text = "Motorcycle"
        Me.rbPVMotercycle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.rbPVMotercycle.ZCheckedColor = melralin.solutions.ZColors.Orange
        Me.rbPVMotercycle.ZColumnName = "mv_pv_vtype"
        Me.rbPVMotercycle.ZControlId = 0
        Me.rbPVMotercycle.ZDatabaseValue = Nothing
        Me.rbPVMotercycle.ZFamily = 0
        Me.rbPVMotercycle.ZIsKey = False
        Me.rbPVMotercycle.ZSaveValue = Nothing
        Me.rbPVMotercycle.ZTableName = Nothing
        '
        'rbPVOther
        '
        Me.rbPVOther.Appearance = System.Windows.Forms.Appearance.Button
        Me.rbPVOther.BackColor = System.Drawing.Color.WhiteSmoke
        Me.rbPVOther.Location = New System.Drawing.Point(432, 56)
        Me.rbPVOther.Name = "rbPVOther"
        Me.rbPVOther.Size = New System.Drawing.Size(112, 40)
        Me.rbPVOther.TabIndex = 7
        Me.rbPVOther.Text = "Other"
        Me.rbPVOther.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.rbPVOther.ZCheckedColor = melralin.solutions.ZColors.Orange
        Me.rbPVOther.ZColumnName = "mv_pv_vtype"
        Me.rbPVOther.ZControlId = 0
        Me.rbPVOther.ZDatabaseValue = Nothing
        Me.rbPVOther.ZFamily = 0
        Me.rbPVOther.ZIsKey = False
        Me.rbPVOther.ZSaveValue = Nothing
        Me.rbPVOther.ZTableName = Nothing
        '
        'rbPVSUV
        '
        Me.rbPVSUV.Appearance = System.Windows.Forms.Appearance.Button
        Me.rbPVSUV.BackColor = System.Drawing.Color.WhiteSmoke
        Me.rbPVSUV.Location = New System.Drawing.Point(144, 56)
        Me.rbPVSUV.Name = "rbPVSUV"
        Me.rbPVSUV.Size = New System.Drawing.Size(112, 40)
        Me.rbPVSUV.TabIndex = 6
        Me.rbPVSUV.Text = "SUV"
        Me.rbPVSUV.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.rbPVSUV.ZCheckedColor = melralin.solutions.ZColors.Orange
        Me.rbPVSUV.ZColumnName = "mv_pv_vtype"
        Me.rbPVSUV.ZControlId = 0
        Me.rbPVSUV.ZDatabaseValue = Nothing
        Me.rbPVSUV.ZFamily = 0
        Me.rbPVSUV.ZIsKey = False
        Me.rbPVSUV.ZSaveValue = Nothing
        Me.rbPVSUV.ZTableName = Nothing
        '
        'rbPVBus
        '
        Me.rbPVBus.Appearance = System.Windows.Forms.Appearance.Button
        Me.rbPVBus.BackColor = System.Drawing.Color.WhiteSmoke
        Me.rbPVBus.Location = New System.Drawing.Point(0, 56)
        Me.rbPVBus.Name = "rbPVBus"
        Me.rbPVBus.Size = New System.Drawing.Size(112, 40)
        Me.rbPVBus.TabIndex = 5
        Me.rbPVBus.Text = "Bus"
        Me.rbPVBus.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.rbPVBus.ZCheckedColor = melralin.solutions.ZColors.Orange
        Me.rbPVBus.ZColumnName = "mv_pv_vtype"
        Me.rbPVBus.ZControlId = 0
        Me.rbPVBus.ZDatabaseValue = Nothing
        Me.rbPVBus.ZFamily = 0
        Me.rbPVBus.ZIsKey = False
        Me.rbPVBus.ZSaveValue = Nothing
        Me.rbPVBus.ZTableName = Nothing
        '
        'rbPVTruck
        '
        Me.rbPVTruck.Appearance = System.Windows.Forms.Appearance.Button
        Me.rbPVTruck.BackColor = System.Drawing.Color.WhiteSmoke
        Me.rbPVTruck.Location = New System.Drawing.Point(432, 0)
        Me.rbPVTruck.Name = "rbPVTruck"
        Me.rbPVTruck.Size = New System.Drawing.Size(112, 40)
        Me.rbPVTruck.TabIndex = 4
        Me.rbPVTruck.Text = "Truck"
        Me.rbPVTruck.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.rbPVTruck.ZCheckedColor = melralin.solutions.ZColors.Orange
        Me.rbPVTruck.ZColumnName = "mv_pv_vtype"
        Me.rbPVTruck.ZControlId = 0
        Me.rbPVTruck.ZDatabaseValue = Nothing
        Me.rbPVTruck.ZFamily = 0
        Me.rbPVTruck.ZIsKey = False
        Me.rbPVTruck.ZSaveValue = Nothing
        Me.rbPVTruck.ZTableName = Nothing
        '
        'rbPVPickUp
        '
        Me.rbPVPickUp.Appearance = System.Windows.Forms.Appearance.Button
        Me.rbPVPickUp.BackColor = System.Drawing.Color.WhiteSmoke
        Me.rbPVPickUp.Location = New System.Drawing.Point(288, 0)
        Me.rbPVPickUp.Name = "rbPVPickUp"
        Me.rbPVPickUp.Size = New System.Drawing.Size(112, 40)
        Me.rbPVPickUp.TabIndex = 3
        Me.rbPVPickUp.Text = "Pick-Up"
        Me.rbPVPickUp.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.rbPVPickUp.ZCheckedColor = melralin.solutions.ZColors.Orange
        Me.rbPVPickUp.ZColumnName = "mv_pv_vtype"
        Me.rbPVPickUp.ZControlId = 0
        Me.rbPVPickUp.ZDatabaseValue = ""
        Me.rbPVPickUp.ZFamily = 0
        Me.rbPVPickUp.ZIsKey = False
        Me.rbPVPickUp.ZSaveValue = Nothing
        Me.rbPVPickUp.ZTableName = Nothing
        '
        'rbPVVan
        '
        Me.rbPVVan.Appearance = System.Windows.Forms.Appearance.Button
        Me.rbPVVan.BackColor = System.Drawing.Color.WhiteSmoke
        Me.rbPVVan.Location = New System.Drawing.Point(144, 0)
        Me.rbPVVan.Name = "rbPVVan"
        Me.rbPVVan.Size = New System.Drawing.Size(112, 40)
        Me.rbPVVan.TabIndex = 2
        Me.rbPVVan.Text = "Van"
        Me.rbPVVan.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.rbPVVan.ZCheckedColor = melralin.solutions.ZColors.Orange
        Me.rbPVVan.ZColumnName = "mv_pv_vtype"
        Me.rbPVVan.ZControlId = 0
        Me.rbPVVan.ZDatabaseValue = ""
        Me.rbPVVan.ZFamily = 0
        Me.rbPVVan.ZIsKey = False
        Me.rbPVVan.ZSaveValue = Nothing
        Me.rbPVVan.ZTableName = Nothing
        '
        'rbPVCar
        '
        Me.rbPVCar.Appearance = System.Windows.Forms.Appearance.Button
        Me.rbPVCar.BackColor = System.Drawing.Color.WhiteSmoke
        Me.rbPVCar.Location = New System.Drawing.Point(0, 0)
        Me.rbPVCar.Name = "rbPVCar"
        Me.rbPVCar.Size = New System.Drawing.Size(112, 40)
        Me.rbPVCar.TabIndex = 1
        Me.rbPVCar.Text = "Car"
        Me.rbPVCar.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.rbPVCar.ZCheckedColor = melralin.solutions.ZColors.Orange
        Me.rbPVCar.ZColumnName = "mv_pv_vtype"
        Me.rbPVCar.ZControlId = 0
        Me.rbPVCar.ZDatabaseValue = Nothing
        Me.rbPVCar.ZFamily = 1
        Me.rbPVCar.ZIsKey = False
        Me.rbPVCar.ZSaveValue = Nothing
        Me.rbPVCar.ZTableName = Nothing
        '
        'SwPanel9
        '
        Me.SwPanel9.BackColor = System.Drawing.Color.Transparent
        Me.SwPanel9.Controls.Add(Me.rbPVCruising)
        Me.SwPanel9.Controls.Add(Me.rbPVStopped)
        Me.SwPanel9.Controls.Add(Me.rbPVSlowing)
        Me.SwPanel9.Controls.Add(Me.rbPVAccelerating)
        Me.SwPanel9.Location = New System.Drawing.Point(216, 240)
        Me.SwPanel9.Name = "SwPanel9"
        Me.SwPanel9.Size = New System.Drawing.Size(568, 40)
        Me.SwPanel9.TabIndex = 141
        Me.SwPanel9.ZPanelType = melralin.solutions.swWindowControls.swPanelType.Inner
        '
        'rbPVCruising
        '
        Me.rbPVCruising.Appearance = System.Windows.Forms.Appearance.Button
        Me.rbPVCruising.BackColor = System.Drawing.Color.WhiteSmoke
        Me.rbPVCruising.Location = New System.Drawing.Point(432, 0)
        Me.rbPVCruising.Name = "rbPVCruising"
        Me.rbPVCruising.Size = New System.Drawing.Size(112, 40)
        Me.rbPVCruising.TabIndex = 5
        Me.rbPVCruising.Text = "Cruising"
        Me.rbPVCruising.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.rbPVCruising.ZCheckedColor = melralin.solutions.ZColors.Orange
        Me.rbPVCruising.ZColumnName = "mv_pv_vaction"
        Me.rbPVCruising.ZControlId = 0
        Me.rbPVCruising.ZDatabaseValue = Nothing
        Me.rbPVCruising.ZFamily = 0
        Me.rbPVCruising.ZIsKey = False
        Me.rbPVCruising.ZSaveValue = Nothing
        Me.rbPVCruising.ZTableName = Nothing
        '
        'rbPVStopped
        '
        Me.rbPVStopped.Appearance = System.Windows.Forms.Appearance.Button
        Me.rbPVStopped.BackColor = System.Drawing.Color.WhiteSmoke
        Me.rbPVStopped.Location = New System.Drawing.Point(0, 0)
        Me.rbPVStopped.Name = "rbPVStopped"
        Me.rbPVStopped.Size = New System.Drawing.Size(112, 40)
        Me.rbPVStopped.TabIndex = 4
        Me.rbPVStopped.Text = "Stopped"
        Me.rbPVStopped.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.rbPVStopped.ZCheckedColor = melralin.solutions.ZColors.Orange
        Me.rbPVStopped.ZColumnName = "mv_pv_vaction"
        Me.rbPVStopped.ZControlId = 0
        Me.rbPVStopped.ZDatabaseValue = Nothing
        Me.rbPVStopped.ZFamily = 1
        Me.rbPVStopped.ZIsKey = False
        Me.rbPVStopped.ZSaveValue = Nothing
        Me.rbPVStopped.ZTableName = "k_accident"
        '
        'rbPVSlowing
        '
        Me.rbPVSlowing.Appearance = System.Windows.Forms.Appearance.Button
        Me.rbPVSlowing.BackColor = System.Drawing.Color.WhiteSmoke
        Me.rbPVSlowing.Location = New System.Drawing.Point(144, 0)
        Me.rbPVSlowing.Name = "rbPVSlowing"
        Me.rbPVSlowing.Size = New System.Drawing.Size(112, 40)
        Me.rbPVSlowing.TabIndex = 3
        Me.rbPVSlowing.Text = "Slowing"
        Me.rbPVSlowing.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.rbPVSlowing.ZCheckedColor = melralin.solutions.ZColors.Orange
        Me.rbPVSlowing.ZColumnName = "mv_pv_vaction"
        Me.rbPVSlowing.ZControlId = 0
        Me.rbPVSlowing.ZDatabaseValue = Nothing
        Me.rbPVSlowing.ZFamily = 0
        Me.rbPVSlowing.ZIsKey = False
        Me.rbPVSlowing.ZSaveValue = ""
        Me.rbPVSlowing.ZTableName = Nothing
        '
        'rbPVAccelerating
        '
        Me.rbPVAccelerating.Appearance = System.Windows.Forms.Appearance.Button
        Me.rbPVAccelerating.BackColor = System.Drawing.Color.WhiteSmoke
        Me.rbPVAccelerating.Location = New System.Drawing.Point(288, 0)
        Me.rbPVAccelerating.Name = "rbPVAccelerating"
        Me.rbPVAccelerating.Size = New System.Drawing.Size(112, 40)
        Me.rbPVAccelerating.TabIndex = 2
        Me.rbPVAccelerating.Text = "Accelerating"
        Me.rbPVAccelerating.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.rbPVAccelerating.ZCheckedColor = melralin.solutions.ZColors.Orange
        Me.rbPVAccelerating.ZColumnName = "mv_pv_vaction"
        Me.rbPVAccelerating.ZControlId = 0
        Me.rbPVAccelerating.ZDatabaseValue = Nothing
        Me.rbPVAccelerating.ZFamily = 0
        Me.rbPVAccelerating.ZIsKey = False
        Me.rbPVAccelerating.ZSaveValue = Nothing
        Me.rbPVAccelerating.ZTableName = Nothing
        '
        'SwLabel4
        '
        Me.SwLabel4.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel4.Location = New System.Drawing.Point(16, 64)
        Me.SwLabel4.Name = "SwLabel4"
        Me.SwLabel4.Size = New System.Drawing.Size(184, 40)
        Me.SwLabel4.TabIndex = 133
        Me.SwLabel4.Text = "The type of vehicle you were in:"
        Me.SwLabel4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'SwLabel5
        '
        Me.SwLabel5.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel5.Location = New System.Drawing.Point(16, 184)
        Me.SwLabel5.Name = "SwLabel5"
        Me.SwLabel5.Size = New System.Drawing.Size(168, 40)
        Me.SwLabel5.TabIndex = 135
        Me.SwLabel5.Text = "Size of the vehicle you were in:"
        Me.SwLabel5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'SwLabel19
        '
        Me.SwLabel19.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel19.Location = New System.Drawing.Point(16, 248)
        Me.SwLabel19.Name = "SwLabel19"
        Me.SwLabel19.Size = New System.Drawing.Size(160, 24)
        Me.SwLabel19.TabIndex = 134
        Me.SwLabel19.Text = "The vehicle was:"
        Me.SwLabel19.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'SwLabel6
        '
        Me.SwLabel6.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel6.Location = New System.Drawing.Point(16, 296)
        Me.SwLabel6.Name = "SwLabel6"
        Me.SwLabel6.Size = New System.Drawing.Size(160, 32)
        Me.SwLabel6.TabIndex = 139
        Me.SwLabel6.Text = "Speed at the time of the accident:"
        Me.SwLabel6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'SwLabel8
        '
        Me.SwLabel8.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel8.Location = New System.Drawing.Point(16, 352)
        Me.SwLabel8.Name = "SwLabel8"
        Me.SwLabel8.Size = New System.Drawing.Size(112, 23)
        Me.SwLabel8.TabIndex = 138
        Me.SwLabel8.Text = "Time of day:"
        Me.SwLabel8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'SwLabel9
        '
        Me.SwLabel9.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel9.Location = New System.Drawing.Point(16, 408)
        Me.SwLabel9.Name = "SwLabel9"
        Me.SwLabel9.Size = New System.Drawing.Size(120, 23)
        Me.SwLabel9.TabIndex = 137
        Me.SwLabel9.Text = "Road Condition:"
        Me.SwLabel9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'SwLabel3
        '
        Me.SwLabel3.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel3.Location = New System.Drawing.Point(16, 472)
        Me.SwLabel3.Name = "SwLabel3"
        Me.SwLabel3.Size = New System.Drawing.Size(72, 23)
        Me.SwLabel3.TabIndex = 136
        Me.SwLabel3.Text = "Visibility:"
        Me.SwLabel3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtSpeed
        '
        Me.txtSpeed.Enabled = False
        Me.txtSpeed.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSpeed.Location = New System.Drawing.Point(216, 296)
        Me.txtSpeed.MaxLength = 200
        Me.txtSpeed.Name = "txtSpeed"
        Me.txtSpeed.Size = New System.Drawing.Size(112, 38)
        Me.txtSpeed.TabIndex = 147
        Me.txtSpeed.Text = ""
        Me.txtSpeed.Z_Val_FieldReference = Nothing
        Me.txtSpeed.Z_Val_MaskEdit = ""
        Me.txtSpeed.Z_Val_RegExPattern = melralin.solutions.swWindowControls.swTextBox.RegularExpressionModes.None
        Me.txtSpeed.Z_Val_Required = False
        Me.txtSpeed.Z_Val_ShowErrorIcon = False
        Me.txtSpeed.Z_Val_ValidationMode = melralin.solutions.swWindowControls.swTextBox.ValidationModes.None
        Me.txtSpeed.Z_Val_ValidText = Nothing
        Me.txtSpeed.ZColumnName = "mv_pv_vspeed"
        Me.txtSpeed.ZControlId = 0
        Me.txtSpeed.ZDataType = Nothing
        Me.txtSpeed.ZIsKey = False
        Me.txtSpeed.ZNotesMiscKey = False
        Me.txtSpeed.ZScreenPartId = 0
        Me.txtSpeed.ZTableName = Nothing
        '
        'pbPlus5
        '
        Me.pbPlus5.Location = New System.Drawing.Point(360, 296)
        Me.pbPlus5.Name = "pbPlus5"
        Me.pbPlus5.Size = New System.Drawing.Size(75, 40)
        Me.pbPlus5.TabIndex = 148
        Me.pbPlus5.Text = "+5 Mph"
        '
        'pbPlus1
        '
        Me.pbPlus1.Location = New System.Drawing.Point(456, 296)
        Me.pbPlus1.Name = "pbPlus1"
        Me.pbPlus1.Size = New System.Drawing.Size(75, 40)
        Me.pbPlus1.TabIndex = 149
        Me.pbPlus1.Text = "+1 Mph"
        '
        'pbMinus1
        '
        Me.pbMinus1.Location = New System.Drawing.Point(648, 296)
        Me.pbMinus1.Name = "pbMinus1"
        Me.pbMinus1.Size = New System.Drawing.Size(75, 40)
        Me.pbMinus1.TabIndex = 151
        Me.pbMinus1.Text = "-1 Mph"
        '
        'pbMinus5
        '
        Me.pbMinus5.Location = New System.Drawing.Point(552, 296)
        Me.pbMinus5.Name = "pbMinus5"
        Me.pbMinus5.Size = New System.Drawing.Size(75, 40)
        Me.pbMinus5.TabIndex = 150
        Me.pbMinus5.Text = "-5 Mph"
        '
        'MVA2
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(7, 17)
        Me.ClientSize = New System.Drawing.Size(920, 600)
        Me.Controls.Add(Me.pbMinus1)
        Me.Controls.Add(Me.pbMinus5)
        Me.Controls.Add(Me.pbPlus1)
        Me.Controls.Add(Me.pbPlus5)
        Me.Controls.Add(Me.txtSpeed)
        Me.Controls.Add(Me.SwPanel10)
        Me.Controls.Add(Me.SwPanel6)
        Me.Controls.Add(Me.SwPanel5)
        Me.Controls.Add(Me.SwPanel4)
        Me.Controls.Add(Me.SwPanel3)
        Me.Controls.Add(Me.SwPanel9)
        Me.Controls.Add(Me.SwLabel4)
        Me.Controls.Add(Me.SwLabel5)
        Me.Controls.Add(Me.SwLabel19)
        Me.Controls.Add(Me.SwLabel6)
        Me.Controls.Add(Me.SwLabel8)
        Me.Controls.Add(Me.SwLabel9)
        Me.Controls.Add(Me.SwLabel3)
        Me.Name = "MVA2"
        Me.Text = "MVA2"
        Me.ZTableName = "k_accident"
        Me.Controls.SetChildIndex(Me.SwLabel3, 0)
        Me.Controls.SetChildIndex(Me.SwLabel9, 0)
        Me.Controls.SetChildIndex(Me.SwLabel8, 0)
        Me.Controls.SetChildIndex(Me.SwLabel6, 0)
        Me.Controls.SetChildIndex(Me.SwLabel19, 0)
        Me.Controls.SetChildIndex(Me.SwLabel5, 0)
        Me.Controls.SetChildIndex(Me.SwLabel4, 0)
        Me.Controls.SetChildIndex(Me.SwPanel9, 0)
        Me.Controls.SetChildIndex(Me.SwPanel3, 0)
        Me.Controls.SetChildIndex(Me.SwPanel4, 0)
        Me.Controls.SetChildIndex(Me.SwPanel5, 0)
        Me.Controls.SetChildIndex(Me.SwPanel6, 0)
        Me.Controls.SetChildIndex(Me.SwPanel10, 0)
        Me.Controls.SetChildIndex(Me.txtSpeed, 0)
        Me.Controls.SetChildIndex(Me.pbPlus5, 0)
        Me.Controls.SetChildIndex(Me.pbPlus1, 0)
        Me.Controls.SetChildIndex(Me.pbMinus5, 0)
        Me.Controls.SetChildIndex(Me.pbMinus1, 0)
        CType(Me.myDataset, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SwPanel10.ResumeLayout(False)
        Me.SwPanel6.ResumeLayout(False)
        Me.SwPanel5.ResumeLayout(False)
        Me.SwPanel4.ResumeLayout(False)
        Me.SwPanel3.ResumeLayout(False)
        Me.SwPanel9.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
#End Region 'Windows Form Designer generated code 

End Class
End Namespace
