' The complaint screens in the running flow: the list of new complaints (NewComplaints), the body-map picker it
' opens (SelectComplaintArea) with the complaint flow (flow 2) each tap opens, and the complaint detail screen
' (ExistingComplaint) in new mode (types 1 to 4) and in review mode (complaints of the last visit).
Imports System.Linq
Imports System.Reflection
Imports melralin.solutions.chirowrite.kiosk
Imports melralin.solutions.globals
Imports melralin.solutions.ImageMap.Controls
Imports melralin.solutions.swfrmStandard
Imports melralin.solutions.swWindowControls
Imports melralin.solutions.worxflow

<Collection("Kiosk")>
Public Class ComplaintScreensTests
    Private ReadOnly _db As KioskFixture

    Public Sub New(ByVal db As KioskFixture)
        _db = db
        ' As in the other classes, xUnit builds a new instance per test, so each test here starts
        ' after FreshDatabase.
        _db.FreshDatabase()
    End Sub

    ' Runs the action from inside the modal loop once a form that fits is open. After 10 s without one it closes the
    ' newest form if that is modal, so a test fails rather than waits.
    Private Shared Sub WhenOpen(ByVal fits As Func(Of Form, Boolean), ByVal action As Action(Of Form))
        ' A WinForms Timer ticks on the UI thread, so it keeps firing while a modal form's loop
        ' runs. The method returns at once and the action runs on a later tick.
        Dim timer As New Timer With {.Interval = 50}
        Dim started As Date = Now
        AddHandler timer.Tick,
            Sub()
                Dim form As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(fits)
                ' With no fitting form yet, it keeps polling every 50 ms until 10 seconds have
                ' passed.
                If form Is Nothing AndAlso Now.Subtract(started).TotalSeconds < 10 Then Return
                ' The timer is stopped and disposed before the action runs, so the action fires at
                ' most once even if it opens more forms.
                timer.Stop()
                timer.Dispose()
                If form IsNot Nothing Then
                    action(form)
                ElseIf Application.OpenForms.Count > 0 AndAlso Application.OpenForms(Application.OpenForms.Count - 1).Modal Then
                    Application.OpenForms(Application.OpenForms.Count - 1).Close()
                End If
            End Sub
        timer.Start()
    End Sub

    ' Answers the next message box with the button, once first (if given) has run; its caption goes into shown.
    Friend Shared Sub Answer(ByVal result As DialogResult, ByVal shown As List(Of String), Optional ByVal first As Action = Nothing)
        ' Answer must be called before the step that shows the box, since it only arms the timer.
        ' Setting DialogResult closes the modal box with that result.
        WhenOpen(Function(f) f.GetType().Name = "MessageBoxForm", Sub(box)
                                                                     If first IsNot Nothing Then first()
                                                                     shown.Add(box.Text)
                                                                     box.DialogResult = result
                                                                 End Sub)
    End Sub

    Private Shared Function Find(Of T As Control)(ByVal parent As Control, ByVal name As String) As T
        ' Searches nested controls too; a name that is not found makes (0) throw.
        Return DirectCast(parent.Controls.Find(name, True)(0), T)
    End Function

    ' A tap at the point of the body image.
    Private Shared Sub Tap(ByVal map As ImageMap, ByVal x As Integer, ByVal y As Integer)
        ' OnMouseClick is protected, so it is invoked by reflection with a single left click at
        ' the point. DoEvents then lets messages queued by the tap, such as an opened flow, run.
        GetType(Control).GetMethod("OnMouseClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(map, New Object() {New MouseEventArgs(MouseButtons.Left, 1, x, y, 0)})
        Application.DoEvents()
    End Sub

    ' Presses a flow's Next (or Back) button.
    Private Shared Sub Press(ByVal flow As KioskFlow, Optional ByVal text As String = "Next")
        ' Looks through every nested control for the first button with that caption.
        swfrmStandard.AllControls(flow).OfType(Of Button)().First(Function(b) b.Text = text).PerformClick()
        Application.DoEvents()
    End Sub

    ' Presses Add Complaint on NewComplaints and runs the action on the picker while it is open.
    Private Shared Sub OnPicker(ByVal run As FlowRunner, ByVal action As Action(Of SelectComplaintArea))
        ' The watcher is armed before the click because the picker runs modally and the click
        ' returns only after it closes. The action must close the picker itself, or the 10 s
        ' fallback does.
        WhenOpen(Function(f) TypeOf f Is SelectComplaintArea, Sub(f) action(DirectCast(f, SelectComplaintArea)))
        run.Control(Of swButton)("pbAddComplaint").PerformClick()
        Application.DoEvents()
    End Sub

    ' The complaint flow (flow 2) that a tap on the picker opened, on its first screen.
    Private Shared Function ComplaintFlow(ByVal picker As SelectComplaintArea) As KioskFlow
        ' Last throws when no flow is owned by the picker; the test that expects none counts with
        ' Where instead.
        Return Application.OpenForms.OfType(Of KioskFlow)().Last(Function(f) f.Owner Is picker)
    End Function

    Private Shared Function Shown(ByVal screen As Form) As String
        ' Visible captions of the top boxes, a slash, then those of the bottom boxes, e.g.
        ' "Rest,Ice,Heat,Medication/Sitting,Standing,Bending,Lifting".
        Return String.Join(",", Enumerable.Range(1, 20).Select(Function(i) Find(Of swCheckBox)(screen, "cbTop" & i)).Where(Function(c) c.Visible).Select(Function(c) c.Text)) & "/" &
            String.Join(",", Enumerable.Range(1, 20).Select(Function(i) Find(Of swCheckBox)(screen, "cbBot" & i)).Where(Function(c) c.Visible).Select(Function(c) c.Text))
    End Function

    Private Function Complaint(ByVal column As String, ByVal complaintId As Integer) As String
        ' Nothing becomes "" through If, and a DBNull column's ToString is also "", so NULL
        ' columns read as empty in the joined expectations.
        Return If(_db.Scalar("select " & column & " from k_patient_complaints where complaint_id = " & complaintId), "").ToString
    End Function

    Private Shared Function Listed(ByVal screen As Form) As String
        ' Captions of the visible complaint boxes, up to ten, in box order.
        Return String.Join(",", Enumerable.Range(1, 10).Select(Function(i) Find(Of swCheckBox)(screen, "cbComplaint" & i)).Where(Function(c) c.Visible).Select(Function(c) c.Text))
    End Function

    <Fact>
    Public Sub NewComplaintsListsRemovesAfterConfirmAddsThroughThePickerAndQueuesTheAreaOutcome()
        Using run As New FlowRunner(1)
            ' The row is added once the run exists, using its visit id, so it is a new complaint
            ' of this kiosk visit.
            _db.Execute("insert into k_patient_complaints (complaint_id, patient_id, case_id, visit_id, image_areas_id, sequence_no, new_condition) values (40, 1, 1, " & gnCurrentVisitId & ", 3, 1, 'Y')")
            run.NextUntil(Of AskComplaints)()
            run.Control(Of swRadioButton)("rbYes").Checked = True
            run.NextStep()
            Dim screen As NewComplaints = run.ScreenAs(Of NewComplaints)()
            Assert.Equal("Left Shoulder,Complaints to discuss with doctor", Listed(screen))
            Assert.StartsWith("Please tell us about the complaints", Find(Of Label)(screen, "lblHeaderArea").Text)

            Dim messages As New List(Of String)
            ' Armed before the check, since checking the box is what asks for confirmation.
            Answer(DialogResult.Yes, messages)
            Find(Of swCheckBox)(screen, "cbComplaint2").Checked = True
            Assert.Equal("Remove Confirmation", messages.Single())
            Assert.Equal("Left Shoulder", Listed(screen))
            ' Removing the discuss-with-doctor entry leaves no kiosk alert (alert type -1) for the
            ' patient.
            Assert.Equal(0, _db.Scalar("select count(*) from patient_alerts where patient_id = 1 and alert_type_id = -1"))

            OnPicker(run, Sub(picker)
                              ' The tap records the complaint before its flow is answered, so
                              ' closing the flow and cancelling the picker still leaves Headache
                              ' listed.
                              Tap(Find(Of ImageMap)(picker, "ImageMap1"), 232, 50)
                              ComplaintFlow(picker).Close()
                              Find(Of Button)(picker, "btnCancel").PerformClick()
                          End Sub)
            Assert.Equal("Left Shoulder,Headache", Listed(screen))

            ' Next opens the introduction of the headache section, the outcome queued for the new
            ' area.
            Press(run.Flow)
            Assert.Equal("Next we will ask about your headaches.", run.ScreenAs(Of IntroduceSection)().Controls.Find("lblInstructions", True)(0).Text)
        End Using
    End Sub

    <Fact>
    Public Sub SelectComplaintAreaTapRecordsTheComplaintOnceAndOpensItsFlowAndTheOtherBoxAddsTheKioskAlert()
        ' An area without a tooltip is on the map like any other.
        _db.Execute("update image_areas set tooltip_text = null where image_areas_id = 3")
        Using run As New FlowRunner(1)
            run.NextUntil(Of NewComplaints)()
            Dim first, again As Integer
            Dim flows As New List(Of String)
            OnPicker(run, Sub(picker)
                              Dim map As ImageMap = Find(Of ImageMap)(picker, "ImageMap1")
                              ' This point is outside every area, so no flow opens.
                              Tap(map, 300, 200)
                              Assert.Empty(Application.OpenForms.OfType(Of KioskFlow)().Where(Function(f) f.Owner Is picker))
                              ' On the first tap on an area, gTempInteger3 holds the complaint id
                              ' and gTempInteger2 is 1. Tapping the same area again at a nearby
                              ' point gives the same id with -1, and the table keeps one row.
                              Tap(map, 190, 140)
                              first = gTempInteger3
                              Assert.Equal(1, gTempInteger2)
                              Dim flow As KioskFlow = ComplaintFlow(picker)
                              flows.Add(DirectCast(flow.CurrentScreen, ExistingComplaint).Controls.Find("lblComplaintArea", True)(0).Text)
                              flow.Close()
                              Tap(map, 195, 145)
                              again = gTempInteger3
                              Assert.Equal(-1, gTempInteger2)
                              ComplaintFlow(picker).Close()
                              ' Checking cbOtherItems writes an Active KIOSK ALERT and lists the
                              ' discuss-with-doctor entry.
                              Find(Of swCheckBox)(picker, "cbOtherItems").Checked = True
                          End Sub)
            Assert.Equal("Add New Complaint: Left Shoulder", flows.Single())
            Assert.Equal(first, again)
            Assert.Equal(1, _db.Scalar("select count(*) from k_patient_complaints where image_areas_id = 3 and visit_id = " & gnCurrentVisitId))
            ' The complaint made by the tap has location Left and new_condition Y.
            Assert.Equal("Left|Y", Complaint("location", first) & "|" & Complaint("new_condition", first))
            Assert.Equal("KIOSK ALERT", _db.Scalar("select description from patient_alerts where patient_id = 1 and alert_type_id = -1 and status = 'Active'"))
            Assert.Equal("Left Shoulder,Complaints to discuss with doctor", Listed(run.Screen))
        End Using
    End Sub

    <Fact>
    Public Sub ExistingComplaintNewModeTypes1To4SaveTheComplaintAndItsOptionsAndLoadThemBack()
        Using run As New FlowRunner(1)
            run.NextUntil(Of NewComplaints)()
            Dim cid As Integer
            Dim seen As New List(Of String)
            OnPicker(run, Sub(picker)
                              Dim map As ImageMap = Find(Of ImageMap)(picker, "ImageMap1")
                              ' A new Lower Back complaint: the first screen shows the high-level
                              ' panel, hides rbBetter, labels the date Started On: and moves the
                              ' body map off screen.
                              Tap(map, 700, 300)
                              cid = gTempInteger3
                              Dim flow As KioskFlow = ComplaintFlow(picker)
                              Dim s As Form = flow.CurrentScreen
                              seen.Add(Find(Of Label)(s, "lblComplaintArea").Text & "|" & Find(Of Panel)(s, "pnlHighLevel").Visible & "|" & Find(Of swRadioButton)(s, "rbBetter").Visible & "|" & Find(Of swLabel)(s, "lblComplaintDoing").Text & "|" & (Find(Of ImageMap)(s, "ImageMap1").Left < -400))
                              Find(Of swRadioButton)(s, "rbLocBilateral").Checked = True
                              Dim onset As swDateTimePicker = Find(Of swDateTimePicker)(s, "dtpOnset")
                              onset.Value = New Date(2026, 3, 2)
                              onset.Checked = True
                              Find(Of swRadioButton)(s, "rbFreq5075").Checked = True
                              Find(Of swRadioButton)(s, "rbSevModerate").Checked = True
                              Find(Of swRadioButton)(s, "rbIntensity7").Checked = True
                              Press(flow)
                              ' Three detail pages follow, each with its own heading and options.
                              ' Two boxes are picked per page, and Next on the last page disposes
                              ' the flow.
                              For Each pick As String() In {New String() {"cbTop2", "cbBot3"}, New String() {"cbTop1", "cbBot4"}, New String() {"cbTop4", "cbBot2"}}
                                  s = flow.CurrentScreen
                                  seen.Add(Find(Of Label)(s, "lblTop").Text & "|" & Shown(s))
                                  Find(Of swCheckBox)(s, pick(0)).Checked = True
                                  Find(Of swCheckBox)(s, pick(1)).Checked = True
                                  Press(flow)
                              Next
                              Assert.True(flow.IsDisposed)

                              ' Tapping the same area again reopens the complaint with its saved
                              ' answers: the four radio buttons, the onset date and, after Next,
                              ' the first page's two picks (Ice and Bending).
                              Tap(map, 700, 300)
                              flow = ComplaintFlow(picker)
                              s = flow.CurrentScreen
                              seen.Add(String.Join(",", swfrmStandard.AllControls(s).OfType(Of swRadioButton)().Where(Function(r) r.Checked).Select(Function(r) r.Name).OrderBy(Function(n) n)) & "|" & Find(Of swDateTimePicker)(s, "dtpOnset").Value.ToString("yyyy-MM-dd"))
                              Press(flow)
                              seen.Add(String.Join(",", swfrmStandard.AllControls(flow.CurrentScreen).OfType(Of swCheckBox)().Where(Function(c) c.Checked).Select(Function(c) c.Text).OrderBy(Function(t) t)))
                              flow.Close()
                              Find(Of Button)(picker, "btnCancel").PerformClick()
                          End Sub)
            ' All steps are joined into one string, so a failure shows every screen at once.
            Assert.Equal(String.Join(vbLf, {"Add New Complaint: Lower Back|True|False|Started On:|True",
                          "What makes this condition better?|Rest,Ice,Heat,Medication/Sitting,Standing,Bending,Lifting",
                          "Quality|Sharp,Dull,Aching,Burning/Into the arm,Into the leg,Into the head,Does not radiate",
                          "Timing|Morning,Evening,At night,All day/Numbness,Tingling,Dizziness,Headache",
                          "rbFreq5075,rbIntensity7,rbLocBilateral,rbSevModerate|2026-03-02",
                          "Bending,Ice"}), String.Join(vbLf, seen))
            ' Answers are stored as words and numbers: rbFreq5075 saves Frequent and rbIntensity7
            ' saves pain level 7.
            Assert.Equal("Bilateral|2026-03-02|Frequent|Moderate|7", Complaint("location", cid) & "|" & CDate(Complaint("onset", cid)).ToString("yyyy-MM-dd") & "|" & Complaint("frequency", cid) & "|" & Complaint("severity", cid) & "|" & Complaint("pain_level", cid))
            Dim details As New List(Of String)
            Using conn As New SqlClient.SqlConnection(_db.ConnectionString)
                conn.Open()
                Dim rdr As SqlClient.SqlDataReader = New SqlClient.SqlCommand("select option_id, option_type_id from k_patient_complaints_detail where complaint_id = " & cid & " order by option_id, option_type_id", conn).ExecuteReader()
                While rdr.Read
                    details.Add(rdr(0) & ":" & rdr(1))
                End While
            End Using
            ' Six detail rows, two for each page picked, sorted by option and then by type.
            Assert.Equal("601:2,605:7,609:9,613:16,617:20,621:22", String.Join(",", details))
        End Using
    End Sub

    ' A complaint of the case's last visit, brought into the kiosk visit for review.
    Private Sub LastVisitComplaint(ByVal imageAreasId As Integer, ByVal severity As String, ByVal painLevel As String, ByVal frequency As String)
        ' When PrepareVisit copies this complaint, it gets complaint_id 70 plus @offset, so the
        ' tests look the copy up by visit id rather than by 70.
        _db.Execute("insert into visits (visit_id, patient_id, case_id, visit_date, visit_type_id, row_version, note_completed) values (7, 1, 1, '2026-01-05', 1, 1, 'Y')")
        _db.Execute("insert into patient_complaints (complaint_id, patient_id, case_id, visit_id, image_areas_id, sequence_no, severity, pain_level, frequency) values (70, 1, 1, 7, " & imageAreasId & ", 1, '" & severity & "', '" & painLevel & "', '" & frequency & "')")
    End Sub

    <Fact>
    Public Sub ExistingComplaintReviewLoadsTheLastVisitsComplaintSavesHowItIsDoingKeepsNoOnsetAndPaintsItsArea()
        LastVisitComplaint(5, "Severe", "8", "Constant")
        Using run As New FlowRunner(1)
            Dim screen As ExistingComplaint = run.NextUntil(Of ExistingComplaint)()
            Dim cid As Integer = CInt(_db.Scalar("select complaint_id from k_patient_complaints where visit_id = " & gnCurrentVisitId))
            Assert.Equal("Complaint: Mid Back", Find(Of Label)(screen, "lblComplaintArea").Text)
            ' Review mode hides the location and detail panels and shows No Problem.
            Assert.False(Find(Of swPanel)(screen, "pnlLocation").Visible)
            Assert.False(Find(Of Panel)(screen, "pnlDetailOptions").Visible)
            Assert.True(Find(Of swRadioButton)(screen, "rbNoProblem").Visible)
            ' The scales open on the last visit's values: Constant as rbFreq75, 8 as rbIntensity8
            ' and Severe as rbSevSevere.
            Assert.Equal("rbFreq75,rbIntensity8,rbSevSevere", String.Join(",", swfrmStandard.AllControls(screen).OfType(Of swRadioButton)().Where(Function(r) r.Checked).Select(Function(r) r.Name).OrderBy(Function(n) n)))
            Dim map As ImageMap = Find(Of ImageMap)(screen, "ImageMap1")
            Assert.True(map.Left < -400)
            ' The map is drawn to a bitmap to check that the complaint's area is filled with
            ' gCheckedColor1 while another point stays white.
            Dim picture As New Bitmap(map.Width, map.Height)
            map.DrawToBitmap(picture, New Rectangle(0, 0, map.Width, map.Height))
            Assert.Equal(gCheckedColor1.ToArgb, picture.GetPixel(700, 220).ToArgb)
            Assert.Equal(Color.White.ToArgb, picture.GetPixel(700, 300).ToArgb)

            Find(Of swRadioButton)(screen, "rbWorse").Checked = True
            Find(Of swRadioButton)(screen, "rbSevModerate").Checked = True
            run.NextStep()

            ' Only the changed answers are rewritten: pain level and frequency keep the copied
            ' values, and onset stays empty.
            Assert.Equal("Worse|Moderate|8|Constant|", Complaint("feeling_today", cid) & "|" & Complaint("severity", cid) & "|" & Complaint("pain_level", cid) & "|" & Complaint("frequency", cid) & "|" & Complaint("onset", cid))
        End Using
    End Sub

    <Fact>
    Public Sub ExistingComplaintNoProblemsTodayDisablesTheScalesSavesTheAnswerAndShowsItAgain()
        LastVisitComplaint(2, "Mild", "3", "Occasional")
        Using run As New FlowRunner(1)
            Dim screen As ExistingComplaint = run.NextUntil(Of ExistingComplaint)()
            Dim cid As Integer = CInt(_db.Scalar("select complaint_id from k_patient_complaints where visit_id = " & gnCurrentVisitId))
            Find(Of swRadioButton)(screen, "rbNoProblem").Checked = True
            Assert.False(Find(Of swPanel)(screen, "pnlFrequency").Enabled Or Find(Of swPanel)(screen, "pnlSeverity").Enabled Or Find(Of swPanel)(screen, "pnlIntensity").Enabled)
            run.NextStep()
            ' Saving No Problem clears severity, pain level and frequency.
            Assert.Equal("No Problem|||", Complaint("feeling_today", cid) & "|" & Complaint("severity", cid) & "|" & Complaint("pain_level", cid) & "|" & Complaint("frequency", cid))

            ' Back reloads the screen from the saved row, showing No Problem checked.
            Press(run.Flow, "Back")
            Assert.True(Find(Of swRadioButton)(run.ScreenAs(Of ExistingComplaint)(), "rbNoProblem").Checked)
        End Using
    End Sub

    <Fact>
    Public Sub ExistingComplaintReviewHidesWhatThePracticeDoesNotCaptureAndMovesTheRestUp()
        LastVisitComplaint(2, "Mild", "3", "Occasional")
        ' These globals are shared by every test in the collection, so Finally reloads them from
        ' kiosk_settings even when an assertion fails.
        gCaptureDoing = False
        gCaptureSeverity = False
        gHideNoProblems = True
        Try
            Using run As New FlowRunner(1)
                Dim screen As ExistingComplaint = run.NextUntil(Of ExistingComplaint)()
                Dim panel As Func(Of String, swPanel) = Function(name) Find(Of swPanel)(screen, name)
                ' Doing, the severity label and panel, and No Problem are hidden, while frequency
                ' and intensity stay.
                Assert.Equal("False,False,True,False,True,False", String.Join(",", New Boolean() {panel("pnlDoing").Visible, Find(Of swLabel)(screen, "lblSeverity").Visible, panel("pnlFrequency").Visible, panel("pnlSeverity").Visible, panel("pnlIntensity").Visible, Find(Of swRadioButton)(screen, "rbNoProblem").Visible}))
                ' The visible panels move up: frequency takes doing's place and intensity takes
                ' severity's.
                Assert.Equal(panel("pnlDoing").Top, panel("pnlFrequency").Top)
                Assert.Equal(panel("pnlSeverity").Top, panel("pnlIntensity").Top)
                Assert.True(panel("pnlIntensity").Top > panel("pnlFrequency").Top)
            End Using
        Finally
            KioskMain.LoadPracticeSettings()
        End Try
    End Sub

    <Fact>
    Public Sub NewComplaintsOfAReturningPatientKeepAComplaintTheyDoNotConfirmRemovingAndQueueNoOutcome()
        LastVisitComplaint(2, "Mild", "3", "Occasional")
        Using run As New FlowRunner(1)
            ' A new complaint of the kiosk visit, next to the one copied from the last visit.
            _db.Execute("insert into k_patient_complaints (complaint_id, patient_id, case_id, visit_id, image_areas_id, sequence_no, new_condition) values (40, 1, 1, " & gnCurrentVisitId & ", 1, 1, 'Y')")
            Dim screen As NewComplaints = run.NextUntil(Of NewComplaints)()
            ' A returning patient gets a different heading from the one in the first test.
            Assert.Equal("Are you experiencing any new complaints today?", Find(Of Label)(screen, "lblHeaderArea").Text)
            Dim messages As New List(Of String)
            ' Answering No keeps the complaint: the box is unchecked again and its row stays.
            Answer(DialogResult.No, messages)
            Dim box As swCheckBox = Find(Of swCheckBox)(screen, "cbComplaint1")
            box.Checked = True
            Assert.Equal("Remove Confirmation", messages.Single())
            Assert.False(box.Checked)
            Assert.Equal("Headache", Listed(screen))
            Assert.Equal(1, _db.Scalar("select count(*) from k_patient_complaints where complaint_id = 40"))

            ' Next goes on to the allergy introduction, so no outcome section was queued.
            run.NextStep()
            Assert.Equal("Next we will ask about your allergies and medications.", run.ScreenAs(Of IntroduceSection)().Controls.Find("lblInstructions", True)(0).Text)
        End Using
    End Sub

End Class
