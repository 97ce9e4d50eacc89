' Shows the kiosk's closing thank-you screen. A few seconds after it loads, it copies the
' patient's kiosk entries from the k_ staging tables into the standard clinical tables, checks the
' patient in, may append an arrival line to an export file, and then closes the kiosk form. A
' one-shot thread-pool timer started in LoadComplete drives this work through TimerImport, so the
' database steps run off the UI thread and only the final Close goes back to it. The private
' NewVisitId field is the shared state: CopyInsertVisit sets it first, and the complaint, outcome
' and signature steps then write under it. The kiosk-side rows are always found through the global
' gnCurrentVisitId, and the patient and case also come from globals. Every statement is built as
' text and run through dbHelper.
Imports melralin.solutions.swWindowControls
Imports melralin.solutions.globals
Imports melralin.solutions.[class].dbhelper
Imports System.Data.SqlClient
Imports System.Math
Imports System.IO
Imports System.Threading

Namespace melralin.solutions.chirowrite.kiosk
Public Class FinishPatient

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        gWfPnlNavigation.Width = 0
        ' The screen ends the kiosk itself once the visit is saved.
        gBtnWfNext.Enabled = False
        ' The designer's picture stays unless a global final image was supplied.
        If Not gKioskFinalImage Is Nothing Then
            picFinal.Image = gKioskFinalImage
        End If
        ' The body text is whatever earlier screens left in the shared global gTempString1.
        lblFinalBody.Text = gTempString1
        lblFinalName.Text = "Thank you " & gCurrentPatientFirstName
        If gSystemDebugLevel > 0 Then LogErrorToFile("start FinishPatient: " & gCurrentPatientFirstName)
    End Sub

    ''' <summary>
    ''' The standard visit that the kiosk data is saved under. It is set only by CopyInsertVisit or
    ''' the methods it calls, and it is read by the complaint, outcome and signature steps.
    ''' </summary>
    Private NewVisitId As Integer

    Public Overrides Function LoadComplete(ByVal bnew As Boolean) As Boolean
        ' A due time of 4000 ms with a period of 0 makes the timer fire once, about four seconds
        ' after load. The timer is held in the tmr field, which keeps it referenced until
        ' TimerImport disposes of it.
        tmr = New Threading.Timer(timerDelegate, Nothing, 4000, 0)
        Return False
    End Function
    Private tmr As System.Threading.Timer
    ''' <summary>
    ''' This is created along with the instance, so it exists before LoadComplete passes it to the
    ''' timer.
    ''' </summary>
    Private timerDelegate As New TimerCallback(AddressOf TimerImport)
    ''' <summary>
    ''' Runs once on a thread-pool thread. The order is save, check in, export, wait, then close the
    ''' kiosk form on its own thread.
    ''' </summary>
    Public Sub TimerImport(ByVal state As Object)
        'dispose of the timer object
        tmr.Dispose()
        ' Clearing the field drops the last reference after disposal. The callback does not run
        ' again because the period was 0.
        tmr = Nothing

        ' These steps run in sequence on the pool thread, so the thank-you screen stays up while
        ' the database work happens.
        SaveKioskDataToStandardTables()
        CheckInPatient()
        ' Errors inside the export are caught and logged there, so they never stop the close that
        ' follows.
        If gExportCheckinFile Then
            ExportCheckinToExternalSystems()
        End If
        ' Thread.Sleep counts in milliseconds.
        Thread.Sleep(gFinalScreenSeconds * 1000)
        ' Close must run on the thread that owns the form, so Invoke sends it there and waits
        ' until it returns.
        gKioskForm.Invoke(New MethodInvoker(AddressOf gKioskForm.Close))

    End Sub

    Private Sub SaveKioskDataToStandardTables()
        'promote k tables to standard and increment visit id
        If gSystemDebugLevel > 0 Then LogErrorToFile("start SaveKioskDataToStandardTables")
        ' This must run first: complaints, outcomes and signatures are all written under
        ' NewVisitId, which only this step sets. Accident and medical history key on case id and
        ' the kiosk visit id instead.
        ' Without a visit there is nothing to write under, so the kiosk rows stay as they are.
        If Not CopyInsertVisit() Then Return 'insert central visit record
        InsertUpdateComplaints()  'insert complains
        InsertAutoInfo()        'insert auto info
        ' Accident and medical history replace the case's rows only when the kiosk visit has rows
        ' of its own, so a kiosk form the patient skipped leaves earlier data in place.
        InsertMedicalInfo()     'insert medical history info
        InsertOutcomesInfo()    'insert outcomes tables
        ' Signatures are relinked only when a signature pad is configured.
        If gSignaturePadAvailable Then
            UpdateSignatureInfo()   'update signatures with new visit id
        End If
    End Sub

    ''' <summary>
    ''' Chooses the standard visit for the kiosk data and sets NewVisitId. It returns False only
    ''' when a new visit could not be inserted.
    ''' </summary>
    Private Function CopyInsertVisit() As Boolean
        'create a new visit based upon newest K-visit
        Dim ret As Integer
        If gSystemDebugLevel > 0 Then LogErrorToFile("start SaveKioskDataToStandardTables")
        If gSystemDebugLevel > 0 Then LogErrorToFile("patient id: " & gnCurrentPatientId.ToString)
        If gSystemDebugLevel > 0 Then LogErrorToFile("case id: " & gnCurrentCaseId.ToString)

        ' The date argument is the first ten characters of the universal sortable format, which is
        ' the year-month-day part. The SQL below compares visit_date against the same form.
        CheckExistsAnyVisit(gnCurrentPatientId.ToString, gnCurrentCaseId.ToString, Today.ToString("u").Substring(0, 10), ret)
        If gSystemDebugLevel > 0 Then LogErrorToFile("return value from CheckExistsAnyVisit: " & ret.ToString)
        If ret = -1 Then
            'return of -1 means no standard visit exists, so insert
            Dim isVisitCreated As Boolean = InsertVisit()
            ' Returning False here makes SaveKioskDataToStandardTables skip the remaining steps.
            If Not isVisitCreated Then
                Return False
            End If
        ElseIf ret = -2 Then
            'return of -2 means there is no visit for the current date, so a copy is in order
            CopyLastVisit()
            ' CopyLastVisit has already copied gLastCopyVisitId into NewVisitId, so ret here only
            ' mirrors it.
            ret = gLastCopyVisitId
        Else
            'return is a visit id, and we assume that that visit id = kvisit_id
            NewVisitId = ret
        End If
        ' Every path that reaches this point has set NewVisitId in one of the three branches.
        Return True
    End Function
    ''' <summary>
    ''' Inserts today's visit for the current patient and case unless one already exists, then reads
    ''' its id back into NewVisitId. It returns False only when the insert batch throws.
    ''' </summary>
    Private Function InsertVisit() As Boolean
        Dim stmt As String
        Dim dv As SqlDataReader
        Dim visit_type_id As String = "2"
        ' The check and the insert run as one batch, so if today's visit already exists the batch
        ' does nothing instead of adding a duplicate.
        stmt = "if not exists (select * from visits where patient_id = " & gnCurrentPatientId.ToString & _
            " and case_id = " & gnCurrentCaseId.ToString & _
            " and visit_date = '" & Today.ToString("u").Substring(0, 10) & "')"
        stmt = stmt & " begin "
        stmt = stmt & " declare @nVisitId int "
        ' The new visit_id is one more than the largest id in the whole visits table, not per
        ' patient. An empty table gives 0 + 1 = 1.
        stmt = stmt & " select @nVisitId = max(visit_id) from visits if @nVisitId is null select @nVisitId = 0 "
        stmt = stmt & " select @nVisitId = @nVisitId + 1 "
        ' A new visit starts with row_version 1 and note_completed 'N'.
        stmt = stmt & " insert into visits (patient_id, case_id, visit_id, visit_date, visit_type_id, row_version, note_completed) " &
            "values (" + gnCurrentPatientId.ToString + "," + gnCurrentCaseId.ToString + ", @nVisitId,'" + Today.ToString("u").Substring(0, 10) + "', " + visit_type_id + ", 1, 'N' )"
        stmt = stmt & " end "
        Try
            ' The audit entry is written only when the batch did not throw.
            dbHelper.ExecuteNonQuery(gDBConnection1, CommandType.Text, stmt)
            'audit
            AuditInsert(201, gnCurrentPatientId, gnCurrentCaseId, NewVisitId, "", Today.ToShortDateString, "visits", "Kiosk Create Visit")
        Catch ex As Exception
            MessageBox.Show("There was a problem trying to create a new visit.")
            Return False
        End Try

        ' The id is read back by patient, case and date because the batch does not return the
        ' value it generated.
        stmt = "select visit_id from visits where patient_id = " & gnCurrentPatientId.ToString & _
            " and case_id = " & gnCurrentCaseId.ToString & _
            " and visit_date = '" & Today.ToString("u").Substring(0, 10) & "'"
        dv = dbHelper.ExecuteReader(gDBConnection1, CommandType.Text, stmt)
        If dv.Read Then
            NewVisitId = intNullToEmpty(dv(0))
        Else
            ' -1 means no visit for today was found after the insert.
            NewVisitId = -1
        End If
        dv.Close()
        Return True
    End Function
    ''' <summary>
    ''' Copies the patient's latest visit in this case through CopyPriorVisit, then takes the copy's
    ''' id from gLastCopyVisitId into NewVisitId.
    ''' </summary>
    Private Function CopyLastVisit() As Boolean
        Dim stmt As String
        Dim dv As SqlDataReader
        Dim LastVisitId As Integer

        'if no visit exists for current date, look for last visit for curr case.  if found, copy.
        stmt = " set rowcount 1 "
        stmt = stmt & "select visit_id from visits where patient_id = " & gnCurrentPatientId.ToString & _
            " and case_id = " & gnCurrentCaseId.ToString & _
            " order by visit_date desc, visit_id desc"
        stmt = stmt & " set rowcount 0 "
        dv = dbHelper.ExecuteReader(gDBConnection1, CommandType.Text, stmt)
        If dv.Read Then
            LastVisitId = intNullToEmpty(dv(0))
        Else
            ' When there is no prior visit, -1 is what gets passed to CopyPriorVisit.
            LastVisitId = -1
        End If
        dv.Close()
        If gSystemDebugLevel > 0 Then LogErrorToFile("patient id: " & gnCurrentPatientId.ToString)
        If gSystemDebugLevel > 0 Then LogErrorToFile("case id: " & gnCurrentCaseId.ToString)
        If gSystemDebugLevel > 0 Then LogErrorToFile("before CopyPriorVisit: " & LastVisitId.ToString)
        CopyPriorVisit(LastVisitId)
        NewVisitId = gLastCopyVisitId
        'set note completed to 'N'
        stmt = "update visits set note_completed = 'N' where patient_id = " & gnCurrentPatientId.ToString & _
            " and visit_id = " & NewVisitId.ToString
        Try
            dbHelper.ExecuteNonQuery(gDBConnection1, CommandType.Text, stmt)
        Catch ex As Exception
            MessageBox.Show("There was a problem trying to set visit as Incomplete.")
        End Try
    End Function
    ''' <summary>
    ''' For each complaint on the kiosk visit, it inserts a row into patient_complaints under
    ''' NewVisitId. If that image area already has a complaint there, it overwrites it instead. In
    ''' both cases it replaces the complaint's option detail rows.
    ''' </summary>
    Private Sub InsertUpdateComplaints()
        'insert complaints into standard table
        Dim oldStmt As String
        Dim stmt As String
        Dim dv As SqlDataReader

        Dim ImageAreasId As Integer
        Dim KioskComplaintId As Integer
        Dim onset As Date
        Dim location, severity, pain_level, pain_type, frequency, body_side, pain_effect_on_activity, onset_at_accident, onset_after_accident, feeling_today As String

        'look at detail table for option type 2 and insert into standard
        stmt = "select image_areas_id, onset, location,severity,pain_level, pain_type, frequency, body_side, onset_at_accident, onset_after_accident, feeling_today, complaint_id from k_patient_complaints "
        stmt = stmt & "where patient_id = " & gnCurrentPatientId.ToString & " and case_id = " & gnCurrentCaseId.ToString & _
            " and visit_id = " & gnCurrentVisitId.ToString

        dv = dbHelper.ExecuteReader(gDBConnection1, CommandType.Text, stmt)
        ' Each kiosk complaint row gets its own batch.
        While dv.Read
            ImageAreasId = intNullToEmpty(dv(0))
            onset = dtNullToEmpty(dv(1))
            location = sNullToEmpty(dv(2))
            severity = sNullToEmpty(dv(3))
            pain_level = sNullToEmpty(dv(4))
            pain_type = sNullToEmpty(dv(5))
            frequency = sNullToEmpty(dv(6))
            body_side = sNullToEmpty(dv(7))
            onset_at_accident = sNullToEmpty(dv(8))
            onset_after_accident = sNullToEmpty(dv(9))
            feeling_today = sNullToEmpty(dv(10))
            KioskComplaintId = intNullToEmpty(dv(11))

            ' The variables are declared before the if so that both branches can use
            ' @nComplaintId.
            oldStmt = " declare @nComplaintId int, @nSequenceNo int "
            ' This check allows one complaint per patient, case, new visit and image area, and it
            ' decides between insert and update.
            oldStmt = oldStmt & "if not exists (select * from patient_complaints where patient_id = " & gnCurrentPatientId.ToString & _
                " and case_id = " & gnCurrentCaseId.ToString & _
                " and visit_id = " & NewVisitId.ToString & _
                " and image_areas_id = " & ImageAreasId.ToString & ") "
            oldStmt = oldStmt & " begin "
            ' A new complaint_id is the table-wide maximum plus one, but sequence_no counts within
            ' this visit. For example, existing sequence numbers 1 and 2 give the new complaint 3.
            oldStmt = oldStmt & " select @nComplaintId = max(complaint_id) from patient_complaints if @nComplaintId is null select @nComplaintId = 0 "
            oldStmt = oldStmt & " select @nComplaintId = @nComplaintId + 1 "
            oldStmt = oldStmt & " select @nSequenceNo = max(sequence_no) from patient_complaints where patient_id = " & gnCurrentPatientId.ToString & _
                " and case_id = " & gnCurrentCaseId.ToString & _
                " and visit_id = " & NewVisitId.ToString & _
                " if @nSequenceNo is null select @nSequenceNo = 0 "
            oldStmt = oldStmt & " select @nSequenceNo = @nSequenceNo + 1 "
            oldStmt = oldStmt & " insert into patient_complaints (patient_id, case_id, visit_id, image_areas_id, complaint_id, onset, location,severity,pain_level, pain_type, frequency, body_side, onset_at_accident, onset_after_accident, feeling_today, sequence_no )"
            oldStmt = oldStmt & " select patient_id, case_id, " & NewVisitId.ToString & ", image_areas_id, @nComplaintId, onset, location,severity,pain_level, pain_type, frequency, body_side, onset_at_accident, onset_after_accident, feeling_today, @nSequenceNo"
            oldStmt = oldStmt & " from k_patient_complaints where patient_id = " & gnCurrentPatientId.ToString & _
                " and case_id = " & gnCurrentCaseId.ToString & _
                " and visit_id = " & gnCurrentVisitId.ToString & _
                " and image_areas_id = " & ImageAreasId.ToString
            ' The kiosk complaint's detail rows are copied onto the new complaint_id with
            ' row_version 1.
            oldStmt = oldStmt & " insert into patient_complaints_detail (complaint_id, option_id, option_type_id, row_version, create_dt) "
            oldStmt = oldStmt & " select @nComplaintId, option_id, option_type_id, 1, getdate() "
            oldStmt = oldStmt & " from k_patient_complaints_detail where complaint_id = " & KioskComplaintId.ToString
            oldStmt = oldStmt & " end "
            oldStmt = oldStmt & " else "
            oldStmt = oldStmt & " begin "
            oldStmt = oldStmt & " update patient_complaints set "
            ' The update joins standard and kiosk rows on patient, case and image area. It is
            ' limited to this one kiosk complaint and to the two visit ids.
            oldStmt = oldStmt & " onset = k_patient_complaints.onset, location = k_patient_complaints.location ,severity = k_patient_complaints.severity,pain_level = k_patient_complaints.pain_level, pain_type = k_patient_complaints.pain_type, frequency = k_patient_complaints.frequency, body_side = k_patient_complaints.body_side, onset_at_accident = k_patient_complaints.onset_at_accident, onset_after_accident = k_patient_complaints.onset_after_accident, feeling_today = k_patient_complaints.feeling_today "
            oldStmt = oldStmt & " from patient_complaints, k_patient_complaints "
            oldStmt = oldStmt & " where k_patient_complaints.patient_id = " & gnCurrentPatientId.ToString & _
                " and k_patient_complaints.case_id = " & gnCurrentCaseId.ToString & _
                " and k_patient_complaints.complaint_id = " & KioskComplaintId.ToString
            oldStmt = oldStmt & " and patient_complaints.patient_id = k_patient_complaints.patient_id and patient_complaints.case_id = k_patient_complaints.case_id and patient_complaints.image_areas_id = k_patient_complaints.image_areas_id "
            oldStmt = oldStmt & " and patient_complaints.visit_id = " & NewVisitId.ToString & _
                " and k_patient_complaints.visit_id = " & gnCurrentVisitId.ToString
            ' The existing complaint's id is looked up again so its details can be replaced. Old
            ' detail rows are deleted before the kiosk's are inserted, so running this again does
            ' not double them.
            oldStmt = oldStmt & " select @nComplaintId = complaint_id from patient_complaints where patient_id = " & gnCurrentPatientId.ToString & _
                " and case_id = " & gnCurrentCaseId.ToString & _
                " and visit_id = " & NewVisitId.ToString & _
                " and image_areas_id = " & ImageAreasId.ToString
            oldStmt = oldStmt & " if @nComplaintId is not null "
            oldStmt = oldStmt & " begin "
            oldStmt = oldStmt & " delete from patient_complaints_detail where complaint_id = @nComplaintId"
            oldStmt = oldStmt & " insert into patient_complaints_detail (complaint_id, option_id, option_type_id, row_version, create_dt) "
            oldStmt = oldStmt & " select @nComplaintId, option_id, option_type_id, 1, getdate() "
            oldStmt = oldStmt & " from k_patient_complaints_detail where complaint_id = " & KioskComplaintId.ToString
            oldStmt = oldStmt & " end"
            oldStmt = oldStmt & " end"
            ' The batch runs on gDBConnection2, not the gDBConnection1 connection that the open
            ' reader is still using.
            dbHelper.ExecuteNonQuery(gDBConnection2, CommandType.Text, oldStmt)
        End While
        dv.Close()
    End Sub
    ''' <summary>
    ''' Does the same insert-or-update of kiosk complaints as InsertUpdateComplaints, but leaves
    ''' patient_complaints_detail untouched.
    ''' </summary>
    Private Sub InsertUpdateComplaintsDetail()
        'insert complaints into standard table
        Dim oldStmt As String
        Dim stmt As String = "select image_areas_id, onset, location,severity,pain_level, pain_type, frequency, body_side, onset_at_accident, onset_after_accident, feeling_today from k_patient_complaints "
        Dim dv As SqlDataReader

        Dim ImageAreasId As Integer
        Dim onset As Date
        Dim location, severity, pain_level, pain_type, frequency, body_side, pain_effect_on_activity, onset_at_accident, onset_after_accident, feeling_today As String

        stmt = stmt & "where patient_id = " & gnCurrentPatientId.ToString & " and case_id = " & gnCurrentCaseId.ToString & _
            " and visit_id = " & gnCurrentVisitId.ToString

        dv = dbHelper.ExecuteReader(gDBConnection1, CommandType.Text, stmt)
        While dv.Read
            ImageAreasId = intNullToEmpty(dv(0))
            onset = dtNullToEmpty(dv(1))
            location = sNullToEmpty(dv(2))
            severity = sNullToEmpty(dv(3))
            pain_level = sNullToEmpty(dv(4))
            pain_type = sNullToEmpty(dv(5))
            frequency = sNullToEmpty(dv(6))
            body_side = sNullToEmpty(dv(7))
            onset_at_accident = sNullToEmpty(dv(8))
            onset_after_accident = sNullToEmpty(dv(9))
            feeling_today = sNullToEmpty(dv(10))
            oldStmt = "if not exists (select * from patient_complaints where patient_id = " & gnCurrentPatientId.ToString & _
                " and case_id = " & gnCurrentCaseId.ToString & _
                " and visit_id = " & NewVisitId.ToString & _
                " and image_areas_id = " & ImageAreasId.ToString & ") "
            oldStmt = oldStmt & " begin "
            oldStmt = oldStmt & " declare @nComplaintId int, @nSequenceNo int "
            oldStmt = oldStmt & " select @nComplaintId = max(complaint_id) from patient_complaints if @nComplaintId is null select @nComplaintId = 0 "
            oldStmt = oldStmt & " select @nComplaintId = @nComplaintId + 1 "
            oldStmt = oldStmt & " select @nSequenceNo = max(sequence_no) from patient_complaints where patient_id = " & gnCurrentPatientId.ToString & _
                " and case_id = " & gnCurrentCaseId.ToString & _
                " and visit_id = " & NewVisitId.ToString & _
                " if @nSequenceNo is null select @nSequenceNo = 0 "
            oldStmt = oldStmt & " select @nSequenceNo = @nSequenceNo + 1 "
            oldStmt = oldStmt & " insert into patient_complaints (patient_id, case_id, visit_id, image_areas_id, complaint_id, onset, location,severity,pain_level, pain_type, frequency, body_side, onset_at_accident, onset_after_accident, feeling_today, sequence_no )"
            oldStmt = oldStmt & " select patient_id, case_id, " & NewVisitId.ToString & ", image_areas_id, @nComplaintId, onset, location,severity,pain_level, pain_type, frequency, body_side, onset_at_accident, onset_after_accident, feeling_today, @nSequenceNo"
            oldStmt = oldStmt & " from k_patient_complaints where patient_id = " & gnCurrentPatientId.ToString & _
                " and case_id = " & gnCurrentCaseId.ToString & _
                " and visit_id = " & gnCurrentVisitId.ToString & _
                " and image_areas_id = " & ImageAreasId.ToString
            oldStmt = oldStmt & " end "
            oldStmt = oldStmt & " else "
            oldStmt = oldStmt & " begin "
            oldStmt = oldStmt & " update patient_complaints set "
            oldStmt = oldStmt & " onset = k_patient_complaints.onset, location = k_patient_complaints.location ,severity = k_patient_complaints.severity,pain_level = k_patient_complaints.pain_level, pain_type = k_patient_complaints.pain_type, frequency = k_patient_complaints.frequency, body_side = k_patient_complaints.body_side, onset_at_accident = k_patient_complaints.onset_at_accident, onset_after_accident = k_patient_complaints.onset_after_accident, feeling_today = k_patient_complaints.feeling_today "
            oldStmt = oldStmt & " from patient_complaints, k_patient_complaints "
            ' This update is not narrowed to one kiosk complaint. On each pass of the loop it
            ' updates every image area that the two visits share.
            oldStmt = oldStmt & " where patient_complaints.patient_id = k_patient_complaints.patient_id and patient_complaints.case_id = k_patient_complaints.case_id and patient_complaints.image_areas_id = k_patient_complaints.image_areas_id "
            oldStmt = oldStmt & " and patient_complaints.visit_id = " & NewVisitId.ToString & _
                " and k_patient_complaints.visit_id = " & gnCurrentVisitId.ToString
            oldStmt = oldStmt & " end"

            dbHelper.ExecuteNonQuery(gDBConnection2, CommandType.Text, oldStmt)
        End While
        dv.Close()
    End Sub
    ''' <summary>
    ''' Adds one 'CheckedIn' row for the patient, with no room and stamped with the current
    ''' employee, unless the patient already has a row in that status. Running it twice adds
    ''' nothing.
    ''' </summary>
    Private Sub CheckInPatient()
        'check in patient
        Dim stmt As String

        stmt = "if not exists (select * from checked_in where patient_id = " & gnCurrentPatientId.ToString & " and status = 'CheckedIn') "
        stmt = stmt & " insert into checked_in (patient_id, room_location, status, create_dt, create_employee_id) " &
            "values (" + gnCurrentPatientId.ToString + ", null, 'CheckedIn', getdate(), " + gnEmployeeId.ToString + ")"
        dbHelper.ExecuteNonQuery(gDBConnection1, CommandType.Text, stmt)

    End Sub
    ''' <summary>
    ''' Replaces the case's accident rows with the ones saved on the kiosk visit, copying column by
    ''' column.
    ''' </summary>
    Private Sub InsertAutoInfo()
        'insert new auto info 
        'insert into accident (patient_id, case_id, accident_date, measure, how_long) select patient_id, case_id, accident_date, measure, how_long from k_accident where visit_id = <current visit>
        'have to id columns for dynamic stmt
        Dim stmt As String
        Dim dv As SqlDataReader
        Dim column_list, value_list As String
        Dim ct As Integer

        ' The column names are read from the SQL Server catalog at run time. A column added to
        ' accident is therefore copied without code changes, as long as k_accident has a column of
        ' the same name.
        stmt = "select b.name from sysobjects a, syscolumns b where a.name = 'accident' and a.id = b.id"
        dv = dbHelper.ExecuteReader(gDBConnection1, CommandType.Text, stmt)
        While dv.Read()
            ' ct is an Integer tested as a Boolean. It is zero only for the first column, so a
            ' comma goes before every later column.
            If ct Then
                column_list = column_list & ","
                value_list = value_list & ","
            End If
            column_list = column_list & dv.Item("name")
            ' For case_id, the current case id is selected as a literal instead of the kiosk
            ' column. For example, columns patient_id, case_id and accident_date with case 7 give
            ' "patient_id,case_id,accident_date" and "patient_id,7,accident_date".
            If LCase(dv.GetString(0)) = "case_id" Then
                value_list = value_list & gnCurrentCaseId.ToString
            Else
                value_list = value_list & dv.Item("name")
            End If
            ct += 1
        End While
        dv.Close()

        ' Nothing is deleted unless the kiosk visit has accident rows. When it does, the delete
        ' removes every accident row for the case.
        stmt = " if exists (select * from k_accident where visit_id = " & gnCurrentVisitId.ToString & ") "
        stmt = stmt & " begin "
        stmt = stmt & " delete from accident where case_id = " & gnCurrentCaseId.ToString
        stmt = stmt & " insert into accident (" & column_list & ") "
        stmt = stmt & " select " & value_list & " from k_accident where visit_id = " & gnCurrentVisitId.ToString
        stmt = stmt & " end "
        dbHelper.ExecuteNonQuery(gDBConnection1, CommandType.Text, stmt)

    End Sub
    ''' <summary>
    ''' Does the same column-by-column replace as InsertAutoInfo, for medicalhistory. A second batch
    ''' then adds patient alerts based on two kiosk answers.
    ''' </summary>
    Private Sub InsertMedicalInfo()
        'insert new medical history info 
        'just delete and insert 1 record
        Dim stmt As String
        Dim dv As SqlDataReader
        Dim column_list, value_list As String
        Dim ct As Integer

        stmt = "select b.name from sysobjects a, syscolumns b where a.name = 'medicalhistory' and a.id = b.id"
        dv = dbHelper.ExecuteReader(gDBConnection1, CommandType.Text, stmt)
        While dv.Read()
            If ct Then
                column_list = column_list & ","
                value_list = value_list & ","
            End If
            column_list = column_list & dv.Item("name")
            If LCase(dv.GetString(0)) = "case_id" Then
                value_list = value_list & gnCurrentCaseId.ToString
            Else
                value_list = value_list & dv.Item("name")
            End If
            ct += 1
        End While
        dv.Close()

        stmt = " if exists (select * from k_medicalhistory where visit_id = " & gnCurrentVisitId.ToString & ") "
        stmt = stmt & " begin "
        stmt = stmt & " delete from medicalhistory where case_id = " & gnCurrentCaseId.ToString
        stmt = stmt & " insert into medicalhistory (" & column_list & ") "
        stmt = stmt & " select " & value_list & " from k_medicalhistory where visit_id = " & gnCurrentVisitId.ToString
        stmt = stmt & " end "
        dbHelper.ExecuteNonQuery(gDBConnection1, CommandType.Text, stmt)

        'create necessary alerts
        stmt = " declare @sFamDiscussDoctor varchar(3), @sIllDiscussDoctor varchar(3), @nAlertId int "
        stmt = stmt & " select @sFamDiscussDoctor = Fam_discuss_doctor, @sIllDiscussDoctor = Ill_discuss_doctor from k_medicalhistory where visit_id = " & gnCurrentVisitId.ToString
        stmt = stmt & " if @sFamDiscussDoctor = 'Y' "
        stmt = stmt & " begin "
        ' An alert of this type is added only when the patient has no active one, so repeated
        ' kiosk visits do not pile up alerts. The new alert_id is the table-wide maximum plus one.
        stmt = stmt & " if not exists (select * from patient_alerts where patient_id = " & gnCurrentPatientId.ToString & " and alert_type_id = -2 and status = 'Active' ) "
        stmt = stmt & " begin "
        stmt = stmt & " select @nAlertId = max(alert_id) from patient_alerts "
        stmt = stmt & " if @nAlertId is null select @nAlertId = 0 select @nAlertId = @nAlertId + 1 "
        stmt = stmt & "insert into patient_alerts (patient_id, alert_id, alert_type_id, description, message_text,row_version,create_dt, status, occurs ) values ("
        stmt = stmt & gnCurrentPatientId.ToString & ", @nAlertId, -2, 'KIOSK ALERT','Family history to discuss with doctor',"
        stmt = stmt & "1,getdate(), 'Active', 'Every Time') "
        stmt = stmt & " end "
        stmt = stmt & " end "
        ' This mirrors the first check, using alert type -3 and the medical history message.
        stmt = stmt & " if @sIllDiscussDoctor = 'Y' "
        stmt = stmt & " begin "
        stmt = stmt & " if not exists (select * from patient_alerts where patient_id = " & gnCurrentPatientId.ToString & " and alert_type_id = -3 and status = 'Active' ) "
        stmt = stmt & " begin "
        stmt = stmt & " select @nAlertId = max(alert_id) from patient_alerts "
        stmt = stmt & " if @nAlertId is null select @nAlertId = 0 select @nAlertId = @nAlertId + 1 "
        stmt = stmt & "insert into patient_alerts (patient_id, alert_id, alert_type_id, description, message_text,row_version,create_dt, status, occurs ) values ("
        stmt = stmt & gnCurrentPatientId.ToString & ", @nAlertId, -3, 'KIOSK ALERT','Medical history to discuss with doctor',"
        stmt = stmt & "1,getdate(), 'Active','Every Time') "
        stmt = stmt & " end "
        stmt = stmt & " end "

        dbHelper.ExecuteNonQuery(gDBConnection1, CommandType.Text, stmt)

    End Sub
    ''' <summary>
    ''' Copies the three outcome tables of the kiosk visit. Each table is keyed by visit and
    ''' replaced under NewVisitId.
    ''' </summary>
    Private Sub InsertOutcomesInfo()
        'insert outcomes info into standard visit
        'KDaily_Living
        InsertDailyLiving()
        InsertDalyLiving1to10()
        InsertRolandMorris()
    End Sub
    ''' <summary>
    ''' Copies k_daily_living rows into daily_living, putting NewVisitId in place of visit_id so the
    ''' rows attach to the standard visit.
    ''' </summary>
    Private Sub InsertDailyLiving()
        Dim stmt As String
        Dim dv As SqlDataReader
        Dim column_list, value_list As String
        Dim ct As Integer

        stmt = "select b.name from sysobjects a, syscolumns b where a.name = 'daily_living' and a.id = b.id"
        dv = dbHelper.ExecuteReader(gDBConnection1, CommandType.Text, stmt)
        While dv.Read()
            If ct Then
                column_list = column_list & ","
                value_list = value_list & ","
            End If
            column_list = column_list & dv.Item("name")
            If LCase(dv.GetString(0)) = "visit_id" Then
                value_list = value_list & NewVisitId.ToString
            Else
                value_list = value_list & dv.Item("name")
            End If
            ct += 1
        End While
        dv.Close()

        stmt = " if exists (select * from k_daily_living where visit_id = " & gnCurrentVisitId.ToString & ") "
        stmt = stmt & " begin "
        ' Deleting under NewVisitId first means a rerun, or a visit being reused, ends up with
        ' exactly the kiosk's rows.
        stmt = stmt & " delete from daily_living where visit_id = " & NewVisitId.ToString
        stmt = stmt & " insert into daily_living (" & column_list & ") "
        stmt = stmt & " select " & value_list & " from k_daily_living where visit_id = " & gnCurrentVisitId.ToString
        stmt = stmt & " end "
        dbHelper.ExecuteNonQuery(gDBConnection1, CommandType.Text, stmt)
    End Sub
    ''' <summary>
    ''' Follows the same pattern as InsertDailyLiving, for the daily_living_1_to_10 table.
    ''' </summary>
    Private Sub InsertDalyLiving1to10()
        Dim stmt As String
        Dim dv As SqlDataReader
        Dim column_list, value_list As String
        Dim ct As Integer

        stmt = "select b.name from sysobjects a, syscolumns b where a.name = 'daily_living_1_to_10' and a.id = b.id"
        dv = dbHelper.ExecuteReader(gDBConnection1, CommandType.Text, stmt)
        While dv.Read()
            If ct Then
                column_list = column_list & ","
                value_list = value_list & ","
            End If
            column_list = column_list & dv.Item("name")
            If LCase(dv.GetString(0)) = "visit_id" Then
                value_list = value_list & NewVisitId.ToString
            Else
                value_list = value_list & dv.Item("name")
            End If
            ct += 1
        End While
        dv.Close()

        stmt = " if exists (select * from k_daily_living_1_to_10 where visit_id = " & gnCurrentVisitId.ToString & ") "
        stmt = stmt & " begin "
        stmt = stmt & " delete from daily_living_1_to_10 where visit_id = " & NewVisitId.ToString
        stmt = stmt & " insert into daily_living_1_to_10 (" & column_list & ") "
        stmt = stmt & " select " & value_list & " from k_daily_living_1_to_10 where visit_id = " & gnCurrentVisitId.ToString
        stmt = stmt & " end "
        dbHelper.ExecuteNonQuery(gDBConnection1, CommandType.Text, stmt)

    End Sub
    ''' <summary>
    ''' Follows the same pattern as InsertDailyLiving, for the roland_morris table.
    ''' </summary>
    Private Sub InsertRolandMorris()
        Dim stmt As String
        Dim dv As SqlDataReader
        Dim column_list, value_list As String
        Dim ct As Integer

        stmt = "select b.name from sysobjects a, syscolumns b where a.name = 'roland_morris' and a.id = b.id"
        dv = dbHelper.ExecuteReader(gDBConnection1, CommandType.Text, stmt)
        While dv.Read()
            If ct Then
                column_list = column_list & ","
                value_list = value_list & ","
            End If
            column_list = column_list & dv.Item("name")
            If LCase(dv.GetString(0)) = "visit_id" Then
                value_list = value_list & NewVisitId.ToString
            Else
                value_list = value_list & dv.Item("name")
            End If
            ct += 1
        End While
        dv.Close()

        stmt = " if exists (select * from k_roland_morris where visit_id = " & gnCurrentVisitId.ToString & ") "
        stmt = stmt & " begin "
        stmt = stmt & " delete from roland_morris where visit_id = " & NewVisitId.ToString
        stmt = stmt & " insert into roland_morris (" & column_list & ") "
        stmt = stmt & " select " & value_list & " from k_roland_morris where visit_id = " & gnCurrentVisitId.ToString
        stmt = stmt & " end "
        dbHelper.ExecuteNonQuery(gDBConnection1, CommandType.Text, stmt)

    End Sub

    ''' <summary>
    ''' Signature rows captured during the kiosk session carry the kiosk visit id in kvisit_id. This
    ''' update points their visit_id at the standard visit.
    ''' </summary>
    Private Sub UpdateSignatureInfo()
        Dim stmt As String
        stmt = "update visit_biometrics set visit_id = " & NewVisitId.ToString & " where kvisit_id = " & gnCurrentVisitId.ToString
        dbHelper.ExecuteNonQuery(gDBConnection1, CommandType.Text, stmt)
    End Sub
    ''' <summary>
    ''' Appends one line for the patient to KioskArrived.txt, in the export folder of the first
    ''' enabled integration flag.
    ''' </summary>
    Public Sub ExportCheckinToExternalSystems()
        Dim fileName As String = "KioskArrived.txt"
        Dim filepath As String
        Dim last_name, first_name, middle_name As String
        Dim chiro_doc_id, case_no, rad_doc_id, facility_id, family_memb_no As Integer

        Dim stmt As String
        Dim dr As SqlDataReader
        Try
            ' The patient's external identifiers supply the first field written. The name
            ' variables hold these identifiers, not names.
            stmt = "select eclipse_patient_id, external_patient_id, external_patient_no from patient where patient_id = " & gnCurrentPatientId.ToString
            dr = dbHelper.ExecuteReader(gDBConnection1, CommandType.Text, stmt)
            dr.Read()
            family_memb_no = intNullToEmpty(dr("eclipse_patient_id"))
            first_name = sNullToEmpty(dr("external_patient_id"))
            last_name = sNullToEmpty(dr("external_patient_no"))
            dr.Close()
            ' When this flag is set, the first field becomes the numeric id from the first
            ' selected column instead.
            If gEclipseEnabled Then
                first_name = family_memb_no.ToString
            End If
            'get case id
            stmt = "select eclipse_case_no, provider_id from cases where patient_id = " & gnCurrentPatientId.ToString & " and case_id = " & gnCurrentCaseId.ToString
            dr = dbHelper.ExecuteReader(gDBConnection1, CommandType.Text, stmt)
            dr.Read()
            case_no = intNullToEmpty(dr("eclipse_case_no"))
            facility_id = intNullToEmpty(dr("provider_id"))
            ' Only case_no from this row reaches the file.
            rad_doc_id = facility_id
            dr.Close()
            'find path
            stmt = "select eclipse_path, ezbis_export_path,  linkrunner_export_path, inphase_export_path, generic_export_path, genius_export_path from system_settings"
            dr = dbHelper.ExecuteReader(gDBConnection1, CommandType.Text, stmt)
            dr.Read()
            ' The flags are tested in a fixed order, and only the first one set picks the folder.
            ' If none is set, filepath stays Nothing and the path becomes \KioskArrived.txt.
            If gEzbisEnabled Then
                filepath = sNullToEmpty(dr("ezbis_export_path"))
            ElseIf gEclipseEnabled Then
                filepath = sNullToEmpty(dr("eclipse_path"))
            ElseIf gLinkRunnerEnabled Then
                filepath = sNullToEmpty(dr("linkrunner_export_path"))
            ElseIf gInPhaseEnabled Then
                filepath = sNullToEmpty(dr("inphase_export_path"))
            ElseIf gGenericImportEnabled Then
                filepath = sNullToEmpty(dr("generic_export_path"))
            ElseIf gGeniusImportEnabled Then
                filepath = sNullToEmpty(dr("genius_export_path"))
            End If
            dr.Close()
            ' The second argument True opens the file for append, so each check-in adds a line.
            ' The line holds four quoted, comma-separated fields: identifier, case number, the
            ' year-month-day date and the short local time.
            Dim objWriter As New System.IO.StreamWriter(filepath & "\" & fileName, True)
            objWriter.Write("""" & first_name & """") 'first name
            objWriter.Write(",""" & case_no.ToString & """") 'leader info
            objWriter.Write(",""" & Today.ToString("u").Substring(0, 10) & """") 'datestamp
            objWriter.Write(",""" & Now.ToShortTimeString & """")
            objWriter.WriteLine()
            objWriter.Close()
        Catch ex As Exception
            LogErrorToFile("ExportCheckinToExternalSystems: " & ex.ToString)
        End Try
    End Sub
End Class
End Namespace
