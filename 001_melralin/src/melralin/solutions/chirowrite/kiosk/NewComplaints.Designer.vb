Namespace melralin.solutions.chirowrite.kiosk
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class NewComplaints
    Inherits Melralin.Solutions.swfrmWfStandard.swfrmWfStandard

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

    Friend WithEvents pbAddComplaint As melralin.solutions.swWindowControls.swButton
    Friend WithEvents lblHeaderArea As System.Windows.Forms.Label
    Friend WithEvents cbComplaint10 As melralin.solutions.swWindowControls.swCheckBox
    Friend WithEvents cbComplaint9 As melralin.solutions.swWindowControls.swCheckBox
    Friend WithEvents cbComplaint8 As melralin.solutions.swWindowControls.swCheckBox
    Friend WithEvents cbComplaint7 As melralin.solutions.swWindowControls.swCheckBox
    Friend WithEvents cbComplaint6 As melralin.solutions.swWindowControls.swCheckBox
    Friend WithEvents cbComplaint5 As melralin.solutions.swWindowControls.swCheckBox
    Friend WithEvents cbComplaint4 As melralin.solutions.swWindowControls.swCheckBox
    Friend WithEvents cbComplaint3 As melralin.solutions.swWindowControls.swCheckBox
    Friend WithEvents cbComplaint2 As melralin.solutions.swWindowControls.swCheckBox
    Friend WithEvents cbComplaint1 As melralin.solutions.swWindowControls.swCheckBox
    Friend WithEvents pnlComplaints As melralin.solutions.swWindowControls.swPanel
    Friend WithEvents Label1 As System.Windows.Forms.Label

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer. 
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.pbAddComplaint = New melralin.solutions.swWindowControls.swButton()
        Me.lblHeaderArea = New System.Windows.Forms.Label()
        Me.pnlComplaints = New melralin.solutions.swWindowControls.swPanel()
        Me.cbComplaint10 = New melralin.solutions.swWindowControls.swCheckBox()
        Me.cbComplaint9 = New melralin.solutions.swWindowControls.swCheckBox()
        Me.cbComplaint8 = New melralin.solutions.swWindowControls.swCheckBox()
        Me.cbComplaint7 = New melralin.solutions.swWindowControls.swCheckBox()
        Me.cbComplaint6 = New melralin.solutions.swWindowControls.swCheckBox()
        Me.cbComplaint5 = New melralin.solutions.swWindowControls.swCheckBox()
        Me.cbComplaint4 = New melralin.solutions.swWindowControls.swCheckBox()
        Me.cbComplaint3 = New melralin.solutions.swWindowControls.swCheckBox()
        Me.cbComplaint2 = New melralin.solutions.swWindowControls.swCheckBox()
        Me.cbComplaint1 = New melralin.solutions.swWindowControls.swCheckBox()
        Me.Label1 = New System.Windows.Forms.Label()
        CType(Me.myDataset, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlComplaints.SuspendLayout()
        Me.SuspendLayout()
        '
        'pbAddComplaint
        '
        Me.pbAddComplaint.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.pbAddComplaint.Location = New System.Drawing.Point(216, 120)
        Me.pbAddComplaint.Name = "pbAddComplaint"
        Me.pbAddComplaint.Size = New System.Drawing.Size(632, 88)
        Me.pbAddComplaint.TabIndex = 58
        Me.pbAddComplaint.Text = "Click Here To Add New Complaint"
        '
        'lblHeaderArea
        '
        Me.lblHeaderArea.BackColor = System.Drawing.Color.Transparent
        Me.lblHeaderArea.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHeaderArea.Location = New System.Drawing.Point(176, 16)
        Me.lblHeaderArea.Name = "lblHeaderArea"
        Me.lblHeaderArea.Size = New System.Drawing.Size(688, 56)
        Me.lblHeaderArea.TabIndex = 66
        Me.lblHeaderArea.Text = "Instructions"
        Me.lblHeaderArea.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlComplaints
        '
        Me.pnlComplaints.BackColor = System.Drawing.Color.Transparent
        Me.pnlComplaints.Controls.Add(Me.cbComplaint10)
        Me.pnlComplaints.Controls.Add(Me.cbComplaint9)
        Me.pnlComplaints.Controls.Add(Me.cbComplaint8)
        Me.pnlComplaints.Controls.Add(Me.cbComplaint7)
        Me.pnlComplaints.Controls.Add(Me.cbComplaint6)
        Me.pnlComplaints.Controls.Add(Me.cbComplaint5)
        Me.pnlComplaints.Controls.Add(Me.cbComplaint4)
        Me.pnlComplaints.Controls.Add(Me.cbComplaint3)
        Me.pnlComplaints.Controls.Add(Me.cbComplaint2)
        Me.pnlComplaints.Controls.Add(Me.cbComplaint1)
        Me.pnlComplaints.Location = New System.Drawing.Point(120, 288)
        Me.pnlComplaints.Name = "pnlComplaints"
        Me.pnlComplaints.Size = New System.Drawing.Size(800, 304)
        Me.pnlComplaints.TabIndex = 67
        Me.pnlComplaints.ZPanelType = 1
        '
        'cbComplaint10
        '
        Me.cbComplaint10.Appearance = System.Windows.Forms.Appearance.Button
        Me.cbComplaint10.BackColor = System.Drawing.Color.WhiteSmoke
        Me.cbComplaint10.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cbComplaint10.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbComplaint10.Location = New System.Drawing.Point(472, 232)
        Me.cbComplaint10.Name = "cbComplaint10"
        Me.cbComplaint10.Size = New System.Drawing.Size(320, 40)
        Me.cbComplaint10.TabIndex = 9
        Me.cbComplaint10.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.cbComplaint10.ZCheckedColor = 0
        Me.cbComplaint10.ZColumnName = "vital_complexion"
        Me.cbComplaint10.ZControlId = 0
        Me.cbComplaint10.ZDatabaseValue = Nothing
        Me.cbComplaint10.ZIsKey = False
        Me.cbComplaint10.ZSaveValue = ""
        Me.cbComplaint10.ZTableName = Nothing
        '
        'cbComplaint9
        '
        Me.cbComplaint9.Appearance = System.Windows.Forms.Appearance.Button
        Me.cbComplaint9.BackColor = System.Drawing.Color.WhiteSmoke
        Me.cbComplaint9.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cbComplaint9.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbComplaint9.Location = New System.Drawing.Point(472, 176)
        Me.cbComplaint9.Name = "cbComplaint9"
        Me.cbComplaint9.Size = New System.Drawing.Size(320, 40)
        Me.cbComplaint9.TabIndex = 8
        Me.cbComplaint9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.cbComplaint9.ZCheckedColor = 0
        Me.cbComplaint9.ZColumnName = "vital_complexion"
        Me.cbComplaint9.ZControlId = 0
        Me.cbComplaint9.ZDatabaseValue = Nothing
        Me.cbComplaint9.ZIsKey = False
        Me.cbComplaint9.ZSaveValue = ""
        Me.cbComplaint9.ZTableName = Nothing
        '
        'cbComplaint8
        '
        Me.cbComplaint8.Appearance = System.Windows.Forms.Appearance.Button
        Me.cbComplaint8.BackColor = System.Drawing.Color.WhiteSmoke
        Me.cbComplaint8.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cbComplaint8.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbComplaint8.Location = New System.Drawing.Point(472, 112)
        Me.cbComplaint8.Name = "cbComplaint8"
        Me.cbComplaint8.Size = New System.Drawing.Size(320, 40)
        Me.cbComplaint8.TabIndex = 7
        Me.cbComplaint8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.cbComplaint8.ZCheckedColor = 0
        Me.cbComplaint8.ZColumnName = "vital_complexion"
        Me.cbComplaint8.ZControlId = 0
        Me.cbComplaint8.ZDatabaseValue = Nothing
        Me.cbComplaint8.ZIsKey = False
        Me.cbComplaint8.ZSaveValue = ""
        Me.cbComplaint8.ZTableName = Nothing
        '
        'cbComplaint7
        '
        Me.cbComplaint7.Appearance = System.Windows.Forms.Appearance.Button
        Me.cbComplaint7.BackColor = System.Drawing.Color.WhiteSmoke
        Me.cbComplaint7.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cbComplaint7.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbComplaint7.Location = New System.Drawing.Point(472, 64)
        Me.cbComplaint7.Name = "cbComplaint7"
        Me.cbComplaint7.Size = New System.Drawing.Size(320, 40)
        Me.cbComplaint7.TabIndex = 6
        Me.cbComplaint7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.cbComplaint7.ZCheckedColor = 0
        Me.cbComplaint7.ZColumnName = "vital_complexion"
        Me.cbComplaint7.ZControlId = 0
        Me.cbComplaint7.ZDatabaseValue = Nothing
        Me.cbComplaint7.ZIsKey = False
        Me.cbComplaint7.ZSaveValue = ""
        Me.cbComplaint7.ZTableName = Nothing
        '
        'cbComplaint6
        '
        Me.cbComplaint6.Appearance = System.Windows.Forms.Appearance.Button
        Me.cbComplaint6.BackColor = System.Drawing.Color.WhiteSmoke
        Me.cbComplaint6.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cbComplaint6.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbComplaint6.Location = New System.Drawing.Point(472, 8)
        Me.cbComplaint6.Name = "cbComplaint6"
        Me.cbComplaint6.Size = New System.Drawing.Size(320, 40)
        Me.cbComplaint6.TabIndex = 5
        Me.cbComplaint6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.cbComplaint6.ZCheckedColor = 0
        Me.cbComplaint6.ZColumnName = "vital_complexion"
        Me.cbComplaint6.ZControlId = 0
        Me.cbComplaint6.ZDatabaseValue = Nothing
        Me.cbComplaint6.ZIsKey = False
        Me.cbComplaint6.ZSaveValue = ""
        Me.cbComplaint6.ZTableName = Nothing
        '
        'cbComplaint5
        '
        Me.cbComplaint5.Appearance = System.Windows.Forms.Appearance.Button
        Me.cbComplaint5.BackColor = System.Drawing.Color.WhiteSmoke
        Me.cbComplaint5.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cbComplaint5.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbComplaint5.Location = New System.Drawing.Point(48, 232)
        Me.cbComplaint5.Name = "cbComplaint5"
        Me.cbComplaint5.Size = New System.Drawing.Size(320, 40)
        Me.cbComplaint5.TabIndex = 4
        Me.cbComplaint5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.cbComplaint5.ZCheckedColor = 0
        Me.cbComplaint5.ZColumnName = "vital_complexion"
        Me.cbComplaint5.ZControlId = 0
        Me.cbComplaint5.ZDatabaseValue = Nothing
        Me.cbComplaint5.ZIsKey = False
        Me.cbComplaint5.ZSaveValue = ""
        Me.cbComplaint5.ZTableName = Nothing
        '
        'cbComplaint4
        '
        Me.cbComplaint4.Appearance = System.Windows.Forms.Appearance.Button
        Me.cbComplaint4.BackColor = System.Drawing.Color.WhiteSmoke
        Me.cbComplaint4.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cbComplaint4.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbComplaint4.Location = New System.Drawing.Point(48, 176)
        Me.cbComplaint4.Name = "cbComplaint4"
        Me.cbComplaint4.Size = New System.Drawing.Size(320, 40)
        Me.cbComplaint4.TabIndex = 3
        Me.cbComplaint4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.cbComplaint4.ZCheckedColor = 0
        Me.cbComplaint4.ZColumnName = "vital_complexion"
        Me.cbComplaint4.ZControlId = 0
        Me.cbComplaint4.ZDatabaseValue = Nothing
        Me.cbComplaint4.ZIsKey = False
        Me.cbComplaint4.ZSaveValue = ""
        Me.cbComplaint4.ZTableName = Nothing
        '
        'cbComplaint3
        '
        Me.cbComplaint3.Appearance = System.Windows.Forms.Appearance.Button
        Me.cbComplaint3.BackColor = System.Drawing.Color.WhiteSmoke
        Me.cbComplaint3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cbComplaint3.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbComplaint3.Location = New System.Drawing.Point(48, 120)
        Me.cbComplaint3.Name = "cbComplaint3"
        Me.cbComplaint3.Size = New System.Drawing.Size(320, 40)
        Me.cbComplaint3.TabIndex = 2
        Me.cbComplaint3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.cbComplaint3.ZCheckedColor = 0
        Me.cbComplaint3.ZColumnName = "vital_complexion"
        Me.cbComplaint3.ZControlId = 0
        Me.cbComplaint3.ZDatabaseValue = Nothing
        Me.cbComplaint3.ZIsKey = False
        Me.cbComplaint3.ZSaveValue = ""
        Me.cbComplaint3.ZTableName = Nothing
        '
        'cbComplaint2
        '
        Me.cbComplaint2.Appearance = System.Windows.Forms.Appearance.Button
        Me.cbComplaint2.BackColor = System.Drawing.Color.WhiteSmoke
        Me.cbComplaint2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cbComplaint2.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbComplaint2.Location = New System.Drawing.Point(48, 64)
        Me.cbComplaint2.Name = "cbComplaint2"
        Me.cbComplaint2.Size = New System.Drawing.Size(320, 40)
        Me.cbComplaint2.TabIndex = 1
        Me.cbComplaint2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.cbComplaint2.ZCheckedColor = 0
        Me.cbComplaint2.ZColumnName = "vital_complexion"
        Me.cbComplaint2.ZControlId = 0
        Me.cbComplaint2.ZDatabaseValue = Nothing
        Me.cbComplaint2.ZIsKey = False
        Me.cbComplaint2.ZSaveValue = ""
        Me.cbComplaint2.ZTableName = Nothing
        '
        'cbComplaint1
        '
        Me.cbComplaint1.Appearance = System.Windows.Forms.Appearance.Button
        Me.cbComplaint1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.cbComplaint1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cbComplaint1.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbComplaint1.Location = New System.Drawing.Point(48, 8)
        Me.cbComplaint1.Name = "cbComplaint1"
        Me.cbComplaint1.Size = New System.Drawing.Size(320, 40)
        Me.cbComplaint1.TabIndex = 0
        Me.cbComplaint1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.cbComplaint1.ZCheckedColor = 0
        Me.cbComplaint1.ZColumnName = "vital_complexion"
        Me.cbComplaint1.ZControlId = 0
        Me.cbComplaint1.ZDatabaseValue = Nothing
        Me.cbComplaint1.ZIsKey = False
        Me.cbComplaint1.ZSaveValue = ""
        Me.cbComplaint1.ZTableName = Nothing
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(216, 232)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(632, 27)
        Me.Label1.TabIndex = 68
        Me.Label1.Text = "To remove a complaint, click on the complaint"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'NewComplaints
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(7, 17)
        Me.ClientSize = New System.Drawing.Size(1024, 610)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.pnlComplaints)
        Me.Controls.Add(Me.lblHeaderArea)
        Me.Controls.Add(Me.pbAddComplaint)
        Me.Name = "NewComplaints"
        Me.Text = "NewComplaints"
        Me.Controls.SetChildIndex(Me.pbAddComplaint, 0)
        Me.Controls.SetChildIndex(Me.lblHeaderArea, 0)
        Me.Controls.SetChildIndex(Me.pnlComplaints, 0)
        Me.Controls.SetChildIndex(Me.Label1, 0)
        CType(Me.myDataset, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlComplaints.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
