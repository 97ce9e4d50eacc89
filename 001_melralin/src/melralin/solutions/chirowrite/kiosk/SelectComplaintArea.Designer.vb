Namespace melralin.solutions.chirowrite.kiosk
Partial Class SelectComplaintArea
    Inherits System.Windows.Forms.Form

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
    Friend WithEvents ImageMap1 As melralin.solutions.ImageMap.Controls.ImageMap
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents cbOtherItems As melralin.solutions.swWindowControls.swCheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(SelectComplaintArea))
        Me.ImageMap1 = New melralin.solutions.ImageMap.Controls.ImageMap
        Me.btnCancel = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.cbOtherItems = New melralin.solutions.swWindowControls.swCheckBox
        Me.SuspendLayout()
        '
        'ImageMap1
        '
        Me.ImageMap1.Cursor = System.Windows.Forms.Cursors.Default
        Me.ImageMap1.Image = CType(resources.GetObject("ImageMap1.Image"), System.Drawing.Image)
        Me.ImageMap1.Location = New System.Drawing.Point(32, 88)
        Me.ImageMap1.Name = "ImageMap1"
        Me.ImageMap1.Size = New System.Drawing.Size(928, 576)
        Me.ImageMap1.TabIndex = 3
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = (System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right)
        Me.btnCancel.BackColor = System.Drawing.SystemColors.Control
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancel.Image = CType(resources.GetObject("btnCancel.Image"), System.Drawing.Image)
        Me.btnCancel.ImageAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnCancel.Location = New System.Drawing.Point(776, 672)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(144, 67)
        Me.btnCancel.TabIndex = 4
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 27.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(24, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(936, 56)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Please select an area of concern"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cbOtherItems
        '
        Me.cbOtherItems.Appearance = System.Windows.Forms.Appearance.Button
        Me.cbOtherItems.BackColor = System.Drawing.Color.WhiteSmoke
        Me.cbOtherItems.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbOtherItems.Location = New System.Drawing.Point(424, 464)
        Me.cbOtherItems.Name = "cbOtherItems"
        Me.cbOtherItems.Size = New System.Drawing.Size(160, 176)
        Me.cbOtherItems.TabIndex = 101
        Me.cbOtherItems.Text = "Click here if you have other items to discuss with the doctor"
        Me.cbOtherItems.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.cbOtherItems.ZCheckedColor = 0
        Me.cbOtherItems.ZColumnName = "ls_general_fatigue"
        Me.cbOtherItems.ZControlId = 0
        Me.cbOtherItems.ZDatabaseValue = Nothing
        Me.cbOtherItems.ZIsKey = False
        Me.cbOtherItems.ZSaveValue = Nothing
        Me.cbOtherItems.ZTableName = Nothing
        '
        'SelectComplaintArea
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(968, 736)
        Me.ControlBox = False
        Me.Controls.Add(Me.cbOtherItems)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.ImageMap1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "SelectComplaintArea"
        Me.Text = "SelectComplaintArea"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
