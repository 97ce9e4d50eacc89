Imports System.Data.SqlClient
Imports Melralin.Solutions.Class.dbHelper
Imports Melralin.Solutions.Globals
Imports Melralin.Solutions.Class
Namespace melralin.solutions.chirowrite.kiosk
Public Class AskComplaints
    Inherits Melralin.Solutions.swfrmWfStandard.swfrmWfStandard

    Dim chrDelimeter() As Char = {Convert.ToChar(";")}
    Dim fields() As String

    Dim FirstName As String
    Dim LastName As String

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        fields = gTempString1.Split(chrDelimeter)
        ColorCheckedControls = True
        rbNo.ZCheckedColor = 2
        rbNo.bInitialized = True
        rbYes.ZCheckedColor = 2
        rbYes.bInitialized = True
    End Sub

    Public Overrides Function LoadComplete(ByVal bnew As Boolean) As Boolean
        Me.ZTableName = "XXX"
        bManualSave = True
    End Function

    Public Overrides Function SaveComplete() As Boolean

        If rbYes.Checked Then
            Dim sSql As String
            ' The "if not exists" guard keeps a single active type -1 alert per patient when Yes
            ' is answered again. The next alert_id is one past the highest, e.g. a maximum of 41
            ' gives 42, taken inside the insert itself so each kiosk gets its own id.
            sSql = "if not exists (select * from patient_alerts where patient_id = " & gnCurrentPatientId.ToString & " and alert_type_id = -1 and status = 'Active' ) begin "
            sSql = sSql & "insert into patient_alerts (patient_id, alert_id, alert_type_id, description, message_text,row_version,create_dt, status, occurs ) select "
            sSql = sSql & gnCurrentPatientId.ToString & ", isnull(max(alert_id), 0) + 1, -1, 'KIOSK ALERT','Complaints to discuss with doctor',"
            sSql = sSql & "1,getdate(), 'Active','Every Time' from patient_alerts with (tablockx, holdlock) end"
            dbHelper.ExecuteNonQuery(gDBConnection2, CommandType.Text, sSql)
            Me.Close()
        Else
            Dim ssql As String
            ' Matches the Yes branch's patient, type and status filter, so other alerts stay.
            ssql = "delete from patient_alerts where patient_id = " & swglobals.gnCurrentPatientId.ToString & " and alert_type_id = -1 and status = 'Active'"
            dbHelper.ExecuteNonQuery(gDBConnection1, CommandType.Text, ssql)
        End If


    End Function
End Class
End Namespace
