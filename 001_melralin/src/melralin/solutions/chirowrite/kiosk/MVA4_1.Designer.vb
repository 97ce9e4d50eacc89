Namespace melralin.solutions.chirowrite.kiosk
Partial Public Class MVA4_1
    Inherits Melralin.Solutions.swfrmWfStandard.swfrmWfStandard

#Region "Windows Form Designer generated code "

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

#End Region

    Friend WithEvents cbBIRightHand As melralin.solutions.swWindowControls.swCheckBox
    Friend WithEvents cbBILeftHand As melralin.solutions.swWindowControls.swCheckBox
    Friend WithEvents cbBIMidTorso As melralin.solutions.swWindowControls.swCheckBox
    Friend WithEvents cbBIRightFoot As melralin.solutions.swWindowControls.swCheckBox
    Friend WithEvents cbBILeftFoot As melralin.solutions.swWindowControls.swCheckBox
    Friend WithEvents cbBIRightElbow As melralin.solutions.swWindowControls.swCheckBox
    Friend WithEvents cbBILeftElbow As melralin.solutions.swWindowControls.swCheckBox
    Friend WithEvents cbBILeftShoulder As melralin.solutions.swWindowControls.swCheckBox
    Friend WithEvents cbBIRightShoulder As melralin.solutions.swWindowControls.swCheckBox
    Friend WithEvents cbBIRightArm As melralin.solutions.swWindowControls.swCheckBox
    Friend WithEvents cbBILeftArm As melralin.solutions.swWindowControls.swCheckBox
    Friend WithEvents cbBIUpperFrontTorso As melralin.solutions.swWindowControls.swCheckBox
    Friend WithEvents cbBILowerFrontTorso As melralin.solutions.swWindowControls.swCheckBox
    Friend WithEvents cbBIUpperBack As melralin.solutions.swWindowControls.swCheckBox
    Friend WithEvents cbBILowerBack As melralin.solutions.swWindowControls.swCheckBox
    Friend WithEvents cbBIMidBack As melralin.solutions.swWindowControls.swCheckBox
    Friend WithEvents cbBILeftLeg As melralin.solutions.swWindowControls.swCheckBox
    Friend WithEvents cbBIRightLeg As melralin.solutions.swWindowControls.swCheckBox
    Friend WithEvents cbBILeftknee As melralin.solutions.swWindowControls.swCheckBox
    Friend WithEvents cbBIRightKnee As melralin.solutions.swWindowControls.swCheckBox
    Friend WithEvents cbaBIHead As melralin.solutions.swWindowControls.swCheckBox
    Friend WithEvents SwLabel30 As melralin.solutions.swWindowControls.swLabel

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.cbBIRightHand = New melralin.solutions.swWindowControls.swCheckBox
        Me.cbBILeftHand = New melralin.solutions.swWindowControls.swCheckBox
        Me.cbBIMidTorso = New melralin.solutions.swWindowControls.swCheckBox
        Me.cbBIRightFoot = New melralin.solutions.swWindowControls.swCheckBox
        Me.cbBILeftFoot = New melralin.solutions.swWindowControls.swCheckBox
        Me.cbBIRightElbow = New melralin.solutions.swWindowControls.swCheckBox
        Me.cbBILeftElbow = New melralin.solutions.swWindowControls.swCheckBox
        Me.cbBILeftShoulder = New melralin.solutions.swWindowControls.swCheckBox
        Me.cbBIRightShoulder = New melralin.solutions.swWindowControls.swCheckBox
        Me.cbBIRightArm = New melralin.solutions.swWindowControls.swCheckBox
        Me.cbBILeftArm = New melralin.solutions.swWindowControls.swCheckBox
        Me.cbBIUpperFrontTorso = New melralin.solutions.swWindowControls.swCheckBox
        Me.cbBILowerFrontTorso = New melralin.solutions.swWindowControls.swCheckBox
        Me.cbBIUpperBack = New melralin.solutions.swWindowControls.swCheckBox
        Me.cbBILowerBack = New melralin.solutions.swWindowControls.swCheckBox
        Me.cbBIMidBack = New melralin.solutions.swWindowControls.swCheckBox
        Me.cbBILeftLeg = New melralin.solutions.swWindowControls.swCheckBox
        Me.cbBIRightLeg = New melralin.solutions.swWindowControls.swCheckBox
        Me.cbBILeftknee = New melralin.solutions.swWindowControls.swCheckBox
        Me.cbBIRightKnee = New melralin.solutions.swWindowControls.swCheckBox
        Me.cbaBIHead = New melralin.solutions.swWindowControls.swCheckBox
        Me.SwLabel30 = New melralin.solutions.swWindowControls.swLabel
        CType(Me.myDataset, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cbBIRightHand
        '
        Me.cbBIRightHand.Appearance = System.Windows.Forms.Appearance.Button
        Me.cbBIRightHand.BackColor = System.Drawing.Color.WhiteSmoke
        Me.cbBIRightHand.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbBIRightHand.Location = New System.Drawing.Point(192, 320)
        Me.cbBIRightHand.Name = "cbBIRightHand"
        Me.cbBIRightHand.Size = New System.Drawing.Size(112, 40)
        Me.cbBIRightHand.TabIndex = 77
        Me.cbBIRightHand.Text = "Right Hand"
        Me.cbBIRightHand.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.cbBIRightHand.ZCheckedColor = 0
        Me.cbBIRightHand.ZColumnName = "mv_bi_rhand"
        Me.cbBIRightHand.ZControlId = 0
        Me.cbBIRightHand.ZDatabaseValue = Nothing
        Me.cbBIRightHand.ZIsKey = False
        Me.cbBIRightHand.ZSaveValue = Nothing
        Me.cbBIRightHand.ZTableName = Nothing
        '
        'cbBILeftHand
        '
        Me.cbBILeftHand.Appearance = System.Windows.Forms.Appearance.Button
        Me.cbBILeftHand.BackColor = System.Drawing.Color.WhiteSmoke
        Me.cbBILeftHand.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbBILeftHand.Location = New System.Drawing.Point(32, 320)
        Me.cbBILeftHand.Name = "cbBILeftHand"
        Me.cbBILeftHand.Size = New System.Drawing.Size(112, 40)
        Me.cbBILeftHand.TabIndex = 76
        Me.cbBILeftHand.Text = "Left Hand"
        Me.cbBILeftHand.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.cbBILeftHand.ZCheckedColor = 0
        Me.cbBILeftHand.ZColumnName = "mv_bi_lhand"
        Me.cbBILeftHand.ZControlId = 0
        Me.cbBILeftHand.ZDatabaseValue = Nothing
        Me.cbBILeftHand.ZIsKey = False
        Me.cbBILeftHand.ZSaveValue = Nothing
        Me.cbBILeftHand.ZTableName = Nothing
        '
        'cbBIMidTorso
        '
        Me.cbBIMidTorso.Appearance = System.Windows.Forms.Appearance.Button
        Me.cbBIMidTorso.BackColor = System.Drawing.Color.WhiteSmoke
        Me.cbBIMidTorso.Location = New System.Drawing.Point(408, 368)
        Me.cbBIMidTorso.Name = "cbBIMidTorso"
        Me.cbBIMidTorso.Size = New System.Drawing.Size(112, 40)
        Me.cbBIMidTorso.TabIndex = 79
        Me.cbBIMidTorso.Text = "Mid-Torso"
        Me.cbBIMidTorso.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.cbBIMidTorso.ZCheckedColor = 0
        Me.cbBIMidTorso.ZColumnName = "mv_bi_mid_torso"
        Me.cbBIMidTorso.ZControlId = 0
        Me.cbBIMidTorso.ZDatabaseValue = Nothing
        Me.cbBIMidTorso.ZIsKey = False
        Me.cbBIMidTorso.ZSaveValue = Nothing
        Me.cbBIMidTorso.ZTableName = Nothing
        '
        'cbBIRightFoot
        '
        Me.cbBIRightFoot.Appearance = System.Windows.Forms.Appearance.Button
        Me.cbBIRightFoot.BackColor = System.Drawing.Color.WhiteSmoke
        Me.cbBIRightFoot.Location = New System.Drawing.Point(192, 464)
        Me.cbBIRightFoot.Name = "cbBIRightFoot"
        Me.cbBIRightFoot.Size = New System.Drawing.Size(112, 40)
        Me.cbBIRightFoot.TabIndex = 86
        Me.cbBIRightFoot.Text = "Right Foot"
        Me.cbBIRightFoot.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.cbBIRightFoot.ZCheckedColor = 0
        Me.cbBIRightFoot.ZColumnName = "mv_bi_rfoot"
        Me.cbBIRightFoot.ZControlId = 0
        Me.cbBIRightFoot.ZDatabaseValue = Nothing
        Me.cbBIRightFoot.ZIsKey = False
        Me.cbBIRightFoot.ZSaveValue = Nothing
        Me.cbBIRightFoot.ZTableName = Nothing
        '
        'cbBILeftFoot
        '
        Me.cbBILeftFoot.Appearance = System.Windows.Forms.Appearance.Button
        Me.cbBILeftFoot.BackColor = System.Drawing.Color.WhiteSmoke
        Me.cbBILeftFoot.Location = New System.Drawing.Point(32, 464)
        Me.cbBILeftFoot.Name = "cbBILeftFoot"
        Me.cbBILeftFoot.Size = New System.Drawing.Size(112, 40)
        Me.cbBILeftFoot.TabIndex = 89
        Me.cbBILeftFoot.Text = "Left Foot"
        Me.cbBILeftFoot.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.cbBILeftFoot.ZCheckedColor = 0
        Me.cbBILeftFoot.ZColumnName = "mv_bi_lfoot"
        Me.cbBILeftFoot.ZControlId = 0
        Me.cbBILeftFoot.ZDatabaseValue = Nothing
        Me.cbBILeftFoot.ZIsKey = False
        Me.cbBILeftFoot.ZSaveValue = Nothing
        Me.cbBILeftFoot.ZTableName = Nothing
        '
        'cbBIRightElbow
        '
        Me.cbBIRightElbow.Appearance = System.Windows.Forms.Appearance.Button
        Me.cbBIRightElbow.BackColor = System.Drawing.Color.WhiteSmoke
        Me.cbBIRightElbow.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbBIRightElbow.Location = New System.Drawing.Point(192, 272)
        Me.cbBIRightElbow.Name = "cbBIRightElbow"
        Me.cbBIRightElbow.Size = New System.Drawing.Size(112, 40)
        Me.cbBIRightElbow.TabIndex = 75
        Me.cbBIRightElbow.Text = "Right Elbow"
        Me.cbBIRightElbow.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.cbBIRightElbow.ZCheckedColor = 0
        Me.cbBIRightElbow.ZColumnName = "mv_bi_relbow"
        Me.cbBIRightElbow.ZControlId = 0
        Me.cbBIRightElbow.ZDatabaseValue = Nothing
        Me.cbBIRightElbow.ZIsKey = False
        Me.cbBIRightElbow.ZSaveValue = Nothing
        Me.cbBIRightElbow.ZTableName = Nothing
        '
        'cbBILeftElbow
        '
        Me.cbBILeftElbow.Appearance = System.Windows.Forms.Appearance.Button
        Me.cbBILeftElbow.BackColor = System.Drawing.Color.WhiteSmoke
        Me.cbBILeftElbow.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbBILeftElbow.Location = New System.Drawing.Point(32, 272)
        Me.cbBILeftElbow.Name = "cbBILeftElbow"
        Me.cbBILeftElbow.Size = New System.Drawing.Size(112, 40)
        Me.cbBILeftElbow.TabIndex = 74
        Me.cbBILeftElbow.Text = "Left Elbow"
        Me.cbBILeftElbow.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.cbBILeftElbow.ZCheckedColor = 0
        Me.cbBILeftElbow.ZColumnName = "mv_bi_lelbow"
        Me.cbBILeftElbow.ZControlId = 0
        Me.cbBILeftElbow.ZDatabaseValue = Nothing
        Me.cbBILeftElbow.ZIsKey = False
        Me.cbBILeftElbow.ZSaveValue = Nothing
        Me.cbBILeftElbow.ZTableName = Nothing
        '
        'cbBILeftShoulder
        '
        Me.cbBILeftShoulder.Appearance = System.Windows.Forms.Appearance.Button
        Me.cbBILeftShoulder.BackColor = System.Drawing.Color.WhiteSmoke
        Me.cbBILeftShoulder.Location = New System.Drawing.Point(32, 176)
        Me.cbBILeftShoulder.Name = "cbBILeftShoulder"
        Me.cbBILeftShoulder.Size = New System.Drawing.Size(112, 40)
        Me.cbBILeftShoulder.TabIndex = 70
        Me.cbBILeftShoulder.Text = "Left Shoulder"
        Me.cbBILeftShoulder.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.cbBILeftShoulder.ZCheckedColor = 0
        Me.cbBILeftShoulder.ZColumnName = "mv_bi_lshoulder"
        Me.cbBILeftShoulder.ZControlId = 0
        Me.cbBILeftShoulder.ZDatabaseValue = Nothing
        Me.cbBILeftShoulder.ZIsKey = False
        Me.cbBILeftShoulder.ZSaveValue = Nothing
        Me.cbBILeftShoulder.ZTableName = Nothing
        '
        'cbBIRightShoulder
        '
        Me.cbBIRightShoulder.Appearance = System.Windows.Forms.Appearance.Button
        Me.cbBIRightShoulder.BackColor = System.Drawing.Color.WhiteSmoke
        Me.cbBIRightShoulder.Location = New System.Drawing.Point(192, 176)
        Me.cbBIRightShoulder.Name = "cbBIRightShoulder"
        Me.cbBIRightShoulder.Size = New System.Drawing.Size(112, 40)
        Me.cbBIRightShoulder.TabIndex = 71
        Me.cbBIRightShoulder.Text = "Right Shoulder"
        Me.cbBIRightShoulder.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.cbBIRightShoulder.ZCheckedColor = 0
        Me.cbBIRightShoulder.ZColumnName = "mv_bi_rshoulder"
        Me.cbBIRightShoulder.ZControlId = 0
        Me.cbBIRightShoulder.ZDatabaseValue = Nothing
        Me.cbBIRightShoulder.ZIsKey = False
        Me.cbBIRightShoulder.ZSaveValue = Nothing
        Me.cbBIRightShoulder.ZTableName = Nothing
        '
        'cbBIRightArm
        '
        Me.cbBIRightArm.Appearance = System.Windows.Forms.Appearance.Button
        Me.cbBIRightArm.BackColor = System.Drawing.Color.WhiteSmoke
        Me.cbBIRightArm.Location = New System.Drawing.Point(192, 224)
        Me.cbBIRightArm.Name = "cbBIRightArm"
        Me.cbBIRightArm.Size = New System.Drawing.Size(112, 40)
        Me.cbBIRightArm.TabIndex = 73
        Me.cbBIRightArm.Text = "Right Arm"
        Me.cbBIRightArm.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.cbBIRightArm.ZCheckedColor = 0
        Me.cbBIRightArm.ZColumnName = "mv_bi_rarm"
        Me.cbBIRightArm.ZControlId = 0
        Me.cbBIRightArm.ZDatabaseValue = Nothing
        Me.cbBIRightArm.ZIsKey = False
        Me.cbBIRightArm.ZSaveValue = Nothing
        Me.cbBIRightArm.ZTableName = Nothing
        '
        'cbBILeftArm
        '
        Me.cbBILeftArm.Appearance = System.Windows.Forms.Appearance.Button
        Me.cbBILeftArm.BackColor = System.Drawing.Color.WhiteSmoke
        Me.cbBILeftArm.Location = New System.Drawing.Point(32, 224)
        Me.cbBILeftArm.Name = "cbBILeftArm"
        Me.cbBILeftArm.Size = New System.Drawing.Size(112, 40)
        Me.cbBILeftArm.TabIndex = 72
        Me.cbBILeftArm.Text = "Left Arm"
        Me.cbBILeftArm.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.cbBILeftArm.ZCheckedColor = 0
        Me.cbBILeftArm.ZColumnName = "mv_bi_larm"
        Me.cbBILeftArm.ZControlId = 0
        Me.cbBILeftArm.ZDatabaseValue = Nothing
        Me.cbBILeftArm.ZIsKey = False
        Me.cbBILeftArm.ZSaveValue = Nothing
        Me.cbBILeftArm.ZTableName = Nothing
        '
        'cbBIUpperFrontTorso
        '
        Me.cbBIUpperFrontTorso.Appearance = System.Windows.Forms.Appearance.Button
        Me.cbBIUpperFrontTorso.BackColor = System.Drawing.Color.WhiteSmoke
        Me.cbBIUpperFrontTorso.Location = New System.Drawing.Point(408, 320)
        Me.cbBIUpperFrontTorso.Name = "cbBIUpperFrontTorso"
        Me.cbBIUpperFrontTorso.Size = New System.Drawing.Size(112, 40)
        Me.cbBIUpperFrontTorso.TabIndex = 78
        Me.cbBIUpperFrontTorso.Text = "Upper Front Torso"
        Me.cbBIUpperFrontTorso.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.cbBIUpperFrontTorso.ZCheckedColor = 0
        Me.cbBIUpperFrontTorso.ZColumnName = "mv_bi_upperfront_torso"
        Me.cbBIUpperFrontTorso.ZControlId = 0
        Me.cbBIUpperFrontTorso.ZDatabaseValue = Nothing
        Me.cbBIUpperFrontTorso.ZIsKey = False
        Me.cbBIUpperFrontTorso.ZSaveValue = Nothing
        Me.cbBIUpperFrontTorso.ZTableName = Nothing
        '
        'cbBILowerFrontTorso
        '
        Me.cbBILowerFrontTorso.Appearance = System.Windows.Forms.Appearance.Button
        Me.cbBILowerFrontTorso.BackColor = System.Drawing.Color.WhiteSmoke
        Me.cbBILowerFrontTorso.Location = New System.Drawing.Point(408, 416)
        Me.cbBILowerFrontTorso.Name = "cbBILowerFrontTorso"
        Me.cbBILowerFrontTorso.Size = New System.Drawing.Size(112, 40)
        Me.cbBILowerFrontTorso.TabIndex = 80
        Me.cbBILowerFrontTorso.Text = "Lower Front Torso"
        Me.cbBILowerFrontTorso.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.cbBILowerFrontTorso.ZCheckedColor = 0
        Me.cbBILowerFrontTorso.ZColumnName = "mv_bi_lowerfront_torso"
        Me.cbBILowerFrontTorso.ZControlId = 0
        Me.cbBILowerFrontTorso.ZDatabaseValue = Nothing
        Me.cbBILowerFrontTorso.ZIsKey = False
        Me.cbBILowerFrontTorso.ZSaveValue = Nothing
        Me.cbBILowerFrontTorso.ZTableName = Nothing
        '
        'cbBIUpperBack
        '
        Me.cbBIUpperBack.Appearance = System.Windows.Forms.Appearance.Button
        Me.cbBIUpperBack.BackColor = System.Drawing.Color.WhiteSmoke
        Me.cbBIUpperBack.Location = New System.Drawing.Point(408, 176)
        Me.cbBIUpperBack.Name = "cbBIUpperBack"
        Me.cbBIUpperBack.Size = New System.Drawing.Size(112, 40)
        Me.cbBIUpperBack.TabIndex = 81
        Me.cbBIUpperBack.Text = "Upper Back"
        Me.cbBIUpperBack.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.cbBIUpperBack.ZCheckedColor = 0
        Me.cbBIUpperBack.ZColumnName = "mv_bi_upper_back"
        Me.cbBIUpperBack.ZControlId = 0
        Me.cbBIUpperBack.ZDatabaseValue = Nothing
        Me.cbBIUpperBack.ZIsKey = False
        Me.cbBIUpperBack.ZSaveValue = Nothing
        Me.cbBIUpperBack.ZTableName = Nothing
        '
        'cbBILowerBack
        '
        Me.cbBILowerBack.Appearance = System.Windows.Forms.Appearance.Button
        Me.cbBILowerBack.BackColor = System.Drawing.Color.WhiteSmoke
        Me.cbBILowerBack.Location = New System.Drawing.Point(408, 272)
        Me.cbBILowerBack.Name = "cbBILowerBack"
        Me.cbBILowerBack.Size = New System.Drawing.Size(112, 40)
        Me.cbBILowerBack.TabIndex = 83
        Me.cbBILowerBack.Text = "Lower Back"
        Me.cbBILowerBack.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.cbBILowerBack.ZCheckedColor = 0
        Me.cbBILowerBack.ZColumnName = "mv_bi_lower_back"
        Me.cbBILowerBack.ZControlId = 0
        Me.cbBILowerBack.ZDatabaseValue = Nothing
        Me.cbBILowerBack.ZIsKey = False
        Me.cbBILowerBack.ZSaveValue = Nothing
        Me.cbBILowerBack.ZTableName = Nothing
        '
        'cbBIMidBack
        '
        Me.cbBIMidBack.Appearance = System.Windows.Forms.Appearance.Button
        Me.cbBIMidBack.BackColor = System.Drawing.Color.WhiteSmoke
        Me.cbBIMidBack.Location = New System.Drawing.Point(408, 224)
        Me.cbBIMidBack.Name = "cbBIMidBack"
        Me.cbBIMidBack.Size = New System.Drawing.Size(112, 40)
        Me.cbBIMidBack.TabIndex = 82
        Me.cbBIMidBack.Text = "Mid-Back"
        Me.cbBIMidBack.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.cbBIMidBack.ZCheckedColor = 0
        Me.cbBIMidBack.ZColumnName = "mv_bi_mid_back"
        Me.cbBIMidBack.ZControlId = 0
        Me.cbBIMidBack.ZDatabaseValue = Nothing
        Me.cbBIMidBack.ZIsKey = False
        Me.cbBIMidBack.ZSaveValue = Nothing
        Me.cbBIMidBack.ZTableName = Nothing
        '
        'cbBILeftLeg
        '
        Me.cbBILeftLeg.Appearance = System.Windows.Forms.Appearance.Button
        Me.cbBILeftLeg.BackColor = System.Drawing.Color.WhiteSmoke
        Me.cbBILeftLeg.Location = New System.Drawing.Point(32, 368)
        Me.cbBILeftLeg.Name = "cbBILeftLeg"
        Me.cbBILeftLeg.Size = New System.Drawing.Size(112, 40)
        Me.cbBILeftLeg.TabIndex = 84
        Me.cbBILeftLeg.Text = "Left Leg"
        Me.cbBILeftLeg.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.cbBILeftLeg.ZCheckedColor = 0
        Me.cbBILeftLeg.ZColumnName = "mv_bi_lleg"
        Me.cbBILeftLeg.ZControlId = 0
        Me.cbBILeftLeg.ZDatabaseValue = Nothing
        Me.cbBILeftLeg.ZIsKey = False
        Me.cbBILeftLeg.ZSaveValue = Nothing
        Me.cbBILeftLeg.ZTableName = Nothing
        '
        'cbBIRightLeg
        '
        Me.cbBIRightLeg.Appearance = System.Windows.Forms.Appearance.Button
        Me.cbBIRightLeg.BackColor = System.Drawing.Color.WhiteSmoke
        Me.cbBIRightLeg.Location = New System.Drawing.Point(192, 368)
        Me.cbBIRightLeg.Name = "cbBIRightLeg"
        Me.cbBIRightLeg.Size = New System.Drawing.Size(112, 40)
        Me.cbBIRightLeg.TabIndex = 87
        Me.cbBIRightLeg.Text = "Right Leg"
        Me.cbBIRightLeg.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.cbBIRightLeg.ZCheckedColor = 0
        Me.cbBIRightLeg.ZColumnName = "mv_bi_rleg"
        Me.cbBIRightLeg.ZControlId = 0
        Me.cbBIRightLeg.ZDatabaseValue = Nothing
        Me.cbBIRightLeg.ZIsKey = False
        Me.cbBIRightLeg.ZSaveValue = Nothing
        Me.cbBIRightLeg.ZTableName = Nothing
        '
        'cbBILeftknee
        '
        Me.cbBILeftknee.Appearance = System.Windows.Forms.Appearance.Button
        Me.cbBILeftknee.BackColor = System.Drawing.Color.WhiteSmoke
        Me.cbBILeftknee.Location = New System.Drawing.Point(32, 416)
        Me.cbBILeftknee.Name = "cbBILeftknee"
        Me.cbBILeftknee.Size = New System.Drawing.Size(112, 40)
        Me.cbBILeftknee.TabIndex = 88
        Me.cbBILeftknee.Text = "Left Knee"
        Me.cbBILeftknee.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.cbBILeftknee.ZCheckedColor = 0
        Me.cbBILeftknee.ZColumnName = "mv_bi_lKnee"
        Me.cbBILeftknee.ZControlId = 0
        Me.cbBILeftknee.ZDatabaseValue = Nothing
        Me.cbBILeftknee.ZIsKey = False
        Me.cbBILeftknee.ZSaveValue = Nothing
        Me.cbBILeftknee.ZTableName = Nothing
        '
        'cbBIRightKnee
        '
        Me.cbBIRightKnee.Appearance = System.Windows.Forms.Appearance.Button
        Me.cbBIRightKnee.BackColor = System.Drawing.Color.WhiteSmoke
        Me.cbBIRightKnee.Location = New System.Drawing.Point(192, 416)
        Me.cbBIRightKnee.Name = "cbBIRightKnee"
        Me.cbBIRightKnee.Size = New System.Drawing.Size(112, 40)
        Me.cbBIRightKnee.TabIndex = 85
        Me.cbBIRightKnee.Text = "Right Knee"
        Me.cbBIRightKnee.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.cbBIRightKnee.ZCheckedColor = 0
        Me.cbBIRightKnee.ZColumnName = "mv_bi_rknee"
        Me.cbBIRightKnee.ZControlId = 0
        Me.cbBIRightKnee.ZDatabaseValue = Nothing
        Me.cbBIRightKnee.ZIsKey = False
        Me.cbBIRightKnee.ZSaveValue = Nothing
        Me.cbBIRightKnee.ZTableName = Nothing
        '
        'cbaBIHead
        '
        Me.cbaBIHead.Appearance = System.Windows.Forms.Appearance.Button
        Me.cbaBIHead.BackColor = System.Drawing.Color.WhiteSmoke
        Me.cbaBIHead.Location = New System.Drawing.Point(104, 128)
        Me.cbaBIHead.Name = "cbaBIHead"
        Me.cbaBIHead.Size = New System.Drawing.Size(112, 40)
        Me.cbaBIHead.TabIndex = 69
        Me.cbaBIHead.Text = "Head"
        Me.cbaBIHead.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.cbaBIHead.ZCheckedColor = 0
        Me.cbaBIHead.ZColumnName = "mv_bi_head"
        Me.cbaBIHead.ZControlId = 0
        Me.cbaBIHead.ZDatabaseValue = Nothing
        Me.cbaBIHead.ZIsKey = False
        Me.cbaBIHead.ZSaveValue = Nothing
        Me.cbaBIHead.ZTableName = Nothing
        '
        'SwLabel30
        '
        Me.SwLabel30.BackColor = System.Drawing.Color.Transparent
        Me.SwLabel30.Location = New System.Drawing.Point(16, 88)
        Me.SwLabel30.Name = "SwLabel30"
        Me.SwLabel30.Size = New System.Drawing.Size(432, 23)
        Me.SwLabel30.TabIndex = 68
        Me.SwLabel30.Text = "Did any parts of your body get impacted during the accident?:"
        Me.SwLabel30.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'MVA4_1
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(7, 17)
        Me.ClientSize = New System.Drawing.Size(800, 600)
        Me.Controls.Add(Me.cbBIRightHand)
        Me.Controls.Add(Me.cbBILeftHand)
        Me.Controls.Add(Me.cbBIMidTorso)
        Me.Controls.Add(Me.cbBIRightFoot)
        Me.Controls.Add(Me.cbBILeftFoot)
        Me.Controls.Add(Me.cbBIRightElbow)
        Me.Controls.Add(Me.cbBILeftElbow)
        Me.Controls.Add(Me.cbBILeftShoulder)
        Me.Controls.Add(Me.cbBIRightShoulder)
        Me.Controls.Add(Me.cbBIRightArm)
        Me.Controls.Add(Me.cbBILeftArm)
        Me.Controls.Add(Me.cbBIUpperFrontTorso)
        Me.Controls.Add(Me.cbBILowerFrontTorso)
        Me.Controls.Add(Me.cbBIUpperBack)
        Me.Controls.Add(Me.cbBILowerBack)
        Me.Controls.Add(Me.cbBIMidBack)
        Me.Controls.Add(Me.cbBILeftLeg)
        Me.Controls.Add(Me.cbBIRightLeg)
        Me.Controls.Add(Me.cbBILeftknee)
        Me.Controls.Add(Me.cbBIRightKnee)
        Me.Controls.Add(Me.cbaBIHead)
        Me.Controls.Add(Me.SwLabel30)
        Me.Name = "MVA4_1"
        Me.Text = "MVA4"
        Me.ZTableName = "k_accident"
        Me.Controls.SetChildIndex(Me.SwLabel30, 0)
        Me.Controls.SetChildIndex(Me.cbaBIHead, 0)
        Me.Controls.SetChildIndex(Me.cbBIRightKnee, 0)
        Me.Controls.SetChildIndex(Me.cbBILeftknee, 0)
        Me.Controls.SetChildIndex(Me.cbBIRightLeg, 0)
        Me.Controls.SetChildIndex(Me.cbBILeftLeg, 0)
        Me.Controls.SetChildIndex(Me.cbBIMidBack, 0)
        Me.Controls.SetChildIndex(Me.cbBILowerBack, 0)
        Me.Controls.SetChildIndex(Me.cbBIUpperBack, 0)
        Me.Controls.SetChildIndex(Me.cbBILowerFrontTorso, 0)
        Me.Controls.SetChildIndex(Me.cbBIUpperFrontTorso, 0)
        Me.Controls.SetChildIndex(Me.cbBILeftArm, 0)
        Me.Controls.SetChildIndex(Me.cbBIRightArm, 0)
        Me.Controls.SetChildIndex(Me.cbBIRightShoulder, 0)
        Me.Controls.SetChildIndex(Me.cbBILeftShoulder, 0)
        Me.Controls.SetChildIndex(Me.cbBILeftElbow, 0)
        Me.Controls.SetChildIndex(Me.cbBIRightElbow, 0)
        Me.Controls.SetChildIndex(Me.cbBILeftFoot, 0)
        Me.Controls.SetChildIndex(Me.cbBIRightFoot, 0)
        Me.Controls.SetChildIndex(Me.cbBIMidTorso, 0)
        Me.Controls.SetChildIndex(Me.cbBILeftHand, 0)
        Me.Controls.SetChildIndex(Me.cbBIRightHand, 0)
        CType(Me.myDataset, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
