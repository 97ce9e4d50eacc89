' Shows up to 30 medications from a 30-id window of the kiosk_medication table as check boxes, and
' writes the current patient's choices back to patient_medications. The constructor splits the
' shared gTempString1 on semicolons. Populate uses the first part to pick the window, loads the
' active rows, fills SwCheckBox_1 upward, and checks each box the patient already has as Active.
' SaveComplete later walks the form's check boxes and, for each one carrying a medication id in
' ZColumnName, updates the patient's row or inserts a new Active one. Both methods use
' gDBConnection1 and gnCurrentPatientId, so these must hold the intended connection and patient
' before the form is built and again before it is saved.
Imports System.Data.SqlClient
Imports Melralin.Solutions.swdbhelper.dbHelper
Imports Melralin.Solutions.globals.swglobals
Namespace melralin.solutions.chirowrite.kiosk
Public Class KioskMedication

    ''' <summary>
    ''' Semicolon-separated parts of gTempString1; only the first element is read, and only to
    ''' choose the id window in Populate.
    ''' </summary>
    Private fields() As String
    Private chrDelimeter() As Char = {Convert.ToChar(";")}


    ''' <summary>
    ''' Holds one loaded row: the medication name shown on a box and the medications_id stored in
    ''' that box's ZColumnName.
    ''' </summary>
    Private Structure Medication
        Dim description As String
        Dim medication_id As Integer
        Dim status As Boolean
    End Structure

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.ColorCheckedControls = True
        ' gTempString1 must be set before the form is created. An empty string gives a single
        ' empty field, which falls through to the default 1–30 window.
        fields = gTempString1.Split(chrDelimeter)
        ' Populate runs inside the constructor, so the boxes are already filled and checked before
        ' the Load handler runs.
        Populate()
    End Sub

    Private Sub Populate()

        Dim nRecordsLoaded As Integer
        Dim sql As String
        Dim i As Integer
        Dim rdr As SqlDataReader
        Dim mytype As New List(Of Medication)


        Dim max As Integer = 30
        Dim min As Integer = 1

        Dim myquery As String = ""

        ' Field values 1 to 4 pick consecutive windows of 30 ids, so "3" gives 61–90. Any other
        ' value keeps the 1–30 defaults set above.
        If fields(0) = "1" Then
            min = 1
            max = 30
        ElseIf fields(0) = "2" Then
            min = 31
            max = 60
        ElseIf fields(0) = "3" Then
            min = 61
            max = 90
        ElseIf fields(0) = "4" Then
            min = 91
            max = 120
        End If

        myquery = ""
        myquery += " SELECT m.medication, m.medications_id, km.kiosk_medication_id "
        myquery += " FROM medications m, kiosk_medication km "
        myquery += " WHERE km.status = 'Active' AND m.medications_id = km.medication_id AND "
        myquery += " kiosk_medication_id BETWEEN " & min.ToString & " AND " & max.ToString & " "
        ' Rows come back highest id first. The fill loop below reads the list from its end, so the
        ' boxes end up in ascending id order.
        myquery += " ORDER BY km.kiosk_medication_id DESC "

        nRecordsLoaded = 0

        rdr = ExecuteReader(gDBConnection1, CommandType.Text, myquery)
        Do While rdr.Read
            Dim m As New Medication
            m.description = sNullToEmpty(rdr("medication"))
            m.medication_id = intNullToEmpty(rdr("medications_id"))
            mytype.Add(m)

            nRecordsLoaded = nRecordsLoaded + 1
        Loop

        ' The reader is closed here before the same variable is reused for the per-box status
        ' queries on gDBConnection1.
        rdr.Close()

        ' Each pass takes the list's last remaining element. With active ids 31, 32 and 33 in
        ' window 31–60, the list is [33, 32, 31]. SwCheckBox_1 gets 31, _2 gets 32 and _3 gets 33.
        ' Once nRecordsLoaded reaches 0, boxes 4–30 are left as the designer set them. With more
        ' than 30 rows, only the last 30 list entries, the lowest ids, are shown.
        For i = 1 To 30
            If nRecordsLoaded >= 1 Then
                Me.Controls("SwCheckBox_" & i.ToString).Visible = True
                Me.Controls("SwCheckBox_" & i.ToString).Text = mytype(nRecordsLoaded - 1).description
                ' SaveComplete reads this medications_id back to find or create the patient's row.
                CType(Me.Controls("SwCheckBox_" & i.ToString), swWindowControls.swCheckBox).ZColumnName = mytype(nRecordsLoaded - 1).medication_id


                sql = ""
                sql = "select status from patient_medications where medications_id = " & mytype(nRecordsLoaded - 1).medication_id.ToString & " AND patient_id = " & gnCurrentPatientId.ToString & " "


                rdr = ExecuteReader(gDBConnection1, CommandType.Text, sql)
                Do While rdr.Read
                    ' A box is only ever checked here, never cleared. Any matching row whose
                    ' status is Active checks it.
                    If sNullToEmpty(rdr("status")) = "Active" Then
                        CType(Me.Controls("SwCheckBox_" & i.ToString), swWindowControls.swCheckBox).Checked = True
                    End If
                Loop

                rdr.Close()

                ' Moving the index toward the start of the list ends the filling once every loaded
                ' row has a box.
                nRecordsLoaded = nRecordsLoaded - 1

            End If
        Next

    End Sub

    Public Overrides Function SaveComplete() As Boolean
        Dim mycontrol As Control
        Dim sql As String
        Dim status As String
        ' Only controls directly in Me.Controls are visited. GetType Is matches swCheckBox
        ' exactly, so boxes inside containers or of a derived type are skipped.
        For Each mycontrol In Me.Controls
            If mycontrol.GetType Is GetType(swWindowControls.swCheckBox) Then
                sql = ""
                If CType(mycontrol, swWindowControls.swCheckBox).Checked Then
                    status = "Active"
                Else
                    status = "InActive"
                End If

                ' Single quotes are doubled so the name fits inside the SQL literal. This works on
                ' a copy, so the control's own Text is left as shown.
                Dim medName As String = mycontrol.Text.Replace("'", "''")
                ' Boxes with no stored id get no statement, which keeps the INSERT below from
                ' running without a medications_id.
                If Not CType(mycontrol, swWindowControls.swCheckBox).ZColumnName = Nothing Then

                    ' Each box gets its own T-SQL batch. If the patient already has a row for this
                    ' medication, its status is overwritten with Active or InActive.
                    sql &= " if EXISTS (SELECT medications_id, patient_id FROM patient_medications WHERE medications_id = " & CType(mycontrol, swWindowControls.swCheckBox).ZColumnName.ToString & " AND patient_id = " & gnCurrentPatientId.ToString & ")"
                    sql &= " BEGIN "
                    sql &= " UPDATE patient_medications SET status  = '" & status & "' WHERE medications_id = " & CType(mycontrol, swWindowControls.swCheckBox).ZColumnName.ToString & " AND patient_id = " & gnCurrentPatientId.ToString & " "
                    sql &= " End "
                    ' The ELSE insert is added only for checked boxes. For an unchecked box with
                    ' no existing row, only the IF EXISTS…UPDATE runs, and it changes nothing, so
                    ' unchecking never creates a row. The inserted name is the box's Text as
                    ' shown.
                    If status = "Active" Then
                        sql &= " ELSE "
                        sql &= " BEGIN"
                        sql &= " INSERT INTO patient_medications (patient_id, medications_id, medication, status) VALUES (" & gnCurrentPatientId.ToString & ", " & CType(mycontrol, swWindowControls.swCheckBox).ZColumnName.ToString & ", '" & medName & "', '" & status & "') "
                        sql &= " END "
                    End If
                    ExecuteNonQuery(gDBConnection1, CommandType.Text, sql)
                End If

            End If
        Next
        ' Returns True whatever the boxes held; nothing here checks the result of ExecuteNonQuery.
        Return True
    End Function


    ''' <summary>
    ''' Runs when the form loads, after the constructor has already filled the boxes, and sets the
    ''' base class's ZTableName and bManualSave.
    ''' </summary>
    Private Sub KioskMedication_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.ZTableName = "XXX"
        bManualSave = True
    End Sub

    ''' <summary>
    ''' Handler names do not follow the boxes they handle: this one is wired to SwCheckBox_2. Every
    ''' CheckedChanged handler below has an empty body, so checking boxes in Populate runs no code
    ''' here.
    ''' </summary>
    Private Sub SwCheckBox23_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SwCheckBox_2.CheckedChanged


    End Sub

    Private Sub SwCheckBox30_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SwCheckBox_18.CheckedChanged

    End Sub

    Private Sub SwCheckBox18_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SwCheckBox_17.CheckedChanged

    End Sub

    Private Sub SwCheckBox6_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SwCheckBox_16.CheckedChanged

    End Sub

    Private Sub SwCheckBox5_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SwCheckBox_19.CheckedChanged

    End Sub

    Private Sub SwCheckBox4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SwCheckBox_22.CheckedChanged

    End Sub

    Private Sub SwCheckBox11_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SwCheckBox_25.CheckedChanged

    End Sub

    Private Sub SwCheckBox10_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SwCheckBox_28.CheckedChanged

    End Sub

    Private Sub SwCheckBox17_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SwCheckBox_20.CheckedChanged

    End Sub

    Private Sub SwCheckBox16_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SwCheckBox_23.CheckedChanged

    End Sub

    Private Sub SwCheckBox15_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SwCheckBox_26.CheckedChanged

    End Sub

    Private Sub SwCheckBox14_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SwCheckBox_29.CheckedChanged

    End Sub

    Private Sub SwCheckBox29_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SwCheckBox_21.CheckedChanged

    End Sub

    Private Sub SwCheckBox28_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SwCheckBox_24.CheckedChanged

    End Sub

    Private Sub SwCheckBox27_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SwCheckBox_27.CheckedChanged

    End Sub

    Private Sub SwCheckBox26_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SwCheckBox_30.CheckedChanged

    End Sub

    Private Sub SwCheckBox31_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SwCheckBox_15.CheckedChanged

    End Sub

    Private Sub SwCheckBox99_1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SwCheckBox_1.CheckedChanged

    End Sub

    Private Sub SwCheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SwCheckBox_4.CheckedChanged

    End Sub

    Private Sub SwCheckBox3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SwCheckBox_7.CheckedChanged

    End Sub

    Private Sub SwCheckBox2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SwCheckBox_10.CheckedChanged

    End Sub

    Private Sub SwCheckBox7_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SwCheckBox_13.CheckedChanged

    End Sub

    Private Sub SwCheckBox22_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SwCheckBox_5.CheckedChanged

    End Sub

    Private Sub SwCheckBox21_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SwCheckBox_8.CheckedChanged

    End Sub

    Private Sub SwCheckBox20_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SwCheckBox_11.CheckedChanged

    End Sub

    Private Sub SwCheckBox19_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SwCheckBox_14.CheckedChanged

    End Sub

    Private Sub SwCheckBox35_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SwCheckBox_3.CheckedChanged

    End Sub

    Private Sub SwCheckBox34_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SwCheckBox_6.CheckedChanged

    End Sub

    Private Sub SwCheckBox33_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SwCheckBox_9.CheckedChanged

    End Sub

    ''' <summary>
    ''' Wired to SwCheckBox_12 despite its name, and, like the other handlers, does nothing when the
    ''' box changes.
    ''' </summary>
    Private Sub SwCheckBox32_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SwCheckBox_12.CheckedChanged

    End Sub
End Class
End Namespace
