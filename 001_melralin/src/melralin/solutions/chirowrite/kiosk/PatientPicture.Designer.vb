Namespace melralin.solutions.chirowrite.kiosk
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PatientPicture
    Inherits Melralin.Solutions.swfrmWfStandard.swfrmWfStandard

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.cameraControl = New Camera_NET.CameraControl()
        Me.pictureBoxScreenshot = New System.Windows.Forms.PictureBox()
        Me.pbTakePicture = New System.Windows.Forms.Button()
        CType(Me.myDataset, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pictureBoxScreenshot, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cameraControl
        '
        Me.cameraControl.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cameraControl.DirectShowLogFilepath = ""
        Me.cameraControl.Location = New System.Drawing.Point(19, 13)
        Me.cameraControl.Margin = New System.Windows.Forms.Padding(4)
        Me.cameraControl.Name = "cameraControl"
        Me.cameraControl.Size = New System.Drawing.Size(861, 479)
        Me.cameraControl.TabIndex = 6
        '
        'pictureBoxScreenshot
        '
        Me.pictureBoxScreenshot.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pictureBoxScreenshot.Location = New System.Drawing.Point(19, 13)
        Me.pictureBoxScreenshot.Name = "pictureBoxScreenshot"
        Me.pictureBoxScreenshot.Size = New System.Drawing.Size(861, 479)
        Me.pictureBoxScreenshot.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pictureBoxScreenshot.TabIndex = 8
        Me.pictureBoxScreenshot.TabStop = False
        '
        'pbTakePicture
        '
        Me.pbTakePicture.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbTakePicture.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pbTakePicture.Location = New System.Drawing.Point(19, 499)
        Me.pbTakePicture.Name = "pbTakePicture"
        Me.pbTakePicture.Size = New System.Drawing.Size(861, 76)
        Me.pbTakePicture.TabIndex = 9
        Me.pbTakePicture.Text = "Take New Picture"
        Me.pbTakePicture.UseVisualStyleBackColor = True
        '
        'PatientPicture
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 18.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(896, 587)
        Me.Controls.Add(Me.pbTakePicture)
        Me.Controls.Add(Me.pictureBoxScreenshot)
        Me.Controls.Add(Me.cameraControl)
        Me.Name = "PatientPicture"
        Me.Text = "PatientPicture"
        Me.Controls.SetChildIndex(Me.cameraControl, 0)
        Me.Controls.SetChildIndex(Me.pictureBoxScreenshot, 0)
        Me.Controls.SetChildIndex(Me.pbTakePicture, 0)
        CType(Me.myDataset, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pictureBoxScreenshot, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private WithEvents cameraControl As Camera_NET.CameraControl
    Friend WithEvents pictureBoxScreenshot As System.Windows.Forms.PictureBox
    Friend WithEvents pbTakePicture As System.Windows.Forms.Button
End Class
End Namespace
