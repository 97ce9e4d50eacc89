Namespace melralin.solutions.chirowrite.kiosk
Partial Class KioskAlert
    Inherits Melralin.Solutions.swfrmWfStandard.swfrmWfStandard

    Friend WithEvents Panel1 As System.Windows.Forms.Panel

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
    Friend WithEvents lblTitle As Melralin.Solutions.swWindowControls.swLabel
    Friend WithEvents txtMessage As Melralin.Solutions.swWindowControls.swTextBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.lblTitle = New Melralin.Solutions.swWindowControls.swLabel
        Me.txtMessage = New Melralin.Solutions.swWindowControls.swTextBox
        Me.Panel1 = New System.Windows.Forms.Panel
        CType(Me.myDataset, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblTitle
        '
        Me.lblTitle.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblTitle.BackColor = System.Drawing.Color.Transparent
        Me.lblTitle.Location = New System.Drawing.Point(136, 35)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(752, 39)
        Me.lblTitle.TabIndex = 9
        Me.lblTitle.Text = "Alert!"
        Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblTitle.ZControlId = 0
        '
        'txtMessage
        '
        Me.txtMessage.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtMessage.EnableSpellChecking = False
        Me.txtMessage.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMessage.Location = New System.Drawing.Point(230, 96)
        Me.txtMessage.MaxLength = 2000
        Me.txtMessage.Multiline = True
        Me.txtMessage.Name = "txtMessage"
        Me.txtMessage.Size = New System.Drawing.Size(564, 315)
        Me.txtMessage.TabIndex = 23
        Me.txtMessage.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.txtMessage.Z_Val_FieldReference = Nothing
        Me.txtMessage.Z_Val_MaskEdit = ""
        Me.txtMessage.Z_Val_RegExPattern = CType(0, Melralin.Solutions.swWindowControls.swTextBox.RegularExpressionModes)
        Me.txtMessage.Z_Val_Required = False
        Me.txtMessage.Z_Val_ShowErrorIcon = False
        Me.txtMessage.Z_Val_ValidationMode = CType(0, Melralin.Solutions.swWindowControls.swTextBox.ValidationModes)
        Me.txtMessage.Z_Val_ValidText = Nothing
        Me.txtMessage.ZColumnName = ""
        Me.txtMessage.ZControlId = 0
        Me.txtMessage.ZDataType = Nothing
        Me.txtMessage.ZIsKey = False
        Me.txtMessage.ZNotesMiscKey = False
        Me.txtMessage.ZScreenPartId = 0
        Me.txtMessage.ZTableName = Nothing
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.BackColor = System.Drawing.Color.Red
        Me.Panel1.Location = New System.Drawing.Point(216, 81)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(591, 346)
        Me.Panel1.TabIndex = 24
        '
        'KioskAlert
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(14, 33)
        Me.ClientSize = New System.Drawing.Size(1024, 480)
        Me.Controls.Add(Me.txtMessage)
        Me.Controls.Add(Me.lblTitle)
        Me.Controls.Add(Me.Panel1)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 21.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "KioskAlert"
        Me.Text = "Form1"
        Me.ZScreenId = 1000
        Me.Controls.SetChildIndex(Me.Panel1, 0)
        Me.Controls.SetChildIndex(Me.lblTitle, 0)
        Me.Controls.SetChildIndex(Me.txtMessage, 0)
        CType(Me.myDataset, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
End Namespace
