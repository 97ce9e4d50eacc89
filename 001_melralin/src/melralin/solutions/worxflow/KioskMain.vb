' The kiosk's start: opens the database named by the ChiroWrite connection setting, loads the
' practice settings, prepares the kiosk visit of the patient whose id is on the command line and
' runs the main flow for that patient.
Imports System.Configuration
Imports System.Data.SqlClient
Imports System.IO
Imports melralin.solutions.globals

Namespace melralin.solutions.worxflow
    Public Module KioskMain

        Public Const MainFlowId As Integer = 1

        ' Whether the patient has no regular visit yet.
        Public IsNewPatient As Boolean

        ''' <summary>
        ''' Only args(0) is read and it must parse as an Integer. A missing or non-numeric id such
        ''' as "abc" prints the usage line and returns before any window or database work; extra
        ''' arguments are ignored.
        ''' </summary>
        Public Sub Main(ByVal args As String())
            Dim patientId As Integer
            If args.Length = 0 OrElse Not Integer.TryParse(args(0), patientId) Then
                Console.Error.WriteLine("usage: ChiroWriteKiosk.exe <patient id>")
                Return
            End If
            Application.EnableVisualStyles()
            gRunAsKiosk = True
            ' The connection string comes from the ChiroWrite entry of the application's
            ' connectionStrings section. Without that entry the indexer returns Nothing and
            ' reading ConnectionString throws.
            OpenDatabase(ConfigurationManager.ConnectionStrings("ChiroWrite").ConnectionString)
            LoadPracticeSettings()
            ' PrepareVisit returns False only when no patient row has the id; the settings are
            ' already loaded by then, but no form is shown.
            If Not PrepareVisit(patientId) Then
                Console.Error.WriteLine("no patient " & patientId.ToString)
                Return
            End If
            ' The names passed here are the globals PrepareVisit has just filled, so this line
            ' must come after it.
            gKioskForm = New KioskFlow(MainFlowId, gCurrentPatientFirstName, gCurrentPatientLastName)
            Application.Run(gKioskForm)
        End Sub

        ''' <summary>
        ''' Two connections are opened on the same string; in this module only gDBConnection1 is
        ''' used, by ReadTable and by PrepareVisit's insert. A failed Open throws and ends Main.
        ''' </summary>
        Public Sub OpenDatabase(ByVal connectionString As String)
            gDBConnection1 = New SqlConnection(connectionString)
            gDBConnection1.Open()
            gDBConnection2 = New SqlConnection(connectionString)
            gDBConnection2.Open()
        End Sub

        ' The practice's kiosk settings (the one row of kiosk_settings), the areas whose
        ' complaints run outcomes, and the complaint options.
        Public Sub LoadPracticeSettings()
            ' Only the first row of kiosk_settings is read and any others are ignored; an empty
            ' table makes Rows(0) throw. This query has no parameters, so ReadTable's bound values
            ' do not matter here.
            Dim s As DataRow = ReadTable("select * from kiosk_settings").Rows(0)
            gSystemDebugLevel = intNullToEmpty(s("debug_level"))
            ' A blank checked_color keeps gCheckedColor1 as it was; Color.FromName accepts any
            ' text, so an unknown name does not throw.
            If sNullToEmpty(s("checked_color")) <> "" Then gCheckedColor1 = Color.FromName(sNullToEmpty(s("checked_color")))
            gHideNoProblems = Flag(s("hide_no_problems"))
            gCaptureDoing = Flag(s("capture_doing"))
            gCaptureFrequency = Flag(s("capture_frequency"))
            gCaptureSeverity = Flag(s("capture_severity"))
            gCaptureIntensity = Flag(s("capture_intensity"))
            gKioskOutcome1 = intNullToEmpty(s("outcome_1"))
            gKioskOutcome2 = intNullToEmpty(s("outcome_2"))
            gKioskOutcome3 = intNullToEmpty(s("outcome_3"))
            gKioskMVAOutcome = intNullToEmpty(s("mva_outcome"))
            gKioskWorkOutcome = intNullToEmpty(s("work_outcome"))
            gFinalScreenSeconds = intNullToEmpty(s("final_screen_seconds"))
            ' The image is loaded only when the stored path names an existing file; otherwise
            ' gKioskFinalImage keeps its earlier value.
            If File.Exists(sNullToEmpty(s("final_image"))) Then gKioskFinalImage = Image.FromFile(sNullToEmpty(s("final_image")))
            gExportCheckinFile = Flag(s("export_checkin_file"))
            gEclipseEnabled = Flag(s("eclipse_enabled"))
            gEzbisEnabled = Flag(s("ezbis_enabled"))
            gLinkRunnerEnabled = Flag(s("linkrunner_enabled"))
            gInPhaseEnabled = Flag(s("inphase_enabled"))
            gGenericImportEnabled = Flag(s("generic_import_enabled"))
            gGeniusImportEnabled = Flag(s("genius_import_enabled"))
            gSignaturePadAvailable = Flag(s("signature_pad_available"))
            gCaptureSignatureOnScreen = Flag(s("capture_signature_on_screen"))
            gRunningOnTabletPC = Flag(s("running_on_tablet_pc"))
            gTimeOffset = intNullToEmpty(s("time_offset"))
            gnEmployeeId = intNullToEmpty(s("employee_id"))
            gCameraName = sNullToEmpty(s("camera_name"))
            ' A NULL zoom becomes 0; other values go through CDec, so a fractional zoom such as
            ' 1.5 keeps its fraction.
            gCameraZoom = CDec(If(IsDBNull(s("camera_zoom")), 0, s("camera_zoom")))
            gCameraResolutionHeight = intNullToEmpty(s("camera_resolution_height"))
            gCameraResolutionWidth = intNullToEmpty(s("camera_resolution_width"))
            gCameraImageTypeId = intNullToEmpty(s("camera_image_type_id"))
            gCameraRemoveOldImage = sNullToEmpty(s("camera_remove_old_image"))
            gScanPath = sNullToEmpty(ReadTable("select scan_path from system_settings").Rows(0)(0))

            ' Both lists are cleared first, so a second call (the tests make one to restore
            ' settings) does not append duplicates. They stay parallel: index i of each comes from
            ' the same row, in image_areas_id order.
            gKioskOutcomeImageAreasId.Clear()
            gKioskOutcomeNo.Clear()
            For Each row As DataRow In ReadTable("select image_areas_id, outcome_no from kiosk_outcome_areas order by image_areas_id").Rows
                gKioskOutcomeImageAreasId.Add(intNullToEmpty(row(0)))
                gKioskOutcomeNo.Add(intNullToEmpty(row(1)))
            Next

            ' A new DataSet replaces the old one on each call. Its single table is renamed
            ' image_areas_options_types so it can be found by that name, and its rows come in
            ' sequence_no order across all areas.
            dsSubjectiveOptions = New DataSet
            dsSubjectiveOptions.Tables.Add(ReadTable("select b.image_areas_id, d.option_type, d.description, b.option_type_id, b.option_id, b.sequence_no " &
                "from image_areas_options_types b, image_areas_options c, image_option_types d " &
                "where b.option_id = c.option_id and b.option_type_id = d.option_type_id order by b.sequence_no"))
            dsSubjectiveOptions.Tables(0).TableName = "image_areas_options_types"
        End Sub

        ' Takes the patient to check in: the patient's names, latest case and a new kiosk visit
        ' holding the complaints of the case's last visit. False when there is no such patient.
        Public Function PrepareVisit(ByVal patientId As Integer) As Boolean
            Dim patient As DataTable = ReadTable("select first_name, last_name from patient where patient_id = @p", patientId)
            If patient.Rows.Count = 0 Then Return False
            gnCurrentPatientId = patientId
            gCurrentPatientFirstName = sNullToEmpty(patient.Rows(0)("first_name"))
            gCurrentPatientLastName = sNullToEmpty(patient.Rows(0)("last_name"))
            ' The latest case is the highest case_id. gnCurrentCaseId must be set before the next
            ' query, because ReadTable binds @c from it.
            gnCurrentCaseId = intNullToEmpty(ReadTable("select max(case_id) from cases where patient_id = @p", patientId).Rows(0)(0))
            ' Newest visit of that case first, by date and then by id, so of two visits on the
            ' same date the higher id wins.
            Dim visits As DataTable = ReadTable("select visit_id from visits where patient_id = @p and case_id = @c order by visit_date desc, visit_id desc", patientId)
            ' IsNewPatient looks at visits of every case, not only the latest one.
            IsNewPatient = ReadTable("select visit_id from visits where patient_id = @p", patientId).Rows.Count = 0

            ' The kiosk visit id is set before the insert, and from here on ReadTable binds @v to
            ' it.
            gnCurrentVisitId = GetKey("k_visits", "visit_id")
            ' This is -1 when the case has no visit; the two copy statements then select the
            ' complaints of visit -1.
            Dim lastVisitId As Integer = If(visits.Rows.Count = 0, -1, intNullToEmpty(visits.Rows(0)(0)))
            ' One batch on gDBConnection1 inserts the kiosk visit, then the last visit's complaint
            ' details, then its complaints marked new_condition 'N'. Both copies add @offset to
            ' complaint_id, so the details still point at their complaint: with an offset of 100,
            ' complaint 70 and its details become 170.
            Dim cmd As New SqlCommand("insert into k_visits (visit_id, patient_id, case_id, visit_date, create_dt) values (@v, @p, @c, @d, getdate()); " &
                "insert into k_patient_complaints_detail (complaint_id, option_id, option_type_id, row_version, create_dt) " &
                "select d.complaint_id + @offset, d.option_id, d.option_type_id, 1, getdate() from patient_complaints_detail d, patient_complaints c where c.visit_id = @last and d.complaint_id = c.complaint_id; " &
                "insert into k_patient_complaints (patient_id, case_id, visit_id, complaint_id, image_areas_id, sequence_no, onset, location, severity, pain_level, pain_type, frequency, body_side, onset_at_accident, onset_after_accident, feeling_today, new_condition, row_version, create_dt) " &
                "select patient_id, case_id, @v, complaint_id + @offset, image_areas_id, sequence_no, onset, location, severity, pain_level, pain_type, frequency, body_side, onset_at_accident, onset_after_accident, feeling_today, 'N', 1, getdate() " &
                "from patient_complaints where visit_id = @last", gDBConnection1)
            cmd.Parameters.AddWithValue("@v", gnCurrentVisitId)
            cmd.Parameters.AddWithValue("@p", gnCurrentPatientId)
            cmd.Parameters.AddWithValue("@c", gnCurrentCaseId)
            cmd.Parameters.AddWithValue("@d", Today.ToString("yyyy-MM-dd"))
            cmd.Parameters.AddWithValue("@last", lastVisitId)
            cmd.Parameters.AddWithValue("@offset", GetKey("k_patient_complaints", "complaint_id"))
            cmd.ExecuteNonQuery()
            Return True
        End Function

        ''' <summary>
        ''' True only for Y after trimming and upper-casing, so " y " counts while "Yes", "N" and ""
        ''' do not.
        ''' </summary>
        Private Function Flag(ByVal value As Object) As Boolean
            Return sNullToEmpty(value).Trim.ToUpper = "Y"
        End Function

        ' The rows of a query; @p is the patient id given, @c the current case, @v the kiosk visit.
        Friend Function ReadTable(ByVal sql As String, Optional ByVal patientId As Integer = 0) As DataTable
            ' Every query gets @p, @c and @v whether it uses them or not, and SqlClient lets
            ' unused parameters through. @c and @v are read from the globals at call time, and @p
            ' is 0 when no patient id is passed.
            Dim cmd As New SqlCommand(sql, gDBConnection1)
            cmd.Parameters.AddWithValue("@p", patientId)
            cmd.Parameters.AddWithValue("@c", gnCurrentCaseId)
            cmd.Parameters.AddWithValue("@v", gnCurrentVisitId)
            Return swglobals.ReadTable(cmd)
        End Function

    End Module
End Namespace
