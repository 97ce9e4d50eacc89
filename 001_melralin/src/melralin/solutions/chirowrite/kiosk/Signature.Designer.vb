Namespace melralin.solutions.chirowrite.kiosk
Partial Class Signature
    Inherits Melralin.Solutions.swfrmWfStandard.swfrmWfStandard
    Friend WithEvents lblInstructions As swWindowControls.swLabel
    Friend WithEvents AxSigPlus1 As AxSIGPLUSLib.AxSigPlus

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
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Signature))
        Me.lblInstructions = New swWindowControls.swLabel
        Me.AxSigPlus1 = New AxSIGPLUSLib.AxSigPlus
        CType(Me.myDataset, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AxSigPlus1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblInstructions
        '
        Me.lblInstructions.BackColor = System.Drawing.Color.Transparent
        Me.lblInstructions.Location = New System.Drawing.Point(8, 120)
        Me.lblInstructions.Name = "lblInstructions"
        Me.lblInstructions.Size = New System.Drawing.Size(1008, 88)
        Me.lblInstructions.TabIndex = 8
        Me.lblInstructions.Text = "Please sign on the pad and press OK"
        Me.lblInstructions.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'AxSigPlus1
        '
        Me.AxSigPlus1.Enabled = True
        Me.AxSigPlus1.Location = New System.Drawing.Point(216, 264)
        Me.AxSigPlus1.Name = "AxSigPlus1"
        Me.AxSigPlus1.OcxState = CType(resources.GetObject("AxSigPlus1.OcxState"), System.Windows.Forms.AxHost.State)
        Me.AxSigPlus1.Size = New System.Drawing.Size(592, 136)
        Me.AxSigPlus1.TabIndex = 9
        '
        'Signature
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(14, 33)
        Me.ClientSize = New System.Drawing.Size(1024, 480)
        Me.Controls.Add(Me.AxSigPlus1)
        Me.Controls.Add(Me.lblInstructions)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 21.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "Signature"
        Me.Text = "Form1"
        Me.ZScreenId = 1000
        Me.Controls.SetChildIndex(Me.lblInstructions, 0)
        Me.Controls.SetChildIndex(Me.AxSigPlus1, 0)
        CType(Me.myDataset, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AxSigPlus1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
End Namespace
