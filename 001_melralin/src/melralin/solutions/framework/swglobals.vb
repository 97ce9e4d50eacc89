' The framework's globals: the state the kiosk screens share, the practice settings that the
' start loads, and the small helpers every screen calls.
Imports System.Data.SqlClient
Imports System.IO

Namespace melralin.solutions.globals
    ''' <summary>
    ''' Holds the state the kiosk screens and flow host share, as public fields they read and write
    ''' directly, plus the helpers they call for database work. The helpers turn database nulls into
    ''' "", 0 or Date.MinValue, read rows into DataTables, hand out the next key of a table, find or
    ''' copy a patient's visits and write audit rows. GetKey, CheckExistsAnyVisit, CopyPriorVisit
    ''' and AuditInsert run on gDBConnection2, so they can be called while a reader is open on
    ''' gDBConnection1. Both connections must be open before any helper that uses them is called.
    ''' </summary>
    Public Module swglobals

        ' The two open database connections: a reader on one leaves the other free.
        Public gDBConnection1 As SqlConnection
        Public gDBConnection2 As SqlConnection

        ' The patient and the kiosk visit being taken.
        Public gnCurrentPatientId As Integer
        Public gnCurrentCaseId As Integer
        Public gnCurrentVisitId As Integer
        Public gnEmployeeId As Integer
        Public gnCurrentPatientLanguageId As Integer
        Public gCurrentPatientFirstName As String = ""
        Public gCurrentPatientLastName As String = ""
        Public gLastCopyVisitId As Integer

        ' The flow host: its window, navigation panel, Next button, step list and outcome queue.
        Public gRunAsKiosk As Boolean
        Public gKioskForm As Form
        Public gWfPnlNavigation As Panel
        Public gBtnWfNext As Button
        Public dsWorkFlow As New DataSet
        Public gKioskOutcomeToRun As New ArrayList
        Public gTempString1 As String = ""
        Public gTempInteger2 As Integer
        Public gTempInteger3 As Integer

        ' The complaint chosen on the body map.
        Public gSelectedComplaintId As String = ""
        Public gSelectedComplaintArea As String = ""
        Public gSelectedCoordinatePoints As String = ""
        Public gSelectedCoordinateShape As String = ""
        Public dsSubjectiveOptions As New DataSet

        ' Practice settings.
        Public gSystemDebugLevel As Integer
        Public gCheckedColor1 As Color = Color.LightSkyBlue
        Public gHideNoProblems As Boolean
        Public gCaptureDoing As Boolean
        Public gCaptureFrequency As Boolean
        Public gCaptureSeverity As Boolean
        Public gCaptureIntensity As Boolean
        Public gKioskOutcome1 As Integer
        Public gKioskOutcome2 As Integer
        Public gKioskOutcome3 As Integer
        Public gKioskMVAOutcome As Integer
        Public gKioskWorkOutcome As Integer
        Public gKioskOutcomeImageAreasId As New ArrayList
        Public gKioskOutcomeNo As New ArrayList
        Public gKioskFinalImage As Image
        Public gFinalScreenSeconds As Integer
        Public gExportCheckinFile As Boolean
        Public gEclipseEnabled As Boolean
        Public gEzbisEnabled As Boolean
        Public gLinkRunnerEnabled As Boolean
        Public gInPhaseEnabled As Boolean
        Public gGenericImportEnabled As Boolean
        Public gGeniusImportEnabled As Boolean
        Public gSignaturePadAvailable As Boolean
        Public gCaptureSignatureOnScreen As Boolean
        Public gRunningOnTabletPC As Boolean
        Public gScanPath As String = ""
        Public gTimeOffset As Integer
        Public gCameraName As String = ""
        Public gCameraZoom As Decimal
        Public gCameraResolutionHeight As Integer
        Public gCameraResolutionWidth As Integer
        Public gCameraImageTypeId As Integer
        Public gCameraRemoveOldImage As String = ""

        Public Function sNullToEmpty(ByVal value As Object) As String
            If value Is Nothing OrElse IsDBNull(value) Then Return ""
            Return value.ToString
        End Function

        ''' <summary>
        ''' Nothing, DBNull and empty text all give 0; any other value goes through CInt, which
        ''' rounds a fraction and throws on text that is not a number.
        ''' </summary>
        Public Function intNullToEmpty(ByVal value As Object) As Integer
            If value Is Nothing OrElse IsDBNull(value) OrElse value.ToString = "" Then Return 0
            Return CInt(value)
        End Function

        Public Function dtNullToEmpty(ByVal value As Object) As Date
            ' A missing date becomes Date.MinValue, so CheckExistsAnyVisit turns a null visit_date
            ' into "0001-01-01", which no real visit date matches.
            If value Is Nothing OrElse IsDBNull(value) OrElse value.ToString = "" Then Return Date.MinValue
            Return CDate(value)
        End Function

        Public Function FixQuotesForSql(ByVal value As String) As String
            ' Doubles each single quote, so "O'Neil" becomes "O''Neil" and can sit inside a quoted
            ' SQL literal.
            Return Replace(value, "'", "''")
        End Function

        Public Sub LogErrorToFile(ByVal message As String)
            ' Any failure to write the log is swallowed, so logging never throws back into the
            ' screen that reported the error.
            Try
                File.AppendAllText(Path.Combine(Application.StartupPath, "KioskErrors.log"), Now.ToString("u") & " " & message & Environment.NewLine)
            Catch
            End Try
        End Sub

        ' Age in whole years on the given day.
        Public Function CalcAge(ByVal dob As Date, ByVal asOf As Date) As Integer
            Dim age As Integer = asOf.Year - dob.Year
            ' Subtracting years alone counts a birthday that has not yet come this year: born in
            ' March, checked the day before the birthday 24 years later, the difference is 24 but
            ' dob.AddYears(24) falls after asOf, so the age is 23. AddYears moves a 29 February
            ' birthday to 28 February in other years.
            If asOf < dob.AddYears(age) Then age -= 1
            Return age
        End Function

        ' The rows a command reads, as a table of the name.
        Public Function ReadTable(ByVal cmd As SqlCommand, Optional ByVal tableName As String = "") As DataTable
            Dim table As New DataTable(tableName)
            ' The reader is closed once Load has taken every row, which frees the connection for
            ' its next command.
            Dim rdr As SqlDataReader = cmd.ExecuteReader()
            table.Load(rdr)
            rdr.Close()
            Return table
        End Function

        ' The next free id of a table: one past the highest, 1 for an empty table.
        Public Function GetKey(ByVal table As String, ByVal column As String) As Integer
            ' An empty table gives a null max, which intNullToEmpty turns into 0, so the key is 1.
            ' A highest id of 41 gives 42.
            Dim cmd As New SqlCommand("select max(" & column & ") from " & table, gDBConnection2)
            Return intNullToEmpty(cmd.ExecuteScalar()) + 1
        End Function

        ' The low word of a packed value is the first part, the high word the second.
        Public Sub SplitInteger(ByVal value As Integer, ByRef low As Short, ByRef high As Short)
            ' Each word must be below &H8000 to fit a Short; a larger word makes CShort throw. For
            ' example, &H00030002 gives low 2 and high 3.
            low = CShort(value And &HFFFF)
            high = CShort((value >> 16) And &HFFFF)
        End Sub

        ' What a control shows, as a picture.
        Public Function CreateScreenshot3(ByVal ctrl As Control) As Image
            ' Math.Max keeps the bitmap at least 1 by 1, since a Bitmap cannot have a zero width
            ' or height, for example for a control that is not yet laid out.
            Dim bmp As New Bitmap(Math.Max(ctrl.Width, 1), Math.Max(ctrl.Height, 1))
            ctrl.DrawToBitmap(bmp, New Rectangle(0, 0, bmp.Width, bmp.Height))
            Return bmp
        End Function

        Public Function CreateScreenshot2(ByVal ctrl As Control) As Image
            Return CreateScreenshot3(ctrl)
        End Function

        ' ret: -1 when the case has no regular visit, -2 when it has none on that day, else the id
        ' of that day's visit.
        Public Sub CheckExistsAnyVisit(ByVal patientId As String, ByVal caseId As String, ByVal visitDate As String, ByRef ret As Integer)
            Dim cmd As New SqlCommand("select visit_id, visit_date from visits where patient_id = @p and case_id = @c order by visit_id", gDBConnection2)
            cmd.Parameters.AddWithValue("@p", CInt(patientId))
            cmd.Parameters.AddWithValue("@c", CInt(caseId))
            ' Starts at -1, drops to -2 at the first visit row, and is overwritten by any visit
            ' whose date, written as yyyy-MM-dd, equals visitDate. Rows come in visit_id order, so
            ' when a day has several visits the highest id wins. visitDate must be in that same
            ' form.
            ret = -1
            Dim rdr As SqlDataReader = cmd.ExecuteReader()
            While rdr.Read
                If ret = -1 Then ret = -2
                If dtNullToEmpty(rdr(1)).ToString("yyyy-MM-dd") = visitDate Then ret = intNullToEmpty(rdr(0))
            End While
            rdr.Close()
        End Sub

        ' Copies a visit, with its complaints and their details, into a new visit dated today.
        Public Sub CopyPriorVisit(ByVal lastVisitId As Integer)
            ' One batch of three statements. Each copied complaint id is the old id plus @offset,
            ' which is one past the highest complaint_id. For example, with a highest id of 100
            ' the offset is 101, so complaint 7 becomes 108, above every existing id. The details
            ' are copied by joining them to the old visit's complaints, so they keep their link to
            ' the shifted ids.
            Dim sql As String = "insert into visits (patient_id, case_id, visit_id, visit_date, visit_type_id, row_version, note_completed) " &
                "select patient_id, case_id, @new, @today, visit_type_id, 1, note_completed from visits where visit_id = @old; " &
                "insert into patient_complaints_detail (complaint_id, option_id, option_type_id, row_version, create_dt) " &
                "select d.complaint_id + @offset, d.option_id, d.option_type_id, 1, getdate() from patient_complaints_detail d, patient_complaints c where c.visit_id = @old and d.complaint_id = c.complaint_id; " &
                "insert into patient_complaints (patient_id, case_id, visit_id, image_areas_id, complaint_id, onset, location, severity, pain_level, pain_type, frequency, body_side, onset_at_accident, onset_after_accident, feeling_today, sequence_no) " &
                "select patient_id, case_id, @new, image_areas_id, complaint_id + @offset, onset, location, severity, pain_level, pain_type, frequency, body_side, onset_at_accident, onset_after_accident, feeling_today, sequence_no from patient_complaints where visit_id = @old"
            Dim newVisitId As Integer = GetKey("visits", "visit_id")
            Dim cmd As New SqlCommand(sql, gDBConnection2)
            cmd.Parameters.AddWithValue("@new", newVisitId)
            cmd.Parameters.AddWithValue("@old", lastVisitId)
            ' Today's date is passed as yyyy-MM-dd text, the same form CheckExistsAnyVisit
            ' compares against.
            cmd.Parameters.AddWithValue("@today", Today.ToString("yyyy-MM-dd"))
            cmd.Parameters.AddWithValue("@offset", GetKey("patient_complaints", "complaint_id"))
            cmd.ExecuteNonQuery()
            ' Set only after the batch has run, so if ExecuteNonQuery throws it keeps its previous
            ' value.
            gLastCopyVisitId = newVisitId
        End Sub

        Public Sub AuditInsert(ByVal actionId As Integer, ByVal patientId As Integer, ByVal caseId As Integer, ByVal visitId As Integer, ByVal detail As String, ByVal actionDate As String, ByVal tableName As String, ByVal description As String)
            ' The employee comes from gnEmployeeId and create_dt from the server clock, while
            ' action_date is stored as the text the caller passes.
            Dim cmd As New SqlCommand("insert into audit_log (action_id, patient_id, case_id, visit_id, detail, action_date, table_name, description, employee_id, create_dt) " &
                "values (@a, @p, @c, @v, @d, @dt, @t, @desc, @e, getdate())", gDBConnection2)
            cmd.Parameters.AddWithValue("@a", actionId)
            cmd.Parameters.AddWithValue("@p", patientId)
            cmd.Parameters.AddWithValue("@c", caseId)
            cmd.Parameters.AddWithValue("@v", visitId)
            cmd.Parameters.AddWithValue("@d", detail)
            cmd.Parameters.AddWithValue("@dt", actionDate)
            cmd.Parameters.AddWithValue("@t", tableName)
            cmd.Parameters.AddWithValue("@desc", description)
            cmd.Parameters.AddWithValue("@e", gnEmployeeId)
            cmd.ExecuteNonQuery()
        End Sub

    End Module
End Namespace
