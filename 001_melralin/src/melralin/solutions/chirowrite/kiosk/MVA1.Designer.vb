Namespace melralin.solutions.chirowrite.kiosk
Partial Class MVA1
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer. 
    'Do not modify it using the code editor.
    Friend WithEvents dtpAccidentDt As swWindowControls.swDateTimePicker
    Friend WithEvents SwLabel6 As swWindowControls.swLabel
    Friend WithEvents SwPanel8 As swWindowControls.swPanel
    Friend WithEvents rbAccDriver As swWindowControls.swRadioButton
    Friend WithEvents rbAccPassenger As swWindowControls.swRadioButton
    Friend WithEvents SwLabel1 As swWindowControls.swLabel
    Friend WithEvents SwLabel2 As swWindowControls.swLabel
    Friend WithEvents plPassPosition As swWindowControls.swPanel
    Friend WithEvents rbPosRight As swWindowControls.swRadioButton
    Friend WithEvents rbPosMiddle As swWindowControls.swRadioButton
    Friend WithEvents rbPosLeft As swWindowControls.swRadioButton
    Friend WithEvents plPassLocation As swWindowControls.swPanel
    Friend WithEvents rbPassRear As swWindowControls.swRadioButton
    Friend WithEvents rbPassMiddle As swWindowControls.swRadioButton
    Friend WithEvents rbPassFront As swWindowControls.swRadioButton
    Friend WithEvents SwLabel18 As swWindowControls.swLabel
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.dtpAccidentDt = New Melralin.Solutions.swWindowControls.swDateTimePicker
        Me.SwLabel6 = New Melralin.Solutions.swWindowControls.swLabel
        Me.SwPanel8 = New Melralin.Solutions.swWindowControls.swPanel
        Me.rbAccDriver = New Melralin.Solutions.swWindowControls.swRadioButton
        Me.rbAccPassenger = New Melralin.Solutions.swWindowControls.swRadioButton
        Me.SwLabel1 = New Melralin.Solutions.swWindowControls.swLabel
        Me.SwLabel2 = New Melralin.Solutions.swWindowControls.swLabel
        Me.plPassPosition = New Melralin.Solutions.swWindowControls.swPanel
        Me.rbPosRight = New Melralin.Solutions.swWindowControls.swRadioButton
        Me.rbPosMiddle = New Melralin.Solutions.swWindowControls.swRadioButton
        Me.rbPosLeft = New Melralin.Solutions.swWindowControls.swRadioButton
        Me.plPassLocation = New Melralin.Solutions.swWindowControls.swPanel
        Me.rbPassRear = New Melralin.Solutions.swWindowControls.swRadioButton
        Me.rbPassMiddle = New Melralin.Solutions.swWindowControls.swRadioButton
        Me.rbPassFront = New Melralin.Solutions.swWindowControls.swRadioButton
        Me.SwLabel18 = New Melralin.Solutions.swWindowControls.swLabel
        CType(Me.myDataset, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SwPanel8.SuspendLayout()
        Me.plPassPosition.SuspendLayout()
        Me.plPassLocation.SuspendLayout()
        Me.SuspendLayout()
        '
        'dtpAccidentDt
        '
        Me.dtpAccidentDt.Checked = False
        Me.dtpAccidentDt.Font = New System.Drawing.Font("Microsoft Sans Serif", 27.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtpAccidentDt.Format = System.Windows.Forms.DateTimePickerFormat.Long
        Me.dtpAccidentDt.Location = New System.Drawing.Point(216, 128)
        Me.dtpAccidentDt.MinDate = New Date(1800, 1, 1, 0, 0, 0, 0)
        Me.dtpAccidentDt.Name = "dtpAccidentDt"
        Me.dtpAccidentDt.Size = New System.Drawing.Size(424, 49)
        Me.dtpAccidentDt.TabIndex = 9
        Me.dtpAccidentDt.ZColumnName = "accident_dt"
        Me.dtpAccidentDt.ZControlId = 0
        Me.dtpAccidentDt.ZIsKey = False
        Me.dtpAccidentDt.ZTableName = Nothing
        '
        'SwLabel6
        '
        Me.SwLabel6.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel6.Location = New System.Drawing.Point(16, 128)
        Me.SwLabel6.Name = "SwLabel6"
        Me.SwLabel6.Size = New System.Drawing.Size(120, 23)
        Me.SwLabel6.TabIndex = 8
        Me.SwLabel6.Text = "Accident Date:"
        Me.SwLabel6.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'SwPanel8
        '
        Me.SwPanel8.BackColor = System.Drawing.Color.Transparent
        Me.SwPanel8.Controls.Add(Me.rbAccDriver)
        Me.SwPanel8.Controls.Add(Me.rbAccPassenger)
        Me.SwPanel8.Location = New System.Drawing.Point(216, 200)
        Me.SwPanel8.Name = "SwPanel8"
        Me.SwPanel8.Size = New System.Drawing.Size(304, 40)
        Me.SwPanel8.TabIndex = 131
        Me.SwPanel8.ZPanelType = 1
        '
        'rbAccDriver
        '
        Me.rbAccDriver.Appearance = System.Windows.Forms.Appearance.Button
        Me.rbAccDriver.BackColor = System.Drawing.Color.WhiteSmoke
        Me.rbAccDriver.Location = New System.Drawing.Point(0, 0)
        Me.rbAccDriver.Name = "rbAccDriver"
        Me.rbAccDriver.Size = New System.Drawing.Size(112, 40)
        Me.rbAccDriver.TabIndex = 22
        Me.rbAccDriver.Text = "Driver"
        Me.rbAccDriver.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.rbAccDriver.ZCheckedColor = 0
        Me.rbAccDriver.ZColumnName = "mv_seat_location"
        Me.rbAccDriver.ZControlId = 0
        Me.rbAccDriver.ZDatabaseValue = Nothing
        Me.rbAccDriver.ZFamily = 1
        Me.rbAccDriver.ZIsKey = False
        Me.rbAccDriver.ZSaveValue = Nothing
        Me.rbAccDriver.ZTableName = Nothing
        '
        'rbAccPassenger
        '
        Me.rbAccPassenger.Appearance = System.Windows.Forms.Appearance.Button
        Me.rbAccPassenger.BackColor = System.Drawing.Color.WhiteSmoke
        Me.rbAccPassenger.Location = New System.Drawing.Point(152, 0)
        Me.rbAccPassenger.Name = "rbAccPassenger"
        Me.rbAccPassenger.Size = New System.Drawing.Size(112, 40)
        Me.rbAccPassenger.TabIndex = 23
        Me.rbAccPassenger.Text = "Passenger"
        Me.rbAccPassenger.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.rbAccPassenger.ZCheckedColor = 0
        Me.rbAccPassenger.ZColumnName = "mv_seat_location"
        Me.rbAccPassenger.ZControlId = 0
        Me.rbAccPassenger.ZDatabaseValue = Nothing
        Me.rbAccPassenger.ZFamily = 0
        Me.rbAccPassenger.ZIsKey = False
        Me.rbAccPassenger.ZSaveValue = Nothing
        Me.rbAccPassenger.ZTableName = Nothing
        '
        'SwLabel1
        '
        Me.SwLabel1.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel1.Location = New System.Drawing.Point(16, 264)
        Me.SwLabel1.Name = "SwLabel1"
        Me.SwLabel1.Size = New System.Drawing.Size(192, 32)
        Me.SwLabel1.TabIndex = 128
        Me.SwLabel1.Text = "If you were a passenger, please tell us your location:"
        Me.SwLabel1.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'SwLabel2
        '
        Me.SwLabel2.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel2.Location = New System.Drawing.Point(16, 328)
        Me.SwLabel2.Name = "SwLabel2"
        Me.SwLabel2.Size = New System.Drawing.Size(192, 32)
        Me.SwLabel2.TabIndex = 130
        Me.SwLabel2.Text = "If you were a passenger, please tell us your position:"
        Me.SwLabel2.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'plPassPosition
        '
        Me.plPassPosition.BackColor = System.Drawing.Color.Transparent
        Me.plPassPosition.Controls.Add(Me.rbPosRight)
        Me.plPassPosition.Controls.Add(Me.rbPosMiddle)
        Me.plPassPosition.Controls.Add(Me.rbPosLeft)
        Me.plPassPosition.Enabled = False
        Me.plPassPosition.Location = New System.Drawing.Point(216, 328)
        Me.plPassPosition.Name = "plPassPosition"
        Me.plPassPosition.Size = New System.Drawing.Size(440, 40)
        Me.plPassPosition.TabIndex = 129
        Me.plPassPosition.ZPanelType = 1
        '
        'rbPosRight
        '
        Me.rbPosRight.Appearance = System.Windows.Forms.Appearance.Button
        Me.rbPosRight.BackColor = System.Drawing.Color.WhiteSmoke
        Me.rbPosRight.Location = New System.Drawing.Point(304, 0)
        Me.rbPosRight.Name = "rbPosRight"
        Me.rbPosRight.Size = New System.Drawing.Size(112, 40)
        Me.rbPosRight.TabIndex = 3
        Me.rbPosRight.Text = "Right"
        Me.rbPosRight.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.rbPosRight.ZCheckedColor = 0
        Me.rbPosRight.ZColumnName = "mv_passenger_position"
        Me.rbPosRight.ZControlId = 0
        Me.rbPosRight.ZDatabaseValue = Nothing
        Me.rbPosRight.ZFamily = 0
        Me.rbPosRight.ZIsKey = False
        Me.rbPosRight.ZSaveValue = "on the right side"
        Me.rbPosRight.ZTableName = Nothing
        '
        'rbPosMiddle
        '
        Me.rbPosMiddle.Appearance = System.Windows.Forms.Appearance.Button
        Me.rbPosMiddle.BackColor = System.Drawing.Color.WhiteSmoke
        Me.rbPosMiddle.Location = New System.Drawing.Point(152, 0)
        Me.rbPosMiddle.Name = "rbPosMiddle"
        Me.rbPosMiddle.Size = New System.Drawing.Size(112, 40)
        Me.rbPosMiddle.TabIndex = 2
        Me.rbPosMiddle.Text = "Middle"
        Me.rbPosMiddle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.rbPosMiddle.ZCheckedColor = 0
        Me.rbPosMiddle.ZColumnName = "mv_passenger_position"
        Me.rbPosMiddle.ZControlId = 0
        Me.rbPosMiddle.ZDatabaseValue = Nothing
        Me.rbPosMiddle.ZFamily = 0
        Me.rbPosMiddle.ZIsKey = False
        Me.rbPosMiddle.ZSaveValue = "in the middle"
        Me.rbPosMiddle.ZTableName = Nothing
        '
        'rbPosLeft
        '
        Me.rbPosLeft.Appearance = System.Windows.Forms.Appearance.Button
        Me.rbPosLeft.BackColor = System.Drawing.Color.WhiteSmoke
        Me.rbPosLeft.Location = New System.Drawing.Point(0, 0)
        Me.rbPosLeft.Name = "rbPosLeft"
        Me.rbPosLeft.Size = New System.Drawing.Size(112, 40)
        Me.rbPosLeft.TabIndex = 1
        Me.rbPosLeft.Text = "Left"
        Me.rbPosLeft.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.rbPosLeft.ZCheckedColor = 0
        Me.rbPosLeft.ZColumnName = "mv_passenger_position"
        Me.rbPosLeft.ZControlId = 0
        Me.rbPosLeft.ZDatabaseValue = Nothing
        Me.rbPosLeft.ZFamily = 1
        Me.rbPosLeft.ZIsKey = False
        Me.rbPosLeft.ZSaveValue = "on the left side"
        Me.rbPosLeft.ZTableName = Nothing
        '
        'plPassLocation
        '
        Me.plPassLocation.BackColor = System.Drawing.Color.Transparent
        Me.plPassLocation.Controls.Add(Me.rbPassRear)
        Me.plPassLocation.Controls.Add(Me.rbPassMiddle)
        Me.plPassLocation.Controls.Add(Me.rbPassFront)
        Me.plPassLocation.Enabled = False
        Me.plPassLocation.Location = New System.Drawing.Point(216, 264)
        Me.plPassLocation.Name = "plPassLocation"
        Me.plPassLocation.Size = New System.Drawing.Size(440, 40)
        Me.plPassLocation.TabIndex = 127
        Me.plPassLocation.ZPanelType = 1
        '
        'rbPassRear
        '
        Me.rbPassRear.Appearance = System.Windows.Forms.Appearance.Button
        Me.rbPassRear.BackColor = System.Drawing.Color.WhiteSmoke
        Me.rbPassRear.Location = New System.Drawing.Point(304, 0)
        Me.rbPassRear.Name = "rbPassRear"
        Me.rbPassRear.Size = New System.Drawing.Size(112, 40)
        Me.rbPassRear.TabIndex = 2
        Me.rbPassRear.Text = "Rear"
        Me.rbPassRear.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.rbPassRear.ZCheckedColor = 0
        Me.rbPassRear.ZColumnName = "mv_passenger_location"
        Me.rbPassRear.ZControlId = 0
        Me.rbPassRear.ZDatabaseValue = Nothing
        Me.rbPassRear.ZFamily = 0
        Me.rbPassRear.ZIsKey = False
        Me.rbPassRear.ZSaveValue = Nothing
        Me.rbPassRear.ZTableName = Nothing
        '
        'rbPassMiddle
        '
        Me.rbPassMiddle.Appearance = System.Windows.Forms.Appearance.Button
        Me.rbPassMiddle.BackColor = System.Drawing.Color.WhiteSmoke
        Me.rbPassMiddle.Location = New System.Drawing.Point(152, 0)
        Me.rbPassMiddle.Name = "rbPassMiddle"
        Me.rbPassMiddle.Size = New System.Drawing.Size(112, 40)
        Me.rbPassMiddle.TabIndex = 1
        Me.rbPassMiddle.Text = "Middle"
        Me.rbPassMiddle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.rbPassMiddle.ZCheckedColor = 0
        Me.rbPassMiddle.ZColumnName = "mv_passenger_location"
        Me.rbPassMiddle.ZControlId = 0
        Me.rbPassMiddle.ZDatabaseValue = Nothing
        Me.rbPassMiddle.ZFamily = 0
        Me.rbPassMiddle.ZIsKey = False
        Me.rbPassMiddle.ZSaveValue = Nothing
        Me.rbPassMiddle.ZTableName = Nothing
        '
        'rbPassFront
        '
        Me.rbPassFront.Appearance = System.Windows.Forms.Appearance.Button
        Me.rbPassFront.BackColor = System.Drawing.Color.WhiteSmoke
        Me.rbPassFront.Location = New System.Drawing.Point(0, 0)
        Me.rbPassFront.Name = "rbPassFront"
        Me.rbPassFront.Size = New System.Drawing.Size(112, 40)
        Me.rbPassFront.TabIndex = 0
        Me.rbPassFront.Text = "Front"
        Me.rbPassFront.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.rbPassFront.ZCheckedColor = 0
        Me.rbPassFront.ZColumnName = "mv_passenger_location"
        Me.rbPassFront.ZControlId = 0
        Me.rbPassFront.ZDatabaseValue = Nothing
        Me.rbPassFront.ZFamily = 1
        Me.rbPassFront.ZIsKey = False
        Me.rbPassFront.ZSaveValue = Nothing
        Me.rbPassFront.ZTableName = Nothing
        '
        'SwLabel18
        '
        Me.SwLabel18.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel18.Location = New System.Drawing.Point(16, 200)
        Me.SwLabel18.Name = "SwLabel18"
        Me.SwLabel18.Size = New System.Drawing.Size(144, 23)
        Me.SwLabel18.TabIndex = 126
        Me.SwLabel18.Text = "Location in vehicle:"
        Me.SwLabel18.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'MVA1
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(7, 17)
        Me.ClientSize = New System.Drawing.Size(1024, 528)
        Me.Controls.Add(Me.SwPanel8)
        Me.Controls.Add(Me.SwLabel1)
        Me.Controls.Add(Me.SwLabel2)
        Me.Controls.Add(Me.plPassPosition)
        Me.Controls.Add(Me.plPassLocation)
        Me.Controls.Add(Me.SwLabel18)
        Me.Controls.Add(Me.dtpAccidentDt)
        Me.Controls.Add(Me.SwLabel6)
        Me.Name = "MVA1"
        Me.Text = "MVA1"
        Me.ZTableName = "k_accident"
        Me.Controls.SetChildIndex(Me.SwLabel6, 0)
        Me.Controls.SetChildIndex(Me.dtpAccidentDt, 0)
        Me.Controls.SetChildIndex(Me.SwLabel18, 0)
        Me.Controls.SetChildIndex(Me.plPassLocation, 0)
        Me.Controls.SetChildIndex(Me.plPassPosition, 0)
        Me.Controls.SetChildIndex(Me.SwLabel2, 0)
        Me.Controls.SetChildIndex(Me.SwLabel1, 0)
        Me.Controls.SetChildIndex(Me.SwPanel8, 0)
        CType(Me.myDataset, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SwPanel8.ResumeLayout(False)
        Me.plPassPosition.ResumeLayout(False)
        Me.plPassLocation.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
