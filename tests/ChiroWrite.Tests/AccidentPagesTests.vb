' The accident pages (MVA1 to MVA6), run from the welcome screen's accident choice: the base screen shows and saves
' each page's choices in the kiosk visit's k_accident row; each page's own handlers open, close and clear its questions.
Imports melralin.solutions.chirowrite.kiosk
Imports melralin.solutions.globals
Imports melralin.solutions.swWindowControls

''' <summary>
''' xUnit runs the tests of one named collection one after another, so tests sharing the fixture and
''' kiosk globals such as gnCurrentVisitId do not overlap.
''' </summary>
<Collection("Kiosk")>
Public Class AccidentPagesTests
    Private ReadOnly _db As KioskFixture

    ''' <summary>
    ''' Unlike the other kiosk test classes shown, this one does not call FreshDatabase.
    ''' </summary>
    Public Sub New(ByVal db As KioskFixture)
        _db = db
    End Sub

    ' A new kiosk visit of the sample patient, run on to the accident page T.
    Private Function RunTo(Of T As melralin.solutions.swfrmStandard.swfrmStandard)() As FlowRunner
        ' rbMVA is checked on the screen the run starts on, before any Next, so the flow takes the
        ' accident pages.
        Dim run As New FlowRunner(1)
        run.Control(Of swRadioButton)("rbMVA").Checked = True
        run.NextUntil(Of T)()
        Return run
    End Function

    ' A column of the kiosk visit's accident row.
    Private Function Saved(ByVal column As String) As Object
        ' Reads the row of the current kiosk visit. The column name is pasted into the SQL, so it
        ' must be a real column of k_accident.
        Return _db.Scalar("select " & column & " from k_accident where visit_id = " & gnCurrentVisitId)
    End Function

    ''' <summary>
    ''' button is typed Object, so Checked binds late, at run time, and one helper serves radio
    ''' buttons and check boxes alike. A named control without Checked throws
    ''' MissingMemberException.
    ''' </summary>
    Private Shared Sub Check(ByVal run As FlowRunner, ByVal ParamArray names() As String)
        For Each name As String In names
            Dim button As Object = run.Control(Of Control)(name)
            button.Checked = True
        Next
    End Sub

    Private Shared Function Checked(ByVal run As FlowRunner, ByVal name As String) As Boolean
        Return CType(run.Control(Of Control)(name), Object).Checked
    End Function

    ' Next, then Back to the same page.
    Private Shared Sub NextAndBack(Of T As melralin.solutions.swfrmStandard.swfrmStandard)(ByVal run As FlowRunner)
        ' Asserting that the screen is no longer T proves Next went through and saved the page.
        ' Back then rebuilds T from the saved row, so the checks after it test both the stored
        ' values and how the page shows them again.
        run.NextStep()
        Assert.IsNotType(Of T)(run.Screen)
        run.Back()
        run.ScreenAs(Of T)()
    End Sub

    <Fact>
    Public Sub Mva1SavesTheAccidentDateAndSeatAndDriverClearsThePassengerAnswers()
        Using run As FlowRunner = RunTo(Of MVA1)()
            Dim dtp As swDateTimePicker = run.Control(Of swDateTimePicker)("dtpAccidentDt")
            Assert.Equal(Today, dtp.Value.Date)
            ' The passenger panels stay disabled until Passenger is chosen.
            Assert.False(run.Control(Of swPanel)("plPassLocation").Enabled)
            Check(run, "rbAccPassenger")
            Assert.True(run.Control(Of swPanel)("plPassLocation").Enabled)
            Assert.True(run.Control(Of swPanel)("plPassPosition").Enabled)
            Check(run, "rbPassRear", "rbPosLeft")
            dtp.Value = New Date(2026, 3, 2)

            NextAndBack(Of MVA1)(run)

            Assert.Equal(New Date(2026, 3, 2), CDate(Saved("accident_dt")))
            ' Choices are stored as words, not control names: rbPassRear as "Rear" and rbPosLeft
            ' as "on the left side".
            Assert.Equal("Passenger", Saved("mv_seat_location"))
            Assert.Equal("Rear", Saved("mv_passenger_location"))
            Assert.Equal("on the left side", Saved("mv_passenger_position"))
            Assert.Equal(New Date(2026, 3, 2), run.Control(Of swDateTimePicker)("dtpAccidentDt").Value.Date)
            Assert.True(Checked(run, "rbPosLeft"))
            Assert.True(run.Control(Of swPanel)("plPassPosition").Enabled)

            ' Switching to Driver disables the passenger panels and unchecks their buttons. The
            ' Next after it writes NULL to both passenger columns, clearing the answers saved in
            ' the first pass.
            Check(run, "rbAccDriver")
            Assert.False(run.Control(Of swPanel)("plPassLocation").Enabled)
            Assert.False(Checked(run, "rbPassRear"))
            run.NextStep()

            Assert.Equal("Driver", Saved("mv_seat_location"))
            Assert.Null(Saved("mv_passenger_location"))
            Assert.Null(Saved("mv_passenger_position"))
        End Using
    End Sub

    <Fact>
    Public Sub Mva2SpeedButtonsSetTheSpeedWhileMovingAndStoppedClearsIt()
        Using run As FlowRunner = RunTo(Of MVA2)()
            Dim plus5 As Button = run.Control(Of Button)("pbPlus5")
            Check(run, "rbPVCar", "rbPVSlowing", "rbTDusk", "rbConIce", "rbVisPoor", "rbPVCompact")
            ' The box counts from 0: +5, +5 and then -1 give 5, 10 and then 9.
            plus5.PerformClick()
            plus5.PerformClick()
            run.Control(Of Button)("pbMinus1").PerformClick()
            Assert.Equal("9", run.Control(Of swTextBox)("txtSpeed").Text)

            NextAndBack(Of MVA2)(run)

            Assert.Equal(9, CInt(Saved("mv_pv_vspeed")))
            Assert.Equal("Slowing", Saved("mv_pv_vaction"))
            Assert.Equal("Car|Dusk|Icy|Poor|Compact", String.Join("|", Saved("mv_pv_vtype"), Saved("mv_pv_time"), Saved("ground_road_condition"), Saved("patient_visibility"), Saved("mv_pv_vsize")))
            Assert.Equal("9", run.Control(Of swTextBox)("txtSpeed").Text)
            Assert.True(Checked(run, "rbPVSlowing"))
            Assert.True(run.Control(Of Button)("pbPlus5").Enabled)

            ' Two -5 presses from 9 would reach -1; the box ends empty instead of showing a
            ' negative speed.
            run.Control(Of Button)("pbMinus5").PerformClick()
            run.Control(Of Button)("pbMinus5").PerformClick()
            Assert.Equal("", run.Control(Of swTextBox)("txtSpeed").Text)
            ' +1 is pressed before Stopped. Choosing Stopped then empties the box again and
            ' disables +1, and the saved speed becomes NULL.
            run.Control(Of Button)("pbPlus1").PerformClick()
            Check(run, "rbPVStopped")
            Assert.False(run.Control(Of Button)("pbPlus1").Enabled)
            Assert.Equal("", run.Control(Of swTextBox)("txtSpeed").Text)
            run.NextStep()

            Assert.Equal("Stopped", Saved("mv_pv_vaction"))
            Assert.Null(Saved("mv_pv_vspeed"))
        End Using
    End Sub

    <Fact>
    Public Sub Mva3OpensTheOtherVehicleQuestionsForAVehicleAndClearsThemForAnObject()
        Using run As FlowRunner = RunTo(Of MVA3)()
            ' The other-vehicle questions sit in the panel holding rbPVVan, which stays disabled
            ' until the first impact is a vehicle.
            Assert.False(run.Control(Of Control)("rbPVVan").Parent.Enabled)
            Check(run, "rbImVehicle1")
            Assert.True(run.Control(Of Control)("rbPVVan").Parent.Enabled)
            Check(run, "rbPVVan", "rbPVCompact")

            NextAndBack(Of MVA3)(run)

            Assert.Equal("Vehicle|Van|Compact", String.Join("|", Saved("mv_impact_one"), Saved("mv_iv1_vtype"), Saved("mv_Asize1")))
            Assert.True(Checked(run, "rbPVVan"))
            Assert.True(run.Control(Of Control)("rbPVVan").Parent.Enabled)

            ' Changing the impact to an object unchecks and disables those questions, and Next
            ' stores NULL for them.
            Check(run, "rbImpObject1")
            Assert.False(Checked(run, "rbPVVan"))
            Assert.False(run.Control(Of Control)("rbPVCompact").Parent.Enabled)
            run.NextStep()

            Assert.Equal("Object", Saved("mv_impact_one"))
            Assert.Null(Saved("mv_iv1_vtype"))
            Assert.Null(Saved("mv_Asize1"))
        End Using
    End Sub

    <Fact>
    Public Sub Mva3_1SavesTheImpactLocationsValueOrItsText()
        Using run As FlowRunner = RunTo(Of MVA3_1)()
            Check(run, "rbIIFront1")
            NextAndBack(Of MVA3_1)(run)
            Assert.Equal("Frontal", Saved("mv_Alocation1"))
            Assert.True(Checked(run, "rbIIFront1"))

            ' A second choice replaces the first in mv_Alocation1; the stored word comes from the
            ' choice, e.g. rbIIFrontLeft1 gives "Front Driver Corner".
            Check(run, "rbIIFrontLeft1")
            NextAndBack(Of MVA3_1)(run)
            Assert.Equal("Front Driver Corner", Saved("mv_Alocation1"))
            Assert.True(Checked(run, "rbIIFrontLeft1"))
        End Using
    End Sub

    <Fact>
    Public Sub Mva4SavesSeatBeltAirbagAndPreparedness()
        Using run As FlowRunner = RunTo(Of MVA4)()
            Check(run, "rbBeltYes", "rbBagNo", "rbExpectedBrace")
            NextAndBack(Of MVA4)(run)
            Assert.Equal("Yes|No|Expected And Braced", String.Join("|", Saved("mv_seatbelt"), Saved("mv_airbag_deployed"), Saved("mv_prepare_for_accident")))
            ' After the reload only the saved airbag answer is checked, not its opposite.
            Assert.True(Checked(run, "rbBagNo"))
            Assert.False(Checked(run, "rbBagYes"))
        End Using
    End Sub

    <Fact>
    Public Sub Mva4_1SavesTheBodyPartsHit()
        Using run As FlowRunner = RunTo(Of MVA4_1)()
            Check(run, "cbaBIHead", "cbBILeftknee")
            NextAndBack(Of MVA4_1)(run)
            ' A checked body part is stored as "Y" and an unchecked one as NULL.
            Assert.Equal("Y|Y", Saved("mv_bi_head") & "|" & Saved("mv_bi_lKnee"))
            Assert.Null(Saved("mv_bi_rknee"))
            Assert.True(Checked(run, "cbBILeftknee"))

            ' Unchecking a part saved earlier sets its column back to NULL on the next save.
            run.Control(Of swCheckBox)("cbBILeftknee").Checked = False
            run.NextStep()
            Assert.Null(Saved("mv_bi_lKnee"))
        End Using
    End Sub

    <Fact>
    Public Sub Mva5FollowUpQuestionsOpenWithYesAndAreClearedWithNo()
        Using run As FlowRunner = RunTo(Of MVA5)()
            ' Nothing below the first question is open until medical care is Yes. Yes opens the
            ' where-went panel but not the admission panel, which waits for rbHospital.
            Assert.False(run.Control(Of swPanel)("pnlWhen").Enabled)
            Check(run, "rbMedCareYes")
            Assert.True(run.Control(Of swPanel)("pnlWentTo").Enabled)
            Assert.False(run.Control(Of swPanel)("pnlAdmitHosp").Enabled)
            Check(run, "rbDaysLater")
            run.Control(Of swTextBox)("txtDaysLater").Text = "3"
            ' SwRadioButton18 saves as Ambulance in ai_trans, and Admitted Yes enables the
            ' days-admitted box.
            Check(run, "SwRadioButton18", "rbHospital", "rbAdmittedHospYes")
            Assert.True(run.Control(Of swTextBox)("txtDaysAdmitted").Enabled)
            run.Control(Of swTextBox)("txtDaysAdmitted").Text = "2"

            NextAndBack(Of MVA5)(run)

            Assert.Equal("Yes|Days later|3|Ambulance|hospital ER|Yes|2", String.Join("|", Saved("ai_med_care"), Saved("ai_time_care"), Saved("ai_time_scare_numb"), Saved("ai_trans"), Saved("ai_went_to"), Saved("ai_ad_hopital"), Saved("ai_days_spent")))
            Assert.True(run.Control(Of swPanel)("pnlAdmitHosp").Enabled)
            Assert.True(Checked(run, "rbHospital"))
            Assert.Equal("3", run.Control(Of swTextBox)("txtDaysLater").Text)

            ' SwRadioButton6 (saved as Next day) disables the days-later box. Admitted No empties
            ' the days-admitted box, and Chiropractor closes the admission panel while the No
            ' already chosen stays saved.
            Check(run, "SwRadioButton6")
            Assert.False(run.Control(Of swTextBox)("txtDaysLater").Enabled)
            Check(run, "rbAdmittedHospNo")
            Assert.Equal("", run.Control(Of swTextBox)("txtDaysAdmitted").Text)
            Check(run, "rbChiro")
            Assert.False(run.Control(Of swPanel)("pnlAdmitHosp").Enabled)
            run.NextStep()
            Assert.Equal("Next day|Chiropractor|No", String.Join("|", Saved("ai_time_care"), Saved("ai_went_to"), Saved("ai_ad_hopital")))
            Assert.Null(Saved("ai_days_spent"))
        End Using

        ' A second run on the same page: answering No to medical care after filling in the
        ' follow-ups unchecks and empties them, and every follow-up column saves as NULL.
        Using run As FlowRunner = RunTo(Of MVA5)()
            Check(run, "rbMedCareYes", "rbDaysLater", "SwRadioButton19", "rbHospital", "rbAdmittedHospYes")
            run.Control(Of swTextBox)("txtDaysLater").Text = "4"
            Check(run, "rbMedCareNo")
            Assert.False(run.Control(Of swPanel)("pnlWhen").Enabled)
            Assert.False(Checked(run, "rbHospital"))
            Assert.Equal("", run.Control(Of swTextBox)("txtDaysLater").Text)
            run.NextStep()
            Assert.Equal("No", Saved("ai_med_care"))
            Assert.Null(Saved("ai_time_care"))
            Assert.Null(Saved("ai_time_scare_numb"))
            Assert.Null(Saved("ai_trans"))
            Assert.Null(Saved("ai_went_to"))
            Assert.Null(Saved("ai_ad_hopital"))
        End Using
    End Sub

    <Fact>
    Public Sub Mva6SavesGeneralSymptomsAndNumbers()
        Using run As FlowRunner = RunTo(Of MVA6)()
            ' SwCheckBox88 saves as "Y" but SwCheckBox90 saves its own text, so the
            ' general-symptom columns do not share one format.
            Check(run, "SwCheckBox88", "SwCheckBox90")
            run.Control(Of swTextBox)("txtLossSleep").Text = "4"
            ' Text that is not a number is not stored: gain weight stays NULL while loss of sleep
            ' saves 4.
            run.Control(Of swTextBox)("txtGainWeight").Text = "a few"
            NextAndBack(Of MVA6)(run)
            Assert.Equal("Y|Generally run down|4", String.Join("|", Saved("ls_general_fatigue"), Saved("ls_general_run_down"), Saved("ls_general_loss_sleep")))
            Assert.Null(Saved("ls_general_nervous"))
            Assert.Null(Saved("ls_general_gain_weight"))
            Assert.True(Checked(run, "SwCheckBox90"))
            Assert.Equal("4", run.Control(Of swTextBox)("txtLossSleep").Text)
        End Using
    End Sub
End Class
