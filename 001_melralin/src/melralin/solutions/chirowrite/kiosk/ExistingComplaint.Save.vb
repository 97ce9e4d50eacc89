' Saves a kiosk complaint screen and adjusts its layout. SaveComplaint branches on _DisplayType.
' Value "1" writes the scalar answers back to the complaint row with one UPDATE. Values "2", "3"
' and "4" each pass the twenty top and twenty bottom check boxes to SaveOptionTypes.
' SaveOptionTypes clears the stored detail rows for one option id, then inserts a row for each
' visible, checked box. The radio-button handlers enable or disable the follow-up panels, and
' HideOptionsNotNeeded hides rows and shifts them up according to global capture flags.
Option Explicit On

Imports System.Drawing.Printing
Imports System.Data.SqlClient

Imports melralin.solutions.globals.swglobals
Imports Melralin.Solutions.swWindowControls
Imports melralin.solutions.[class].dbhelper.dbHelper

Imports Melralin.Solutions.swfrmBase
Imports Melralin.Solutions.swfrmStandard
Imports Melralin.Solutions.swfrmWfStandard

Namespace melralin.solutions.chirowrite.kiosk
Partial Public Class ExistingComplaint
    Inherits Melralin.Solutions.swfrmWfStandard.swfrmWfStandard


    ''' <summary>
    ''' Writes whatever the current display type shows; a _DisplayType other than "1" to "4" saves
    ''' nothing.
    ''' </summary>
    Private Sub SaveComplaint()
        If _DisplayType = "1" Then
            Dim SaveSQL As String

            SaveSQL = "update k_patient_complaints set "
            ' Each Get result is appended as-is with no quoting added here, so the text it returns
            ' becomes that column's SQL value.
            SaveSQL = SaveSQL & "onset = " & GetOnset()
            SaveSQL = SaveSQL & ", location = " & GetLocation()
            SaveSQL = SaveSQL & ", severity = " & GetSeverity()
            SaveSQL = SaveSQL & ", pain_level = " & GetPainLevel()
            SaveSQL = SaveSQL & ", frequency = " & GetFrequency()
            SaveSQL = SaveSQL & ", feeling_today = " & GetFeelingToday()
            ' The row is matched on the current patient, case and visit globals plus ComplaintId;
            ' if no row matches, the update changes nothing and no error is raised here.
            SaveSQL = SaveSQL & " where patient_id = " & gnCurrentPatientId.ToString() & " and case_id = " & gnCurrentCaseId.ToString() & " and visit_id = " & gnCurrentVisitId.ToString() & " and complaint_id = " & ComplaintId
            ExecuteNonQuery(gDBConnection2, CommandType.Text, SaveSQL)
        ElseIf _DisplayType = "2" Then
            ' The order of the check box arguments fixes the loop index each box is read at, and
            ' "Top" selects TopOptionId inside SaveOptionTypes.
            SaveOptionTypes("Top", "Pallative", cbTop1, cbTop2, cbTop3, cbTop4, cbTop5, cbTop6, cbTop7, cbTop8, cbTop9, cbTop10, cbTop11, cbTop12, cbTop13, cbTop14, cbTop15, cbTop16, cbTop17, cbTop18, cbTop19, cbTop20)
            SaveOptionTypes("Bot", "Provocative", cbBot1, cbBot2, cbBot3, cbBot4, cbBot5, cbBot6, cbBot7, cbBot8, cbBot9, cbBot10, cbBot11, cbBot12, cbBot13, cbBot14, cbBot15, cbBot16, cbBot17, cbBot18, cbBot19, cbBot20)
        ElseIf _DisplayType = "3" Then
            SaveOptionTypes("Top", "Quality", cbTop1, cbTop2, cbTop3, cbTop4, cbTop5, cbTop6, cbTop7, cbTop8, cbTop9, cbTop10, cbTop11, cbTop12, cbTop13, cbTop14, cbTop15, cbTop16, cbTop17, cbTop18, cbTop19, cbTop20)
            SaveOptionTypes("Bot", "Radiating", cbBot1, cbBot2, cbBot3, cbBot4, cbBot5, cbBot6, cbBot7, cbBot8, cbBot9, cbBot10, cbBot11, cbBot12, cbBot13, cbBot14, cbBot15, cbBot16, cbBot17, cbBot18, cbBot19, cbBot20)
        ElseIf _DisplayType = "4" Then
            SaveOptionTypes("Top", "Timing", cbTop1, cbTop2, cbTop3, cbTop4, cbTop5, cbTop6, cbTop7, cbTop8, cbTop9, cbTop10, cbTop11, cbTop12, cbTop13, cbTop14, cbTop15, cbTop16, cbTop17, cbTop18, cbTop19, cbTop20)
            SaveOptionTypes("Bot", "Side Effects", cbBot1, cbBot2, cbBot3, cbBot4, cbBot5, cbBot6, cbBot7, cbBot8, cbBot9, cbBot10, cbBot11, cbBot12, cbBot13, cbBot14, cbBot15, cbBot16, cbBot17, cbBot18, cbBot19, cbBot20)
        End If
    End Sub

    ''' <summary>
    ''' Replaces the stored selections for one option id with the boxes that are currently visible
    ''' and checked, so saving twice gives the same rows rather than duplicates.
    ''' </summary>
    Private Sub SaveOptionTypes(ByVal Loc As String, ByVal OptionType As String, ByVal cb1 As swCheckBox, ByVal cb2 As swCheckBox, ByVal cb3 As swCheckBox, ByVal cb4 As swCheckBox, ByVal cb5 As swCheckBox, ByVal cb6 As swCheckBox, ByVal cb7 As swCheckBox, ByVal cb8 As swCheckBox, ByVal cb9 As swCheckBox, ByVal cb10 As swCheckBox, ByVal cb11 As swCheckBox, ByVal cb12 As swCheckBox, ByVal cb13 As swCheckBox, ByVal cb14 As swCheckBox, ByVal cb15 As swCheckBox, ByVal cb16 As swCheckBox, ByVal cb17 As swCheckBox, ByVal cb18 As swCheckBox, ByVal cb19 As swCheckBox, ByVal cb20 As swCheckBox)
        Dim SaveSQL, iOptionType, iOptionId As String
        Dim i As Integer


        ' Any Loc other than "Top" falls through to BotOptionId.
        If Loc = "Top" Then
            iOptionId = TopOptionId
        Else
            iOptionId = BotOptionId
        End If

        ' Deleting first is what removes selections the user has since unchecked; the inserts
        ' below only add rows.
        SaveSQL = "delete from k_patient_complaints_detail where complaint_id = " & ComplaintId & " and option_id = " & iOptionId
        ExecuteNonQuery(gDBConnection2, CommandType.Text, SaveSQL)


        ' The index picks one box per pass, for example i = 4 reads cb5, and iOptionType is reset
        ' each pass so an unchecked box does not reuse the previous box's tag.
        For i = 0 To 19
            iOptionType = ""
            If i = 0 Then
                ' A hidden box is skipped even if it is still checked, so only options shown to
                ' the user are saved; And evaluates both properties.
                If cb1.Visible And cb1.Checked Then
                    iOptionType = cb1.Tag.ToString()
                End If
            ElseIf i = 1 Then
                If cb2.Visible And cb2.Checked Then
                    iOptionType = cb2.Tag.ToString()
                End If
            ElseIf i = 2 Then
                If cb3.Visible And cb3.Checked Then
                    iOptionType = cb3.Tag.ToString()
                End If
            ElseIf i = 3 Then
                If cb4.Visible And cb4.Checked Then
                    iOptionType = cb4.Tag.ToString()
                End If
            ElseIf i = 4 Then
                If cb5.Visible And cb5.Checked Then
                    iOptionType = cb5.Tag.ToString()
                End If
            ElseIf i = 5 Then
                If cb6.Visible And cb6.Checked Then
                    iOptionType = cb6.Tag.ToString()
                End If
            ElseIf i = 6 Then
                If cb7.Visible And cb7.Checked Then
                    iOptionType = cb7.Tag.ToString()
                End If
            ElseIf i = 7 Then
                If cb8.Visible And cb8.Checked Then
                    iOptionType = cb8.Tag.ToString()
                End If
            ElseIf i = 8 Then
                If cb9.Visible And cb9.Checked Then
                    iOptionType = cb9.Tag.ToString()
                End If
            ElseIf i = 9 Then
                If cb10.Visible And cb10.Checked Then
                    iOptionType = cb10.Tag.ToString()
                End If
            ElseIf i = 10 Then
                If cb11.Visible And cb11.Checked Then
                    iOptionType = cb11.Tag.ToString()
                End If
            ElseIf i = 11 Then
                If cb12.Visible And cb12.Checked Then
                    iOptionType = cb12.Tag.ToString()
                End If
            ElseIf i = 12 Then
                If cb13.Visible And cb13.Checked Then
                    iOptionType = cb13.Tag.ToString()
                End If
            ElseIf i = 13 Then
                If cb14.Visible And cb14.Checked Then
                    iOptionType = cb14.Tag.ToString()
                End If
            ElseIf i = 14 Then
                If cb15.Visible And cb15.Checked Then
                    iOptionType = cb15.Tag.ToString()
                End If
            ElseIf i = 15 Then
                If cb16.Visible And cb16.Checked Then
                    iOptionType = cb16.Tag.ToString()
                End If
            ElseIf i = 16 Then
                If cb17.Visible And cb17.Checked Then
                    iOptionType = cb17.Tag.ToString()
                End If
            ElseIf i = 17 Then
                If cb18.Visible And cb18.Checked Then
                    iOptionType = cb18.Tag.ToString()
                End If
            ElseIf i = 18 Then
                If cb19.Visible And cb19.Checked Then
                    iOptionType = cb19.Tag.ToString()
                End If
            ElseIf i = 19 Then
                If cb20.Visible And cb20.Checked Then
                    iOptionType = cb20.Tag.ToString()
                End If
            End If
            ' An empty value means this box was hidden or unchecked. Otherwise the Tag text
            ' becomes option_type_id; for example, a checked cb3 tagged 7 inserts (ComplaintId,
            ' iOptionId, 7, 1, getdate()).
            If iOptionType <> "" Then
                SaveSQL = "insert into k_patient_complaints_detail (complaint_id,option_id, option_type_id, row_version, create_dt) values ("
                SaveSQL = SaveSQL & ComplaintId & ", " & iOptionId & ", " & iOptionType
                SaveSQL = SaveSQL & ", 1, getdate())"
                ExecuteNonQuery(gDBConnection1, CommandType.Text, SaveSQL)
            End If
        Next
        ' Clears any row filter on the image_areas_options_types view so later readers of
        ' dsSubjectiveOptions see every row.
        dsSubjectiveOptions.Tables("image_areas_options_types").DefaultView.RowFilter = ""

    End Sub

    ''' <summary>
    ''' Any answer other than "no problem" turns the frequency, severity and intensity panels back
    ''' on.
    ''' </summary>
    Private Sub rbBetter_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles rbBetter.CheckedChanged
        Me.pnlFrequency.Enabled = True
        Me.pnlSeverity.Enabled = True
        Me.pnlIntensity.Enabled = True
    End Sub

    Private Sub rbSame_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles rbSame.CheckedChanged
        Me.pnlFrequency.Enabled = True
        Me.pnlSeverity.Enabled = True
        Me.pnlIntensity.Enabled = True
    End Sub

    Private Sub rbWorse_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles rbWorse.CheckedChanged
        Me.pnlFrequency.Enabled = True
        Me.pnlSeverity.Enabled = True
        Me.pnlIntensity.Enabled = True
    End Sub

    ''' <summary>
    ''' The handler does not test Checked, so it disables the panels both when this button is
    ''' checked and when it is cleared.
    ''' </summary>
    Private Sub rbNoProblem_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles rbNoProblem.CheckedChanged
        Me.pnlFrequency.Enabled = False
        Me.pnlSeverity.Enabled = False
        Me.pnlIntensity.Enabled = False
    End Sub

    ''' <summary>
    ''' Each block hides one row when its global capture flag is False and moves the rows below it
    ''' up by one slot.
    ''' </summary>
    Private Sub HideOptionsNotNeeded()
        If gCaptureDoing = False Then
            Me.pnlDoing.Visible = False
            Me.lblComplaintDoing.Visible = False
            ' Intensity moves first so that it reads Severity's position before Severity moves.
            ' With Doing hidden, Intensity takes Severity's Y, Severity takes Frequency's Y, and
            ' Frequency takes the Doing row's Y.
            Me.lblIntensity.Location = New System.Drawing.Point(Me.lblIntensity.Location.X, Me.lblSeverity.Location.Y)
            Me.pnlIntensity.Location = New System.Drawing.Point(Me.pnlIntensity.Location.X, Me.pnlSeverity.Location.Y)
            Me.lblSeverity.Location = New System.Drawing.Point(Me.lblSeverity.Location.X, Me.lblFrequency.Location.Y)
            Me.pnlSeverity.Location = New System.Drawing.Point(Me.pnlSeverity.Location.X, Me.pnlFrequency.Location.Y)
            Me.lblFrequency.Location = New System.Drawing.Point(Me.lblFrequency.Location.X, Me.lblComplaintDoing.Location.Y)
            Me.pnlFrequency.Location = New System.Drawing.Point(Me.pnlFrequency.Location.X, Me.pnlDoing.Location.Y)
        End If
        ' The blocks run in order and read positions already moved by earlier blocks, so with
        ' Doing and Frequency both off, Severity and Intensity shift up twice.
        If gCaptureFrequency = False Then
            Me.pnlFrequency.Visible = False
            Me.lblFrequency.Visible = False
            Me.lblIntensity.Location = New System.Drawing.Point(Me.lblIntensity.Location.X, Me.lblSeverity.Location.Y)
            Me.pnlIntensity.Location = New System.Drawing.Point(Me.pnlIntensity.Location.X, Me.pnlSeverity.Location.Y)
            ' lblFrequency's Y is read after any move above, so Severity lands in whatever slot
            ' Frequency holds now.
            Me.lblSeverity.Location = New System.Drawing.Point(Me.lblSeverity.Location.X, Me.lblFrequency.Location.Y)
            Me.pnlSeverity.Location = New System.Drawing.Point(Me.pnlSeverity.Location.X, Me.pnlFrequency.Location.Y)
        End If
        ' Only Intensity sits below Severity, so it is the only row that needs to move.
        If gCaptureSeverity = False Then
            Me.pnlSeverity.Visible = False
            Me.lblSeverity.Visible = False
            Me.lblIntensity.Location = New System.Drawing.Point(Me.lblIntensity.Location.X, Me.lblSeverity.Location.Y)
            Me.pnlIntensity.Location = New System.Drawing.Point(Me.pnlIntensity.Location.X, Me.pnlSeverity.Location.Y)
        End If
        ' Intensity is the last row, so hiding it leaves nothing to shift.
        If gCaptureIntensity = False Then
            Me.pnlIntensity.Visible = False
            Me.lblIntensity.Visible = False
        End If
    End Sub

End Class
End Namespace
