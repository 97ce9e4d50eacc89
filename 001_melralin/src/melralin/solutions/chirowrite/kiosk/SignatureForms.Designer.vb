Namespace melralin.solutions.chirowrite.kiosk
Partial Class SignatureForms
    Inherits Melralin.Solutions.swfrmWfStandard.swfrmWfStandard

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents lblInstructions As melralin.solutions.swWindowControls.swLabel
    Friend WithEvents AxSigPlus1 As AxSIGPLUSLib.AxSigPlus
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents btnDown As Melralin.Solutions.swWindowControls.swButtonGeneric
    Friend WithEvents btnUp As Melralin.Solutions.swWindowControls.swButtonGeneric
    Friend WithEvents btnClear As Melralin.Solutions.swWindowControls.swButton

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SignatureForms))
        Me.lblInstructions = New Melralin.Solutions.swWindowControls.swLabel
        Me.AxSigPlus1 = New AxSIGPLUSLib.AxSigPlus
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.btnDown = New Melralin.Solutions.swWindowControls.swButtonGeneric
        Me.btnUp = New Melralin.Solutions.swWindowControls.swButtonGeneric
        Me.btnClear = New Melralin.Solutions.swWindowControls.swButton
        Me.viewer = New AxVSPDFViewerX.AxVSPDFViewer
        Me.pnlOnScreenSignature = New System.Windows.Forms.Panel
        Me.pbBackToDocument = New Melralin.Solutions.swWindowControls.swButton
        Me.SwLabel1 = New Melralin.Solutions.swWindowControls.swLabel
        Me.pbSaveSignature = New Melralin.Solutions.swWindowControls.swButton
        Me.pbClearSignature = New Melralin.Solutions.swWindowControls.swButton
        Me.ipMisc1 = New melralin.solutions.inkcontrols.swInkPicture
        CType(Me.myDataset, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AxSigPlus1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.viewer, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlOnScreenSignature.SuspendLayout()
        CType(Me.ipMisc1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblInstructions
        '
        Me.lblInstructions.BackColor = System.Drawing.Color.Transparent
        Me.lblInstructions.Location = New System.Drawing.Point(8, 2)
        Me.lblInstructions.Name = "lblInstructions"
        Me.lblInstructions.Size = New System.Drawing.Size(1008, 98)
        Me.lblInstructions.TabIndex = 8
        Me.lblInstructions.Text = "Please sign on the pad and press OK" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "More Text, More Text, More Text and More Text" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "YES, NO, YES, NO, YES, NO" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.lblInstructions.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblInstructions.ZControlId = 0
        '
        'AxSigPlus1
        '
        Me.AxSigPlus1.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.AxSigPlus1.Enabled = True
        Me.AxSigPlus1.Location = New System.Drawing.Point(216, 396)
        Me.AxSigPlus1.Name = "AxSigPlus1"
        Me.AxSigPlus1.OcxState = CType(resources.GetObject("AxSigPlus1.OcxState"), System.Windows.Forms.AxHost.State)
        Me.AxSigPlus1.Size = New System.Drawing.Size(592, 79)
        Me.AxSigPlus1.TabIndex = 9
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'btnDown
        '
        Me.btnDown.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.btnDown.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnDown.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDown.Image = CType(resources.GetObject("btnDown.Image"), System.Drawing.Image)
        Me.btnDown.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnDown.Location = New System.Drawing.Point(875, 325)
        Me.btnDown.Name = "btnDown"
        Me.btnDown.Size = New System.Drawing.Size(106, 56)
        Me.btnDown.TabIndex = 19
        Me.btnDown.Text = "Down"
        Me.btnDown.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnDown.ZControlId = 18
        '
        'btnUp
        '
        Me.btnUp.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.btnUp.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnUp.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnUp.Image = CType(resources.GetObject("btnUp.Image"), System.Drawing.Image)
        Me.btnUp.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnUp.Location = New System.Drawing.Point(875, 195)
        Me.btnUp.Name = "btnUp"
        Me.btnUp.Size = New System.Drawing.Size(106, 56)
        Me.btnUp.TabIndex = 18
        Me.btnUp.Text = "Up"
        Me.btnUp.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnUp.ZControlId = 17
        '
        'btnClear
        '
        Me.btnClear.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnClear.BackColor = System.Drawing.SystemColors.Control
        Me.btnClear.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnClear.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnClear.ImageAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnClear.Location = New System.Drawing.Point(875, 393)
        Me.btnClear.Name = "btnClear"
        Me.btnClear.Size = New System.Drawing.Size(106, 56)
        Me.btnClear.TabIndex = 20
        Me.btnClear.Text = "Clear Signature"
        Me.btnClear.UseVisualStyleBackColor = False
        Me.btnClear.ZControlId = 19
        '
        'viewer
        '
        Me.viewer.Location = New System.Drawing.Point(14, 104)
        Me.viewer.Name = "viewer"
        Me.viewer.OcxState = CType(resources.GetObject("viewer.OcxState"), System.Windows.Forms.AxHost.State)
        Me.viewer.Size = New System.Drawing.Size(855, 438)
        Me.viewer.TabIndex = 21
        '
        'pnlOnScreenSignature
        '
        Me.pnlOnScreenSignature.BackColor = System.Drawing.Color.White
        Me.pnlOnScreenSignature.Controls.Add(Me.pbBackToDocument)
        Me.pnlOnScreenSignature.Controls.Add(Me.SwLabel1)
        Me.pnlOnScreenSignature.Controls.Add(Me.pbSaveSignature)
        Me.pnlOnScreenSignature.Controls.Add(Me.pbClearSignature)
        Me.pnlOnScreenSignature.Controls.Add(Me.ipMisc1)
        Me.pnlOnScreenSignature.Location = New System.Drawing.Point(14, 85)
        Me.pnlOnScreenSignature.Name = "pnlOnScreenSignature"
        Me.pnlOnScreenSignature.Size = New System.Drawing.Size(998, 390)
        Me.pnlOnScreenSignature.TabIndex = 23
        Me.pnlOnScreenSignature.Visible = False
        '
        'pbBackToDocument
        '
        Me.pbBackToDocument.BackColor = System.Drawing.SystemColors.Control
        Me.pbBackToDocument.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.pbBackToDocument.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pbBackToDocument.ImageAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.pbBackToDocument.Location = New System.Drawing.Point(726, 311)
        Me.pbBackToDocument.Name = "pbBackToDocument"
        Me.pbBackToDocument.Size = New System.Drawing.Size(227, 56)
        Me.pbBackToDocument.TabIndex = 25
        Me.pbBackToDocument.Text = "Back to document"
        Me.pbBackToDocument.UseVisualStyleBackColor = False
        Me.pbBackToDocument.ZControlId = 19
        '
        'SwLabel1
        '
        Me.SwLabel1.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel1.Location = New System.Drawing.Point(14, 15)
        Me.SwLabel1.Name = "SwLabel1"
        Me.SwLabel1.Size = New System.Drawing.Size(969, 63)
        Me.SwLabel1.TabIndex = 24
        Me.SwLabel1.Text = "Please sign on the screen in the box below"
        Me.SwLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.SwLabel1.ZControlId = 0
        '
        'pbSaveSignature
        '
        Me.pbSaveSignature.BackColor = System.Drawing.SystemColors.Control
        Me.pbSaveSignature.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.pbSaveSignature.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pbSaveSignature.ImageAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.pbSaveSignature.Location = New System.Drawing.Point(382, 316)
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
        Me.pbClearSignature.Location = New System.Drawing.Point(38, 316)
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
        Me.ipMisc1.Location = New System.Drawing.Point(14, 89)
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
        'SignatureForms
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(14, 33)
        Me.ClientSize = New System.Drawing.Size(1024, 480)
        Me.Controls.Add(Me.pnlOnScreenSignature)
        Me.Controls.Add(Me.viewer)
        Me.Controls.Add(Me.btnClear)
        Me.Controls.Add(Me.btnDown)
        Me.Controls.Add(Me.btnUp)
        Me.Controls.Add(Me.AxSigPlus1)
        Me.Controls.Add(Me.lblInstructions)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 21.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "SignatureForms"
        Me.Text = "Form1"
        Me.ZScreenId = 1000
        Me.Controls.SetChildIndex(Me.lblInstructions, 0)
        Me.Controls.SetChildIndex(Me.AxSigPlus1, 0)
        Me.Controls.SetChildIndex(Me.btnUp, 0)
        Me.Controls.SetChildIndex(Me.btnDown, 0)
        Me.Controls.SetChildIndex(Me.btnClear, 0)
        Me.Controls.SetChildIndex(Me.viewer, 0)
        Me.Controls.SetChildIndex(Me.pnlOnScreenSignature, 0)
        CType(Me.myDataset, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AxSigPlus1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.viewer, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlOnScreenSignature.ResumeLayout(False)
        CType(Me.ipMisc1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents viewer As AxVSPDFViewerX.AxVSPDFViewer
    Friend WithEvents pnlOnScreenSignature As System.Windows.Forms.Panel
    Friend WithEvents SwLabel1 As Melralin.Solutions.swWindowControls.swLabel
    Friend WithEvents pbSaveSignature As Melralin.Solutions.swWindowControls.swButton
    Friend WithEvents pbClearSignature As Melralin.Solutions.swWindowControls.swButton
    Friend WithEvents ipMisc1 As melralin.solutions.inkcontrols.swInkPicture
    Friend WithEvents pbBackToDocument As Melralin.Solutions.swWindowControls.swButton
End Class
End Namespace
