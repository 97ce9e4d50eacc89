' The start and the flow host: Sub Main with a patient id, the flow's steps repeated per row of the patient's data,
' Back, and the welcome screen's returning-patient layout and outcome rules.
Imports System.Diagnostics
Imports System.IO
Imports System.Threading
Imports melralin.solutions.chirowrite.kiosk
Imports melralin.solutions.globals
Imports melralin.solutions.swWindowControls
Imports melralin.solutions.worxflow

<Collection("Kiosk")>
Public Class FlowTests
    Implements IDisposable
    Private ReadOnly _db As KioskFixture
    ''' <summary>
    ''' Holds the temporary folders made by StartKiosk, which Dispose deletes after each test.
    ''' </summary>
    Private ReadOnly _dirs As New List(Of String)

    Public Sub New(ByVal db As KioskFixture)
        _db = db
        _db.FreshDatabase()
    End Sub

    ' Starts the built kiosk with the patient id, its connection setting pointed at the fixture's stand-in.
    Private Function StartKiosk(ByVal patientId As String) As Process
        Dim bin As String = AppDomain.CurrentDomain.BaseDirectory
        Dim dir As String = Path.Combine(Path.GetTempPath(), "kiosk-start-" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(dir)
        _dirs.Add(dir)
        ' Only the program's files are copied, so the kiosk runs from its own folder and its
        ' config can be rewritten without touching the build output.
        For Each f As String In Directory.GetFiles(bin)
            If {".exe", ".dll", ".config", ".bmp"}.Contains(Path.GetExtension(f)) Then File.Copy(f, Path.Combine(dir, Path.GetFileName(f)))
        Next
        File.WriteAllText(Path.Combine(dir, "ChiroWriteKiosk.exe.config"),
            File.ReadAllText(Path.Combine(dir, "ChiroWriteKiosk.exe.config")).Replace("Data Source=127.0.0.1,14330;", _db.ConnectionString.Split(";"c)(0) & ";"))
        ' The patient id is the only argument, and standard error is redirected so a failed start
        ' can be shown in the assertion.
        Dim info As New ProcessStartInfo("mono", """" & Path.Combine(dir, "ChiroWriteKiosk.exe") & """ " & patientId)
        info.UseShellExecute = False
        info.RedirectStandardError = True
        Return Process.Start(info)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each dir As String In _dirs
            Directory.Delete(dir, True)
        Next
    End Sub

    <Fact>
    Public Sub TheStartOpensTheKioskVisitOfThePatientOnTheCommandLineAndShowsTheFlow()
        _db.Execute("insert into visits (visit_id, patient_id, case_id, visit_date) values (7, 1, 1, '2026-01-05')")
        _db.Execute("insert into patient_complaints (complaint_id, patient_id, case_id, visit_id, image_areas_id, sequence_no, severity) values (50, 1, 1, 7, 2, 1, 'Mild')")
        Using kiosk As Process = StartKiosk("1")
            Dim visits As Integer = 0
            ' Polls up to 200 times at 100 ms (about 20 s) until the kiosk has written its
            ' k_visits row, stopping early if the process ends.
            For i As Integer = 1 To 200
                visits = CInt(_db.Scalar("select count(*) from k_visits where patient_id = 1 and case_id = 1"))
                If visits > 0 OrElse kiosk.HasExited Then Exit For
                Thread.Sleep(100)
            Next
            ' The extra half second checks that the kiosk keeps running after the visit has been
            ' prepared.
            Thread.Sleep(500)
            Assert.False(kiosk.HasExited, "the kiosk ended: " & If(kiosk.HasExited, kiosk.StandardError.ReadToEnd, ""))
            ' Killed before the count is checked, since a working kiosk never ends on its own.
            kiosk.Kill()
            Assert.Equal(1, visits)
        End Using
        ' The last visit's complaint reaches the kiosk table marked as not new, with its severity
        ' kept.
        Assert.Equal("Mild", _db.Scalar("select severity from k_patient_complaints where image_areas_id = 2 and new_condition = 'N'"))
    End Sub

    <Fact>
    Public Sub TheStartRefusesAPatientItDoesNotKnow()
        Using kiosk As Process = StartKiosk("999")
            ' ReadToEnd returns only when the process closes standard error, so the whole message
            ' is read before waiting for the exit.
            Assert.Contains("no patient 999", kiosk.StandardError.ReadToEnd)
            Assert.True(kiosk.WaitForExit(30000))
        End Using
        Assert.Equal(0, CInt(_db.Scalar("select count(*) from k_visits")))
    End Sub

    <Fact>
    Public Sub AReturningPatientReviewsEachComplaintOfTheLastVisitAndBackGoesToThePreviousScreen()
        _db.Execute("insert into visits (visit_id, patient_id, case_id, visit_date) values (7, 1, 1, '2026-01-05')")
        _db.Execute("insert into patient_complaints (complaint_id, patient_id, case_id, visit_id, image_areas_id, sequence_no, location) values (50, 1, 1, 7, 2, 1, 'Left')")
        _db.Execute("insert into patient_complaints (complaint_id, patient_id, case_id, visit_id, image_areas_id, sequence_no, location) values (51, 1, 1, 7, 1, 2, 'Right')")
        Using run As New FlowRunner(1)
            Assert.StartsWith("Existing;Welcome Pat,", gTempString1)
            Assert.False(run.Control(Of swPanel)("pnlNewOptions").Visible)
            ' Each new StartPatient lays itself out from gTempString1; a new patient's body label
            ' sits 60 pixels above a returning patient's.
            Dim returning As Integer = New StartPatient().Controls.Find("lblWelcomeBody", True)(0).Top
            gTempString1 = "New;Welcome;False;"
            Assert.Equal(returning - 60, New StartPatient().Controls.Find("lblWelcomeBody", True)(0).Top)
            run.NextStep()
            run.ScreenAs(Of KioskAlert)()
            run.NextUntil(Of IntroduceSection)()
            run.NextStep()
            Dim reviews As New List(Of String)
            ' By now the flow's wf_items table holds one ExistingComplaint row for each complaint
            ' of the last visit, in sequence order.
            For Each row As DataRow In dsWorkFlow.Tables("wf_items").Select("screen_name = 'ExistingComplaint'")
                reviews.Add(row("parameter").ToString)
            Next
            Assert.Equal(2, reviews.Count)
            Assert.Matches("^2;\d+;Left;Neck;;;210,90,255,120;Rect$", reviews(0))
            Assert.Matches("^1;\d+;Right;Headache;;;232,50,30;Circle$", reviews(1))
            ' Two Backs lead from the first review past the section intro to the alert, and Next
            ' then returns to the intro.
            run.Back()
            run.Back()
            run.ScreenAs(Of KioskAlert)()
            run.NextStep()
            run.ScreenAs(Of IntroduceSection)()
        End Using
    End Sub
End Class
