' The section intro (IntroduceSection), the patient alerts (KioskAlert, one step per active alert) and the question
' about new complaints (AskComplaints), each in the main flow.
Imports melralin.solutions.chirowrite.kiosk
Imports melralin.solutions.globals
Imports melralin.solutions.swWindowControls

<Collection("Kiosk")>
Public Class SectionAndAlertTests
    ''' <summary>
    ''' The fixture's database is rebuilt for each test. In that fresh data patient 1 has one active
    ''' alert, id 1, which the first Next from the welcome screen reaches.
    ''' </summary>
    Private ReadOnly _db As KioskFixture

    Public Sub New(ByVal db As KioskFixture)
        _db = db
        _db.FreshDatabase()
    End Sub

    <Fact>
    Public Sub IntroduceSectionShowsItsTextWithoutTheNavigationPanelWhichTheNextScreenGetsBack()
        Using run As New FlowRunner(1)
            run.NextUntil(Of IntroduceSection)()
            Assert.Equal("Next we will ask about your complaints.", run.Control(Of swLabel)("lblInstructions").Text)
            ' IntroduceSection collapses the navigation panel to zero width, yet its Next button
            ' must still fit inside its parent for the patient to press.
            Assert.Equal(0, gWfPnlNavigation.Width)
            ' Next stays in sight for the patient to press.
            Assert.True(gBtnWfNext.Parent.ClientRectangle.Contains(gBtnWfNext.Bounds))
            run.NextStep()
            run.ScreenAs(Of AskComplaints)()
            ' The navigation panel has width again as soon as the following screen appears.
            Assert.True(gWfPnlNavigation.Width > 0)
        End Using
    End Sub

    <Fact>
    Public Sub ANextTimeAlertIsShownOnceAndSetInActiveWhenItsScreenCloses()
        Using run As New FlowRunner(1)
            run.NextStep()
            run.ScreenAs(Of KioskAlert)()
            Assert.Equal("Reminder", run.Control(Of swLabel)("lblTitle").Text)
            Assert.Equal("Please bring your new insurance card to the front desk.", run.Control(Of swTextBox)("txtMessage").Text)
            Assert.Equal("Active", _db.Scalar("select status from patient_alerts where alert_id = 1"))
            run.NextStep()
            run.ScreenAs(Of IntroduceSection)()
            ' The status changes only when the alert screen is left, not when it is shown, as the
            ' Active check above proves.
            Assert.Equal("InActive", _db.Scalar("select status from patient_alerts where alert_id = 1"))
        End Using
        ' A second visit goes straight from the welcome screen to the section intro, because the
        ' only alert is now inactive.
        Using run As New FlowRunner(1)
            run.NextStep()
            run.ScreenAs(Of IntroduceSection)()
        End Using
    End Sub

    <Fact>
    Public Sub AnEveryTimeAlertStaysActiveAndTheKiosksOwnAlertsAreNotShown()
        _db.Execute("update patient_alerts set occurs = 'Every Time' where alert_id = 1")
        ' Alert 2 is of type -1, the kiosk's own, and alert 3 is inactive. Only alerts 1 and 4 may
        ' appear, one step each, 1 before 4.
        _db.Execute("insert into patient_alerts (alert_id, patient_id, alert_type_id, description, message_text, status, occurs) values (2, 1, -1, 'KIOSK ALERT', 'Complaints to discuss with doctor', 'Active', 'Every Time')")
        _db.Execute("insert into patient_alerts (alert_id, patient_id, alert_type_id, description, message_text, status, occurs) values (3, 1, 1, 'Old', 'Old news', 'InActive', 'Every Time')")
        _db.Execute("insert into patient_alerts (alert_id, patient_id, alert_type_id, description, message_text, status, occurs) values (4, 1, 1, 'Parking', 'Please park at the back.', 'Active', 'Every Time')")
        Using run As New FlowRunner(1)
            run.NextStep()
            Assert.Equal("Please bring your new insurance card to the front desk.", run.Control(Of swTextBox)("txtMessage").Text)
            run.NextStep()
            Assert.Equal("Please park at the back.", run.Control(Of swTextBox)("txtMessage").Text)
            run.NextStep()
            run.ScreenAs(Of IntroduceSection)()
        End Using
        ' An Every Time alert is not made inactive when its screen closes.
        Assert.Equal("Active", _db.Scalar("select status from patient_alerts where alert_id = 1"))
    End Sub

    ''' <summary>
    ''' Counts patient 1's active alerts of type -1, the type that AskComplaints writes.
    ''' </summary>
    Private Function KioskAlerts() As Integer
        Return CInt(_db.Scalar("select count(*) from patient_alerts where patient_id = 1 and alert_type_id = -1 and status = 'Active'"))
    End Function

    ''' <summary>
    ''' Each call is a separate visit: it runs a fresh flow to AskComplaints and checks the named
    ''' radio button, or none for an empty name. It then asserts that Next leaves the screen.
    ''' </summary>
    Private Sub Answer(ByVal button As String)
        Using run As New FlowRunner(1)
            run.NextUntil(Of AskComplaints)()
            If button <> "" Then run.Control(Of swRadioButton)(button).Checked = True
            run.NextStep()
            Assert.IsNotType(Of AskComplaints)(run.Screen)
        End Using
    End Sub

    <Fact>
    Public Sub AskComplaintsYesAddsTheKioskAlertOnceAndNoDeletesIt()
        Answer("rbYes")
        Assert.Equal(1, KioskAlerts())
        Assert.Equal("Complaints to discuss with doctor", _db.Scalar("select message_text from patient_alerts where alert_type_id = -1"))
        ' The added alert takes id 2, the next after the fixture's alert 1.
        Assert.Equal(2, CInt(_db.Scalar("select alert_id from patient_alerts where alert_type_id = -1")))
        Answer("rbYes")
        ' A second Yes keeps the count at one, so no duplicate is added.
        Assert.Equal(1, KioskAlerts())
        Answer("rbNo")
        Assert.Equal(0, KioskAlerts())
        Answer("rbYes")
        Answer("")
        ' After an earlier Yes, leaving both buttons unchosen removes the alert as well.
        Assert.Equal(0, KioskAlerts())
    End Sub
End Class
