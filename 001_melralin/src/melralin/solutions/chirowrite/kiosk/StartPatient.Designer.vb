Namespace melralin.solutions.chirowrite.kiosk
Partial Public Class StartPatient
    Inherits Melralin.Solutions.swfrmWfStandard.swfrmWfStandard

    Friend WithEvents lblWelcomeBody As melralin.solutions.swWindowControls.swLabel
    Friend WithEvents lblWelcomeEnd As melralin.solutions.swWindowControls.swLabel
    Friend WithEvents pnlNewOptions As melralin.solutions.swWindowControls.swPanel
    Friend WithEvents rbNotAccident As melralin.solutions.swWindowControls.swRadioButton
    Friend WithEvents rbAccident As melralin.solutions.swWindowControls.swRadioButton
    Friend WithEvents rbWorkComp As melralin.solutions.swWindowControls.swRadioButton
    Friend WithEvents rbMVA As melralin.solutions.swWindowControls.swRadioButton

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
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lblWelcomeBody = New melralin.solutions.swWindowControls.swLabel
        Me.lblWelcomeEnd = New melralin.solutions.swWindowControls.swLabel
        Me.pnlNewOptions = New melralin.solutions.swWindowControls.swPanel
        Me.rbNotAccident = New melralin.solutions.swWindowControls.swRadioButton
        Me.rbAccident = New melralin.solutions.swWindowControls.swRadioButton
        Me.rbWorkComp = New melralin.solutions.swWindowControls.swRadioButton
        Me.rbMVA = New melralin.solutions.swWindowControls.swRadioButton
        CType(Me.myDataset, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlNewOptions.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblWelcomeBody
        '
        Me.lblWelcomeBody.BackColor = System.Drawing.Color.Transparent
        Me.lblWelcomeBody.Location = New System.Drawing.Point(136, 48)
        Me.lblWelcomeBody.Name = "lblWelcomeBody"
        Me.lblWelcomeBody.Size = New System.Drawing.Size(752, 120)
        Me.lblWelcomeBody.TabIndex = 8
        Me.lblWelcomeBody.Text = "Please take a few moments to let us know how you are doing with your symptoms."
        Me.lblWelcomeBody.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblWelcomeEnd
        '
        Me.lblWelcomeEnd.BackColor = System.Drawing.Color.Transparent
        Me.lblWelcomeEnd.Location = New System.Drawing.Point(12, 312)
        Me.lblWelcomeEnd.Name = "lblWelcomeEnd"
        Me.lblWelcomeEnd.Size = New System.Drawing.Size(996, 56)
        Me.lblWelcomeEnd.TabIndex = 9
        Me.lblWelcomeEnd.Text = "Thank you."
        Me.lblWelcomeEnd.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlNewOptions
        '
        Me.pnlNewOptions.BackColor = System.Drawing.Color.Transparent
        Me.pnlNewOptions.Controls.Add(Me.rbNotAccident)
        Me.pnlNewOptions.Controls.Add(Me.rbAccident)
        Me.pnlNewOptions.Controls.Add(Me.rbWorkComp)
        Me.pnlNewOptions.Controls.Add(Me.rbMVA)
        Me.pnlNewOptions.Location = New System.Drawing.Point(264, 184)
        Me.pnlNewOptions.Name = "pnlNewOptions"
        Me.pnlNewOptions.Size = New System.Drawing.Size(496, 296)
        Me.pnlNewOptions.TabIndex = 22
        Me.pnlNewOptions.ZPanelType = 1
        '
        'rbNotAccident
        '
        Me.rbNotAccident.Appearance = System.Windows.Forms.Appearance.Button
        Me.rbNotAccident.BackColor = System.Drawing.Color.WhiteSmoke
        Me.rbNotAccident.Location = New System.Drawing.Point(72, 240)
        Me.rbNotAccident.Name = "rbNotAccident"
        Me.rbNotAccident.Size = New System.Drawing.Size(344, 56)
        Me.rbNotAccident.TabIndex = 3
        Me.rbNotAccident.Text = "Not Accident Related"
        Me.rbNotAccident.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.rbNotAccident.ZCheckedColor = 0
        Me.rbNotAccident.ZColumnName = "vital_complexion"
        Me.rbNotAccident.ZControlId = 0
        Me.rbNotAccident.ZDatabaseValue = Nothing
        Me.rbNotAccident.ZFamily = 0
        Me.rbNotAccident.ZIsKey = False
        Me.rbNotAccident.ZSaveValue = ""
        Me.rbNotAccident.ZTableName = Nothing
        '
        'rbAccident
        '
        Me.rbAccident.Appearance = System.Windows.Forms.Appearance.Button
        Me.rbAccident.BackColor = System.Drawing.Color.WhiteSmoke
        Me.rbAccident.Location = New System.Drawing.Point(72, 160)
        Me.rbAccident.Name = "rbAccident"
        Me.rbAccident.Size = New System.Drawing.Size(344, 56)
        Me.rbAccident.TabIndex = 2
        Me.rbAccident.Text = "Other Type of Accident"
        Me.rbAccident.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.rbAccident.ZCheckedColor = 0
        Me.rbAccident.ZColumnName = "vital_complexion"
        Me.rbAccident.ZControlId = 0
        Me.rbAccident.ZDatabaseValue = Nothing
        Me.rbAccident.ZFamily = 0
        Me.rbAccident.ZIsKey = False
        Me.rbAccident.ZSaveValue = ""
        Me.rbAccident.ZTableName = Nothing
        '
        'rbWorkComp
        '
        Me.rbWorkComp.Appearance = System.Windows.Forms.Appearance.Button
        Me.rbWorkComp.BackColor = System.Drawing.Color.WhiteSmoke
        Me.rbWorkComp.Location = New System.Drawing.Point(72, 80)
        Me.rbWorkComp.Name = "rbWorkComp"
        Me.rbWorkComp.Size = New System.Drawing.Size(344, 56)
        Me.rbWorkComp.TabIndex = 1
        Me.rbWorkComp.Text = "Work Related Accident"
        Me.rbWorkComp.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.rbWorkComp.ZCheckedColor = 0
        Me.rbWorkComp.ZColumnName = "vital_complexion"
        Me.rbWorkComp.ZControlId = 0
        Me.rbWorkComp.ZDatabaseValue = Nothing
        Me.rbWorkComp.ZFamily = 0
        Me.rbWorkComp.ZIsKey = False
        Me.rbWorkComp.ZSaveValue = ""
        Me.rbWorkComp.ZTableName = Nothing
        '
        'rbMVA
        '
        Me.rbMVA.Appearance = System.Windows.Forms.Appearance.Button
        Me.rbMVA.BackColor = System.Drawing.Color.WhiteSmoke
        Me.rbMVA.Location = New System.Drawing.Point(72, 0)
        Me.rbMVA.Name = "rbMVA"
        Me.rbMVA.Size = New System.Drawing.Size(344, 56)
        Me.rbMVA.TabIndex = 0
        Me.rbMVA.Text = "Motor Vehicle Accident"
        Me.rbMVA.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.rbMVA.ZCheckedColor = 0
        Me.rbMVA.ZColumnName = "vital_complexion"
        Me.rbMVA.ZControlId = 0
        Me.rbMVA.ZDatabaseValue = Nothing
        Me.rbMVA.ZFamily = 1
        Me.rbMVA.ZIsKey = False
        Me.rbMVA.ZSaveValue = ""
        Me.rbMVA.ZTableName = Nothing
        '
        'StartPatient
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(14, 33)
        Me.ClientSize = New System.Drawing.Size(1024, 500)
        Me.Controls.Add(Me.pnlNewOptions)
        Me.Controls.Add(Me.lblWelcomeEnd)
        Me.Controls.Add(Me.lblWelcomeBody)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 21.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "StartPatient"
        Me.Text = "Form1"
        Me.ZScreenId = 1000
        Me.Controls.SetChildIndex(Me.lblWelcomeBody, 0)
        Me.Controls.SetChildIndex(Me.lblWelcomeEnd, 0)
        Me.Controls.SetChildIndex(Me.pnlNewOptions, 0)
        CType(Me.myDataset, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlNewOptions.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
