' Moves complaint details between the kiosk screen's controls and SQL-ready text. ConfigureScreen
' picks which panel is shown and, for detail views, calls LoadOptionTypes twice to fill a top and
' a bottom bank of twenty checkboxes from the shared swglobals.dsSubjectiveOptions table. It
' filters that table's default view by the current image area and option type, then clears the
' filter again. The Get functions read radio buttons and the onset date picker and return either
' the bare word null or a value wrapped in single quotes, ready to be concatenated into SQL text.
' The Set subs go the other way, checking the control that matches a stored value and leaving the
' screen alone when nothing matches.
Imports ImageMap
Imports Melralin.SysAdmin 
Imports Melralin.SysAdmin.labels
Imports Melralin.SysAdmin.authorization
Imports Melralin.SysAdmin.fileMgmt
Imports Melralin.Globals
Imports Melralin.Database
Imports Melralin.WorkFlow
Imports Melralin.Solutions.swWindowControls
Imports Melralin.Solutions.globals
Imports Melralin.WorkFlows
Imports Melralin.WorkFlows.common

Namespace melralin.solutions.chirowrite.kiosk

    Partial Public Class ExistingComplaint
        Inherits Melralin.Solutions.swfrmWfStandard.swfrmWfStandard

        ''' <summary>
        ''' DisplayType "1" shows only the high-level panel. "2", "3" and "4" hide it, show the
        ''' detail panel and load one option category into each checkbox bank. Any other value
        ''' changes nothing. Branch "2" does not set lblTop or lblBot, so those labels keep whatever
        ''' text they already had, whether from the designer or from an earlier "3" or "4" call.
        ''' </summary>
        Private Sub ConfigureScreen(ByVal DisplayType As String)
            If DisplayType = "1" Then
                Me.pnlHighLevel.Visible = True
                Me.pnlDetailOptions.Visible = False
            ElseIf DisplayType = "2" Then ' Pain Type
                Me.pnlHighLevel.Visible = False
                Me.pnlDetailOptions.Visible = True
                ' The second argument is compared literally with the option_type column in
                ' LoadOptionTypes' row filter, so it must match the stored data character for
                ' character.
                Me.LoadOptionTypes("Top", "Pallative", Me.cbTop1, Me.cbTop2, Me.cbTop3, Me.cbTop4, Me.cbTop5, Me.cbTop6, Me.cbTop7, Me.cbTop8, Me.cbTop9, Me.cbTop10, Me.cbTop11, Me.cbTop12, Me.cbTop13, Me.cbTop14, Me.cbTop15, Me.cbTop16, Me.cbTop17, Me.cbTop18, Me.cbTop19, Me.cbTop20)
                Me.LoadOptionTypes("Bot", "Provocative", Me.cbBot1, Me.cbBot2, Me.cbBot3, Me.cbBot4, Me.cbBot5, Me.cbBot6, Me.cbBot7, Me.cbBot8, Me.cbBot9, Me.cbBot10, Me.cbBot11, Me.cbBot12, Me.cbBot13, Me.cbBot14, Me.cbBot15, Me.cbBot16, Me.cbBot17, Me.cbBot18, Me.cbBot19, Me.cbBot20)
            ElseIf DisplayType = "3" Then ' Quality
                Me.lblTop.Text = "Quality"
                Me.lblBot.Text = "Radiating"
                Me.pnlHighLevel.Visible = False
                Me.pnlDetailOptions.Visible = True
                Me.LoadOptionTypes("Top", "Quality", Me.cbTop1, Me.cbTop2, Me.cbTop3, Me.cbTop4, Me.cbTop5, Me.cbTop6, Me.cbTop7, Me.cbTop8, Me.cbTop9, Me.cbTop10, Me.cbTop11, Me.cbTop12, Me.cbTop13, Me.cbTop14, Me.cbTop15, Me.cbTop16, Me.cbTop17, Me.cbTop18, Me.cbTop19, Me.cbTop20)
                Me.LoadOptionTypes("Bot", "Radiating", Me.cbBot1, Me.cbBot2, Me.cbBot3, Me.cbBot4, Me.cbBot5, Me.cbBot6, Me.cbBot7, Me.cbBot8, Me.cbBot9, Me.cbBot10, Me.cbBot11, Me.cbBot12, Me.cbBot13, Me.cbBot14, Me.cbBot15, Me.cbBot16, Me.cbBot17, Me.cbBot18, Me.cbBot19, Me.cbBot20)
            ElseIf DisplayType = "4" Then ' Timing
                Me.lblTop.Text = "Timing"
                Me.lblBot.Text = "Side Effects"
                Me.pnlHighLevel.Visible = False
                Me.pnlDetailOptions.Visible = True
                Me.LoadOptionTypes("Top", "Timing", Me.cbTop1, Me.cbTop2, Me.cbTop3, Me.cbTop4, Me.cbTop5, Me.cbTop6, Me.cbTop7, Me.cbTop8, Me.cbTop9, Me.cbTop10, Me.cbTop11, Me.cbTop12, Me.cbTop13, Me.cbTop14, Me.cbTop15, Me.cbTop16, Me.cbTop17, Me.cbTop18, Me.cbTop19, Me.cbTop20)
                Me.LoadOptionTypes("Bot", "Side Effects", Me.cbBot1, Me.cbBot2, Me.cbBot3, Me.cbBot4, Me.cbBot5, Me.cbBot6, Me.cbBot7, Me.cbBot8, Me.cbBot9, Me.cbBot10, Me.cbBot11, Me.cbBot12, Me.cbBot13, Me.cbBot14, Me.cbBot15, Me.cbBot16, Me.cbBot17, Me.cbBot18, Me.cbBot19, Me.cbBot20)
            End If
        End Sub

        ''' <summary>
        ''' Checkboxes are filled in the order of the filtered view, one row per box, up to twenty.
        ''' Loc only decides whether the last row's option_id goes to TopOptionId ("Top") or
        ''' BotOptionId (any other value).
        ''' </summary>
        Private Sub LoadOptionTypes(ByVal Loc As String, ByVal OptionType As String, ByVal cb1 As swCheckBox, ByVal cb2 As swCheckBox, ByVal cb3 As swCheckBox, ByVal cb4 As swCheckBox, ByVal cb5 As swCheckBox, ByVal cb6 As swCheckBox, ByVal cb7 As swCheckBox, ByVal cb8 As swCheckBox, ByVal cb9 As swCheckBox, ByVal cb10 As swCheckBox, ByVal cb11 As swCheckBox, ByVal cb12 As swCheckBox, ByVal cb13 As swCheckBox, ByVal cb14 As swCheckBox, ByVal cb15 As swCheckBox, ByVal cb16 As swCheckBox, ByVal cb17 As swCheckBox, ByVal cb18 As swCheckBox, ByVal cb19 As swCheckBox, ByVal cb20 As swCheckBox)

            Dim blnFound As Boolean = False
            Dim dr As DataRow
            Dim iCnt As Integer
            ' An image area id of zero or less is replaced by -1, so only rows stored under
            ' image_areas_id -1 match in that case. OptionType is placed inside single quotes in
            ' the filter expression.
            If Me.CurrentImageAreaId > 0 Then
                swglobals.dsSubjectiveOptions.Tables("image_areas_options_types").DefaultView.RowFilter = "image_areas_id = " & Me.CurrentImageAreaId.ToString & " and option_type = '" & OptionType & "'"
            Else
                swglobals.dsSubjectiveOptions.Tables("image_areas_options_types").DefaultView.RowFilter = "image_areas_id = -1 and option_type = '" & OptionType & "'"
            End If

            ' Every box is hidden, unchecked and given ZCheckedColor 1 before filling. Without
            ' this, boxes from an earlier, longer category would stay on screen. Example: a
            ' previous load showed 12 options and the new one has 5, so cb6 to cb12 end up hidden.
            cb1.Visible = False
            cb2.Visible = False
            cb3.Visible = False
            cb4.Visible = False
            cb5.Visible = False
            cb6.Visible = False
            cb7.Visible = False
            cb8.Visible = False
            cb9.Visible = False
            cb10.Visible = False
            cb11.Visible = False
            cb12.Visible = False
            cb13.Visible = False
            cb14.Visible = False
            cb15.Visible = False
            cb16.Visible = False
            cb17.Visible = False
            cb18.Visible = False
            cb19.Visible = False
            cb20.Visible = False

            cb1.Checked = False
            cb2.Checked = False
            cb3.Checked = False
            cb4.Checked = False
            cb5.Checked = False
            cb6.Checked = False
            cb7.Checked = False
            cb8.Checked = False
            cb9.Checked = False
            cb10.Checked = False
            cb11.Checked = False
            cb12.Checked = False
            cb13.Checked = False
            cb14.Checked = False
            cb15.Checked = False
            cb16.Checked = False
            cb17.Checked = False
            cb18.Checked = False
            cb19.Checked = False
            cb20.Checked = False

            cb1.ZCheckedColor = 1
            cb2.ZCheckedColor = 1
            cb3.ZCheckedColor = 1
            cb4.ZCheckedColor = 1
            cb5.ZCheckedColor = 1
            cb6.ZCheckedColor = 1
            cb7.ZCheckedColor = 1
            cb8.ZCheckedColor = 1
            cb9.ZCheckedColor = 1
            cb10.ZCheckedColor = 1
            cb11.ZCheckedColor = 1
            cb12.ZCheckedColor = 1
            cb13.ZCheckedColor = 1
            cb14.ZCheckedColor = 1
            cb15.ZCheckedColor = 1
            cb16.ZCheckedColor = 1
            cb17.ZCheckedColor = 1
            cb18.ZCheckedColor = 1
            cb19.ZCheckedColor = 1
            cb20.ZCheckedColor = 1

            ' The loop visits every filtered row. A view with more than twenty rows still runs to
            ' the end, but rows past index 19 get no checkbox; they still affect which option_id
            ' is stored after the loop.
            For iCnt = 0 To swglobals.dsSubjectiveOptions.Tables("image_areas_options_types").DefaultView.Count - 1
                dr = swglobals.dsSubjectiveOptions.Tables("image_areas_options_types").DefaultView.Item(iCnt).Row

                If iCnt = 0 Then
                    cb1.Text = dr("Description")
                    ' Tag keeps the row's option_type_id, so other code can tell which option a
                    ' checked box stands for without relying on its caption.
                    cb1.Tag = dr("option_type_id")
                    cb1.Visible = True
                ElseIf iCnt = 1 Then
                    cb2.Text = dr("Description")
                    cb2.Tag = dr("option_type_id")
                    cb2.Visible = True
                ElseIf iCnt = 2 Then
                    cb3.Text = dr("Description")
                    cb3.Tag = dr("option_type_id")
                    cb3.Visible = True
                ElseIf iCnt = 3 Then
                    cb4.Text = dr("Description")
                    cb4.Tag = dr("option_type_id")
                    cb4.Visible = True
                ElseIf iCnt = 4 Then
                    cb5.Text = dr("Description")
                    cb5.Tag = dr("option_type_id")
                    cb5.Visible = True
                ElseIf iCnt = 5 Then
                    cb6.Text = dr("Description")
                    cb6.Tag = dr("option_type_id")
                    cb6.Visible = True
                ElseIf iCnt = 6 Then
                    cb7.Text = dr("Description")
                    cb7.Tag = dr("option_type_id")
                    cb7.Visible = True
                ElseIf iCnt = 7 Then
                    cb8.Text = dr("Description")
                    cb8.Tag = dr("option_type_id")
                    cb8.Visible = True
                ElseIf iCnt = 8 Then
                    cb9.Text = dr("Description")
                    cb9.Tag = dr("option_type_id")
                    cb9.Visible = True
                ElseIf iCnt = 9 Then
                    cb10.Text = dr("Description")
                    cb10.Tag = dr("option_type_id")
                    cb10.Visible = True
                ElseIf iCnt = 10 Then
                    cb11.Text = dr("Description")
                    cb11.Tag = dr("option_type_id")
                    cb11.Visible = True
                ElseIf iCnt = 11 Then
                    cb12.Text = dr("Description")
                    cb12.Tag = dr("option_type_id")
                    cb12.Visible = True
                ElseIf iCnt = 12 Then
                    cb13.Text = dr("Description")
                    cb13.Tag = dr("option_type_id")
                    cb13.Visible = True
                ElseIf iCnt = 13 Then
                    cb14.Text = dr("Description")
                    cb14.Tag = dr("option_type_id")
                    cb14.Visible = True
                ElseIf iCnt = 14 Then
                    cb15.Text = dr("Description")
                    cb15.Tag = dr("option_type_id")
                    cb15.Visible = True
                ElseIf iCnt = 15 Then
                    cb16.Text = dr("Description")
                    cb16.Tag = dr("option_type_id")
                    cb16.Visible = True
                ElseIf iCnt = 16 Then
                    cb17.Text = dr("Description")
                    cb17.Tag = dr("option_type_id")
                    cb17.Visible = True
                ElseIf iCnt = 17 Then
                    cb18.Text = dr("Description")
                    cb18.Tag = dr("option_type_id")
                    cb18.Visible = True
                ElseIf iCnt = 18 Then
                    cb19.Text = dr("Description")
                    cb19.Tag = dr("option_type_id")
                    cb19.Visible = True
                ElseIf iCnt = 19 Then
                    cb20.Text = dr("Description")
                    cb20.Tag = dr("option_type_id")
                    cb20.Visible = True
                End If

                ' blnFound is set on every pass, so it is True exactly when the view had at least
                ' one row. dr then holds the last row. Example: three rows leave dr on row index
                ' 2, and that row's option_id is stored.
                blnFound = True
            Next

            ' When the filter matched no rows, TopOptionId or BotOptionId keeps its previous value
            ' instead of being reset.
            If blnFound Then
                If Loc = "Top" Then
                    Me.TopOptionId = dr("option_id")
                Else
                    Me.BotOptionId = dr("option_id")
                End If
            End If

            ' The default view belongs to a table shared through swglobals. Clearing the filter
            ' keeps later readers of that table from seeing only this area's rows.
            swglobals.dsSubjectiveOptions.Tables("image_areas_options_types").DefaultView.RowFilter = ""

        End Sub

        ''' <summary>
        ''' Returns null when the picker is unchecked or its value equals Nothing, which for a Date
        ''' is its minimum value. Otherwise the "u" format gives "yyyy-MM-dd HH:mm:ssZ", and its
        ''' first ten characters keep just the date, returned in quotes as 'yyyy-MM-dd'. Because Or
        ''' does not short-circuit, both conditions are always evaluated.
        ''' </summary>
        Private Function GetOnset() As String
            If Me.dtpOnset.Value = Nothing Or Me.dtpOnset.Checked = False Then
                Return "null"
            Else
                Return "'" & Me.dtpOnset.Value.ToString("u").Substring(0, 10) & "'"
            End If
        End Function

        ''' <summary>
        ''' Left, Right and Center return the radio button's caption, while Bilateral returns a
        ''' fixed word. SetLocation compares against Left, Right, Bilateral and Center, so a stored
        ''' value can be read back only if those three captions are exactly those words.
        ''' </summary>
        Private Function GetLocation() As String
            Dim zret As String

            ' In this function and in each Get function below, the ElseIf chain decides by order.
            ' If more than one button in the set were checked, the first one tested would win.
            If Me.rbLocLeft.Checked = False And Me.rbLocRight.Checked = False And Me.rbLocBilateral.Checked = False And Me.rbLocCenter.Checked = False Then
                zret = "null"
            ElseIf Me.rbLocLeft.Checked = True Then
                zret = "'" & Me.rbLocLeft.Text & "'"
            ElseIf Me.rbLocRight.Checked = True Then
                zret = "'" & Me.rbLocRight.Text & "'"
            ElseIf Me.rbLocBilateral.Checked = True Then
                zret = "'Bilateral'"
            ElseIf Me.rbLocCenter.Checked = True Then
                zret = "'" & Me.rbLocCenter.Text & "'"
            Else
                '' NOOP;
            End If

            Return zret
        End Function

        Private Function GetSeverity() As String
            Dim zret As String

            ' A disabled severity panel yields null even if one of its buttons is still checked.
            ' The same rule holds for frequency and intensity further down.
            If Me.pnlSeverity.Enabled = False Then
                zret = "null"
            Else
                If Me.rbSevMild.Checked = False And Me.rbSevModerate.Checked = False And Me.rbSevSevere.Checked = False And Me.rbSevMildModerate.Checked = False And Me.rbSevModerateSevere.Checked = False Then
                    zret = "null"
                ElseIf Me.rbSevMild.Checked = True Then
                    ' The caption text is saved as is, so SetSeverity can restore it only when the
                    ' captions read Mild, Moderate, Severe, Mild to Moderate and Moderate to
                    ' Severe exactly.
                    zret = "'" & Me.rbSevMild.Text & "'"
                ElseIf Me.rbSevModerate.Checked = True Then
                    zret = "'" & Me.rbSevModerate.Text & "'"
                ElseIf Me.rbSevSevere.Checked = True Then
                    zret = "'" & Me.rbSevSevere.Text & "'"
                ElseIf Me.rbSevMildModerate.Checked = True Then
                    zret = "'" & Me.rbSevMildModerate.Text & "'"
                ElseIf Me.rbSevModerateSevere.Checked = True Then
                    zret = "'" & Me.rbSevModerateSevere.Text & "'"
                Else
                    '' NOOP;
                End If
            End If

            Return zret
        End Function

        ''' <summary>
        ''' Maps each frequency button to a fixed word instead of its caption: rbFreq75 to Constant,
        ''' rbFreq5075 to Frequent, rbFreq2550 to Occasional and rbFreq25 to Intermittent.
        ''' SetFrequency uses the same four words in reverse.
        ''' </summary>
        Private Function GetFrequency() As String
            Dim zRetVal As String

            If Me.pnlFrequency.Enabled = False Then
                zRetVal = "null"
            Else
                If Me.rbFreq75.Checked = False And Me.rbFreq5075.Checked = False And Me.rbFreq2550.Checked = False And Me.rbFreq25.Checked = False Then
                    zRetVal = "null"
                ElseIf Me.rbFreq75.Checked = True Then
                    zRetVal = "'Constant'"
                ElseIf Me.rbFreq5075.Checked = True Then
                    zRetVal = "'Frequent'"
                ElseIf Me.rbFreq2550.Checked = True Then
                    zRetVal = "'Occasional'"
                ElseIf Me.rbFreq25.Checked = True Then
                    zRetVal = "'Intermittent'"
                Else
                    '' NOOP;
                End If
            End If

            Return zRetVal
        End Function

        ''' <summary>
        ''' Unlike severity, frequency and intensity, this group has no panel-enabled check, so its
        ''' answer is read whenever any of its buttons is checked.
        ''' </summary>
        Private Function GetFeelingToday() As String
            Dim zRetVal As String

            If Me.rbBetter.Checked = False And Me.rbSame.Checked = False And Me.rbWorse.Checked = False And Me.rbNoProblem.Checked = False Then
                zRetVal = "null"
            ElseIf Me.rbBetter.Checked = True Then
                zRetVal = "'Better'"
            ElseIf Me.rbSame.Checked = True Then
                zRetVal = "'Same'"
            ElseIf Me.rbWorse.Checked = True Then
                zRetVal = "'Worse'"
            ElseIf Me.rbNoProblem.Checked = True Then
                zRetVal = "'No Problem'"
            Else
                '' NOOP;
            End If

            Return zRetVal
        End Function

        ''' <summary>
        ''' Returns the chosen intensity as quoted text from '0' to '10'. For example, rbIntensity7
        ''' checked on an enabled panel gives '7', and SetPainLevel turns that back into
        ''' rbIntensity7.
        ''' </summary>
        Private Function GetPainLevel() As String
            Dim zRetVal As String

            If Me.pnlIntensity.Enabled = False Then
                zRetVal = "null"
            Else
                If Me.rbIntensity0.Checked = False And Me.rbIntensity1.Checked = False And Me.rbIntensity2.Checked = False And Me.rbIntensity3.Checked = False And Me.rbIntensity4.Checked = False And Me.rbIntensity5.Checked = False And Me.rbIntensity6.Checked = False And Me.rbIntensity7.Checked = False And Me.rbIntensity8.Checked = False And Me.rbIntensity9.Checked = False And Me.rbIntensity10.Checked = False Then
                    zRetVal = "null"
                ElseIf Me.rbIntensity0.Checked = True Then
                    zRetVal = "'0'"
                ElseIf Me.rbIntensity1.Checked = True Then
                    zRetVal = "'1'"
                ElseIf Me.rbIntensity2.Checked = True Then
                    zRetVal = "'2'"
                ElseIf Me.rbIntensity3.Checked = True Then
                    zRetVal = "'3'"
                ElseIf Me.rbIntensity4.Checked = True Then
                    zRetVal = "'4'"
                ElseIf Me.rbIntensity5.Checked = True Then
                    zRetVal = "'5'"
                ElseIf Me.rbIntensity6.Checked = True Then
                    zRetVal = "'6'"
                ElseIf Me.rbIntensity7.Checked = True Then
                    zRetVal = "'7'"
                ElseIf Me.rbIntensity8.Checked = True Then
                    zRetVal = "'8'"
                ElseIf Me.rbIntensity9.Checked = True Then
                    zRetVal = "'9'"
                ElseIf Me.rbIntensity10.Checked = True Then
                    zRetVal = "'10'"
                Else
                    '' NOOP;
                End If
            End If

            Return zRetVal
        End Function

        ''' <summary>
        ''' The input is trimmed before comparison, so " 7 " still checks rbIntensity7. Anything
        ''' outside 0 to 10 leaves every intensity button as it was. A Nothing argument fails on the
        ''' Trim call, so callers must pass a string.
        ''' </summary>
        Private Sub SetPainLevel(ByVal PainLevel As String)
            If PainLevel.Trim = "0" Then
                Me.rbIntensity0.Checked = True
            ElseIf PainLevel.Trim = "1" Then
                Me.rbIntensity1.Checked = True
            ElseIf PainLevel.Trim = "2" Then
                Me.rbIntensity2.Checked = True
            ElseIf PainLevel.Trim = "3" Then
                Me.rbIntensity3.Checked = True
            ElseIf PainLevel.Trim = "4" Then
                Me.rbIntensity4.Checked = True
            ElseIf PainLevel.Trim = "5" Then
                Me.rbIntensity5.Checked = True
            ElseIf PainLevel.Trim = "6" Then
                Me.rbIntensity6.Checked = True
            ElseIf PainLevel.Trim = "7" Then
                Me.rbIntensity7.Checked = True
            ElseIf PainLevel.Trim = "8" Then
                Me.rbIntensity8.Checked = True
            ElseIf PainLevel.Trim = "9" Then
                Me.rbIntensity9.Checked = True
            ElseIf PainLevel.Trim = "10" Then
                Me.rbIntensity10.Checked = True
            End If

        End Sub

        ''' <summary>
        ''' A date equal to Nothing leaves the picker entirely untouched, including its Checked
        ''' flag. A checked state left from earlier display therefore stays, and GetOnset would then
        ''' return that old date.
        ''' </summary>
        Private Sub SetOnset(ByVal Onset As Date)
            If Onset <> Nothing Then
                Me.dtpOnset.Checked = True
                Me.dtpOnset.Value = Onset
            End If
        End Sub

        ''' <summary>
        ''' Trims the stored text before comparing, so "Left " with a trailing space still selects
        ''' rbLocLeft. Unmatched text selects nothing, and a Nothing argument fails on Trim.
        ''' </summary>
        Private Sub SetLocation(ByVal Location As String)

            If Location.Trim = "Left" Then
                Me.rbLocLeft.Checked = True
            ElseIf Location.Trim = "Right" Then
                Me.rbLocRight.Checked = True
            ElseIf Location.Trim = "Bilateral" Then
                Me.rbLocBilateral.Checked = True
            ElseIf Location.Trim = "Center" Then
                Me.rbLocCenter.Checked = True
            End If

        End Sub

        ''' <summary>
        ''' Unlike SetLocation and SetPainLevel, this compares without trimming. A stored "Mild "
        ''' with a trailing space matches no branch, and no severity button gets checked.
        ''' </summary>
        Private Sub SetSeverity(ByVal Severity As String)

            If Severity = "Mild" Then
                Me.rbSevMild.Checked = True
            ElseIf Severity = "Moderate" Then
                Me.rbSevModerate.Checked = True
            ElseIf Severity = "Severe" Then
                Me.rbSevSevere.Checked = True
            ElseIf Severity = "Mild to Moderate" Then
                Me.rbSevMildModerate.Checked = True
            ElseIf Severity = "Moderate to Severe" Then
                Me.rbSevModerateSevere.Checked = True
            End If

        End Sub

        ''' <summary>
        ''' Reverses GetFrequency's word mapping. It compares case-sensitively and without trimming,
        ''' so "constant" in lowercase leaves the buttons unchanged.
        ''' </summary>
        Private Sub SetFrequency(ByVal Frequency As String)

            If Frequency = "Intermittent" Then
                Me.rbFreq25.Checked = True
            ElseIf Frequency = "Occasional" Then
                Me.rbFreq2550.Checked = True
            ElseIf Frequency = "Frequent" Then
                Me.rbFreq5075.Checked = True
            ElseIf Frequency = "Constant" Then
                Me.rbFreq75.Checked = True
            End If

        End Sub

        ''' <summary>
        ''' Accepts the four words GetFeelingToday produces, Better, Same, Worse and No Problem. It
        ''' matches them exactly, with no trimming, and leaves the buttons unchanged for any other
        ''' text.
        ''' </summary>
        Private Sub SetFeelingToday(ByVal FeelingToday As String)

            If FeelingToday = "Better" Then
                Me.rbBetter.Checked = True
            ElseIf FeelingToday = "Same" Then
                Me.rbSame.Checked = True
            ElseIf FeelingToday = "Worse" Then
                Me.rbWorse.Checked = True
            ElseIf FeelingToday = "No Problem" Then
                Me.rbNoProblem.Checked = True
            End If

        End Sub

    End Class

End Namespace
