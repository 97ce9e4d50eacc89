' The kiosk flow host: shows the steps of one flow (rows of wf_items) one screen at a time in
' its content area, beside the navigation panel (a screen may narrow or hide it) and above the bar
' with Next and Back. Flow 1 is the patient's main flow; SelectComplaintArea opens flow 2 for the
' complaint it adds. A negated outcome id
' queued in gKioskOutcomeToRun runs the steps of that flow next, as rows of category 9998.
Imports System.Data.SqlClient
Imports melralin.solutions.globals
Imports melralin.solutions.swfrmStandard

Namespace melralin.solutions.worxflow
    Public Class KioskFlow
        Inherits Form

        Public Const OutcomeCategory As Integer = 9998
        Private Const NavigationWidth As Integer = 150

        Private ReadOnly _firstName As String
        Private ReadOnly _lastName As String
        Private ReadOnly _items As DataTable
        Private ReadOnly _shown As New List(Of DataRow)
        Private _current As DataRow
        Private _screen As swfrmStandard.swfrmStandard

        Private ReadOnly pnlNavigation As New Panel
        Private ReadOnly pnlButtons As New Panel
        Private ReadOnly pnlContent As New Panel
        Private WithEvents btnNext As New Button
        Private WithEvents btnBack As New Button

        Public Sub New(ByVal flowId As Integer, ByVal firstName As String, ByVal lastName As String)
            MyBase.New()
            _firstName = firstName
            _lastName = lastName
            Text = "ChiroWrite Kiosk"
            FormBorderStyle = FormBorderStyle.None
            StartPosition = FormStartPosition.Manual
            Bounds = Screen.PrimaryScreen.Bounds
            WindowState = FormWindowState.Maximized
            btnNext.Name = "btnNext"
            btnBack.Name = "btnBack"
            btnNext.Text = "Next"
            btnBack.Text = "Back"
            btnNext.SetBounds(150, 10, 130, 60)
            btnBack.SetBounds(10, 10, 130, 60)
            pnlButtons.Dock = DockStyle.Bottom
            pnlButtons.Height = 80
            pnlNavigation.Dock = DockStyle.Left
            pnlNavigation.Width = NavigationWidth
            pnlButtons.Controls.Add(btnNext)
            pnlButtons.Controls.Add(btnBack)
            pnlContent.Dock = DockStyle.Fill
            Controls.Add(pnlContent)
            Controls.Add(pnlNavigation)
            Controls.Add(pnlButtons)

            _items = FlowSteps(flowId)
            ' The main flow's steps are the ones the screens see in dsWorkFlow.
            If Not dsWorkFlow.Tables.Contains("wf_items") Then dsWorkFlow.Tables.Add(_items)
        End Sub

        ' The screen on show, Nothing once the flow has ended.
        Public ReadOnly Property CurrentScreen() As swfrmStandard.swfrmStandard
            Get
                Return _screen
            End Get
        End Property

        ' The steps of a flow, in order.
        Private Shared Function FlowSteps(ByVal flowId As Integer) As DataTable
            Dim cmd As New SqlCommand("select wf_id, wf_item_id, sequence_no, wf_category_id, screen_name, parameter, repeat_for from wf_items where wf_id = @wf order by sequence_no", gDBConnection1)
            cmd.Parameters.AddWithValue("@wf", flowId)
            Dim table As DataTable = swglobals.ReadTable(cmd, "wf_items")
            table.AcceptChanges()
            Return table
        End Function

        Private Sub KioskFlow_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
            ShowStep(0)
        End Sub

        Private Sub btnNext_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnNext.Click
            If _screen Is Nothing Then Return
            _screen.KioskFlowUpdate()
            If Not _screen.bManualSave Then _screen.SaveRecord()
            _screen.SaveComplete()
            LeaveScreen()
            QueueOutcomes()
            ShowStep(StepIndex(_current) + 1)
        End Sub

        Private Sub btnBack_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnBack.Click
            If _screen Is Nothing Then Return
            ' The step before this one that is still in the flow.
            Dim previous As DataRow = Nothing
            While _shown.Count > 1 AndAlso previous Is Nothing
                _shown.RemoveAt(_shown.Count - 1)
                Dim candidate As DataRow = _shown(_shown.Count - 1)
                If StepIndex(candidate) >= 0 Then previous = candidate
            End While
            If previous Is Nothing Then Return
            _shown.RemoveAt(_shown.Count - 1)
            LeaveScreen()
            ShowStep(StepIndex(previous))
        End Sub

        Private Function StepIndex(ByVal row As DataRow) As Integer
            If row Is Nothing OrElse row.RowState = DataRowState.Deleted OrElse row.RowState = DataRowState.Detached Then Return -1
            Return _items.Rows.IndexOf(row)
        End Function

        Private Sub LeaveScreen()
            Dim screen As swfrmStandard.swfrmStandard = _screen
            _screen = Nothing
            screen.SwitchingToNewScreen()
            screen.Close()
            pnlContent.Controls.Remove(screen)
            screen.Dispose()
        End Sub

        ' Runs the flows of the queued outcomes next, in the order they were queued.
        Private Sub QueueOutcomes()
            Dim position As Integer = StepIndex(_current) + 1
            ' The pages this step queued before Back are deleted first, as NewComplaints deletes its own.
            While _current("wf_category_id") <> OutcomeCategory AndAlso position < _items.Rows.Count AndAlso _items.Rows(position)("wf_category_id") = OutcomeCategory
                _items.Rows.RemoveAt(position)
            End While
            For Each queued As Object In gKioskOutcomeToRun
                For Each outcomeStep As DataRow In FlowSteps(-CInt(queued)).Rows
                    Dim row As DataRow = _items.NewRow()
                    row.ItemArray = outcomeStep.ItemArray
                    row("wf_category_id") = OutcomeCategory
                    _items.Rows.InsertAt(row, position)
                    position += 1
                Next
            Next
            gKioskOutcomeToRun.Clear()
        End Sub

        ' Shows the step at the index, or ends the flow past the last step.
        Private Sub ShowStep(ByVal index As Integer)
            While index < _items.Rows.Count AndAlso sNullToEmpty(_items.Rows(index)("repeat_for")) <> ""
                ExpandRepeatedStep(index)
            End While
            If index >= _items.Rows.Count Then
                Close()
                Return
            End If
            _current = _items.Rows(index)
            Dim screenType As Type = ScreenTypeOf(sNullToEmpty(_current("screen_name")))
            If screenType Is Nothing Then
                LogErrorToFile("KioskFlow: no screen " & sNullToEmpty(_current("screen_name")))
                ShowStep(index + 1)
                Return
            End If
            _shown.Add(_current)
            gWfPnlNavigation = pnlNavigation
            gBtnWfNext = btnNext
            pnlNavigation.Width = NavigationWidth
            btnNext.Enabled = True
            gTempString1 = Substitute(sNullToEmpty(_current("parameter")), Nothing)
            _screen = DirectCast(Activator.CreateInstance(screenType), swfrmStandard.swfrmStandard)
            _screen.TopLevel = False
            _screen.FormBorderStyle = FormBorderStyle.None
            _screen.Dock = DockStyle.Fill
            pnlContent.Controls.Add(_screen)
            _screen.Show()
            _screen.LoadRecord()
        End Sub

        Private Shared Function ScreenTypeOf(ByVal name As String) As Type
            If name = "" Then Return Nothing
            If Not name.Contains(".") Then name = "melralin.solutions.chirowrite.kiosk." & name
            Return GetType(KioskFlow).Assembly.GetType(name, False, True)
        End Function

        ' Puts one copy of a repeated step in its place for each row of the patient's data it
        ' repeats for; none when there is no such row.
        Private Sub ExpandRepeatedStep(ByVal index As Integer)
            Dim template As DataRow = _items.Rows(index)
            Dim sql As String
            Select Case sNullToEmpty(template("repeat_for")).ToLower
                Case "alerts"
                    sql = "select patient_id, alert_id from patient_alerts where patient_id = @p and status = 'Active' and alert_type_id > 0 order by alert_id"
                Case "complaints"
                    sql = "select a.image_areas_id, a.complaint_id, a.location, b.description, a.onset, a.severity, b.coordinates, b.shape from k_patient_complaints a, image_areas b " &
                        "where a.patient_id = @p and a.case_id = @c and a.visit_id = @v and a.new_condition = 'N' and a.image_areas_id = b.image_areas_id order by a.sequence_no"
                Case Else
                    sql = "select 1 where 1 = 0"
            End Select
            Dim data As DataTable = KioskMain.ReadTable(sql, gnCurrentPatientId)
            Dim position As Integer = index
            For Each dataRow As DataRow In data.Rows
                Dim row As DataRow = _items.NewRow()
                row.ItemArray = template.ItemArray
                row("repeat_for") = ""
                row("parameter") = Substitute(sNullToEmpty(template("parameter")), dataRow)
                _items.Rows.InsertAt(row, position)
                position += 1
            Next
            _items.Rows.Remove(template)
        End Sub

        ' A step's parameter with {name} replaced by the patient's values and a row's columns.
        Private Function Substitute(ByVal text As String, ByVal dataRow As DataRow) As String
            If dataRow IsNot Nothing Then
                For Each col As DataColumn In dataRow.Table.Columns
                    Dim value As Object = dataRow(col)
                    Dim shown As String = If(TypeOf value Is Date, CDate(value).ToString("yyyy-MM-dd"), sNullToEmpty(value))
                    text = text.Replace("{" & col.ColumnName & "}", shown)
                Next
                Return text
            End If
            Return text.Replace("{status}", If(KioskMain.IsNewPatient, "New", "Existing")) _
                .Replace("{first_name}", _firstName).Replace("{last_name}", _lastName) _
                .Replace("{patient_id}", gnCurrentPatientId.ToString).Replace("{case_id}", gnCurrentCaseId.ToString) _
                .Replace("{app_path}", Application.StartupPath)
        End Function

    End Class
End Namespace
