Namespace melralin.solutions.chirowrite.kiosk
    Partial Public Class IntroduceSection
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
        Friend WithEvents lblInstructions As melralin.solutions.swWindowControls.swLabel
        <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
            Me.lblInstructions = New melralin.solutions.swWindowControls.swLabel
            CType(Me.myDataset, System.ComponentModel.ISupportInitialize).BeginInit()
            Me.SuspendLayout()
            '
            'lblInstructions
            '
            Me.lblInstructions.BackColor = System.Drawing.Color.Transparent
            Me.lblInstructions.Location = New System.Drawing.Point(8, 120)
            Me.lblInstructions.Name = "lblInstructions"
            Me.lblInstructions.Size = New System.Drawing.Size(1008, 304)
            Me.lblInstructions.TabIndex = 8
            Me.lblInstructions.Text = "Instructions"
            Me.lblInstructions.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
            '
            'IntroduceSection
            '
            Me.AutoScaleBaseSize = New System.Drawing.Size(14, 33)
            Me.ClientSize = New System.Drawing.Size(1024, 480)
            Me.Controls.Add(Me.lblInstructions)
            Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 21.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.Name = "IntroduceSection"
            Me.Text = "Form1"
            Me.ZScreenId = 1000
            Me.Controls.SetChildIndex(Me.lblInstructions, 0)
            CType(Me.myDataset, System.ComponentModel.ISupportInitialize).EndInit()
            Me.ResumeLayout(False)

        End Sub

    End Class
End Namespace
