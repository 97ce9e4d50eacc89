' The allergy screen (KioskAllergy: picker grids, manual save of the patient's allergies) and the medication screen
' (KioskMedication: a page of the kiosk's medications, saved as the patient's Active/InActive rows), run in the main flow.
Imports melralin.solutions.chirowrite.kiosk
Imports melralin.solutions.swWindowControls
Imports C1.Win.C1FlexGrid

<Collection("Kiosk")>
Public Class AllergyMedicationTests
    Private ReadOnly _db As KioskFixture

    Public Sub New(ByVal db As KioskFixture)
        _db = db
        ' xUnit makes a new instance for each test, so FreshDatabase runs before every test here.
        _db.FreshDatabase()
    End Sub

    ' A tap on a control: its Click, as the patient's touch raises it.
    Private Shared Sub Tap(ByVal c As Control)
        ' PerformClick exists only on buttons, so the protected OnClick is invoked by reflection
        ' to raise Click on text boxes and grids too.
        GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(c, {EventArgs.Empty})
    End Sub

    Private Sub AddAllergy(ByVal id As Integer, ByVal medication As String, ByVal status As String)
        ' Every allergy belongs to patient 1, with reaction Rash and effective date 2026-01-05.
        _db.Execute("insert into patient_medication_allergy (medication_allergy_id, patient_id, medication, reaction, status, effective_dt) values (" &
                    id & ", 1, '" & medication & "', 'Rash', '" & status & "', '2026-01-05')")
    End Sub

    ' Medication, reaction, status and effective date of the patient's allergy of the medication.
    Private Function Allergy(ByVal medication As String) As String
        Dim saved As New List(Of String)
        For Each column As String In {"medication", "reaction", "status", "effective_dt"}
            ' Each column is read with its own query and ToString, so the date comes back in the
            ' current culture's format; the tests build expected dates with ToString for the same
            ' reason.
            saved.Add(_db.Scalar("select " & column & " from patient_medication_allergy where patient_id = 1 and medication = '" & medication & "'").ToString)
        Next
        Return String.Join("|", saved)
    End Function

    <Fact>
    Public Sub AllergyPickersFillTheBoxesAndSaveReplacesThePatientsActiveAllergies()
        AddAllergy(1, "Aspirin", "Active")
        AddAllergy(2, "Codeine", "InActive")
        AddAllergy(3, "Latex", "Active")
        Using run As New FlowRunner(1)
            run.NextUntil(Of KioskAllergy)()
            ' Only Active allergies fill the boxes, in order: Aspirin, then Latex, with the
            ' InActive Codeine left out.
            Assert.Equal("Aspirin|Rash|Latex", run.Control(Of swTextBox)("txtMed1").Text & "|" & run.Control(Of swTextBox)("txtReaction1").Text & "|" & run.Control(Of swTextBox)("txtMed2").Text)
            ' The grids as the patient sees them: data rows only, the caption row is the header.
            Dim medications As DataGridView = run.Control(Of C1FlexGrid)("fgMedication")
            Dim reactions As DataGridView = run.Control(Of C1FlexGrid)("fgReaction")
            Assert.Equal(6, medications.Rows.Count)
            Assert.Equal(5, reactions.Rows.Count)

            ' Tapping a box opens its grid at a fixed point; tapping the grid writes the current
            ' row into the box and hides the grid.
            Tap(run.Control(Of swTextBox)("txtMed2"))
            Assert.True(medications.Visible)
            Assert.Equal(New Point(66, 192), medications.Location)
            medications.CurrentCell = medications.Rows(4).Cells(0)
            Tap(medications)
            Assert.False(medications.Visible)
            Tap(run.Control(Of swTextBox)("txtReaction2"))
            Assert.True(reactions.Visible)
            reactions.CurrentCell = reactions.Rows(1).Cells(0)
            Tap(reactions)
            Assert.Equal("Penicillin|Hives", run.Control(Of swTextBox)("txtMed2").Text & "|" & run.Control(Of swTextBox)("txtReaction2").Text)
            ' Editing Aspirin's reaction in place keeps its row and its effective date.
            run.Control(Of swTextBox)("txtReaction1").Text = "Hives"

            run.NextStep()

            ' The allergies no longer in the boxes stay as inactive history; the one kept keeps its date.
            Assert.Equal(4, CInt(_db.Scalar("select count(*) from patient_medication_allergy where patient_id = 1")))
            ' The new allergy takes today's date. Latex, left out of the boxes, stays as an
            ' InActive row with its old date, so the count goes from 3 to 4.
            Assert.Equal("Penicillin|Hives|Active|" & Today.ToString, Allergy("Penicillin"))
            Assert.Equal("Aspirin|Hives|Active|" & #1/5/2026#.ToString, Allergy("Aspirin"))
            Assert.Equal("Latex|Rash|InActive|" & #1/5/2026#.ToString, Allergy("Latex"))
            Assert.Equal("Codeine|Rash|InActive|" & #1/5/2026#.ToString, Allergy("Codeine"))
        End Using
    End Sub

    <Fact>
    Public Sub APatientWithMoreThanFiveAllergiesSeesTheFirstFive()
        ' Six active allergies: the fifth box shows the fifth one, and the sixth has no box.
        For i As Integer = 1 To 6
            AddAllergy(i, "Medication " & i, "Active")
        Next
        Using run As New FlowRunner(1)
            run.NextUntil(Of KioskAllergy)()
            Assert.Equal("Medication 5", run.Control(Of swTextBox)("txtMed5").Text)
        End Using
    End Sub

    <Fact>
    Public Sub MedicationPageShowsTheKiosksMedicationsCheckedFromThePatientsAndSavesActiveAndInactive()
        _db.Execute("insert into patient_medications (patient_id, medications_id, medication, status) values (1, 2, 'Acetaminophen', 'Active')")
        _db.Execute("insert into patient_medications (patient_id, medications_id, medication, status) values (1, 3, 'Aspirin', 'Active')")
        Using run As New FlowRunner(1)
            run.NextUntil(Of KioskMedication)()
            ' Eight boxes show the kiosk's medications and the ninth is hidden. A box is checked
            ' when the patient has a row with its medications_id, here 2 and 3.
            Assert.Equal("Ibuprofen", run.Control(Of swCheckBox)("SwCheckBox_1").Text)
            Assert.Equal("Metformin", run.Control(Of swCheckBox)("SwCheckBox_8").Text)
            Assert.True(run.Control(Of swCheckBox)("SwCheckBox_8").Visible)
            Assert.False(run.Control(Of swCheckBox)("SwCheckBox_9").Visible)
            Assert.False(run.Control(Of swCheckBox)("SwCheckBox_1").Checked)
            Assert.True(run.Control(Of swCheckBox)("SwCheckBox_2").Checked)
            Assert.True(run.Control(Of swCheckBox)("SwCheckBox_3").Checked)
            run.Control(Of swCheckBox)("SwCheckBox_3").Checked = False
            run.Control(Of swCheckBox)("SwCheckBox_5").Checked = True

            run.NextStep()
        End Using

        Dim rows As New List(Of String)
        For id As Integer = 1 To 8
            Dim where As String = " from patient_medications where patient_id = 1 and medications_id = " & id
            ' For an id with no row, both Scalars give Nothing, the concatenation is a single
            ' space and Trim leaves "", which is why the expected string has empty slots.
            rows.Add((_db.Scalar("select medication" & where) & " " & _db.Scalar("select status" & where)).Trim)
        Next
        ' The unchecked 3 stays as an InActive row, the newly checked 5 gains an Active row, and
        ' never-checked ids such as 1 and 4 get none.
        Assert.Equal("|Acetaminophen Active|Aspirin InActive||Penicillin Active|||", String.Join("|", rows))
    End Sub
End Class
