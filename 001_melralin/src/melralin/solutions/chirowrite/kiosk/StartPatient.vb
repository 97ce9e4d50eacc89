Imports melralin.solutions.globals

Namespace melralin.solutions.chirowrite.kiosk
Partial Public Class StartPatient

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call

        fields = Split(swglobals.gTempString1, chrDelimeter)

        ' gTempString1 holds ";"-separated fields: status, welcome text, then for "New" a capture
        ' flag and MVA instructions; fewer fields throw here.
        If fields(0) = "New" Then
            Me.lblWelcomeBody.Text = fields(1)
            Me.lblWelcomeEnd.Visible = False

            If fields(2) = "True" Then
                bCaptureMVA = True
            End If
            MVAInstructions = fields(3)

        Else
            ' Returning patients get no options panel, so the body label moves down 60 pixels.
            Me.lblWelcomeBody.Location = New Point(Me.lblWelcomeBody.Location.X, Me.lblWelcomeBody.Location.Y + 60)
            Me.lblWelcomeBody.Text = fields(1)
            Me.pnlNewOptions.Visible = False
        End If

        ColorCheckedControls = True
        ' This overrides the designer's ZCheckedColor of 0.
        Me.rbAccident.ZCheckedColor = 2
        Me.rbAccident.binitialized = True
        Me.rbMVA.ZCheckedColor = 2
        Me.rbMVA.binitialized = True
        Me.rbNotAccident.ZCheckedColor = 2
        Me.rbNotAccident.binitialized = True
        Me.rbWorkComp.ZCheckedColor = 2
        Me.rbWorkComp.binitialized = True

    End Sub

    Dim chrDelimeter As Char() = {Convert.ToChar(";")}
    Dim fields() As String
    Dim bCaptureMVA As Boolean = False
    Dim MVAInstructions As String

    ' Called from Kiosk Flow only.
    Public Overloads Overrides Function LoadComplete(ByVal bNew As Boolean) As Boolean
        ' the following property will flag swFrmStandard NOT to execute the LOAD SP
        ZTableName = "XXX"

        ' the following property will force Flow to control when the record is saved
        bManualSave = True
    End Function

    Public Overloads Overrides Function KioskFlowUpdate() As Boolean
        ' any logic that changes the outcomes can be handled here.
        ' do special evaluation here
        If bCaptureMVA And rbMVA.Checked = True Then
            ' Queued before the configured MVA outcome, so -501 comes first.
            swglobals.gKioskOutcomeToRun.Add(-501)
        End If
        If rbMVA.Checked Then
            ' Outcome ids are queued negated; a configured id of zero or less queues nothing.
            If swglobals.gKioskMVAOutcome > 0 Then
                swglobals.gKioskOutcomeToRun.Add(swglobals.gKioskMVAOutcome * -1)
            End If
        End If

        If rbWorkComp.Checked Then
            If swglobals.gKioskWorkOutcome > 0 Then
                swglobals.gKioskOutcomeToRun.Add(swglobals.gKioskWorkOutcome * -1)
            End If
        End If

        Return True
    End Function

End Class
End Namespace
