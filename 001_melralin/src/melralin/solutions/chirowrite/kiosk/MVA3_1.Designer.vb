Namespace melralin.solutions.chirowrite.kiosk

Partial Class MVA3_1

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

	Friend WithEvents plVehicleII1 As Melralin.Solutions.swWindowControls.swPanel
	Friend WithEvents rbIIRight1a As Melralin.Solutions.swWindowControls.swRadioButton
	Friend WithEvents rbIIFrontLeft1 As Melralin.Solutions.swWindowControls.swRadioButton
	Friend WithEvents rbIIFront1 As Melralin.Solutions.swWindowControls.swRadioButton
	Friend WithEvents rbIILeft1b As Melralin.Solutions.swWindowControls.swRadioButton
	Friend WithEvents rbIIBack1 As Melralin.Solutions.swWindowControls.swRadioButton
	Friend WithEvents rbIIFrontRight1 As Melralin.Solutions.swWindowControls.swRadioButton
	Friend WithEvents rbIIBackRight1 As Melralin.Solutions.swWindowControls.swRadioButton
	Friend WithEvents rbIIRight1b As Melralin.Solutions.swWindowControls.swRadioButton
	Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
	Friend WithEvents rbIIBackLeft1 As Melralin.Solutions.swWindowControls.swRadioButton
	Friend WithEvents rbIILeft1a As Melralin.Solutions.swWindowControls.swRadioButton
	Friend WithEvents PictureBox5 As System.Windows.Forms.PictureBox
	Friend WithEvents SwLabel1 As Melralin.Solutions.swWindowControls.swLabel

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(MVA3_1))
		Me.plVehicleII1 = New Melralin.Solutions.swWindowControls.swPanel
		Me.rbIIRight1a = New Melralin.Solutions.swWindowControls.swRadioButton
		Me.rbIIFrontLeft1 = New Melralin.Solutions.swWindowControls.swRadioButton
		Me.rbIIFront1 = New Melralin.Solutions.swWindowControls.swRadioButton
		Me.rbIILeft1b = New Melralin.Solutions.swWindowControls.swRadioButton
		Me.rbIIBack1 = New Melralin.Solutions.swWindowControls.swRadioButton
		Me.rbIIFrontRight1 = New Melralin.Solutions.swWindowControls.swRadioButton
		Me.rbIIBackRight1 = New Melralin.Solutions.swWindowControls.swRadioButton
		Me.rbIIRight1b = New Melralin.Solutions.swWindowControls.swRadioButton
		Me.PictureBox1 = New System.Windows.Forms.PictureBox
		Me.rbIIBackLeft1 = New Melralin.Solutions.swWindowControls.swRadioButton
		Me.rbIILeft1a = New Melralin.Solutions.swWindowControls.swRadioButton
		Me.PictureBox5 = New System.Windows.Forms.PictureBox
		Me.SwLabel1 = New Melralin.Solutions.swWindowControls.swLabel
		CType(Me.myDataset, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.plVehicleII1.SuspendLayout()
		Me.SuspendLayout()
		'
		'plVehicleII1
		'
		Me.plVehicleII1.BackColor = System.Drawing.Color.Transparent
		Me.plVehicleII1.Controls.Add(Me.rbIIRight1a)
		Me.plVehicleII1.Controls.Add(Me.rbIIFrontLeft1)
		Me.plVehicleII1.Controls.Add(Me.rbIIFront1)
		Me.plVehicleII1.Controls.Add(Me.rbIILeft1b)
		Me.plVehicleII1.Controls.Add(Me.rbIIBack1)
		Me.plVehicleII1.Controls.Add(Me.rbIIFrontRight1)
		Me.plVehicleII1.Controls.Add(Me.rbIIBackRight1)
		Me.plVehicleII1.Controls.Add(Me.rbIIRight1b)
		Me.plVehicleII1.Controls.Add(Me.PictureBox1)
		Me.plVehicleII1.Controls.Add(Me.rbIIBackLeft1)
		Me.plVehicleII1.Controls.Add(Me.rbIILeft1a)
		Me.plVehicleII1.Controls.Add(Me.PictureBox5)
		Me.plVehicleII1.Location = New System.Drawing.Point(16, 160)
		Me.plVehicleII1.Name = "plVehicleII1"
		Me.plVehicleII1.Size = New System.Drawing.Size(520, 360)
		Me.plVehicleII1.TabIndex = 150
		Me.plVehicleII1.ZPanelType = 1
		'
		'rbIIRight1a
		'
		Me.rbIIRight1a.Appearance = System.Windows.Forms.Appearance.Button
		Me.rbIIRight1a.BackColor = System.Drawing.Color.WhiteSmoke
		Me.rbIIRight1a.Location = New System.Drawing.Point(168, 56)
		Me.rbIIRight1a.Name = "rbIIRight1a"
		Me.rbIIRight1a.Size = New System.Drawing.Size(168, 40)
		Me.rbIIRight1a.TabIndex = 8
		Me.rbIIRight1a.Text = "Passenager Side Impact"
		Me.rbIIRight1a.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.rbIIRight1a.ZCheckedColor = 0
		Me.rbIIRight1a.ZColumnName = "mv_Alocation1"
		Me.rbIIRight1a.ZControlId = 0
		Me.rbIIRight1a.ZDatabaseValue = Nothing
		Me.rbIIRight1a.ZFamily = 0
		Me.rbIIRight1a.ZIsKey = False
		Me.rbIIRight1a.ZSaveValue = "Passenger's Side"
		Me.rbIIRight1a.ZTableName = Nothing
		'
		'rbIIFrontLeft1
		'
		Me.rbIIFrontLeft1.Appearance = System.Windows.Forms.Appearance.Button
		Me.rbIIFrontLeft1.BackColor = System.Drawing.Color.WhiteSmoke
		Me.rbIIFrontLeft1.Location = New System.Drawing.Point(0, 240)
		Me.rbIIFrontLeft1.Name = "rbIIFrontLeft1"
		Me.rbIIFrontLeft1.Size = New System.Drawing.Size(152, 40)
		Me.rbIIFrontLeft1.TabIndex = 7
		Me.rbIIFrontLeft1.Text = "Front Driver Corner"
		Me.rbIIFrontLeft1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.rbIIFrontLeft1.ZCheckedColor = 0
		Me.rbIIFrontLeft1.ZColumnName = "mv_Alocation1"
		Me.rbIIFrontLeft1.ZControlId = 0
		Me.rbIIFrontLeft1.ZDatabaseValue = Nothing
		Me.rbIIFrontLeft1.ZFamily = 0
		Me.rbIIFrontLeft1.ZIsKey = False
		Me.rbIIFrontLeft1.ZSaveValue = ""
		Me.rbIIFrontLeft1.ZTableName = Nothing
		'
		'rbIIFront1
		'
		Me.rbIIFront1.Appearance = System.Windows.Forms.Appearance.Button
		Me.rbIIFront1.BackColor = System.Drawing.Color.WhiteSmoke
		Me.rbIIFront1.Location = New System.Drawing.Point(24, 168)
		Me.rbIIFront1.Name = "rbIIFront1"
		Me.rbIIFront1.Size = New System.Drawing.Size(128, 40)
		Me.rbIIFront1.TabIndex = 6
		Me.rbIIFront1.Text = "Vehicle Front"
		Me.rbIIFront1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.rbIIFront1.ZCheckedColor = 0
		Me.rbIIFront1.ZColumnName = "mv_Alocation1"
		Me.rbIIFront1.ZControlId = 0
		Me.rbIIFront1.ZDatabaseValue = Nothing
		Me.rbIIFront1.ZFamily = 0
		Me.rbIIFront1.ZIsKey = False
		Me.rbIIFront1.ZSaveValue = "Frontal"
		Me.rbIIFront1.ZTableName = Nothing
		'
		'rbIILeft1b
		'
		Me.rbIILeft1b.Appearance = System.Windows.Forms.Appearance.Button
		Me.rbIILeft1b.BackColor = System.Drawing.Color.WhiteSmoke
		Me.rbIILeft1b.Location = New System.Drawing.Point(168, 312)
		Me.rbIILeft1b.Name = "rbIILeft1b"
		Me.rbIILeft1b.Size = New System.Drawing.Size(168, 40)
		Me.rbIILeft1b.TabIndex = 5
		Me.rbIILeft1b.Text = "Driver Side Swipe"
		Me.rbIILeft1b.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.rbIILeft1b.ZCheckedColor = 0
		Me.rbIILeft1b.ZColumnName = "mv_Alocation1"
		Me.rbIILeft1b.ZControlId = 0
		Me.rbIILeft1b.ZDatabaseValue = Nothing
		Me.rbIILeft1b.ZFamily = 0
		Me.rbIILeft1b.ZIsKey = False
		Me.rbIILeft1b.ZSaveValue = ""
		Me.rbIILeft1b.ZTableName = Nothing
		'
		'rbIIBack1
		'
		Me.rbIIBack1.Appearance = System.Windows.Forms.Appearance.Button
		Me.rbIIBack1.BackColor = System.Drawing.Color.WhiteSmoke
		Me.rbIIBack1.Location = New System.Drawing.Point(352, 168)
		Me.rbIIBack1.Name = "rbIIBack1"
		Me.rbIIBack1.Size = New System.Drawing.Size(128, 40)
		Me.rbIIBack1.TabIndex = 4
		Me.rbIIBack1.Text = "Vehicle Rear"
		Me.rbIIBack1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.rbIIBack1.ZCheckedColor = 0
		Me.rbIIBack1.ZColumnName = "mv_Alocation1"
		Me.rbIIBack1.ZControlId = 0
		Me.rbIIBack1.ZDatabaseValue = Nothing
		Me.rbIIBack1.ZFamily = 0
		Me.rbIIBack1.ZIsKey = False
		Me.rbIIBack1.ZSaveValue = "Rear Ended"
		Me.rbIIBack1.ZTableName = Nothing
		'
		'rbIIFrontRight1
		'
		Me.rbIIFrontRight1.Appearance = System.Windows.Forms.Appearance.Button
		Me.rbIIFrontRight1.BackColor = System.Drawing.Color.WhiteSmoke
		Me.rbIIFrontRight1.Location = New System.Drawing.Point(0, 80)
		Me.rbIIFrontRight1.Name = "rbIIFrontRight1"
		Me.rbIIFrontRight1.Size = New System.Drawing.Size(152, 40)
		Me.rbIIFrontRight1.TabIndex = 3
		Me.rbIIFrontRight1.Text = "Front Passenger Corner"
		Me.rbIIFrontRight1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.rbIIFrontRight1.ZCheckedColor = 0
		Me.rbIIFrontRight1.ZColumnName = "mv_Alocation1"
		Me.rbIIFrontRight1.ZControlId = 0
		Me.rbIIFrontRight1.ZDatabaseValue = ""
		Me.rbIIFrontRight1.ZFamily = 1
		Me.rbIIFrontRight1.ZIsKey = False
		Me.rbIIFrontRight1.ZSaveValue = ""
		Me.rbIIFrontRight1.ZTableName = Nothing
		'
		'rbIIBackRight1
		'
		Me.rbIIBackRight1.Appearance = System.Windows.Forms.Appearance.Button
		Me.rbIIBackRight1.BackColor = System.Drawing.Color.WhiteSmoke
		Me.rbIIBackRight1.Location = New System.Drawing.Point(352, 80)
		Me.rbIIBackRight1.Name = "rbIIBackRight1"
		Me.rbIIBackRight1.Size = New System.Drawing.Size(152, 40)
		Me.rbIIBackRight1.TabIndex = 2
		Me.rbIIBackRight1.Text = "Rear Passenger Right Corner"
		Me.rbIIBackRight1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.rbIIBackRight1.ZCheckedColor = 0
		Me.rbIIBackRight1.ZColumnName = "mv_Alocation1"
		Me.rbIIBackRight1.ZControlId = 0
		Me.rbIIBackRight1.ZDatabaseValue = Nothing
		Me.rbIIBackRight1.ZFamily = 0
		Me.rbIIBackRight1.ZIsKey = False
		Me.rbIIBackRight1.ZSaveValue = ""
		Me.rbIIBackRight1.ZTableName = Nothing
		'
		'rbIIRight1b
		'
		Me.rbIIRight1b.Appearance = System.Windows.Forms.Appearance.Button
		Me.rbIIRight1b.BackColor = System.Drawing.Color.WhiteSmoke
		Me.rbIIRight1b.Location = New System.Drawing.Point(168, 8)
		Me.rbIIRight1b.Name = "rbIIRight1b"
		Me.rbIIRight1b.Size = New System.Drawing.Size(168, 40)
		Me.rbIIRight1b.TabIndex = 1
		Me.rbIIRight1b.Text = "Passenger Side Swipe"
		Me.rbIIRight1b.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.rbIIRight1b.ZCheckedColor = 0
		Me.rbIIRight1b.ZColumnName = "mv_Alocation1"
		Me.rbIIRight1b.ZControlId = 0
		Me.rbIIRight1b.ZDatabaseValue = Nothing
		Me.rbIIRight1b.ZFamily = 0
		Me.rbIIRight1b.ZIsKey = False
		Me.rbIIRight1b.ZSaveValue = ""
		Me.rbIIRight1b.ZTableName = Nothing
		'
		'PictureBox1
		'
		Me.PictureBox1.BackColor = System.Drawing.Color.Transparent
		Me.PictureBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
		Me.PictureBox1.Location = New System.Drawing.Point(152, 120)
		Me.PictureBox1.Name = "PictureBox1"
		Me.PictureBox1.Size = New System.Drawing.Size(208, 120)
		Me.PictureBox1.TabIndex = 0
		Me.PictureBox1.TabStop = False
		'
		'rbIIBackLeft1
		'
		Me.rbIIBackLeft1.Appearance = System.Windows.Forms.Appearance.Button
		Me.rbIIBackLeft1.BackColor = System.Drawing.Color.WhiteSmoke
		Me.rbIIBackLeft1.Location = New System.Drawing.Point(352, 240)
		Me.rbIIBackLeft1.Name = "rbIIBackLeft1"
		Me.rbIIBackLeft1.Size = New System.Drawing.Size(152, 40)
		Me.rbIIBackLeft1.TabIndex = 8
		Me.rbIIBackLeft1.Text = "Rear Passenger Left Corner"
		Me.rbIIBackLeft1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.rbIIBackLeft1.ZCheckedColor = 0
		Me.rbIIBackLeft1.ZColumnName = "mv_Alocation1"
		Me.rbIIBackLeft1.ZControlId = 0
		Me.rbIIBackLeft1.ZDatabaseValue = Nothing
		Me.rbIIBackLeft1.ZFamily = 0
		Me.rbIIBackLeft1.ZIsKey = False
		Me.rbIIBackLeft1.ZSaveValue = ""
		Me.rbIIBackLeft1.ZTableName = Nothing
		'
		'rbIILeft1a
		'
		Me.rbIILeft1a.Appearance = System.Windows.Forms.Appearance.Button
		Me.rbIILeft1a.BackColor = System.Drawing.Color.WhiteSmoke
		Me.rbIILeft1a.Location = New System.Drawing.Point(168, 264)
		Me.rbIILeft1a.Name = "rbIILeft1a"
		Me.rbIILeft1a.Size = New System.Drawing.Size(168, 40)
		Me.rbIILeft1a.TabIndex = 9
		Me.rbIILeft1a.Text = "Driver Side Impact"
		Me.rbIILeft1a.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.rbIILeft1a.ZCheckedColor = 0
		Me.rbIILeft1a.ZColumnName = "mv_Alocation1"
		Me.rbIILeft1a.ZControlId = 0
		Me.rbIILeft1a.ZDatabaseValue = Nothing
		Me.rbIILeft1a.ZFamily = 0
		Me.rbIILeft1a.ZIsKey = False
		Me.rbIILeft1a.ZSaveValue = "Driver's Side"
		Me.rbIILeft1a.ZTableName = Nothing
		'
		'PictureBox5
		'
		Me.PictureBox5.BackColor = System.Drawing.Color.Transparent
		Me.PictureBox5.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.PictureBox5.Location = New System.Drawing.Point(152, 120)
		Me.PictureBox5.Name = "PictureBox5"
		Me.PictureBox5.Size = New System.Drawing.Size(208, 120)
		Me.PictureBox5.TabIndex = 0
		Me.PictureBox5.TabStop = False
		'
		'SwLabel1
		'
		Me.SwLabel1.BackColor = System.Drawing.Color.Transparent
		Me.SwLabel1.Location = New System.Drawing.Point(16, 56)
		Me.SwLabel1.Name = "SwLabel1"
		Me.SwLabel1.Size = New System.Drawing.Size(520, 104)
		Me.SwLabel1.TabIndex = 151
		Me.SwLabel1.Text = "Select the approximate impact location of the vehicle you were in:"
		Me.SwLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'MVA3_1
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(7, 17)
		Me.ClientSize = New System.Drawing.Size(912, 600)
		Me.Controls.Add(Me.SwLabel1)
		Me.Controls.Add(Me.plVehicleII1)
		Me.Name = "MVA3_1"
		Me.Text = "MVA3"
		Me.ZTableName = "k_accident"
		Me.Controls.SetChildIndex(Me.plVehicleII1, 0)
		Me.Controls.SetChildIndex(Me.SwLabel1, 0)
		CType(Me.myDataset, System.ComponentModel.ISupportInitialize).EndInit()
		Me.plVehicleII1.ResumeLayout(False)
		Me.ResumeLayout(False)

	End Sub

End Class

End Namespace
