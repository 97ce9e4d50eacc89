' The finish screen (FinishPatient): after 4 s it copies the kiosk visit's answers into the regular tables for the
' visit that CheckExistsAnyVisit finds (a new one, a copy of the last one, or today's), checks the patient in, writes
' KioskArrived.txt when an export is enabled, and closes the kiosk after gFinalScreenSeconds.
Imports System.IO
Imports System.Threading
Imports melralin.solutions.chirowrite.kiosk
Imports melralin.solutions.globals
Imports melralin.solutions.swWindowControls

''' <summary>
''' Joining the "Kiosk" collection makes xUnit run these tests one at a time, sharing the single
''' KioskFixture with the other kiosk test classes.
''' </summary>
<Collection("Kiosk")>
Public Class FinishPatientTests
    Private ReadOnly _db As KioskFixture

    ''' <summary>
    ''' xUnit builds a new instance for each test, so every test starts on a fresh database with
    ''' these three globals reset; a test that needs an export or a longer final screen sets them
    ''' again before running the flow.
    ''' </summary>
    Public Sub New(ByVal db As KioskFixture)
        _db = db
        _db.FreshDatabase()
        ' Zero lets the kiosk close as soon as the 4 s step is done, which keeps the default
        ' minimum at 4000 ms.
        gFinalScreenSeconds = 0
        gExportCheckinFile = False
        gGenericImportEnabled = False
    End Sub

    ' Runs a flow of the finish screen alone for patient 1, with one new complaint (area 2, Neck) recorded for the
    ' kiosk visit; onShow runs once the screen is shown.
    Private Function RunToTheEnd(Optional ByVal atLeastMs As Integer = 4000, Optional ByVal onShow As Action = Nothing) As FlowRunner
        ' Flow 90 has a single step: FinishPatient, whose parameter is the body text checked
        ' below.
        Dim run As FlowRunner = FlowRunner.OfSteps(_db, 90, "FinishPatient", "Please take a seat.")
        ' The complaint is inserted only after the flow has started, so it uses the visit id
        ' current at that point, and it is in place before the 4 s copy runs.
        _db.Execute("insert into k_patient_complaints (complaint_id, patient_id, case_id, visit_id, image_areas_id, sequence_no, location, severity, new_condition) " &
                    "values (900, 1, 1, " & gnCurrentVisitId & ", 2, 1, 'Left', 'Severe', 'Y')")
        ' This detail row must follow complaint 900 into patient_complaints_detail under the
        ' complaint's new id.
        _db.Execute("insert into k_patient_complaints_detail (complaint_id, option_id, option_type_id) values (900, 1, 2)")
        run.ScreenAs(Of FinishPatient)()
        ' onShow runs before the 4 s timer fires, so whatever it changes is in effect when the
        ' copy runs.
        If onShow IsNot Nothing Then onShow()
        Assert.Equal("Please take a seat.", run.Control(Of swLabel)("lblFinalBody").Text)
        Assert.Equal("Thank you Pat", run.Control(Of swLabel)("lblFinalName").Text)
        Assert.Equal(0, gWfPnlNavigation.Width)
        Dim waited As New Diagnostics.Stopwatch
        waited.Start()
        ' Pumping messages lets the screen's timers fire; the 20 s cap makes a kiosk that never
        ' closes fail the test instead of hanging it.
        While run.Flow.Visible AndAlso waited.ElapsedMilliseconds < 20000
            Application.DoEvents()
            Thread.Sleep(50)
        End While
        Assert.False(run.Flow.Visible, "the kiosk stays open")
        ' The elapsed time must cover every delay: 4000 ms by default, or 6000 when
        ' gFinalScreenSeconds is 2 (4 s + 2 s).
        Assert.True(waited.ElapsedMilliseconds >= atLeastMs)
        Return run
    End Function

    <Fact>
    Public Sub AFirstVisitIsCreatedWithTheComplaintsAndThePatientIsCheckedIn()
        RunToTheEnd().Dispose()
        ' With no visits beforehand, the visit created for case 1 is expected to get id 1.
        Dim visitId As Integer = CInt(_db.Scalar("select visit_id from visits where patient_id = 1 and case_id = 1"))
        Assert.Equal(1, visitId)
        Assert.Equal("N", _db.Scalar("select note_completed from visits where visit_id = 1"))
        Assert.Equal("Severe", _db.Scalar("select severity from patient_complaints where visit_id = 1 and image_areas_id = 2"))
        ' The join proves that the detail row now hangs off the copied complaint, not off kiosk
        ' complaint 900.
        Assert.Equal(1, CInt(_db.Scalar("select count(*) from patient_complaints_detail d, patient_complaints c where c.visit_id = 1 and d.complaint_id = c.complaint_id and d.option_id = 1")))
        Assert.Equal("CheckedIn", _db.Scalar("select status from checked_in where patient_id = 1"))
        Assert.Equal(1, CInt(_db.Scalar("select count(*) from audit_log where action_id = 201 and table_name = 'visits'")))
    End Sub

    <Fact>
    Public Sub AnEarlierVisitIsCopiedToTodayAndTheReviewedComplaintUpdated()
        ' A completed visit from an earlier day makes the flow copy it to a new visit for today
        ' instead of reusing it.
        _db.Execute("insert into visits (visit_id, patient_id, case_id, visit_date, visit_type_id, row_version, note_completed) values (7, 1, 1, '2026-01-05', 2, 1, 'Y')")
        _db.Execute("insert into patient_complaints (complaint_id, patient_id, case_id, visit_id, image_areas_id, sequence_no, severity) values (50, 1, 1, 7, 2, 1, 'Mild')")
        RunToTheEnd().Dispose()
        Dim newVisit As Integer = CInt(_db.Scalar("select visit_id from visits where visit_id <> 7"))
        Assert.Equal(8, newVisit)
        Assert.Equal(Today.ToString("yyyy-MM-dd"), CDate(_db.Scalar("select visit_date from visits where visit_id = 8")).ToString("yyyy-MM-dd"))
        Assert.Equal("N", _db.Scalar("select note_completed from visits where visit_id = 8"))
        Assert.Equal("Severe", _db.Scalar("select severity from patient_complaints where visit_id = 8 and image_areas_id = 2"))
        ' The earlier visit keeps its own severity; only the copy takes the reviewed answer.
        Assert.Equal("Mild", _db.Scalar("select severity from patient_complaints where visit_id = 7"))
    End Sub

    <Fact>
    Public Sub TodaysVisitIsUsedAndTheCheckInIsExported()
        ' A unique folder keeps this run's KioskArrived.txt apart from any other file of that
        ' name.
        Dim folder As String = Path.Combine(Path.GetTempPath(), "kiosk-export-" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(folder)
        _db.Execute("update system_settings set generic_export_path = '" & folder & "'")
        ' A visit dated today is reused, so the visit count stays at 1.
        _db.Execute("insert into visits (visit_id, patient_id, case_id, visit_date, visit_type_id, row_version, note_completed) values (7, 1, 1, '" & Today.ToString("yyyy-MM-dd") & "', 2, 1, 'Y')")
        gExportCheckinFile = True
        gGenericImportEnabled = True
        gFinalScreenSeconds = 2
        RunToTheEnd(6000).Dispose()
        Assert.Equal(1, CInt(_db.Scalar("select count(*) from visits")))
        Assert.Equal("Severe", _db.Scalar("select severity from patient_complaints where visit_id = 7 and image_areas_id = 2"))
        Dim line As String = File.ReadAllLines(Path.Combine(folder, "KioskArrived.txt"))(0)
        ' The first line holds quoted, comma-separated fields: "P1", the visit id "7", then
        ' today's date.
        Assert.StartsWith("""P1"",""7"",""" & Today.ToString("yyyy-MM-dd") & """,", line)
        Directory.Delete(folder, True)
    End Sub

    <Fact>
    Public Sub AVisitThatCannotBeCreatedLeavesTheKioskAnswersInPlace()
        ' The connection is lost when the visit is inserted and back when its message is answered.
        Dim kept As SqlClient.SqlConnection = gDBConnection1
        Dim shown As New List(Of String)
        ' Exactly one message is expected, answered OK; answering it puts the kept connection back
        ' so the later steps and the assertions run on a working database.
        ComplaintScreensTests.Answer(DialogResult.OK, shown, Sub() gDBConnection1 = kept)
        ' The connection is swapped only once the screen is on show, so the kiosk visit was
        ' prepared normally; its one-second connect timeout lets the failure come quickly.
        RunToTheEnd(onShow:=Sub() gDBConnection1 = New SqlClient.SqlConnection("Data Source=127.0.0.1,1;Connect Timeout=1")).Dispose()
        Assert.Single(shown)
        Assert.Equal(0, CInt(_db.Scalar("select count(*) from visits")))
        Assert.Equal(0, CInt(_db.Scalar("select count(*) from patient_complaints")))
        ' Kiosk complaint 900 stays in k_patient_complaints, and the check-in below still happens
        ' after the failure.
        Assert.Equal(1, CInt(_db.Scalar("select count(*) from k_patient_complaints")))
        Assert.Equal("CheckedIn", _db.Scalar("select status from checked_in where patient_id = 1"))
    End Sub
End Class
