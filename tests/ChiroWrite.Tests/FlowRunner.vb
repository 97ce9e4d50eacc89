' Runs the kiosk's main flow for a patient step by step, as the program does: the kiosk visit is prepared as at the
' start, the flow host shows each screen and the test presses Next (gBtnWfNext) or Back.
Imports melralin.solutions.globals
Imports melralin.solutions.swfrmStandard
Imports melralin.solutions.worxflow

Public Class FlowRunner
    Implements IDisposable

    Public ReadOnly Flow As KioskFlow

    ' Prepares the kiosk visit of the patient and shows the flow's first screen.
    Public Sub New(ByVal patientId As Integer, Optional ByVal flowId As Integer = KioskMain.MainFlowId)
        gRunAsKiosk = True
        gKioskOutcomeToRun.Clear()
        dsWorkFlow = New DataSet
        If Not KioskMain.PrepareVisit(patientId) Then Throw New ArgumentException("no patient " & patientId)
        Flow = New KioskFlow(flowId, gCurrentPatientFirstName, gCurrentPatientLastName)
        gKioskForm = Flow
        Flow.Show()
        Application.DoEvents()
    End Sub

    ' Adds a flow of the steps (screen, parameter pairs) and runs it for patient 1.
    Public Shared Function OfSteps(ByVal db As KioskFixture, ByVal flowId As Integer, ByVal ParamArray steps As String()) As FlowRunner
        For i As Integer = 0 To steps.Length - 1 Step 2
            db.Execute("insert into wf_items (wf_id, wf_item_id, sequence_no, wf_category_id, screen_name, parameter, repeat_for) values (" &
                flowId & ", " & (flowId + i) & ", " & i & ", 1, '" & steps(i) & "', '" & steps(i + 1).Replace("'", "''") & "', '')")
        Next
        Return New FlowRunner(1, flowId)
    End Function

    Public ReadOnly Property Screen As swfrmStandard
        Get
            Return Flow.CurrentScreen
        End Get
    End Property

    ' The screen on show as its own class; fails the test when another screen is on show.
    Public Function ScreenAs(Of T As swfrmStandard)() As T
        Assert.IsType(Of T)(Screen)
        Return DirectCast(Screen, T)
    End Function

    Public Sub NextStep()
        gBtnWfNext.PerformClick()
        Application.DoEvents()
    End Sub

    Public Sub Back()
        DirectCast(Flow.Controls.Find("btnBack", True)(0), Button).PerformClick()
        Application.DoEvents()
    End Sub

    ' Presses Next until a screen of the class is on show.
    Public Function NextUntil(Of T As swfrmStandard)() As T
        While Screen IsNot Nothing AndAlso Not TypeOf Screen Is T
            Dim before As swfrmStandard = Screen
            NextStep()
            Assert.False(Screen Is before, "Next does not leave " & before.Name)
        End While
        Return ScreenAs(Of T)()
    End Function

    ' A control of the screen on show, by name.
    Public Function Control(Of T As Control)(ByVal name As String) As T
        Return DirectCast(Screen.Controls.Find(name, True)(0), T)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not Flow.IsDisposed Then Flow.Close()
        Flow.Dispose()
        gKioskForm = Nothing
    End Sub
End Class
