Namespace melralin.solutions.chirowrite.kiosk
Partial Class MVA3
    Inherits Melralin.Solutions.swfrmWfStandard.swfrmWfStandard

  'Form overrides dispose to clean up the component list.
  Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
    If disposing Then
      If Not (components Is Nothing) Then
        components.Dispose()
      End If
    End If
    MyBase.Dispose(disposing)
  End Sub

  'Required by the Windows Form Designer
  Private components As System.ComponentModel.IContainer

    Friend WithEvents rbPVFullSize As melralin.solutions.swWindowControls.swRadioButton
    Friend WithEvents rbPVMedSize As melralin.solutions.swWindowControls.swRadioButton
    Friend WithEvents rbPVCompact As melralin.solutions.swWindowControls.swRadioButton
    Friend WithEvents rbPVSubCompact As melralin.solutions.swWindowControls.swRadioButton
    Friend WithEvents rbPVMini As melralin.solutions.swWindowControls.swRadioButton
    Friend WithEvents rbPVMotercycle As melralin.solutions.swWindowControls.swRadioButton
    Friend WithEvents rbPVOther As melralin.solutions.swWindowControls.swRadioButton
    Friend WithEvents rbPVSUV As melralin.solutions.swWindowControls.swRadioButton
    Friend WithEvents rbPVBus As melralin.solutions.swWindowControls.swRadioButton
    Friend WithEvents rbPVTruck As melralin.solutions.swWindowControls.swRadioButton
    Friend WithEvents rbPVPickUp As melralin.solutions.swWindowControls.swRadioButton
    Friend WithEvents rbPVVan As melralin.solutions.swWindowControls.swRadioButton
    Friend WithEvents rbPVCar As melralin.solutions.swWindowControls.swRadioButton
    Friend WithEvents SwLabel4 As melralin.solutions.swWindowControls.swLabel
    Friend WithEvents SwLabel5 As melralin.solutions.swWindowControls.swLabel
    Friend WithEvents SwPanel14 As melralin.solutions.swWindowControls.swPanel
    Friend WithEvents rbImVehicle1 As melralin.solutions.swWindowControls.swRadioButton
    Friend WithEvents rbImpObject1 As melralin.solutions.swWindowControls.swRadioButton
    Friend WithEvents SwLabel13 As melralin.solutions.swWindowControls.swLabel
    Friend WithEvents plVehicleType1 As melralin.solutions.swWindowControls.swPanel
    Friend WithEvents plVehicleSize1 As melralin.solutions.swWindowControls.swPanel

#Region " Windows Form Designer generated code "

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.plVehicleSize1 = New Melralin.Solutions.swWindowControls.swPanel()
        Me.rbPVFullSize = New Melralin.Solutions.swWindowControls.swRadioButton()
        Me.rbPVMedSize = New Melralin.Solutions.swWindowControls.swRadioButton()
        Me.rbPVCompact = New Melralin.Solutions.swWindowControls.swRadioButton()
        Me.rbPVSubCompact = New Melralin.Solutions.swWindowControls.swRadioButton()
        Me.rbPVMini = New Melralin.Solutions.swWindowControls.swRadioButton()
        Me.plVehicleType1 = New Melralin.Solutions.swWindowControls.swPanel()
        Me.rbPVMotercycle = New Melralin.Solutions.swWindowControls.swRadioButton()
        Me.rbPVOther = New Melralin.Solutions.swWindowControls.swRadioButton()
        Me.rbPVSUV = New Melralin.Solutions.swWindowControls.swRadioButton()
        Me.rbPVBus = New Melralin.Solutions.swWindowControls.swRadioButton()
        Me.rbPVTruck = New Melralin.Solutions.swWindowControls.swRadioButton()
        Me.rbPVPickUp = New Melralin.Solutions.swWindowControls.swRadioButton()
        Me.rbPVVan = New Melralin.Solutions.swWindowControls.swRadioButton()
        Me.rbPVCar = New Melralin.Solutions.swWindowControls.swRadioButton()
        Me.SwLabel4 = New Melralin.Solutions.swWindowControls.swLabel()
        Me.SwLabel5 = New Melralin.Solutions.swWindowControls.swLabel()
        Me.SwPanel14 = New Melralin.Solutions.swWindowControls.swPanel()
        Me.rbImVehicle1 = New Melralin.Solutions.swWindowControls.swRadioButton()
        Me.rbImpObject1 = New Melralin.Solutions.swWindowControls.swRadioButton()
        Me.SwLabel13 = New Melralin.Solutions.swWindowControls.swLabel()
        CType(Me.myDataset, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.plVehicleSize1.SuspendLayout()
        Me.plVehicleType1.SuspendLayout()
        Me.SwPanel14.SuspendLayout()
        Me.SuspendLayout()
        '
        'plVehicleSize1
        '
        Me.plVehicleSize1.BackColor = System.Drawing.Color.Transparent
        Me.plVehicleSize1.Controls.Add(Me.rbPVFullSize)
        Me.plVehicleSize1.Controls.Add(Me.rbPVMedSize)
        Me.plVehicleSize1.Controls.Add(Me.rbPVCompact)
        Me.plVehicleSize1.Controls.Add(Me.rbPVSubCompact)
        Me.plVehicleSize1.Controls.Add(Me.rbPVMini)
        Me.plVehicleSize1.Location = New System.Drawing.Point(208, 296)
        Me.plVehicleSize1.Name = "plVehicleSize1"
        Me.plVehicleSize1.Size = New System.Drawing.Size(696, 40)
        Me.plVehicleSize1.TabIndex = 147
        Me.plVehicleSize1.ZPanelType = 1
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
        Me.rbPVFullSize.ZCheckedColor = Nothing
        Me.rbPVFullSize.ZColumnName = "mv_Asize1"
        Me.rbPVFullSize.ZControlId = 0
        Me.rbPVFullSize.ZDatabaseValue = Nothing
        Me.rbPVFullSize.ZFamily = Nothing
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
        Me.rbPVMedSize.ZCheckedColor = Nothing
        Me.rbPVMedSize.ZColumnName = "mv_Asize1"
        Me.rbPVMedSize.ZControlId = 0
        Me.rbPVMedSize.ZDatabaseValue = Nothing
        Me.rbPVMedSize.ZFamily = Nothing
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
        Me.rbPVCompact.ZCheckedColor = Nothing
        Me.rbPVCompact.ZColumnName = "mv_Asize1"
        Me.rbPVCompact.ZControlId = 0
        Me.rbPVCompact.ZDatabaseValue = Nothing
        Me.rbPVCompact.ZFamily = Nothing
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
        Me.rbPVSubCompact.ZCheckedColor = Nothing
        Me.rbPVSubCompact.ZColumnName = "mv_Asize1"
        Me.rbPVSubCompact.ZControlId = 0
        Me.rbPVSubCompact.ZDatabaseValue = Nothing
        Me.rbPVSubCompact.ZFamily = Nothing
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
        Me.rbPVMini.ZCheckedColor = Nothing
        Me.rbPVMini.ZColumnName = "mv_Asize1"
        Me.rbPVMini.ZControlId = 0
        Me.rbPVMini.ZDatabaseValue = Nothing
        Me.rbPVMini.ZFamily = 1
        Me.rbPVMini.ZIsKey = False
        Me.rbPVMini.ZSaveValue = Nothing
        Me.rbPVMini.ZTableName = Nothing
        '
        'plVehicleType1
        '
        Me.plVehicleType1.BackColor = System.Drawing.Color.Transparent
        Me.plVehicleType1.Controls.Add(Me.rbPVMotercycle)
        Me.plVehicleType1.Controls.Add(Me.rbPVOther)
        Me.plVehicleType1.Controls.Add(Me.rbPVSUV)
        Me.plVehicleType1.Controls.Add(Me.rbPVBus)
        Me.plVehicleType1.Controls.Add(Me.rbPVTruck)
        Me.plVehicleType1.Controls.Add(Me.rbPVPickUp)
        Me.plVehicleType1.Controls.Add(Me.rbPVVan)
        Me.plVehicleType1.Controls.Add(Me.rbPVCar)
        Me.plVehicleType1.Location = New System.Drawing.Point(208, 184)
        Me.plVehicleType1.Name = "plVehicleType1"
        Me.plVehicleType1.Size = New System.Drawing.Size(568, 96)
        Me.plVehicleType1.TabIndex = 146
        Me.plVehicleType1.ZPanelType = 1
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
        Me.rbPVMotercycle.ZCheckedColor = Nothing
        Me.rbPVMotercycle.ZColumnName = "mv_iv1_vtype"
        Me.rbPVMotercycle.ZControlId = 0
        Me.rbPVMotercycle.ZDatabaseValue = Nothing
        Me.rbPVMotercycle.ZFamily = Nothing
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
        Me.rbPVOther.ZCheckedColor = Nothing
        Me.rbPVOther.ZColumnName = "mv_iv1_vtype"
        Me.rbPVOther.ZControlId = 0
        Me.rbPVOther.ZDatabaseValue = Nothing
        Me.rbPVOther.ZFamily = Nothing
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
        Me.rbPVSUV.ZCheckedColor = Nothing
        Me.rbPVSUV.ZColumnName = "mv_iv1_vtype"
        Me.rbPVSUV.ZControlId = 0
        Me.rbPVSUV.ZDatabaseValue = Nothing
        Me.rbPVSUV.ZFamily = Nothing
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
        Me.rbPVBus.ZCheckedColor = Nothing
        Me.rbPVBus.ZColumnName = "mv_iv1_vtype"
        Me.rbPVBus.ZControlId = 0
        Me.rbPVBus.ZDatabaseValue = Nothing
        Me.rbPVBus.ZFamily = Nothing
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
        Me.rbPVTruck.ZCheckedColor = Nothing
        Me.rbPVTruck.ZColumnName = "mv_iv1_vtype"
        Me.rbPVTruck.ZControlId = 0
        Me.rbPVTruck.ZDatabaseValue = Nothing
        Me.rbPVTruck.ZFamily = Nothing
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
        Me.rbPVPickUp.ZCheckedColor = Nothing
        Me.rbPVPickUp.ZColumnName = "mv_iv1_vtype"
        Me.rbPVPickUp.ZControlId = 0
        Me.rbPVPickUp.ZDatabaseValue = "" & Global.Microsoft.VisualBasic.ChrW(39) & "" & Global.Microsoft.VisualBasic.ChrW(39) & ""
        Me.rbPVPickUp.ZFamily = Nothing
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
        Me.rbPVVan.ZCheckedColor = Nothing
        Me.rbPVVan.ZColumnName = "mv_iv1_vtype"
        Me.rbPVVan.ZControlId = 0
        Me.rbPVVan.ZDatabaseValue = "" & Global.Microsoft.VisualBasic.ChrW(39) & "" & Global.Microsoft.VisualBasic.ChrW(39) & ""
        Me.rbPVVan.ZFamily = Nothing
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
        Me.rbPVCar.ZCheckedColor = Nothing
        Me.rbPVCar.ZColumnName = "mv_iv1_vtype"
        Me.rbPVCar.ZControlId = 0
        Me.rbPVCar.ZDatabaseValue = Nothing
        Me.rbPVCar.ZFamily = 1
        Me.rbPVCar.ZIsKey = False
        Me.rbPVCar.ZSaveValue = Nothing
        Me.rbPVCar.ZTableName = Nothing
        '
        'SwLabel4
        '
        Me.SwLabel4.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel4.Location = New System.Drawing.Point(16, 184)
        Me.SwLabel4.Name = "SwLabel4"
        Me.SwLabel4.Size = New System.Drawing.Size(184, 40)
        Me.SwLabel4.TabIndex = 144
        Me.SwLabel4.Text = "The type of vehicle that hit you or you hit:"
        Me.SwLabel4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'SwLabel5
        '
        Me.SwLabel5.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel5.Location = New System.Drawing.Point(16, 296)
        Me.SwLabel5.Name = "SwLabel5"
        Me.SwLabel5.Size = New System.Drawing.Size(168, 40)
        Me.SwLabel5.TabIndex = 145
        Me.SwLabel5.Text = "Size of the vehicle that hit you or you hit:"
        Me.SwLabel5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'SwPanel14
        '
        Me.SwPanel14.BackColor = System.Drawing.Color.Transparent
        Me.SwPanel14.Controls.Add(Me.rbImVehicle1)
        Me.SwPanel14.Controls.Add(Me.rbImpObject1)
        Me.SwPanel14.Location = New System.Drawing.Point(200, 128)
        Me.SwPanel14.Name = "SwPanel14"
        Me.SwPanel14.Size = New System.Drawing.Size(360, 40)
        Me.SwPanel14.TabIndex = 149
        Me.SwPanel14.ZPanelType = 1
        '
        'rbImVehicle1
        '
        Me.rbImVehicle1.Appearance = System.Windows.Forms.Appearance.Button
        Me.rbImVehicle1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.rbImVehicle1.Location = New System.Drawing.Point(8, 0)
        Me.rbImVehicle1.Name = "rbImVehicle1"
        Me.rbImVehicle1.Size = New System.Drawing.Size(112, 40)
        Me.rbImVehicle1.TabIndex = 1
        Me.rbImVehicle1.Text = "Vehicle"
        Me.rbImVehicle1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.rbImVehicle1.ZCheckedColor = Nothing
        Me.rbImVehicle1.ZColumnName = "mv_impact_one"
        Me.rbImVehicle1.ZControlId = 0
        Me.rbImVehicle1.ZDatabaseValue = Nothing
        Me.rbImVehicle1.ZFamily = 1
        Me.rbImVehicle1.ZIsKey = False
        Me.rbImVehicle1.ZSaveValue = Nothing
        Me.rbImVehicle1.ZTableName = Nothing
        '
        'rbImpObject1
        '
        Me.rbImpObject1.Appearance = System.Windows.Forms.Appearance.Button
        Me.rbImpObject1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.rbImpObject1.Location = New System.Drawing.Point(152, 0)
        Me.rbImpObject1.Name = "rbImpObject1"
        Me.rbImpObject1.Size = New System.Drawing.Size(112, 40)
        Me.rbImpObject1.TabIndex = 2
        Me.rbImpObject1.Text = "Object"
        Me.rbImpObject1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.rbImpObject1.ZCheckedColor = Nothing
        Me.rbImpObject1.ZColumnName = "mv_impact_one"
        Me.rbImpObject1.ZControlId = 0
        Me.rbImpObject1.ZDatabaseValue = Nothing
        Me.rbImpObject1.ZFamily = Nothing
        Me.rbImpObject1.ZIsKey = False
        Me.rbImpObject1.ZSaveValue = Nothing
        Me.rbImpObject1.ZTableName = Nothing
        '
        'SwLabel13
        '
        Me.SwLabel13.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel13.Location = New System.Drawing.Point(16, 128)
        Me.SwLabel13.Name = "SwLabel13"
        Me.SwLabel13.Size = New System.Drawing.Size(184, 40)
        Me.SwLabel13.TabIndex = 148
        Me.SwLabel13.Text = "What did you impacted With:"
        Me.SwLabel13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'MVA3
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(7, 17)
        Me.ClientSize = New System.Drawing.Size(912, 600)
        Me.Controls.Add(Me.SwPanel14)
        Me.Controls.Add(Me.SwLabel13)
        Me.Controls.Add(Me.plVehicleSize1)
        Me.Controls.Add(Me.plVehicleType1)
        Me.Controls.Add(Me.SwLabel4)
        Me.Controls.Add(Me.SwLabel5)
        Me.Name = "MVA3"
        Me.Text = "MVA3"
        Me.ZTableName = "k_accident"
        Me.Controls.SetChildIndex(Me.SwLabel5, 0)
        Me.Controls.SetChildIndex(Me.SwLabel4, 0)
        Me.Controls.SetChildIndex(Me.plVehicleType1, 0)
        Me.Controls.SetChildIndex(Me.plVehicleSize1, 0)
        Me.Controls.SetChildIndex(Me.SwLabel13, 0)
        Me.Controls.SetChildIndex(Me.SwPanel14, 0)
        CType(Me.myDataset, System.ComponentModel.ISupportInitialize).EndInit()
        Me.plVehicleSize1.ResumeLayout(False)
        Me.plVehicleType1.ResumeLayout(False)
        Me.SwPanel14.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
End Namespace
