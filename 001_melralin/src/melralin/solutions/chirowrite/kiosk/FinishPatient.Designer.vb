Namespace melralin.solutions.chirowrite.kiosk
Partial Class FinishPatient
    Inherits Melralin.Solutions.swfrmWfStandard.swfrmWfStandard

    'UserControl overrides dispose to clean up the component list.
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

    Friend WithEvents lblFinalName As melralin.solutions.swWindowControls.swLabel
    Friend WithEvents lblFinalBody As melralin.solutions.swWindowControls.swLabel
    Friend WithEvents picFinal As System.Windows.Forms.PictureBox
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lblFinalName = New melralin.solutions.swWindowControls.swLabel
        Me.lblFinalBody = New melralin.solutions.swWindowControls.swLabel
        Me.picFinal = New System.Windows.Forms.PictureBox
        CType(Me.myDataset, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblFinalName
        '
        Me.lblFinalName.BackColor = System.Drawing.Color.Transparent
        Me.lblFinalName.Location = New System.Drawing.Point(0, 272)
        Me.lblFinalName.Name = "lblFinalName"
        Me.lblFinalName.Size = New System.Drawing.Size(1024, 48)
        Me.lblFinalName.TabIndex = 7
        Me.lblFinalName.Text = "Thank you John Smith"
        Me.lblFinalName.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblFinalBody
        '
        Me.lblFinalBody.BackColor = System.Drawing.Color.Transparent
        Me.lblFinalBody.Location = New System.Drawing.Point(0, 336)
        Me.lblFinalBody.Name = "lblFinalBody"
        Me.lblFinalBody.Size = New System.Drawing.Size(1024, 224)
        Me.lblFinalBody.TabIndex = 8
        Me.lblFinalBody.Text = "Final Message"
        Me.lblFinalBody.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'picFinal
        '
        Me.picFinal.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picFinal.BackColor = System.Drawing.Color.White
        Me.picFinal.Location = New System.Drawing.Point(0, 16)
        Me.picFinal.Name = "picFinal"
        Me.picFinal.Size = New System.Drawing.Size(1024, 232)
        Me.picFinal.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.picFinal.TabIndex = 10
        Me.picFinal.TabStop = False
        '
        'FinishPatient
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(14, 33)
        Me.ClientSize = New System.Drawing.Size(1024, 568)
        Me.Controls.Add(Me.picFinal)
        Me.Controls.Add(Me.lblFinalBody)
        Me.Controls.Add(Me.lblFinalName)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 21.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "FinishPatient"
        Me.Text = "Form1"
        Me.ZScreenId = 1000
        Me.Controls.SetChildIndex(Me.lblFinalName, 0)
        Me.Controls.SetChildIndex(Me.lblFinalBody, 0)
        Me.Controls.SetChildIndex(Me.picFinal, 0)
        CType(Me.myDataset, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
