' The welcome screen (StartPatient) in the main flow: its layout for a new and a returning patient, and the accident
' choices that queue outcome flows.
Imports melralin.solutions.chirowrite.kiosk
Imports melralin.solutions.globals
Imports melralin.solutions.swWindowControls

<Collection("Kiosk")>
Public Class StartPatientTests
    Private ReadOnly _db As KioskFixture

    Public Sub New(ByVal db As KioskFixture)
        _db = db
        _db.FreshDatabase()
    End Sub

    ' The outcome flows queued as steps of category 9998, in order.
    Private Shared Function QueuedFlows() As String
        Dim ids As New List(Of String)
        ' Reads the in-memory wf_items table of dsWorkFlow. Each flow id is listed once, in row
        ' order, and the result is "" when none is queued.
        For Each row As DataRow In dsWorkFlow.Tables("wf_items").Select("wf_category_id = 9998")
            If Not ids.Contains(row("wf_id").ToString) Then ids.Add(row("wf_id").ToString)
        Next
        Return String.Join(",", ids)
    End Function

    <Fact>
    Public Sub NewPatientChoosingMotorVehicleAccidentRunsTheAccidentPagesThenTheMvaOutcome()
        Using run As New FlowRunner(1)
            run.ScreenAs(Of StartPatient)()
            Assert.StartsWith("Welcome Pat,", run.Control(Of swLabel)("lblWelcomeBody").Text)
            ' A new patient sees the accident options and not the closing welcome text.
            Assert.True(run.Control(Of swPanel)("pnlNewOptions").Visible)
            Assert.False(run.Control(Of swLabel)("lblWelcomeEnd").Visible)
            Dim mva As swRadioButton = run.Control(Of swRadioButton)("rbMVA")
            mva.Checked = True
            ' The chosen accident button is highlighted in light green.
            Assert.Equal(Color.LightGreen, mva.BackColor)

            run.NextStep()

            ' A motor vehicle accident queues two flows, 501 then 502.
            Assert.Equal("501,502", QueuedFlows())
            run.ScreenAs(Of IntroduceSection)()
            ' The accident pages start with a section intro whose text is kept in gTempString1.
            Assert.Equal("Please tell us about your accident.", gTempString1)
        End Using
    End Sub

    <Fact>
    Public Sub WorkRelatedQueuesTheWorkOutcomeBackAndNotAccidentDropsItAndWithoutCaptureOrConfiguredOutcomeNothingIsQueued()
        Using run As New FlowRunner(1)
            run.Control(Of swRadioButton)("rbWorkComp").Checked = True
            run.NextStep()
            Assert.Equal("503", QueuedFlows())
            run.Back()
            ' Back on the welcome screen, choosing Not accident removes the work outcome queued
            ' before, and the flow goes on to the alert.
            run.Control(Of swRadioButton)("rbNotAccident").Checked = True
            run.NextStep()
            Assert.Equal("", QueuedFlows())
            run.ScreenAs(Of KioskAlert)()
        End Using
        ' The flag in wf_item 1's parameter and gKioskMVAOutcome are both switched off here. This
        ' run therefore does not show which of the two alone stops the queueing.
        _db.Execute("update wf_items set parameter = replace(parameter, ';True;', ';False;') where wf_item_id = 1")
        gKioskMVAOutcome = 0
        Using run As New FlowRunner(1)
            run.Control(Of swRadioButton)("rbMVA").Checked = True
            run.NextStep()
            Assert.Equal("", QueuedFlows())
            run.ScreenAs(Of KioskAlert)()
        End Using
    End Sub
End Class
