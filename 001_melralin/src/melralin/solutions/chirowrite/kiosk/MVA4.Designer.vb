Namespace melralin.solutions.chirowrite.kiosk
Partial Class MVA4
    Inherits Melralin.Solutions.swfrmWfStandard.swfrmWfStandard


    Friend WithEvents SwPanel19 As Melralin.Solutions.swWindowControls.swPanel
    Friend WithEvents rbBeltNo As Melralin.Solutions.swWindowControls.swRadioButton
    Friend WithEvents rbBeltYes As Melralin.Solutions.swWindowControls.swRadioButton
    Friend WithEvents SwPanel20 As Melralin.Solutions.swWindowControls.swPanel
    Friend WithEvents rbBagNo As Melralin.Solutions.swWindowControls.swRadioButton
    Friend WithEvents rbBagYes As Melralin.Solutions.swWindowControls.swRadioButton
    Friend WithEvents SwLabel25 As Melralin.Solutions.swWindowControls.swLabel
    Friend WithEvents SwLabel26 As Melralin.Solutions.swWindowControls.swLabel
    Friend WithEvents plPrepare As Melralin.Solutions.swWindowControls.swPanel
    Friend WithEvents rbExpectedBrace As Melralin.Solutions.swWindowControls.swRadioButton
    Friend WithEvents rbExpected As Melralin.Solutions.swWindowControls.swRadioButton
    Friend WithEvents rbUnexpected As Melralin.Solutions.swWindowControls.swRadioButton
    Friend WithEvents SwLabel17 As Melralin.Solutions.swWindowControls.swLabel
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SwPanel19 = New Melralin.Solutions.swWindowControls.swPanel
        Me.rbBeltNo = New Melralin.Solutions.swWindowControls.swRadioButton
        Me.rbBeltYes = New Melralin.Solutions.swWindowControls.swRadioButton
        Me.SwPanel20 = New Melralin.Solutions.swWindowControls.swPanel
        Me.rbBagNo = New Melralin.Solutions.swWindowControls.swRadioButton
        Me.rbBagYes = New Melralin.Solutions.swWindowControls.swRadioButton
        Me.SwLabel25 = New Melralin.Solutions.swWindowControls.swLabel
        Me.SwLabel26 = New Melralin.Solutions.swWindowControls.swLabel
        Me.plPrepare = New Melralin.Solutions.swWindowControls.swPanel
        Me.rbExpectedBrace = New Melralin.Solutions.swWindowControls.swRadioButton
        Me.rbExpected = New Melralin.Solutions.swWindowControls.swRadioButton
        Me.rbUnexpected = New Melralin.Solutions.swWindowControls.swRadioButton
        Me.SwLabel17 = New Melralin.Solutions.swWindowControls.swLabel
        CType(Me.myDataset, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SwPanel19.SuspendLayout()
        Me.SwPanel20.SuspendLayout()
        Me.plPrepare.SuspendLayout()
        Me.SuspendLayout()
        '
        'SwPanel19
        '
        Me.SwPanel19.BackColor = System.Drawing.Color.Transparent
        Me.SwPanel19.Controls.Add(Me.rbBeltNo)
        Me.SwPanel19.Controls.Add(Me.rbBeltYes)
        Me.SwPanel19.Location = New System.Drawing.Point(264, 128)
        Me.SwPanel19.Name = "SwPanel19"
        Me.SwPanel19.Size = New System.Drawing.Size(264, 40)
        Me.SwPanel19.TabIndex = 63
        Me.SwPanel19.ZPanelType = 1
        '
        'rbBeltNo
        '
        Me.rbBeltNo.Appearance = System.Windows.Forms.Appearance.Button
        Me.rbBeltNo.BackColor = System.Drawing.Color.WhiteSmoke
        Me.rbBeltNo.Location = New System.Drawing.Point(136, 0)
        Me.rbBeltNo.Name = "rbBeltNo"
        Me.rbBeltNo.Size = New System.Drawing.Size(112, 40)
        Me.rbBeltNo.TabIndex = 1
        Me.rbBeltNo.Text = "No"
        Me.rbBeltNo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.rbBeltNo.ZCheckedColor = 0
        Me.rbBeltNo.ZColumnName = "mv_seatbelt"
        Me.rbBeltNo.ZControlId = 0
        Me.rbBeltNo.ZDatabaseValue = Nothing
        Me.rbBeltNo.ZFamily = 0
        Me.rbBeltNo.ZIsKey = False
        Me.rbBeltNo.ZSaveValue = Nothing
        Me.rbBeltNo.ZTableName = Nothing
        '
        'rbBeltYes
        '
        Me.rbBeltYes.Appearance = System.Windows.Forms.Appearance.Button
        Me.rbBeltYes.BackColor = System.Drawing.Color.WhiteSmoke
        Me.rbBeltYes.Location = New System.Drawing.Point(0, 0)
        Me.rbBeltYes.Name = "rbBeltYes"
        Me.rbBeltYes.Size = New System.Drawing.Size(112, 40)
        Me.rbBeltYes.TabIndex = 0
        Me.rbBeltYes.Text = "Yes"
        Me.rbBeltYes.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.rbBeltYes.ZCheckedColor = 0
        Me.rbBeltYes.ZColumnName = "mv_seatbelt"
        Me.rbBeltYes.ZControlId = 0
        Me.rbBeltYes.ZDatabaseValue = Nothing
        Me.rbBeltYes.ZFamily = 1
        Me.rbBeltYes.ZIsKey = False
        Me.rbBeltYes.ZSaveValue = Nothing
        Me.rbBeltYes.ZTableName = Nothing
        '
        'SwPanel20
        '
        Me.SwPanel20.BackColor = System.Drawing.Color.Transparent
        Me.SwPanel20.Controls.Add(Me.rbBagNo)
        Me.SwPanel20.Controls.Add(Me.rbBagYes)
        Me.SwPanel20.Location = New System.Drawing.Point(264, 184)
        Me.SwPanel20.Name = "SwPanel20"
        Me.SwPanel20.Size = New System.Drawing.Size(264, 40)
        Me.SwPanel20.TabIndex = 64
        Me.SwPanel20.ZPanelType = 1
        '
        'rbBagNo
        '
        Me.rbBagNo.Appearance = System.Windows.Forms.Appearance.Button
        Me.rbBagNo.BackColor = System.Drawing.Color.WhiteSmoke
        Me.rbBagNo.Location = New System.Drawing.Point(136, 0)
        Me.rbBagNo.Name = "rbBagNo"
        Me.rbBagNo.Size = New System.Drawing.Size(112, 40)
        Me.rbBagNo.TabIndex = 1
        Me.rbBagNo.Text = "No"
        Me.rbBagNo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.rbBagNo.ZCheckedColor = 0
        Me.rbBagNo.ZColumnName = "mv_airbag_deployed"
        Me.rbBagNo.ZControlId = 0
        Me.rbBagNo.ZDatabaseValue = Nothing
        Me.rbBagNo.ZFamily = 0
        Me.rbBagNo.ZIsKey = False
        Me.rbBagNo.ZSaveValue = Nothing
        Me.rbBagNo.ZTableName = Nothing
        '
        'rbBagYes
        '
        Me.rbBagYes.Appearance = System.Windows.Forms.Appearance.Button
        Me.rbBagYes.BackColor = System.Drawing.Color.WhiteSmoke
        Me.rbBagYes.Location = New System.Drawing.Point(0, 0)
        Me.rbBagYes.Name = "rbBagYes"
        Me.rbBagYes.Size = New System.Drawing.Size(112, 40)
        Me.rbBagYes.TabIndex = 0
        Me.rbBagYes.Text = "Yes"
        Me.rbBagYes.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.rbBagYes.ZCheckedColor = 0
        Me.rbBagYes.ZColumnName = "mv_airbag_deployed"
        Me.rbBagYes.ZControlId = 0
        Me.rbBagYes.ZDatabaseValue = Nothing
        Me.rbBagYes.ZFamily = 1
        Me.rbBagYes.ZIsKey = False
        Me.rbBagYes.ZSaveValue = Nothing
        Me.rbBagYes.ZTableName = Nothing
        '
        'SwLabel25
        '
        Me.SwLabel25.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel25.Location = New System.Drawing.Point(24, 184)
        Me.SwLabel25.Name = "SwLabel25"
        Me.SwLabel25.Size = New System.Drawing.Size(184, 32)
        Me.SwLabel25.TabIndex = 62
        Me.SwLabel25.Text = "Was the airbag deployed?:"
        Me.SwLabel25.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'SwLabel26
        '
        Me.SwLabel26.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel26.Location = New System.Drawing.Point(24, 128)
        Me.SwLabel26.Name = "SwLabel26"
        Me.SwLabel26.Size = New System.Drawing.Size(192, 32)
        Me.SwLabel26.TabIndex = 61
        Me.SwLabel26.Text = "Were you wearing your seat belt?:"
        Me.SwLabel26.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'plPrepare
        '
        Me.plPrepare.BackColor = System.Drawing.Color.Transparent
        Me.plPrepare.Controls.Add(Me.rbExpectedBrace)
        Me.plPrepare.Controls.Add(Me.rbExpected)
        Me.plPrepare.Controls.Add(Me.rbUnexpected)
        Me.plPrepare.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.plPrepare.Location = New System.Drawing.Point(264, 240)
        Me.plPrepare.Name = "plPrepare"
        Me.plPrepare.Size = New System.Drawing.Size(520, 40)
        Me.plPrepare.TabIndex = 67
        Me.plPrepare.ZPanelType = 1
        '
        'rbExpectedBrace
        '
        Me.rbExpectedBrace.Appearance = System.Windows.Forms.Appearance.Button
        Me.rbExpectedBrace.BackColor = System.Drawing.Color.WhiteSmoke
        Me.rbExpectedBrace.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbExpectedBrace.Location = New System.Drawing.Point(272, 0)
        Me.rbExpectedBrace.Name = "rbExpectedBrace"
        Me.rbExpectedBrace.Size = New System.Drawing.Size(112, 40)
        Me.rbExpectedBrace.TabIndex = 2
        Me.rbExpectedBrace.Text = "Expected And Braced"
        Me.rbExpectedBrace.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.rbExpectedBrace.ZCheckedColor = 0
        Me.rbExpectedBrace.ZColumnName = "mv_prepare_for_accident"
        Me.rbExpectedBrace.ZControlId = 0
        Me.rbExpectedBrace.ZDatabaseValue = Nothing
        Me.rbExpectedBrace.ZFamily = 0
        Me.rbExpectedBrace.ZIsKey = False
        Me.rbExpectedBrace.ZSaveValue = Nothing
        Me.rbExpectedBrace.ZTableName = Nothing
        '
        'rbExpected
        '
        Me.rbExpected.Appearance = System.Windows.Forms.Appearance.Button
        Me.rbExpected.BackColor = System.Drawing.Color.WhiteSmoke
        Me.rbExpected.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbExpected.Location = New System.Drawing.Point(136, 0)
        Me.rbExpected.Name = "rbExpected"
        Me.rbExpected.Size = New System.Drawing.Size(112, 40)
        Me.rbExpected.TabIndex = 1
        Me.rbExpected.Text = "Expected"
        Me.rbExpected.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.rbExpected.ZCheckedColor = 0
        Me.rbExpected.ZColumnName = "mv_prepare_for_accident"
        Me.rbExpected.ZControlId = 0
        Me.rbExpected.ZDatabaseValue = Nothing
        Me.rbExpected.ZFamily = 0
        Me.rbExpected.ZIsKey = False
        Me.rbExpected.ZSaveValue = Nothing
        Me.rbExpected.ZTableName = Nothing
        '
        'rbUnexpected
        '
        Me.rbUnexpected.Appearance = System.Windows.Forms.Appearance.Button
        Me.rbUnexpected.BackColor = System.Drawing.Color.WhiteSmoke
        Me.rbUnexpected.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbUnexpected.Location = New System.Drawing.Point(0, 0)
        Me.rbUnexpected.Name = "rbUnexpected"
        Me.rbUnexpected.Size = New System.Drawing.Size(112, 40)
        Me.rbUnexpected.TabIndex = 0
        Me.rbUnexpected.Text = "Unexpected"
        Me.rbUnexpected.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.rbUnexpected.ZCheckedColor = 0
        Me.rbUnexpected.ZColumnName = "mv_prepare_for_accident"
        Me.rbUnexpected.ZControlId = 0
        Me.rbUnexpected.ZDatabaseValue = Nothing
        Me.rbUnexpected.ZFamily = 1
        Me.rbUnexpected.ZIsKey = False
        Me.rbUnexpected.ZSaveValue = Nothing
        Me.rbUnexpected.ZTableName = Nothing
        '
        'SwLabel17
        '
        Me.SwLabel17.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel17.Location = New System.Drawing.Point(24, 240)
        Me.SwLabel17.Name = "SwLabel17"
        Me.SwLabel17.Size = New System.Drawing.Size(160, 32)
        Me.SwLabel17.TabIndex = 66
        Me.SwLabel17.Text = "Were you prepared  for the accident?:"
        Me.SwLabel17.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'MVA4
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(7, 17)
        Me.ClientSize = New System.Drawing.Size(800, 600)
        Me.Controls.Add(Me.plPrepare)
        Me.Controls.Add(Me.SwLabel17)
        Me.Controls.Add(Me.SwPanel19)
        Me.Controls.Add(Me.SwPanel20)
        Me.Controls.Add(Me.SwLabel25)
        Me.Controls.Add(Me.SwLabel26)
        Me.Name = "MVA4"
        Me.Text = "MVA4"
        Me.ZTableName = "k_accident"
        Me.Controls.SetChildIndex(Me.SwLabel26, 0)
        Me.Controls.SetChildIndex(Me.SwLabel25, 0)
        Me.Controls.SetChildIndex(Me.SwPanel20, 0)
        Me.Controls.SetChildIndex(Me.SwPanel19, 0)
        Me.Controls.SetChildIndex(Me.SwLabel17, 0)
        Me.Controls.SetChildIndex(Me.plPrepare, 0)
        CType(Me.myDataset, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SwPanel19.ResumeLayout(False)
        Me.SwPanel20.ResumeLayout(False)
        Me.plPrepare.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
