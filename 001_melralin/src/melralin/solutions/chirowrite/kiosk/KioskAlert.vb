' Shows one patient alert and may mark it InActive when the form closes. The constructor takes the
' patient and alert ids from gTempString1, LoadComplete fetches the alert text and its occurs
' value, and the Closing handler acts on that value, so it only updates after LoadComplete has
' read a row.
Imports Melralin.Solutions.swdbhelper
Namespace melralin.solutions.chirowrite.kiosk
Public Class KioskAlert

    Private chrDelimeter() As Char = {CChar(";")}
    Private fields() As String
    Private _PatientId As Integer
    Private _AlertId As Integer
    Private _Occurs As String = ""
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        melralin.solutions.globals.swglobals.gWfPnlNavigation.Width = 0

        'get key information
        fields = melralin.solutions.globals.swglobals.gTempString1.Split(chrDelimeter)
        _PatientId = fields(0)
        _AlertId = fields(1)

    End Sub

    Public Overrides Function LoadComplete(ByVal bnew As Boolean) As Boolean
        Dim dTemp As System.Data.SqlClient.SqlDataReader
        Dim sStmt As String = ""
        Dim sTemp As String = ""
        Dim sTemp2 As String = ""
        Dim sTemp3 As String = ""
        Dim sOccurs As String = ""


        'get the records
        sStmt = "select a.alert_type_id, a.description, a.message_text, a.occurs, b.message_type from patient_alerts a, alert_types b where a.patient_id = " & _PatientId.ToString & _
            " and a.alert_id = " & _AlertId.ToString & " and a.alert_type_id = b.alert_type_id "
        dTemp = melralin.solutions.swdbhelper.dbHelper.ExecuteReader(globals.swglobals.gDBConnection1, CommandType.Text, sStmt)
        ' Each row overwrites the controls and _Occurs, so the last row wins; with no rows _Occurs
        ' stays empty.
        While dTemp.Read
            Me.lblTitle.Text = globals.swglobals.sNullToEmpty(dTemp.Item("message_type"))
            Me.txtMessage.Text = globals.swglobals.sNullToEmpty(dTemp.Item("message_text"))
            Me._Occurs = globals.swglobals.sNullToEmpty(dTemp.Item("occurs"))
        End While
        ' close the reader
        dTemp.Close()

    End Function

    Private Sub KioskAlert_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        'if occurs of next time, update alert status to 'inactive'
        Dim sStmt As String = ""

        ' Only an exact "Next Time" value builds the update; any other value leaves sStmt empty
        ' and skips the database call.
        If _Occurs = "Next Time" Then
            sStmt = "update patient_alerts set status = 'InActive' where patient_id = " & _PatientId.ToString & " and alert_id = " & _AlertId.ToString
        End If

        If sStmt <> "" Then
            melralin.solutions.swdbhelper.dbHelper.ExecuteNonQuery(globals.swglobals.gDBConnection1, CommandType.Text, sStmt)
        End If

    End Sub

End Class
End Namespace
