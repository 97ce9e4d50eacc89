Imports melralin.solutions.swWindowControls
Namespace melralin.solutions.chirowrite.kiosk
Partial Class MVA6
    Inherits swfrmWfStandard.swfrmWfStandard
    Friend WithEvents SwCheckBox99 As swWindowControls.swCheckBox
    Friend WithEvents SwLabel22 As swWindowControls.swLabel
    Friend WithEvents SwLabel21 As swWindowControls.swLabel
    Friend WithEvents SwLabel20 As swWindowControls.swLabel
    Friend WithEvents SwLabel19 As swWindowControls.swLabel
    Friend WithEvents SwLabel18 As swWindowControls.swLabel
    Friend WithEvents SwLabel1 As swWindowControls.swLabel
    Friend WithEvents SwCheckBox88 As swWindowControls.swCheckBox
    Friend WithEvents SwCheckBox90 As swWindowControls.swCheckBox
    Friend WithEvents SwCheckBox92 As swWindowControls.swCheckBox
    Friend WithEvents SwCheckBox93 As swWindowControls.swCheckBox
    Friend WithEvents SwCheckBox94 As swWindowControls.swCheckBox
    Friend WithEvents SwLabel2 As swWindowControls.swLabel
    Friend WithEvents txtLossSleep As swWindowControls.swTextBox
    Friend WithEvents txtLossWeight As swWindowControls.swTextBox
    Friend WithEvents txtGainWeight As swWindowControls.swTextBox

#Region " Windows Form Designer generated code "

    ' Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    ' Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ' NOTE: The following procedure is required by the Windows Form Designer
    ' It can be modified using the Windows Form Designer. 
    ' Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SwCheckBox99 = New swWindowControls.swCheckBox
        Me.SwLabel22 = New swWindowControls.swLabel
        Me.SwLabel21 = New swWindowControls.swLabel
        Me.SwLabel20 = New swWindowControls.swLabel
        Me.SwLabel19 = New swWindowControls.swLabel
        Me.SwLabel18 = New swWindowControls.swLabel
        Me.SwLabel1 = New swWindowControls.swLabel
        Me.SwCheckBox88 = New swWindowControls.swCheckBox
        Me.SwCheckBox90 = New swWindowControls.swCheckBox
        Me.SwCheckBox92 = New swWindowControls.swCheckBox
        Me.SwCheckBox93 = New swWindowControls.swCheckBox
        Me.SwCheckBox94 = New swWindowControls.swCheckBox
        Me.SwLabel2 = New swWindowControls.swLabel
        Me.txtLossSleep = New swWindowControls.swTextBox
        Me.txtLossWeight = New swWindowControls.swTextBox
        Me.txtGainWeight = New swWindowControls.swTextBox
        CType(Me.myDataset, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SwCheckBox99
        '
        Me.SwCheckBox99.Appearance = System.Windows.Forms.Appearance.Button
        Me.SwCheckBox99.BackColor = System.Drawing.Color.WhiteSmoke
        Me.SwCheckBox99.Location = New System.Drawing.Point(448, 192)
        Me.SwCheckBox99.Name = "SwCheckBox99"
        Me.SwCheckBox99.Size = New System.Drawing.Size(112, 40)
        Me.SwCheckBox99.TabIndex = 8
        Me.SwCheckBox99.Text = "Difficulty urinating"
        Me.SwCheckBox99.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.SwCheckBox99.ZCheckedColor = 0
        Me.SwCheckBox99.ZColumnName = "ls_general_diff_urin"
        Me.SwCheckBox99.ZControlId = 0
        Me.SwCheckBox99.ZDatabaseValue = Nothing
        Me.SwCheckBox99.ZIsKey = False
        Me.SwCheckBox99.ZSaveValue = Nothing
        Me.SwCheckBox99.ZTableName = Nothing
        '
        'SwLabel22
        '
        Me.SwLabel22.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel22.Location = New System.Drawing.Point(8, 368)
        Me.SwLabel22.Name = "SwLabel22"
        Me.SwLabel22.Size = New System.Drawing.Size(272, 32)
        Me.SwLabel22.TabIndex = 11
        Me.SwLabel22.Text = "If you have gained weight because of the accident, please tell us how much:"
        Me.SwLabel22.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'SwLabel21
        '
        Me.SwLabel21.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel21.Location = New System.Drawing.Point(8, 312)
        Me.SwLabel21.Name = "SwLabel21"
        Me.SwLabel21.Size = New System.Drawing.Size(288, 32)
        Me.SwLabel21.TabIndex = 10
        Me.SwLabel21.Text = "If you have lost weight due to the accident, please tell us how much:"
        Me.SwLabel21.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'SwLabel20
        '
        Me.SwLabel20.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel20.Location = New System.Drawing.Point(8, 256)
        Me.SwLabel20.Name = "SwLabel20"
        Me.SwLabel20.Size = New System.Drawing.Size(288, 40)
        Me.SwLabel20.TabIndex = 9
        Me.SwLabel20.Text = "If you experience loss of sleep, please tell us how many hours are lost per night:" & _
        ""
        Me.SwLabel20.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'SwLabel19
        '
        Me.SwLabel19.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel19.Location = New System.Drawing.Point(420, 376)
        Me.SwLabel19.Name = "SwLabel19"
        Me.SwLabel19.Size = New System.Drawing.Size(40, 23)
        Me.SwLabel19.TabIndex = 103
        Me.SwLabel19.Text = "lbs"
        Me.SwLabel19.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'SwLabel18
        '
        Me.SwLabel18.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel18.Location = New System.Drawing.Point(420, 320)
        Me.SwLabel18.Name = "SwLabel18"
        Me.SwLabel18.Size = New System.Drawing.Size(32, 23)
        Me.SwLabel18.TabIndex = 102
        Me.SwLabel18.Text = "lbs"
        Me.SwLabel18.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'SwLabel1
        '
        Me.SwLabel1.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel1.Location = New System.Drawing.Point(420, 264)
        Me.SwLabel1.Name = "SwLabel1"
        Me.SwLabel1.Size = New System.Drawing.Size(96, 23)
        Me.SwLabel1.TabIndex = 101
        Me.SwLabel1.Text = "hrs per night"
        Me.SwLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'SwCheckBox88
        '
        Me.SwCheckBox88.Appearance = System.Windows.Forms.Appearance.Button
        Me.SwCheckBox88.BackColor = System.Drawing.Color.WhiteSmoke
        Me.SwCheckBox88.Location = New System.Drawing.Point(448, 128)
        Me.SwCheckBox88.Name = "SwCheckBox88"
        Me.SwCheckBox88.Size = New System.Drawing.Size(112, 40)
        Me.SwCheckBox88.TabIndex = 4
        Me.SwCheckBox88.Text = "Fatigue"
        Me.SwCheckBox88.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.SwCheckBox88.ZCheckedColor = 0
        Me.SwCheckBox88.ZColumnName = "ls_general_fatigue"
        Me.SwCheckBox88.ZControlId = 0
        Me.SwCheckBox88.ZDatabaseValue = Nothing
        Me.SwCheckBox88.ZIsKey = False
        Me.SwCheckBox88.ZSaveValue = Nothing
        Me.SwCheckBox88.ZTableName = Nothing
        '
        'SwCheckBox90
        '
        Me.SwCheckBox90.Appearance = System.Windows.Forms.Appearance.Button
        Me.SwCheckBox90.BackColor = System.Drawing.Color.WhiteSmoke
        Me.SwCheckBox90.Location = New System.Drawing.Point(304, 192)
        Me.SwCheckBox90.Name = "SwCheckBox90"
        Me.SwCheckBox90.Size = New System.Drawing.Size(112, 40)
        Me.SwCheckBox90.TabIndex = 7
        Me.SwCheckBox90.Text = "Generally feel run down"
        Me.SwCheckBox90.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.SwCheckBox90.ZCheckedColor = 0
        Me.SwCheckBox90.ZColumnName = "ls_general_run_down"
        Me.SwCheckBox90.ZControlId = 0
        Me.SwCheckBox90.ZDatabaseValue = ""
        Me.SwCheckBox90.ZIsKey = False
        Me.SwCheckBox90.ZSaveValue = "Generally run down"
        Me.SwCheckBox90.ZTableName = Nothing
        '
        'SwCheckBox92
        '
        Me.SwCheckBox92.Appearance = System.Windows.Forms.Appearance.Button
        Me.SwCheckBox92.BackColor = System.Drawing.Color.WhiteSmoke
        Me.SwCheckBox92.Location = New System.Drawing.Point(160, 192)
        Me.SwCheckBox92.Name = "SwCheckBox92"
        Me.SwCheckBox92.Size = New System.Drawing.Size(112, 40)
        Me.SwCheckBox92.TabIndex = 6
        Me.SwCheckBox92.Text = "Depressed"
        Me.SwCheckBox92.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.SwCheckBox92.ZCheckedColor = 0
        Me.SwCheckBox92.ZColumnName = "ls_general_depress"
        Me.SwCheckBox92.ZControlId = 0
        Me.SwCheckBox92.ZDatabaseValue = Nothing
        Me.SwCheckBox92.ZIsKey = False
        Me.SwCheckBox92.ZSaveValue = Nothing
        Me.SwCheckBox92.ZTableName = Nothing
        '
        'SwCheckBox93
        '
        Me.SwCheckBox93.Appearance = System.Windows.Forms.Appearance.Button
        Me.SwCheckBox93.BackColor = System.Drawing.Color.WhiteSmoke
        Me.SwCheckBox93.Location = New System.Drawing.Point(304, 128)
        Me.SwCheckBox93.Name = "SwCheckBox93"
        Me.SwCheckBox93.Size = New System.Drawing.Size(112, 40)
        Me.SwCheckBox93.TabIndex = 2
        Me.SwCheckBox93.Text = "Irritable"
        Me.SwCheckBox93.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.SwCheckBox93.ZCheckedColor = 0
        Me.SwCheckBox93.ZColumnName = "ls_general_irritable"
        Me.SwCheckBox93.ZControlId = 0
        Me.SwCheckBox93.ZDatabaseValue = Nothing
        Me.SwCheckBox93.ZIsKey = False
        Me.SwCheckBox93.ZSaveValue = Nothing
        Me.SwCheckBox93.ZTableName = Nothing
        '
        'SwCheckBox94
        '
        Me.SwCheckBox94.Appearance = System.Windows.Forms.Appearance.Button
        Me.SwCheckBox94.BackColor = System.Drawing.Color.WhiteSmoke
        Me.SwCheckBox94.Location = New System.Drawing.Point(160, 128)
        Me.SwCheckBox94.Name = "SwCheckBox94"
        Me.SwCheckBox94.Size = New System.Drawing.Size(112, 40)
        Me.SwCheckBox94.TabIndex = 0
        Me.SwCheckBox94.Text = "Nervousness"
        Me.SwCheckBox94.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.SwCheckBox94.ZCheckedColor = 0
        Me.SwCheckBox94.ZColumnName = "ls_general_nervous"
        Me.SwCheckBox94.ZControlId = 0
        Me.SwCheckBox94.ZDatabaseValue = Nothing
        Me.SwCheckBox94.ZIsKey = False
        Me.SwCheckBox94.ZSaveValue = Nothing
        Me.SwCheckBox94.ZTableName = Nothing
        '
        'SwLabel2
        '
        Me.SwLabel2.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel2.Location = New System.Drawing.Point(16, 144)
        Me.SwLabel2.Name = "SwLabel2"
        Me.SwLabel2.Size = New System.Drawing.Size(128, 64)
        Me.SwLabel2.TabIndex = 0
        Me.SwLabel2.Text = "Please select all symptoms that occur because of the accident:"
        Me.SwLabel2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtLossSleep
        '
        Me.txtLossSleep.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLossSleep.Location = New System.Drawing.Point(288, 256)
        Me.txtLossSleep.MaxLength = 200
        Me.txtLossSleep.Name = "txtLossSleep"
        Me.txtLossSleep.Size = New System.Drawing.Size(112, 38)
        Me.txtLossSleep.TabIndex = 1
        Me.txtLossSleep.Text = ""
        Me.txtLossSleep.Z_Val_FieldReference = Nothing
        Me.txtLossSleep.Z_Val_MaskEdit = ""
        Me.txtLossSleep.Z_Val_RegExPattern = swWindowControls.swTextBox.RegularExpressionModes.None
        Me.txtLossSleep.Z_Val_Required = False
        Me.txtLossSleep.Z_Val_ShowErrorIcon = False
        Me.txtLossSleep.Z_Val_ValidationMode = swWindowControls.swTextBox.ValidationModes.None
        Me.txtLossSleep.Z_Val_ValidText = Nothing
        Me.txtLossSleep.ZColumnName = "ls_general_loss_sleep"
        Me.txtLossSleep.ZControlId = 0
        Me.txtLossSleep.ZDataType = "Number"
        Me.txtLossSleep.ZIsKey = False
        Me.txtLossSleep.ZNotesMiscKey = False
        Me.txtLossSleep.ZScreenPartId = 0
        Me.txtLossSleep.ZTableName = Nothing
        '
        'txtLossWeight
        '
        Me.txtLossWeight.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLossWeight.Location = New System.Drawing.Point(288, 312)
        Me.txtLossWeight.MaxLength = 200
        Me.txtLossWeight.Name = "txtLossWeight"
        Me.txtLossWeight.Size = New System.Drawing.Size(112, 38)
        Me.txtLossWeight.TabIndex = 3
        Me.txtLossWeight.Text = ""
        Me.txtLossWeight.Z_Val_FieldReference = Nothing
        Me.txtLossWeight.Z_Val_MaskEdit = ""
        Me.txtLossWeight.Z_Val_RegExPattern = swWindowControls.swTextBox.RegularExpressionModes.None
        Me.txtLossWeight.Z_Val_Required = False
        Me.txtLossWeight.Z_Val_ShowErrorIcon = False
        Me.txtLossWeight.Z_Val_ValidationMode = swWindowControls.swTextBox.ValidationModes.None
        Me.txtLossWeight.Z_Val_ValidText = Nothing
        Me.txtLossWeight.ZColumnName = "ls_general_loss_weight"
        Me.txtLossWeight.ZControlId = 0
        Me.txtLossWeight.ZDataType = "Number"
        Me.txtLossWeight.ZIsKey = False
        Me.txtLossWeight.ZNotesMiscKey = False
        Me.txtLossWeight.ZScreenPartId = 0
        Me.txtLossWeight.ZTableName = Nothing
        '
        'txtGainWeight
        '
        Me.txtGainWeight.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtGainWeight.Location = New System.Drawing.Point(288, 368)
        Me.txtGainWeight.MaxLength = 200
        Me.txtGainWeight.Name = "txtGainWeight"
        Me.txtGainWeight.Size = New System.Drawing.Size(112, 38)
        Me.txtGainWeight.TabIndex = 5
        Me.txtGainWeight.Text = ""
        Me.txtGainWeight.Z_Val_FieldReference = Nothing
        Me.txtGainWeight.Z_Val_MaskEdit = ""
        Me.txtGainWeight.Z_Val_RegExPattern = swWindowControls.swTextBox.RegularExpressionModes.None
        Me.txtGainWeight.Z_Val_Required = False
        Me.txtGainWeight.Z_Val_ShowErrorIcon = False
        Me.txtGainWeight.Z_Val_ValidationMode = swWindowControls.swTextBox.ValidationModes.None
        Me.txtGainWeight.Z_Val_ValidText = Nothing
        Me.txtGainWeight.ZColumnName = "ls_general_gain_weight"
        Me.txtGainWeight.ZControlId = 0
        Me.txtGainWeight.ZDataType = "Number"
        Me.txtGainWeight.ZIsKey = False
        Me.txtGainWeight.ZNotesMiscKey = False
        Me.txtGainWeight.ZScreenPartId = 0
        Me.txtGainWeight.ZTableName = Nothing
        '
        'MVA6
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(7, 17)
        Me.ClientSize = New System.Drawing.Size(992, 600)
        Me.Controls.Add(Me.txtGainWeight)
        Me.Controls.Add(Me.txtLossWeight)
        Me.Controls.Add(Me.txtLossSleep)
        Me.Controls.Add(Me.SwLabel2)
        Me.Controls.Add(Me.SwCheckBox99)
        Me.Controls.Add(Me.SwLabel22)
        Me.Controls.Add(Me.SwLabel21)
        Me.Controls.Add(Me.SwLabel20)
        Me.Controls.Add(Me.SwLabel19)
        Me.Controls.Add(Me.SwLabel18)
        Me.Controls.Add(Me.SwLabel1)
        Me.Controls.Add(Me.SwCheckBox88)
        Me.Controls.Add(Me.SwCheckBox90)
        Me.Controls.Add(Me.SwCheckBox92)
        Me.Controls.Add(Me.SwCheckBox93)
        Me.Controls.Add(Me.SwCheckBox94)
        Me.Name = "MVA6"
        Me.Text = "MVA6"
        Me.ZTableName = "k_accident"
        Me.Controls.SetChildIndex(Me.SwCheckBox94, 0)
        Me.Controls.SetChildIndex(Me.SwCheckBox93, 0)
        Me.Controls.SetChildIndex(Me.SwCheckBox92, 0)
        Me.Controls.SetChildIndex(Me.SwCheckBox90, 0)
        Me.Controls.SetChildIndex(Me.SwCheckBox88, 0)
        Me.Controls.SetChildIndex(Me.SwLabel1, 0)
        Me.Controls.SetChildIndex(Me.SwLabel18, 0)
        Me.Controls.SetChildIndex(Me.SwLabel19, 0)
        Me.Controls.SetChildIndex(Me.SwLabel20, 0)
        Me.Controls.SetChildIndex(Me.SwLabel21, 0)
        Me.Controls.SetChildIndex(Me.SwLabel22, 0)
        Me.Controls.SetChildIndex(Me.SwCheckBox99, 0)
        Me.Controls.SetChildIndex(Me.SwLabel2, 0)
        Me.Controls.SetChildIndex(Me.txtLossSleep, 0)
        Me.Controls.SetChildIndex(Me.txtLossWeight, 0)
        Me.Controls.SetChildIndex(Me.txtGainWeight, 0)
        CType(Me.myDataset, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
End Namespace
