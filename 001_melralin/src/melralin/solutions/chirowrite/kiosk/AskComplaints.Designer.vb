Namespace melralin.solutions.chirowrite.kiosk
Partial Class AskComplaints

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents lblHeaderArea As System.Windows.Forms.Label
    Friend WithEvents SwPanel8 As swWindowControls.swPanel
    Friend WithEvents rbYes As swWindowControls.swRadioButton
    Friend WithEvents rbNo As swWindowControls.swRadioButton

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lblHeaderArea = New System.Windows.Forms.Label
        Me.SwPanel8 = New swWindowControls.swPanel
        Me.rbYes = New swWindowControls.swRadioButton
        Me.rbNo = New swWindowControls.swRadioButton
        CType(Me.myDataset, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SwPanel8.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblHeaderArea
        '
        Me.lblHeaderArea.BackColor = System.Drawing.Color.Transparent
        Me.lblHeaderArea.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHeaderArea.Location = New System.Drawing.Point(176, 112)
        Me.lblHeaderArea.Name = "lblHeaderArea"
        Me.lblHeaderArea.Size = New System.Drawing.Size(688, 48)
        Me.lblHeaderArea.TabIndex = 66
        Me.lblHeaderArea.Text = "Do you have any NEW complaints to discuss with the doctor?"
        Me.lblHeaderArea.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'SwPanel8
        '
        Me.SwPanel8.BackColor = System.Drawing.Color.Transparent
        Me.SwPanel8.Controls.Add(Me.rbYes)
        Me.SwPanel8.Controls.Add(Me.rbNo)
        Me.SwPanel8.Location = New System.Drawing.Point(320, 208)
        Me.SwPanel8.Name = "SwPanel8"
        Me.SwPanel8.Size = New System.Drawing.Size(376, 152)
        Me.SwPanel8.TabIndex = 132
        Me.SwPanel8.ZPanelType = swWindowControls.swPanel.PanelTypeEnum.Subtle_Border
        '
        'rbYes
        '
        Me.rbYes.Appearance = System.Windows.Forms.Appearance.Button
        Me.rbYes.BackColor = System.Drawing.Color.WhiteSmoke
        Me.rbYes.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbYes.Location = New System.Drawing.Point(0, 0)
        Me.rbYes.Name = "rbYes"
        Me.rbYes.Size = New System.Drawing.Size(160, 144)
        Me.rbYes.TabIndex = 22
        Me.rbYes.Text = "Yes"
        Me.rbYes.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.rbYes.ZCheckedColor = swWindowControls.swRadioButton.CheckedColorEnum.Default
        Me.rbYes.ZColumnName = ""
        Me.rbYes.ZControlId = 0
        Me.rbYes.ZDatabaseValue = Nothing
        Me.rbYes.ZFamily = 1
        Me.rbYes.ZIsKey = False
        Me.rbYes.ZSaveValue = Nothing
        Me.rbYes.ZTableName = Nothing
        '
        'rbNo
        '
        Me.rbNo.Appearance = System.Windows.Forms.Appearance.Button
        Me.rbNo.BackColor = System.Drawing.Color.WhiteSmoke
        Me.rbNo.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbNo.Location = New System.Drawing.Point(208, 0)
        Me.rbNo.Name = "rbNo"
        Me.rbNo.Size = New System.Drawing.Size(160, 144)
        Me.rbNo.TabIndex = 23
        Me.rbNo.Text = "No"
        Me.rbNo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.rbNo.ZCheckedColor = swWindowControls.swRadioButton.CheckedColorEnum.Default
        Me.rbNo.ZColumnName = ""
        Me.rbNo.ZControlId = 0
        Me.rbNo.ZDatabaseValue = Nothing
        Me.rbNo.ZFamily = 0
        Me.rbNo.ZIsKey = False
        Me.rbNo.ZSaveValue = Nothing
        Me.rbNo.ZTableName = Nothing
        '
        'AskComplaints
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(7, 17)
        Me.ClientSize = New System.Drawing.Size(1024, 610)
        Me.Controls.Add(Me.SwPanel8)
        Me.Controls.Add(Me.lblHeaderArea)
        Me.Name = "AskComplaints"
        Me.Text = "NewComplaints"
        Me.Controls.SetChildIndex(Me.lblHeaderArea, 0)
        Me.Controls.SetChildIndex(Me.SwPanel8, 0)
        CType(Me.myDataset, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SwPanel8.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
