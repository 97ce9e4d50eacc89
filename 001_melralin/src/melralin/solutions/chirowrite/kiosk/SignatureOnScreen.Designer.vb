Namespace melralin.solutions.chirowrite.kiosk
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SignatureOnScreen
    Inherits Melralin.Solutions.swfrmWfStandard.swfrmWfStandard

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents lblInstructions As Melralin.Solutions.swWindowControls.swLabel
    Friend WithEvents pbSaveSignature As Melralin.Solutions.swWindowControls.swButton
    Friend WithEvents pbClearSignature As Melralin.Solutions.swWindowControls.swButton
    Friend WithEvents ipMisc1 As melralin.solutions.inkcontrols.swInkPicture
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblInstructions = New Melralin.Solutions.swWindowControls.swLabel
        Me.pbSaveSignature = New Melralin.Solutions.swWindowControls.swButton
        Me.pbClearSignature = New Melralin.Solutions.swWindowControls.swButton
        Me.ipMisc1 = New melralin.solutions.inkcontrols.swInkPicture
        CType(Me.myDataset, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ipMisc1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblInstructions
        '
        Me.lblInstructions.BackColor = System.Drawing.Color.Transparent
        Me.lblInstructions.Location = New System.Drawing.Point(8, 92)
        Me.lblInstructions.Name = "lblInstructions"
        Me.lblInstructions.Size = New System.Drawing.Size(1008, 88)
        Me.lblInstructions.TabIndex = 8
        Me.lblInstructions.Text = "Please sign in the box below and press ""Save Signature"""
        Me.lblInstructions.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblInstructions.ZControlId = 0
        '
        'pbSaveSignature
        '
        Me.pbSaveSignature.BackColor = System.Drawing.SystemColors.Control
        Me.pbSaveSignature.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.pbSaveSignature.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pbSaveSignature.ImageAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.pbSaveSignature.Location = New System.Drawing.Point(626, 438)
        Me.pbSaveSignature.Name = "pbSaveSignature"
        Me.pbSaveSignature.Size = New System.Drawing.Size(227, 56)
        Me.pbSaveSignature.TabIndex = 23
        Me.pbSaveSignature.Text = "Save Signature"
        Me.pbSaveSignature.UseVisualStyleBackColor = False
        Me.pbSaveSignature.ZControlId = 19
        '
        'pbClearSignature
        '
        Me.pbClearSignature.BackColor = System.Drawing.SystemColors.Control
        Me.pbClearSignature.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.pbClearSignature.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pbClearSignature.ImageAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.pbClearSignature.Location = New System.Drawing.Point(160, 438)
        Me.pbClearSignature.Name = "pbClearSignature"
        Me.pbClearSignature.Size = New System.Drawing.Size(227, 56)
        Me.pbClearSignature.TabIndex = 22
        Me.pbClearSignature.Text = "Clear Signature"
        Me.pbClearSignature.UseVisualStyleBackColor = False
        Me.pbClearSignature.ZControlId = 19
        '
        'ipMisc1
        '
        Me.ipMisc1.BackColor = System.Drawing.Color.White
        Me.ipMisc1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ipMisc1.InkEnabled = False
        Me.ipMisc1.Location = New System.Drawing.Point(29, 211)
        Me.ipMisc1.MarginX = -2147483648
        Me.ipMisc1.MarginY = -2147483648
        Me.ipMisc1.Name = "ipMisc1"
        Me.ipMisc1.Size = New System.Drawing.Size(969, 213)
        Me.ipMisc1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.ipMisc1.TabIndex = 2
        Me.ipMisc1.ZColumnName = "misc_picture_1"
        Me.ipMisc1.ZControlId = 0
        Me.ipMisc1.ZTableName = Nothing
        '
        'SignatureOnScreen
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(14, 33)
        Me.ClientSize = New System.Drawing.Size(1024, 480)
        Me.Controls.Add(Me.pbSaveSignature)
        Me.Controls.Add(Me.lblInstructions)
        Me.Controls.Add(Me.pbClearSignature)
        Me.Controls.Add(Me.ipMisc1)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 21.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "SignatureOnScreen"
        Me.Text = "Form1"
        Me.ZScreenId = 1000
        Me.Controls.SetChildIndex(Me.ipMisc1, 0)
        Me.Controls.SetChildIndex(Me.pbClearSignature, 0)
        Me.Controls.SetChildIndex(Me.lblInstructions, 0)
        Me.Controls.SetChildIndex(Me.pbSaveSignature, 0)
        CType(Me.myDataset, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ipMisc1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
End Namespace
