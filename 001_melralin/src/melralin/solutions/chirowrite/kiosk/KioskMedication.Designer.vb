Namespace melralin.solutions.chirowrite.kiosk
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class KioskMedication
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
        Me.SwCheckBox_1 = New Melralin.Solutions.swWindowControls.swCheckBox
        Me.SwCheckBox_4 = New Melralin.Solutions.swWindowControls.swCheckBox
        Me.SwCheckBox_10 = New Melralin.Solutions.swWindowControls.swCheckBox
        Me.SwCheckBox_7 = New Melralin.Solutions.swWindowControls.swCheckBox
        Me.SwCheckBox_22 = New Melralin.Solutions.swWindowControls.swCheckBox
        Me.SwCheckBox_19 = New Melralin.Solutions.swWindowControls.swCheckBox
        Me.SwCheckBox_16 = New Melralin.Solutions.swWindowControls.swCheckBox
        Me.SwCheckBox_13 = New Melralin.Solutions.swWindowControls.swCheckBox
        Me.SwCheckBox_28 = New Melralin.Solutions.swWindowControls.swCheckBox
        Me.SwCheckBox_25 = New Melralin.Solutions.swWindowControls.swCheckBox
        Me.SwCheckBox_29 = New Melralin.Solutions.swWindowControls.swCheckBox
        Me.SwCheckBox_26 = New Melralin.Solutions.swWindowControls.swCheckBox
        Me.SwCheckBox_23 = New Melralin.Solutions.swWindowControls.swCheckBox
        Me.SwCheckBox_20 = New Melralin.Solutions.swWindowControls.swCheckBox
        Me.SwCheckBox_17 = New Melralin.Solutions.swWindowControls.swCheckBox
        Me.SwCheckBox_14 = New Melralin.Solutions.swWindowControls.swCheckBox
        Me.SwCheckBox_11 = New Melralin.Solutions.swWindowControls.swCheckBox
        Me.SwCheckBox_8 = New Melralin.Solutions.swWindowControls.swCheckBox
        Me.SwCheckBox_5 = New Melralin.Solutions.swWindowControls.swCheckBox
        Me.SwCheckBox_2 = New Melralin.Solutions.swWindowControls.swCheckBox
        Me.SwCheckBox_30 = New Melralin.Solutions.swWindowControls.swCheckBox
        Me.SwCheckBox_27 = New Melralin.Solutions.swWindowControls.swCheckBox
        Me.SwCheckBox_24 = New Melralin.Solutions.swWindowControls.swCheckBox
        Me.SwCheckBox_21 = New Melralin.Solutions.swWindowControls.swCheckBox
        Me.SwCheckBox_18 = New Melralin.Solutions.swWindowControls.swCheckBox
        Me.SwCheckBox_15 = New Melralin.Solutions.swWindowControls.swCheckBox
        Me.SwCheckBox_12 = New Melralin.Solutions.swWindowControls.swCheckBox
        Me.SwCheckBox_9 = New Melralin.Solutions.swWindowControls.swCheckBox
        Me.SwCheckBox_6 = New Melralin.Solutions.swWindowControls.swCheckBox
        Me.SwCheckBox_3 = New Melralin.Solutions.swWindowControls.swCheckBox
        Me.lblInstructions = New Melralin.Solutions.swWindowControls.swLabel
        CType(Me.myDataset, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SwCheckBox_1
        '
        Me.SwCheckBox_1.Appearance = System.Windows.Forms.Appearance.Button
        Me.SwCheckBox_1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.SwCheckBox_1.Location = New System.Drawing.Point(7, 54)
        Me.SwCheckBox_1.Name = "SwCheckBox_1"
        Me.SwCheckBox_1.Size = New System.Drawing.Size(325, 40)
        Me.SwCheckBox_1.TabIndex = 199
        Me.SwCheckBox_1.UseVisualStyleBackColor = False
        Me.SwCheckBox_1.Visible = False
        Me.SwCheckBox_1.ZCheckedColor = Melralin.Solutions.swWindowControls.swCheckBox.enumCheckedValueColor.Green
        Me.SwCheckBox_1.ZColumnName = ""
        Me.SwCheckBox_1.ZControlId = 190
        Me.SwCheckBox_1.ZDatabaseValue = Nothing
        Me.SwCheckBox_1.ZIsKey = False
        Me.SwCheckBox_1.ZSaveValue = Nothing
        Me.SwCheckBox_1.ZTableName = Nothing
        '
        'SwCheckBox_4
        '
        Me.SwCheckBox_4.Appearance = System.Windows.Forms.Appearance.Button
        Me.SwCheckBox_4.BackColor = System.Drawing.Color.WhiteSmoke
        Me.SwCheckBox_4.Location = New System.Drawing.Point(7, 108)
        Me.SwCheckBox_4.Name = "SwCheckBox_4"
        Me.SwCheckBox_4.Size = New System.Drawing.Size(325, 40)
        Me.SwCheckBox_4.TabIndex = 200
        Me.SwCheckBox_4.UseVisualStyleBackColor = False
        Me.SwCheckBox_4.Visible = False
        Me.SwCheckBox_4.ZCheckedColor = Melralin.Solutions.swWindowControls.swCheckBox.enumCheckedValueColor.Green
        Me.SwCheckBox_4.ZColumnName = ""
        Me.SwCheckBox_4.ZControlId = 190
        Me.SwCheckBox_4.ZDatabaseValue = Nothing
        Me.SwCheckBox_4.ZIsKey = False
        Me.SwCheckBox_4.ZSaveValue = Nothing
        Me.SwCheckBox_4.ZTableName = Nothing
        '
        'SwCheckBox_10
        '
        Me.SwCheckBox_10.Appearance = System.Windows.Forms.Appearance.Button
        Me.SwCheckBox_10.BackColor = System.Drawing.Color.WhiteSmoke
        Me.SwCheckBox_10.Location = New System.Drawing.Point(7, 216)
        Me.SwCheckBox_10.Name = "SwCheckBox_10"
        Me.SwCheckBox_10.Size = New System.Drawing.Size(325, 40)
        Me.SwCheckBox_10.TabIndex = 202
        Me.SwCheckBox_10.UseVisualStyleBackColor = False
        Me.SwCheckBox_10.Visible = False
        Me.SwCheckBox_10.ZCheckedColor = Melralin.Solutions.swWindowControls.swCheckBox.enumCheckedValueColor.Green
        Me.SwCheckBox_10.ZColumnName = ""
        Me.SwCheckBox_10.ZControlId = 190
        Me.SwCheckBox_10.ZDatabaseValue = Nothing
        Me.SwCheckBox_10.ZIsKey = False
        Me.SwCheckBox_10.ZSaveValue = Nothing
        Me.SwCheckBox_10.ZTableName = Nothing
        '
        'SwCheckBox_7
        '
        Me.SwCheckBox_7.Appearance = System.Windows.Forms.Appearance.Button
        Me.SwCheckBox_7.BackColor = System.Drawing.Color.WhiteSmoke
        Me.SwCheckBox_7.Location = New System.Drawing.Point(7, 162)
        Me.SwCheckBox_7.Name = "SwCheckBox_7"
        Me.SwCheckBox_7.Size = New System.Drawing.Size(325, 40)
        Me.SwCheckBox_7.TabIndex = 201
        Me.SwCheckBox_7.UseVisualStyleBackColor = False
        Me.SwCheckBox_7.Visible = False
        Me.SwCheckBox_7.ZCheckedColor = Melralin.Solutions.swWindowControls.swCheckBox.enumCheckedValueColor.Green
        Me.SwCheckBox_7.ZColumnName = ""
        Me.SwCheckBox_7.ZControlId = 190
        Me.SwCheckBox_7.ZDatabaseValue = Nothing
        Me.SwCheckBox_7.ZIsKey = False
        Me.SwCheckBox_7.ZSaveValue = Nothing
        Me.SwCheckBox_7.ZTableName = Nothing
        '
        'SwCheckBox_22
        '
        Me.SwCheckBox_22.Appearance = System.Windows.Forms.Appearance.Button
        Me.SwCheckBox_22.BackColor = System.Drawing.Color.WhiteSmoke
        Me.SwCheckBox_22.Location = New System.Drawing.Point(7, 432)
        Me.SwCheckBox_22.Name = "SwCheckBox_22"
        Me.SwCheckBox_22.Size = New System.Drawing.Size(325, 40)
        Me.SwCheckBox_22.TabIndex = 206
        Me.SwCheckBox_22.UseVisualStyleBackColor = False
        Me.SwCheckBox_22.Visible = False
        Me.SwCheckBox_22.ZCheckedColor = Melralin.Solutions.swWindowControls.swCheckBox.enumCheckedValueColor.Green
        Me.SwCheckBox_22.ZColumnName = ""
        Me.SwCheckBox_22.ZControlId = 190
        Me.SwCheckBox_22.ZDatabaseValue = Nothing
        Me.SwCheckBox_22.ZIsKey = False
        Me.SwCheckBox_22.ZSaveValue = Nothing
        Me.SwCheckBox_22.ZTableName = Nothing
        '
        'SwCheckBox_19
        '
        Me.SwCheckBox_19.Appearance = System.Windows.Forms.Appearance.Button
        Me.SwCheckBox_19.BackColor = System.Drawing.Color.WhiteSmoke
        Me.SwCheckBox_19.Location = New System.Drawing.Point(7, 378)
        Me.SwCheckBox_19.Name = "SwCheckBox_19"
        Me.SwCheckBox_19.Size = New System.Drawing.Size(325, 40)
        Me.SwCheckBox_19.TabIndex = 205
        Me.SwCheckBox_19.UseVisualStyleBackColor = False
        Me.SwCheckBox_19.Visible = False
        Me.SwCheckBox_19.ZCheckedColor = Melralin.Solutions.swWindowControls.swCheckBox.enumCheckedValueColor.Green
        Me.SwCheckBox_19.ZColumnName = ""
        Me.SwCheckBox_19.ZControlId = 190
        Me.SwCheckBox_19.ZDatabaseValue = Nothing
        Me.SwCheckBox_19.ZIsKey = False
        Me.SwCheckBox_19.ZSaveValue = Nothing
        Me.SwCheckBox_19.ZTableName = Nothing
        '
        'SwCheckBox_16
        '
        Me.SwCheckBox_16.Appearance = System.Windows.Forms.Appearance.Button
        Me.SwCheckBox_16.BackColor = System.Drawing.Color.WhiteSmoke
        Me.SwCheckBox_16.Location = New System.Drawing.Point(7, 324)
        Me.SwCheckBox_16.Name = "SwCheckBox_16"
        Me.SwCheckBox_16.Size = New System.Drawing.Size(325, 40)
        Me.SwCheckBox_16.TabIndex = 204
        Me.SwCheckBox_16.UseVisualStyleBackColor = False
        Me.SwCheckBox_16.Visible = False
        Me.SwCheckBox_16.ZCheckedColor = Melralin.Solutions.swWindowControls.swCheckBox.enumCheckedValueColor.Green
        Me.SwCheckBox_16.ZColumnName = ""
        Me.SwCheckBox_16.ZControlId = 190
        Me.SwCheckBox_16.ZDatabaseValue = Nothing
        Me.SwCheckBox_16.ZIsKey = False
        Me.SwCheckBox_16.ZSaveValue = Nothing
        Me.SwCheckBox_16.ZTableName = Nothing
        '
        'SwCheckBox_13
        '
        Me.SwCheckBox_13.Appearance = System.Windows.Forms.Appearance.Button
        Me.SwCheckBox_13.BackColor = System.Drawing.Color.WhiteSmoke
        Me.SwCheckBox_13.Location = New System.Drawing.Point(7, 270)
        Me.SwCheckBox_13.Name = "SwCheckBox_13"
        Me.SwCheckBox_13.Size = New System.Drawing.Size(325, 40)
        Me.SwCheckBox_13.TabIndex = 203
        Me.SwCheckBox_13.UseVisualStyleBackColor = False
        Me.SwCheckBox_13.Visible = False
        Me.SwCheckBox_13.ZCheckedColor = Melralin.Solutions.swWindowControls.swCheckBox.enumCheckedValueColor.Green
        Me.SwCheckBox_13.ZColumnName = ""
        Me.SwCheckBox_13.ZControlId = 190
        Me.SwCheckBox_13.ZDatabaseValue = Nothing
        Me.SwCheckBox_13.ZIsKey = False
        Me.SwCheckBox_13.ZSaveValue = Nothing
        Me.SwCheckBox_13.ZTableName = Nothing
        '
        'SwCheckBox_28
        '
        Me.SwCheckBox_28.Appearance = System.Windows.Forms.Appearance.Button
        Me.SwCheckBox_28.BackColor = System.Drawing.Color.WhiteSmoke
        Me.SwCheckBox_28.Location = New System.Drawing.Point(7, 540)
        Me.SwCheckBox_28.Name = "SwCheckBox_28"
        Me.SwCheckBox_28.Size = New System.Drawing.Size(325, 40)
        Me.SwCheckBox_28.TabIndex = 208
        Me.SwCheckBox_28.UseVisualStyleBackColor = False
        Me.SwCheckBox_28.Visible = False
        Me.SwCheckBox_28.ZCheckedColor = Melralin.Solutions.swWindowControls.swCheckBox.enumCheckedValueColor.Green
        Me.SwCheckBox_28.ZColumnName = ""
        Me.SwCheckBox_28.ZControlId = 190
        Me.SwCheckBox_28.ZDatabaseValue = Nothing
        Me.SwCheckBox_28.ZIsKey = False
        Me.SwCheckBox_28.ZSaveValue = Nothing
        Me.SwCheckBox_28.ZTableName = Nothing
        '
        'SwCheckBox_25
        '
        Me.SwCheckBox_25.Appearance = System.Windows.Forms.Appearance.Button
        Me.SwCheckBox_25.BackColor = System.Drawing.Color.WhiteSmoke
        Me.SwCheckBox_25.Location = New System.Drawing.Point(7, 486)
        Me.SwCheckBox_25.Name = "SwCheckBox_25"
        Me.SwCheckBox_25.Size = New System.Drawing.Size(325, 40)
        Me.SwCheckBox_25.TabIndex = 207
        Me.SwCheckBox_25.UseVisualStyleBackColor = False
        Me.SwCheckBox_25.Visible = False
        Me.SwCheckBox_25.ZCheckedColor = Melralin.Solutions.swWindowControls.swCheckBox.enumCheckedValueColor.Green
        Me.SwCheckBox_25.ZColumnName = ""
        Me.SwCheckBox_25.ZControlId = 190
        Me.SwCheckBox_25.ZDatabaseValue = Nothing
        Me.SwCheckBox_25.ZIsKey = False
        Me.SwCheckBox_25.ZSaveValue = Nothing
        Me.SwCheckBox_25.ZTableName = Nothing
        '
        'SwCheckBox_29
        '
        Me.SwCheckBox_29.Appearance = System.Windows.Forms.Appearance.Button
        Me.SwCheckBox_29.BackColor = System.Drawing.Color.WhiteSmoke
        Me.SwCheckBox_29.Location = New System.Drawing.Point(350, 540)
        Me.SwCheckBox_29.Name = "SwCheckBox_29"
        Me.SwCheckBox_29.Size = New System.Drawing.Size(325, 40)
        Me.SwCheckBox_29.TabIndex = 220
        Me.SwCheckBox_29.UseVisualStyleBackColor = False
        Me.SwCheckBox_29.Visible = False
        Me.SwCheckBox_29.ZCheckedColor = Melralin.Solutions.swWindowControls.swCheckBox.enumCheckedValueColor.Green
        Me.SwCheckBox_29.ZColumnName = ""
        Me.SwCheckBox_29.ZControlId = 190
        Me.SwCheckBox_29.ZDatabaseValue = Nothing
        Me.SwCheckBox_29.ZIsKey = False
        Me.SwCheckBox_29.ZSaveValue = Nothing
        Me.SwCheckBox_29.ZTableName = Nothing
        '
        'SwCheckBox_26
        '
        Me.SwCheckBox_26.Appearance = System.Windows.Forms.Appearance.Button
        Me.SwCheckBox_26.BackColor = System.Drawing.Color.WhiteSmoke
        Me.SwCheckBox_26.Location = New System.Drawing.Point(350, 486)
        Me.SwCheckBox_26.Name = "SwCheckBox_26"
        Me.SwCheckBox_26.Size = New System.Drawing.Size(325, 40)
        Me.SwCheckBox_26.TabIndex = 219
        Me.SwCheckBox_26.UseVisualStyleBackColor = False
        Me.SwCheckBox_26.Visible = False
        Me.SwCheckBox_26.ZCheckedColor = Melralin.Solutions.swWindowControls.swCheckBox.enumCheckedValueColor.Green
        Me.SwCheckBox_26.ZColumnName = ""
        Me.SwCheckBox_26.ZControlId = 190
        Me.SwCheckBox_26.ZDatabaseValue = Nothing
        Me.SwCheckBox_26.ZIsKey = False
        Me.SwCheckBox_26.ZSaveValue = Nothing
        Me.SwCheckBox_26.ZTableName = Nothing
        '
        'SwCheckBox_23
        '
        Me.SwCheckBox_23.Appearance = System.Windows.Forms.Appearance.Button
        Me.SwCheckBox_23.BackColor = System.Drawing.Color.WhiteSmoke
        Me.SwCheckBox_23.Location = New System.Drawing.Point(350, 432)
        Me.SwCheckBox_23.Name = "SwCheckBox_23"
        Me.SwCheckBox_23.Size = New System.Drawing.Size(325, 40)
        Me.SwCheckBox_23.TabIndex = 218
        Me.SwCheckBox_23.UseVisualStyleBackColor = False
        Me.SwCheckBox_23.Visible = False
        Me.SwCheckBox_23.ZCheckedColor = Melralin.Solutions.swWindowControls.swCheckBox.enumCheckedValueColor.Green
        Me.SwCheckBox_23.ZColumnName = ""
        Me.SwCheckBox_23.ZControlId = 190
        Me.SwCheckBox_23.ZDatabaseValue = Nothing
        Me.SwCheckBox_23.ZIsKey = False
        Me.SwCheckBox_23.ZSaveValue = Nothing
        Me.SwCheckBox_23.ZTableName = Nothing
        '
        'SwCheckBox_20
        '
        Me.SwCheckBox_20.Appearance = System.Windows.Forms.Appearance.Button
        Me.SwCheckBox_20.BackColor = System.Drawing.Color.WhiteSmoke
        Me.SwCheckBox_20.Location = New System.Drawing.Point(350, 378)
        Me.SwCheckBox_20.Name = "SwCheckBox_20"
        Me.SwCheckBox_20.Size = New System.Drawing.Size(325, 40)
        Me.SwCheckBox_20.TabIndex = 217
        Me.SwCheckBox_20.UseVisualStyleBackColor = False
        Me.SwCheckBox_20.Visible = False
        Me.SwCheckBox_20.ZCheckedColor = Melralin.Solutions.swWindowControls.swCheckBox.enumCheckedValueColor.Green
        Me.SwCheckBox_20.ZColumnName = ""
        Me.SwCheckBox_20.ZControlId = 190
        Me.SwCheckBox_20.ZDatabaseValue = Nothing
        Me.SwCheckBox_20.ZIsKey = False
        Me.SwCheckBox_20.ZSaveValue = Nothing
        Me.SwCheckBox_20.ZTableName = Nothing
        '
        'SwCheckBox_17
        '
        Me.SwCheckBox_17.Appearance = System.Windows.Forms.Appearance.Button
        Me.SwCheckBox_17.BackColor = System.Drawing.Color.WhiteSmoke
        Me.SwCheckBox_17.Location = New System.Drawing.Point(350, 324)
        Me.SwCheckBox_17.Name = "SwCheckBox_17"
        Me.SwCheckBox_17.Size = New System.Drawing.Size(325, 40)
        Me.SwCheckBox_17.TabIndex = 216
        Me.SwCheckBox_17.UseVisualStyleBackColor = False
        Me.SwCheckBox_17.Visible = False
        Me.SwCheckBox_17.ZCheckedColor = Melralin.Solutions.swWindowControls.swCheckBox.enumCheckedValueColor.Green
        Me.SwCheckBox_17.ZColumnName = ""
        Me.SwCheckBox_17.ZControlId = 190
        Me.SwCheckBox_17.ZDatabaseValue = Nothing
        Me.SwCheckBox_17.ZIsKey = False
        Me.SwCheckBox_17.ZSaveValue = Nothing
        Me.SwCheckBox_17.ZTableName = Nothing
        '
        'SwCheckBox_14
        '
        Me.SwCheckBox_14.Appearance = System.Windows.Forms.Appearance.Button
        Me.SwCheckBox_14.BackColor = System.Drawing.Color.WhiteSmoke
        Me.SwCheckBox_14.Location = New System.Drawing.Point(350, 270)
        Me.SwCheckBox_14.Name = "SwCheckBox_14"
        Me.SwCheckBox_14.Size = New System.Drawing.Size(325, 40)
        Me.SwCheckBox_14.TabIndex = 215
        Me.SwCheckBox_14.UseVisualStyleBackColor = False
        Me.SwCheckBox_14.Visible = False
        Me.SwCheckBox_14.ZCheckedColor = Melralin.Solutions.swWindowControls.swCheckBox.enumCheckedValueColor.Green
        Me.SwCheckBox_14.ZColumnName = ""
        Me.SwCheckBox_14.ZControlId = 190
        Me.SwCheckBox_14.ZDatabaseValue = Nothing
        Me.SwCheckBox_14.ZIsKey = False
        Me.SwCheckBox_14.ZSaveValue = Nothing
        Me.SwCheckBox_14.ZTableName = Nothing
        '
        'SwCheckBox_11
        '
        Me.SwCheckBox_11.Appearance = System.Windows.Forms.Appearance.Button
        Me.SwCheckBox_11.BackColor = System.Drawing.Color.WhiteSmoke
        Me.SwCheckBox_11.Location = New System.Drawing.Point(350, 216)
        Me.SwCheckBox_11.Name = "SwCheckBox_11"
        Me.SwCheckBox_11.Size = New System.Drawing.Size(325, 40)
        Me.SwCheckBox_11.TabIndex = 214
        Me.SwCheckBox_11.UseVisualStyleBackColor = False
        Me.SwCheckBox_11.Visible = False
        Me.SwCheckBox_11.ZCheckedColor = Melralin.Solutions.swWindowControls.swCheckBox.enumCheckedValueColor.Green
        Me.SwCheckBox_11.ZColumnName = ""
        Me.SwCheckBox_11.ZControlId = 190
        Me.SwCheckBox_11.ZDatabaseValue = Nothing
        Me.SwCheckBox_11.ZIsKey = False
        Me.SwCheckBox_11.ZSaveValue = Nothing
        Me.SwCheckBox_11.ZTableName = Nothing
        '
        'SwCheckBox_8
        '
        Me.SwCheckBox_8.Appearance = System.Windows.Forms.Appearance.Button
        Me.SwCheckBox_8.BackColor = System.Drawing.Color.WhiteSmoke
        Me.SwCheckBox_8.Location = New System.Drawing.Point(350, 162)
        Me.SwCheckBox_8.Name = "SwCheckBox_8"
        Me.SwCheckBox_8.Size = New System.Drawing.Size(325, 40)
        Me.SwCheckBox_8.TabIndex = 213
        Me.SwCheckBox_8.UseVisualStyleBackColor = False
        Me.SwCheckBox_8.Visible = False
        Me.SwCheckBox_8.ZCheckedColor = Melralin.Solutions.swWindowControls.swCheckBox.enumCheckedValueColor.Green
        Me.SwCheckBox_8.ZColumnName = ""
        Me.SwCheckBox_8.ZControlId = 190
        Me.SwCheckBox_8.ZDatabaseValue = Nothing
        Me.SwCheckBox_8.ZIsKey = False
        Me.SwCheckBox_8.ZSaveValue = Nothing
        Me.SwCheckBox_8.ZTableName = Nothing
        '
        'SwCheckBox_5
        '
        Me.SwCheckBox_5.Appearance = System.Windows.Forms.Appearance.Button
        Me.SwCheckBox_5.BackColor = System.Drawing.Color.WhiteSmoke
        Me.SwCheckBox_5.Location = New System.Drawing.Point(350, 108)
        Me.SwCheckBox_5.Name = "SwCheckBox_5"
        Me.SwCheckBox_5.Size = New System.Drawing.Size(325, 40)
        Me.SwCheckBox_5.TabIndex = 212
        Me.SwCheckBox_5.UseVisualStyleBackColor = False
        Me.SwCheckBox_5.Visible = False
        Me.SwCheckBox_5.ZCheckedColor = Melralin.Solutions.swWindowControls.swCheckBox.enumCheckedValueColor.Green
        Me.SwCheckBox_5.ZColumnName = ""
        Me.SwCheckBox_5.ZControlId = 190
        Me.SwCheckBox_5.ZDatabaseValue = Nothing
        Me.SwCheckBox_5.ZIsKey = False
        Me.SwCheckBox_5.ZSaveValue = Nothing
        Me.SwCheckBox_5.ZTableName = Nothing
        '
        'SwCheckBox_2
        '
        Me.SwCheckBox_2.Appearance = System.Windows.Forms.Appearance.Button
        Me.SwCheckBox_2.BackColor = System.Drawing.Color.WhiteSmoke
        Me.SwCheckBox_2.Location = New System.Drawing.Point(350, 54)
        Me.SwCheckBox_2.Name = "SwCheckBox_2"
        Me.SwCheckBox_2.Size = New System.Drawing.Size(325, 40)
        Me.SwCheckBox_2.TabIndex = 211
        Me.SwCheckBox_2.UseVisualStyleBackColor = False
        Me.SwCheckBox_2.Visible = False
        Me.SwCheckBox_2.ZCheckedColor = Melralin.Solutions.swWindowControls.swCheckBox.enumCheckedValueColor.Green
        Me.SwCheckBox_2.ZColumnName = ""
        Me.SwCheckBox_2.ZControlId = 190
        Me.SwCheckBox_2.ZDatabaseValue = Nothing
        Me.SwCheckBox_2.ZIsKey = False
        Me.SwCheckBox_2.ZSaveValue = Nothing
        Me.SwCheckBox_2.ZTableName = Nothing
        '
        'SwCheckBox_30
        '
        Me.SwCheckBox_30.Appearance = System.Windows.Forms.Appearance.Button
        Me.SwCheckBox_30.BackColor = System.Drawing.Color.WhiteSmoke
        Me.SwCheckBox_30.Location = New System.Drawing.Point(692, 540)
        Me.SwCheckBox_30.Name = "SwCheckBox_30"
        Me.SwCheckBox_30.Size = New System.Drawing.Size(325, 40)
        Me.SwCheckBox_30.TabIndex = 232
        Me.SwCheckBox_30.UseVisualStyleBackColor = False
        Me.SwCheckBox_30.Visible = False
        Me.SwCheckBox_30.ZCheckedColor = Melralin.Solutions.swWindowControls.swCheckBox.enumCheckedValueColor.Green
        Me.SwCheckBox_30.ZColumnName = ""
        Me.SwCheckBox_30.ZControlId = 190
        Me.SwCheckBox_30.ZDatabaseValue = Nothing
        Me.SwCheckBox_30.ZIsKey = False
        Me.SwCheckBox_30.ZSaveValue = Nothing
        Me.SwCheckBox_30.ZTableName = Nothing
        '
        'SwCheckBox_27
        '
        Me.SwCheckBox_27.Appearance = System.Windows.Forms.Appearance.Button
        Me.SwCheckBox_27.BackColor = System.Drawing.Color.WhiteSmoke
        Me.SwCheckBox_27.Location = New System.Drawing.Point(692, 486)
        Me.SwCheckBox_27.Name = "SwCheckBox_27"
        Me.SwCheckBox_27.Size = New System.Drawing.Size(325, 40)
        Me.SwCheckBox_27.TabIndex = 231
        Me.SwCheckBox_27.UseVisualStyleBackColor = False
        Me.SwCheckBox_27.Visible = False
        Me.SwCheckBox_27.ZCheckedColor = Melralin.Solutions.swWindowControls.swCheckBox.enumCheckedValueColor.Green
        Me.SwCheckBox_27.ZColumnName = ""
        Me.SwCheckBox_27.ZControlId = 190
        Me.SwCheckBox_27.ZDatabaseValue = Nothing
        Me.SwCheckBox_27.ZIsKey = False
        Me.SwCheckBox_27.ZSaveValue = Nothing
        Me.SwCheckBox_27.ZTableName = Nothing
        '
        'SwCheckBox_24
        '
        Me.SwCheckBox_24.Appearance = System.Windows.Forms.Appearance.Button
        Me.SwCheckBox_24.BackColor = System.Drawing.Color.WhiteSmoke
        Me.SwCheckBox_24.Location = New System.Drawing.Point(692, 432)
        Me.SwCheckBox_24.Name = "SwCheckBox_24"
        Me.SwCheckBox_24.Size = New System.Drawing.Size(325, 40)
        Me.SwCheckBox_24.TabIndex = 230
        Me.SwCheckBox_24.UseVisualStyleBackColor = False
        Me.SwCheckBox_24.Visible = False
        Me.SwCheckBox_24.ZCheckedColor = Melralin.Solutions.swWindowControls.swCheckBox.enumCheckedValueColor.Green
        Me.SwCheckBox_24.ZColumnName = ""
        Me.SwCheckBox_24.ZControlId = 190
        Me.SwCheckBox_24.ZDatabaseValue = Nothing
        Me.SwCheckBox_24.ZIsKey = False
        Me.SwCheckBox_24.ZSaveValue = Nothing
        Me.SwCheckBox_24.ZTableName = Nothing
        '
        'SwCheckBox_21
        '
        Me.SwCheckBox_21.Appearance = System.Windows.Forms.Appearance.Button
        Me.SwCheckBox_21.BackColor = System.Drawing.Color.WhiteSmoke
        Me.SwCheckBox_21.Location = New System.Drawing.Point(692, 378)
        Me.SwCheckBox_21.Name = "SwCheckBox_21"
        Me.SwCheckBox_21.Size = New System.Drawing.Size(325, 40)
        Me.SwCheckBox_21.TabIndex = 229
        Me.SwCheckBox_21.UseVisualStyleBackColor = False
        Me.SwCheckBox_21.Visible = False
        Me.SwCheckBox_21.ZCheckedColor = Melralin.Solutions.swWindowControls.swCheckBox.enumCheckedValueColor.Green
        Me.SwCheckBox_21.ZColumnName = ""
        Me.SwCheckBox_21.ZControlId = 190
        Me.SwCheckBox_21.ZDatabaseValue = Nothing
        Me.SwCheckBox_21.ZIsKey = False
        Me.SwCheckBox_21.ZSaveValue = Nothing
        Me.SwCheckBox_21.ZTableName = Nothing
        '
        'SwCheckBox_18
        '
        Me.SwCheckBox_18.Appearance = System.Windows.Forms.Appearance.Button
        Me.SwCheckBox_18.BackColor = System.Drawing.Color.WhiteSmoke
        Me.SwCheckBox_18.Location = New System.Drawing.Point(692, 324)
        Me.SwCheckBox_18.Name = "SwCheckBox_18"
        Me.SwCheckBox_18.Size = New System.Drawing.Size(325, 40)
        Me.SwCheckBox_18.TabIndex = 228
        Me.SwCheckBox_18.UseVisualStyleBackColor = False
        Me.SwCheckBox_18.Visible = False
        Me.SwCheckBox_18.ZCheckedColor = Melralin.Solutions.swWindowControls.swCheckBox.enumCheckedValueColor.Green
        Me.SwCheckBox_18.ZColumnName = ""
        Me.SwCheckBox_18.ZControlId = 190
        Me.SwCheckBox_18.ZDatabaseValue = Nothing
        Me.SwCheckBox_18.ZIsKey = False
        Me.SwCheckBox_18.ZSaveValue = Nothing
        Me.SwCheckBox_18.ZTableName = Nothing
        '
        'SwCheckBox_15
        '
        Me.SwCheckBox_15.Appearance = System.Windows.Forms.Appearance.Button
        Me.SwCheckBox_15.BackColor = System.Drawing.Color.WhiteSmoke
        Me.SwCheckBox_15.Location = New System.Drawing.Point(692, 270)
        Me.SwCheckBox_15.Name = "SwCheckBox_15"
        Me.SwCheckBox_15.Size = New System.Drawing.Size(325, 40)
        Me.SwCheckBox_15.TabIndex = 227
        Me.SwCheckBox_15.UseVisualStyleBackColor = False
        Me.SwCheckBox_15.Visible = False
        Me.SwCheckBox_15.ZCheckedColor = Melralin.Solutions.swWindowControls.swCheckBox.enumCheckedValueColor.Green
        Me.SwCheckBox_15.ZColumnName = ""
        Me.SwCheckBox_15.ZControlId = 190
        Me.SwCheckBox_15.ZDatabaseValue = Nothing
        Me.SwCheckBox_15.ZIsKey = False
        Me.SwCheckBox_15.ZSaveValue = Nothing
        Me.SwCheckBox_15.ZTableName = Nothing
        '
        'SwCheckBox_12
        '
        Me.SwCheckBox_12.Appearance = System.Windows.Forms.Appearance.Button
        Me.SwCheckBox_12.BackColor = System.Drawing.Color.WhiteSmoke
        Me.SwCheckBox_12.Location = New System.Drawing.Point(692, 216)
        Me.SwCheckBox_12.Name = "SwCheckBox_12"
        Me.SwCheckBox_12.Size = New System.Drawing.Size(325, 40)
        Me.SwCheckBox_12.TabIndex = 226
        Me.SwCheckBox_12.UseVisualStyleBackColor = False
        Me.SwCheckBox_12.Visible = False
        Me.SwCheckBox_12.ZCheckedColor = Melralin.Solutions.swWindowControls.swCheckBox.enumCheckedValueColor.Green
        Me.SwCheckBox_12.ZColumnName = ""
        Me.SwCheckBox_12.ZControlId = 190
        Me.SwCheckBox_12.ZDatabaseValue = Nothing
        Me.SwCheckBox_12.ZIsKey = False
        Me.SwCheckBox_12.ZSaveValue = Nothing
        Me.SwCheckBox_12.ZTableName = Nothing
        '
        'SwCheckBox_9
        '
        Me.SwCheckBox_9.Appearance = System.Windows.Forms.Appearance.Button
        Me.SwCheckBox_9.BackColor = System.Drawing.Color.WhiteSmoke
        Me.SwCheckBox_9.Location = New System.Drawing.Point(692, 162)
        Me.SwCheckBox_9.Name = "SwCheckBox_9"
        Me.SwCheckBox_9.Size = New System.Drawing.Size(325, 40)
        Me.SwCheckBox_9.TabIndex = 225
        Me.SwCheckBox_9.UseVisualStyleBackColor = False
        Me.SwCheckBox_9.Visible = False
        Me.SwCheckBox_9.ZCheckedColor = Melralin.Solutions.swWindowControls.swCheckBox.enumCheckedValueColor.Green
        Me.SwCheckBox_9.ZColumnName = ""
        Me.SwCheckBox_9.ZControlId = 190
        Me.SwCheckBox_9.ZDatabaseValue = Nothing
        Me.SwCheckBox_9.ZIsKey = False
        Me.SwCheckBox_9.ZSaveValue = Nothing
        Me.SwCheckBox_9.ZTableName = Nothing
        '
        'SwCheckBox_6
        '
        Me.SwCheckBox_6.Appearance = System.Windows.Forms.Appearance.Button
        Me.SwCheckBox_6.BackColor = System.Drawing.Color.WhiteSmoke
        Me.SwCheckBox_6.Location = New System.Drawing.Point(692, 108)
        Me.SwCheckBox_6.Name = "SwCheckBox_6"
        Me.SwCheckBox_6.Size = New System.Drawing.Size(325, 40)
        Me.SwCheckBox_6.TabIndex = 224
        Me.SwCheckBox_6.UseVisualStyleBackColor = False
        Me.SwCheckBox_6.Visible = False
        Me.SwCheckBox_6.ZCheckedColor = Melralin.Solutions.swWindowControls.swCheckBox.enumCheckedValueColor.Green
        Me.SwCheckBox_6.ZColumnName = ""
        Me.SwCheckBox_6.ZControlId = 190
        Me.SwCheckBox_6.ZDatabaseValue = Nothing
        Me.SwCheckBox_6.ZIsKey = False
        Me.SwCheckBox_6.ZSaveValue = Nothing
        Me.SwCheckBox_6.ZTableName = Nothing
        '
        'SwCheckBox_3
        '
        Me.SwCheckBox_3.Appearance = System.Windows.Forms.Appearance.Button
        Me.SwCheckBox_3.BackColor = System.Drawing.Color.WhiteSmoke
        Me.SwCheckBox_3.Location = New System.Drawing.Point(692, 54)
        Me.SwCheckBox_3.Name = "SwCheckBox_3"
        Me.SwCheckBox_3.Size = New System.Drawing.Size(325, 40)
        Me.SwCheckBox_3.TabIndex = 223
        Me.SwCheckBox_3.UseVisualStyleBackColor = False
        Me.SwCheckBox_3.Visible = False
        Me.SwCheckBox_3.ZCheckedColor = Melralin.Solutions.swWindowControls.swCheckBox.enumCheckedValueColor.Green
        Me.SwCheckBox_3.ZColumnName = ""
        Me.SwCheckBox_3.ZControlId = 190
        Me.SwCheckBox_3.ZDatabaseValue = Nothing
        Me.SwCheckBox_3.ZIsKey = False
        Me.SwCheckBox_3.ZSaveValue = Nothing
        Me.SwCheckBox_3.ZTableName = Nothing
        '
        'lblInstructions
        '
        Me.lblInstructions.BackColor = System.Drawing.Color.Transparent
        Me.lblInstructions.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInstructions.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.lblInstructions.Location = New System.Drawing.Point(2, 6)
        Me.lblInstructions.Name = "lblInstructions"
        Me.lblInstructions.Size = New System.Drawing.Size(1020, 41)
        Me.lblInstructions.TabIndex = 233
        Me.lblInstructions.Text = "Medications"
        Me.lblInstructions.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblInstructions.ZControlId = 0
        '
        'KioskMedication
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(1024, 610)
        Me.Controls.Add(Me.lblInstructions)
        Me.Controls.Add(Me.SwCheckBox_30)
        Me.Controls.Add(Me.SwCheckBox_27)
        Me.Controls.Add(Me.SwCheckBox_24)
        Me.Controls.Add(Me.SwCheckBox_21)
        Me.Controls.Add(Me.SwCheckBox_18)
        Me.Controls.Add(Me.SwCheckBox_15)
        Me.Controls.Add(Me.SwCheckBox_12)
        Me.Controls.Add(Me.SwCheckBox_9)
        Me.Controls.Add(Me.SwCheckBox_6)
        Me.Controls.Add(Me.SwCheckBox_3)
        Me.Controls.Add(Me.SwCheckBox_29)
        Me.Controls.Add(Me.SwCheckBox_26)
        Me.Controls.Add(Me.SwCheckBox_23)
        Me.Controls.Add(Me.SwCheckBox_20)
        Me.Controls.Add(Me.SwCheckBox_17)
        Me.Controls.Add(Me.SwCheckBox_14)
        Me.Controls.Add(Me.SwCheckBox_11)
        Me.Controls.Add(Me.SwCheckBox_8)
        Me.Controls.Add(Me.SwCheckBox_5)
        Me.Controls.Add(Me.SwCheckBox_2)
        Me.Controls.Add(Me.SwCheckBox_28)
        Me.Controls.Add(Me.SwCheckBox_25)
        Me.Controls.Add(Me.SwCheckBox_22)
        Me.Controls.Add(Me.SwCheckBox_19)
        Me.Controls.Add(Me.SwCheckBox_16)
        Me.Controls.Add(Me.SwCheckBox_13)
        Me.Controls.Add(Me.SwCheckBox_10)
        Me.Controls.Add(Me.SwCheckBox_7)
        Me.Controls.Add(Me.SwCheckBox_4)
        Me.Controls.Add(Me.SwCheckBox_1)
        Me.Name = "KioskMedication"
        Me.Text = "KioskMedication"
        Me.ZScreenId = 1004
        Me.Controls.SetChildIndex(Me.SwCheckBox_1, 0)
        Me.Controls.SetChildIndex(Me.SwCheckBox_4, 0)
        Me.Controls.SetChildIndex(Me.SwCheckBox_7, 0)
        Me.Controls.SetChildIndex(Me.SwCheckBox_10, 0)
        Me.Controls.SetChildIndex(Me.SwCheckBox_13, 0)
        Me.Controls.SetChildIndex(Me.SwCheckBox_16, 0)
        Me.Controls.SetChildIndex(Me.SwCheckBox_19, 0)
        Me.Controls.SetChildIndex(Me.SwCheckBox_22, 0)
        Me.Controls.SetChildIndex(Me.SwCheckBox_25, 0)
        Me.Controls.SetChildIndex(Me.SwCheckBox_28, 0)
        Me.Controls.SetChildIndex(Me.SwCheckBox_2, 0)
        Me.Controls.SetChildIndex(Me.SwCheckBox_5, 0)
        Me.Controls.SetChildIndex(Me.SwCheckBox_8, 0)
        Me.Controls.SetChildIndex(Me.SwCheckBox_11, 0)
        Me.Controls.SetChildIndex(Me.SwCheckBox_14, 0)
        Me.Controls.SetChildIndex(Me.SwCheckBox_17, 0)
        Me.Controls.SetChildIndex(Me.SwCheckBox_20, 0)
        Me.Controls.SetChildIndex(Me.SwCheckBox_23, 0)
        Me.Controls.SetChildIndex(Me.SwCheckBox_26, 0)
        Me.Controls.SetChildIndex(Me.SwCheckBox_29, 0)
        Me.Controls.SetChildIndex(Me.SwCheckBox_3, 0)
        Me.Controls.SetChildIndex(Me.SwCheckBox_6, 0)
        Me.Controls.SetChildIndex(Me.SwCheckBox_9, 0)
        Me.Controls.SetChildIndex(Me.SwCheckBox_12, 0)
        Me.Controls.SetChildIndex(Me.SwCheckBox_15, 0)
        Me.Controls.SetChildIndex(Me.SwCheckBox_18, 0)
        Me.Controls.SetChildIndex(Me.SwCheckBox_21, 0)
        Me.Controls.SetChildIndex(Me.SwCheckBox_24, 0)
        Me.Controls.SetChildIndex(Me.SwCheckBox_27, 0)
        Me.Controls.SetChildIndex(Me.SwCheckBox_30, 0)
        Me.Controls.SetChildIndex(Me.lblInstructions, 0)
        CType(Me.myDataset, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents SwCheckBox_1 As Melralin.Solutions.swWindowControls.swCheckBox
    Friend WithEvents SwCheckBox_4 As Melralin.Solutions.swWindowControls.swCheckBox
    Friend WithEvents SwCheckBox_10 As Melralin.Solutions.swWindowControls.swCheckBox
    Friend WithEvents SwCheckBox_7 As Melralin.Solutions.swWindowControls.swCheckBox
    Friend WithEvents SwCheckBox_22 As Melralin.Solutions.swWindowControls.swCheckBox
    Friend WithEvents SwCheckBox_19 As Melralin.Solutions.swWindowControls.swCheckBox
    Friend WithEvents SwCheckBox_16 As Melralin.Solutions.swWindowControls.swCheckBox
    Friend WithEvents SwCheckBox_13 As Melralin.Solutions.swWindowControls.swCheckBox
    Friend WithEvents SwCheckBox_28 As Melralin.Solutions.swWindowControls.swCheckBox
    Friend WithEvents SwCheckBox_25 As Melralin.Solutions.swWindowControls.swCheckBox
    Friend WithEvents SwCheckBox_29 As Melralin.Solutions.swWindowControls.swCheckBox
    Friend WithEvents SwCheckBox_26 As Melralin.Solutions.swWindowControls.swCheckBox
    Friend WithEvents SwCheckBox_23 As Melralin.Solutions.swWindowControls.swCheckBox
    Friend WithEvents SwCheckBox_20 As Melralin.Solutions.swWindowControls.swCheckBox
    Friend WithEvents SwCheckBox_17 As Melralin.Solutions.swWindowControls.swCheckBox
    Friend WithEvents SwCheckBox_14 As Melralin.Solutions.swWindowControls.swCheckBox
    Friend WithEvents SwCheckBox_11 As Melralin.Solutions.swWindowControls.swCheckBox
    Friend WithEvents SwCheckBox_8 As Melralin.Solutions.swWindowControls.swCheckBox
    Friend WithEvents SwCheckBox_5 As Melralin.Solutions.swWindowControls.swCheckBox
    Friend WithEvents SwCheckBox_2 As Melralin.Solutions.swWindowControls.swCheckBox
    Friend WithEvents SwCheckBox_30 As Melralin.Solutions.swWindowControls.swCheckBox
    Friend WithEvents SwCheckBox_27 As Melralin.Solutions.swWindowControls.swCheckBox
    Friend WithEvents SwCheckBox_24 As Melralin.Solutions.swWindowControls.swCheckBox
    Friend WithEvents SwCheckBox_21 As Melralin.Solutions.swWindowControls.swCheckBox
    Friend WithEvents SwCheckBox_18 As Melralin.Solutions.swWindowControls.swCheckBox
    Friend WithEvents SwCheckBox_15 As Melralin.Solutions.swWindowControls.swCheckBox
    Friend WithEvents SwCheckBox_12 As Melralin.Solutions.swWindowControls.swCheckBox
    Friend WithEvents SwCheckBox_9 As Melralin.Solutions.swWindowControls.swCheckBox
    Friend WithEvents SwCheckBox_6 As Melralin.Solutions.swWindowControls.swCheckBox
    Friend WithEvents SwCheckBox_3 As Melralin.Solutions.swWindowControls.swCheckBox
    Friend WithEvents lblInstructions As Melralin.Solutions.swWindowControls.swLabel
End Class
End Namespace
