' Shows the current patient's new complaints and certain alerts as up to ten check boxes, lets the
' patient add complaints through a child dialog, and removes an item when its box is checked and
' the removal is confirmed. The constructor splits gTempString1 on semicolons: the first field
' picks the header prompt and also controls saving, and the next two fields carry the patient's
' first and last name. PopulateComplaints rebuilds the boxes from the database. It runs when the
' form is built, after each removal, and whenever the add dialog raises Populate. Each box's Tag
' holds "complaintId~imageAreasId", and both the removal handler and the outcome mapping parse it.
Imports melralin.solutions.globals
Imports melralin.solutions.[class].dbhelper

Namespace melralin.solutions.chirowrite.kiosk
Public Class NewComplaints
    Inherits Melralin.Solutions.swfrmWfStandard.swfrmWfStandard

    Dim chrDelimeter() As Char = { _
        Convert.ToChar(";")}
    ''' <summary>
    ''' Holds the mode, first name and last name in that order; it is filled once in the constructor
    ''' and read again by SaveComplete.
    ''' </summary>
    Dim fields() As String
    Dim FirstName As String
    Dim LastName As String

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        fields = gTempString1.Split(chrDelimeter)

        ' Example: "New;A;B" gives fields {"New","A","B"} and the add-complaint prompt, while any
        ' other first field shows the question instead; the value must contain at least two
        ' semicolons, or the name lookups below throw IndexOutOfRangeException.
        If fields(0) = "New" Then
            lblHeaderArea.Text = "Please tell us about the complaints you are experiencing by selecting the 'Add Complaint' button"
        Else
            lblHeaderArea.Text = "Are you experiencing any new complaints today?"
        End If

        FirstName = fields(1)
        LastName = fields(2)

        PopulateComplaints()

    End Sub

    Public Overloads Overrides Function LoadComplete(ByVal bnew As Boolean) As Boolean
        ZTableName = "XXX"
        bManualSave = True
    End Function

#End Region


    ''' <summary>
    ''' Acts only in "New" mode; in any other mode the workflow data set is left as it is.
    ''' </summary>
    Public Overloads Overrides Function SaveComplete() As Boolean
        If fields(0) = "New" Then
            Dim dRow() As DataRow
            Dim nRow As Integer

            'Find all the new outcomes
            dRow = dsWorkFlow.Tables("wf_items").Select("wf_category_id = " & worxflow.KioskFlow.OutcomeCategory)

            'Now delete them - we don't want them added here
            For nRow = 0 To dRow.Length() - 1
                ' Select returns an array snapshot, so deleting rows inside the loop does not
                ' shift the indices being walked.
                dRow(nRow).Delete()
            Next

            ' AcceptChanges removes the rows marked deleted from the table outright, so the
            ' dropped outcome items leave no pending deletions behind before the derived outcomes
            ' are queued.
            dsWorkFlow.AcceptChanges()

            'Now save the outcomes associated with this complaint
            InsertOutcomeBasedOnComplaint()

        End If

    End Function

    Private Sub pbAddComplaint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbAddComplaint.Click
        Dim fComplaintLevel2 As SelectComplaintArea

        ' Populate is wired before ShowDialog so the dialog can refresh this form's boxes while it
        ' is still open.
        fComplaintLevel2 = New SelectComplaintArea(FirstName, LastName)
        AddHandler fComplaintLevel2.Populate, AddressOf PopulateComplaints
        fComplaintLevel2.ShowDialog()
        ' A form shown with ShowDialog is not disposed when it closes, so it is disposed here
        ' explicitly.
        fComplaintLevel2.Dispose()

    End Sub

    ''' <summary>
    ''' Hides all ten boxes first so boxes left over from an earlier, longer list disappear, then
    ''' fills them in the order the rows arrive.
    ''' </summary>
    Private Sub PopulateComplaints()
        Dim nCount As String, sQuery As String
        Dim rPatientComplaint As SqlClient.SqlDataReader

        'Hide all the potential fields
        Me.cbComplaint1.Visible = False
        Me.cbComplaint2.Visible = False
        Me.cbComplaint3.Visible = False
        Me.cbComplaint4.Visible = False
        Me.cbComplaint5.Visible = False
        Me.cbComplaint6.Visible = False
        Me.cbComplaint7.Visible = False
        Me.cbComplaint8.Visible = False
        Me.cbComplaint9.Visible = False
        Me.cbComplaint10.Visible = False

        'Get the patients complaints first
        sQuery = "select 1, a.image_areas_id, complaint_id, location, b.description "
        ' The first branch takes complaints flagged new_condition = 'Y' for the current patient,
        ' case and visit, joined to image_areas for the description. Column 1 is the area id,
        ' column 2 the complaint id and column 4 the text.
        sQuery = sQuery & " from k_patient_complaints a, image_areas b where a.patient_id = " & gnCurrentPatientId.ToString() & _
            " and case_id = " & gnCurrentCaseId.ToString() & _
            " and visit_id = " & gnCurrentVisitId.ToString() & _
            " and new_condition = 'Y' and a.image_areas_id = b.image_areas_id "
        sQuery = sQuery & " union all "
        ' The second branch shapes the patient's alerts of type -1 into the same columns for any
        ' case or visit, so an alert's Tag ends in "~-1". The literal 1 or 2 in column 0 is not
        ' read.
        sQuery = sQuery & "select 2, alert_type_id, alert_id, '', message_text "
        sQuery = sQuery & " from patient_alerts where patient_id = " & gnCurrentPatientId.ToString() & " and alert_type_id = -1"

        rPatientComplaint = dbHelper.ExecuteReader(gDBConnection1, CommandType.Text, sQuery)

        ' Rows past the tenth match no branch and are not shown, although the counter keeps
        ' rising.
        While rPatientComplaint.Read()

            If nCount = 0 Then

                cbComplaint1.Text = sNullToEmpty(rPatientComplaint.Item(4))
                ' Example: complaint 57 in area 3 gives the Tag "57~3".
                cbComplaint1.Tag = intNullToEmpty(rPatientComplaint.Item(2)).ToString & "~" & intNullToEmpty(rPatientComplaint.Item(1)).ToString
                cbComplaint1.Visible = True
                ' Setting Checked to False raises CheckedChanged, but the handler ignores
                ' unchecked boxes, so no removal prompt appears.
                cbComplaint1.Checked = False

            ElseIf nCount = 1 Then

                cbComplaint2.Text = sNullToEmpty(rPatientComplaint.Item(4))
                cbComplaint2.Tag = intNullToEmpty(rPatientComplaint.Item(2)).ToString & "~" & intNullToEmpty(rPatientComplaint.Item(1)).ToString
                cbComplaint2.Visible = True
                cbComplaint2.Checked = False

            ElseIf nCount = 2 Then

                cbComplaint3.Text = sNullToEmpty(rPatientComplaint.Item(4))
                cbComplaint3.Tag = intNullToEmpty(rPatientComplaint.Item(2)).ToString & "~" & intNullToEmpty(rPatientComplaint.Item(1)).ToString
                cbComplaint3.Visible = True
                cbComplaint3.Checked = False

            ElseIf nCount = 3 Then

                cbComplaint4.Text = sNullToEmpty(rPatientComplaint.Item(4))
                cbComplaint4.Tag = intNullToEmpty(rPatientComplaint.Item(2)).ToString & "~" & intNullToEmpty(rPatientComplaint.Item(1)).ToString
                cbComplaint4.Visible = True
                cbComplaint4.Checked = False

            ElseIf nCount = 4 Then

                cbComplaint5.Text = sNullToEmpty(rPatientComplaint.Item(4))
                cbComplaint5.Tag = intNullToEmpty(rPatientComplaint.Item(2)).ToString & "~" & intNullToEmpty(rPatientComplaint.Item(1)).ToString
                cbComplaint5.Visible = True
                cbComplaint5.Checked = False

            ElseIf nCount = 5 Then

                cbComplaint6.Text = sNullToEmpty(rPatientComplaint.Item(4))
                cbComplaint6.Tag = intNullToEmpty(rPatientComplaint.Item(2)).ToString & "~" & intNullToEmpty(rPatientComplaint.Item(1)).ToString
                cbComplaint6.Visible = True
                cbComplaint6.Checked = False

            ElseIf nCount = 6 Then

                cbComplaint7.Text = sNullToEmpty(rPatientComplaint.Item(4))
                cbComplaint7.Tag = intNullToEmpty(rPatientComplaint.Item(2)).ToString & "~" & intNullToEmpty(rPatientComplaint.Item(1)).ToString
                cbComplaint7.Visible = True
                cbComplaint7.Checked = False

            ElseIf nCount = 7 Then

                cbComplaint8.Text = sNullToEmpty(rPatientComplaint.Item(4))
                cbComplaint8.Tag = intNullToEmpty(rPatientComplaint.Item(2)).ToString & "~" & intNullToEmpty(rPatientComplaint.Item(1)).ToString
                cbComplaint8.Visible = True
                cbComplaint8.Checked = False

            ElseIf nCount = 8 Then

                cbComplaint9.Text = sNullToEmpty(rPatientComplaint.Item(4))
                cbComplaint9.Tag = intNullToEmpty(rPatientComplaint.Item(2)).ToString & "~" & intNullToEmpty(rPatientComplaint.Item(1)).ToString
                cbComplaint9.Visible = True
                cbComplaint9.Checked = False

            ElseIf nCount = 9 Then

                cbComplaint10.Text = sNullToEmpty(rPatientComplaint.Item(4))
                cbComplaint10.Tag = intNullToEmpty(rPatientComplaint.Item(2)).ToString & "~" & intNullToEmpty(rPatientComplaint.Item(1)).ToString
                cbComplaint10.Visible = True
                cbComplaint10.Checked = False

            End If

            nCount = nCount + 1

        End While

        rPatientComplaint.Close()

    End Sub

    ''' <summary>
    ''' For each visible check box in pnlComplaints, takes the area id after "~" and compares it
    ''' with every entry of gKioskOutcomeImageAreasId. At each match, gKioskOutcomeNo at the same
    ''' index selects gKioskOutcome1, 2 or 3, and that value is negated and appended to
    ''' gKioskOutcomeToRun. Example: Tag "57~3", where entry 2 of the area list is 3 and entry 2 of
    ''' gKioskOutcomeNo is 2, appends -gKioskOutcome2. The checked state is not read. Every match
    ''' appends a value, so two boxes in the same area append twice, and numbers other than 1 to 3
    ''' append nothing.
    ''' </summary>
    Private Sub InsertOutcomeBasedOnComplaint()
        Dim nCount As Integer

        For Each oControl As Object In Me.pnlComplaints.Controls

            If TypeOf oControl Is melralin.solutions.swWindowControls.swCheckBox Then

                With DirectCast(oControl, melralin.solutions.swWindowControls.swCheckBox)

                    'If a visible check box, work out which subject area for the checkbox...

                    If .Visible Then

                        nCount = 0

                        Do While nCount < gKioskOutcomeImageAreasId.Count

                            ' The comparison is between strings, so both ids must format
                            ' identically; an alert box's "-1" matches only if the area list holds
                            ' -1.
                            If gKioskOutcomeImageAreasId(nCount).ToString() = .Tag.ToString.Substring(.Tag.ToString.IndexOf("~") + 1) Then

                                If gKioskOutcomeNo(nCount) = 1 Then
                                    'if it's the first area (abdomen) make it -1
                                    gKioskOutcomeToRun.Add(gKioskOutcome1 * -1)
                                ElseIf gKioskOutcomeNo(nCount) = 2 Then
                                    ' if it's the second area 9chest) make it -2
                                    gKioskOutcomeToRun.Add(gKioskOutcome2 * -1)
                                ElseIf gKioskOutcomeNo(nCount) = 3 Then
                                    ' if it's the third area (back) make it -3
                                    gKioskOutcomeToRun.Add(gKioskOutcome3 * -1)
                                Else
                                    'Stay Safe
                                End If

                            End If

                            nCount = nCount + 1

                        Loop

                    End If

                End With

            End If

        Next

    End Sub

    ''' <summary>
    ''' One handler serves all ten boxes. Checking a box asks whether to remove that item, and
    ''' unchecking does nothing.
    ''' </summary>
    Private Sub cbComplaint1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbComplaint1.CheckedChanged, cbComplaint10.CheckedChanged, cbComplaint2.CheckedChanged, cbComplaint3.CheckedChanged, cbComplaint4.CheckedChanged, cbComplaint5.CheckedChanged, cbComplaint6.CheckedChanged, cbComplaint7.CheckedChanged, cbComplaint8.CheckedChanged, cbComplaint9.CheckedChanged
        Dim cbSender As melralin.solutions.swWindowControls.swCheckBox
        Dim sComplaintId As String, sImageAreasId As String, sQuery As String

        'Work out which subject area the user selected

        cbSender = CType(sender, melralin.solutions.swWindowControls.swCheckBox)

        If cbSender.Checked Then

            If MessageBox.Show("Are you sure you wish to remove the selected complaints?", "Remove Confirmation", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                ' Example: the Tag "57~3" gives sComplaintId "57" and sImageAreasId "3".
                sComplaintId = cbSender.Tag.ToString.Substring(0, cbSender.Tag.ToString.IndexOf("~"))
                sImageAreasId = cbSender.Tag.ToString.Substring(cbSender.Tag.ToString.IndexOf("~") + 1, cbSender.Tag.ToString.Length - (cbSender.Tag.ToString.IndexOf("~") + 1))

                'if it's a complaint (not an alert) delete from the complaints table (with alert type id of -1)

                If sImageAreasId <> "-1" Then

                    ' Area id "-1" marks an alert row from the second query branch. For a
                    ' complaint, the header row is deleted within the current patient, case and
                    ' visit, and then its detail rows are deleted by complaint id alone.
                    sQuery = "delete from k_patient_complaints where patient_id = " & gnCurrentPatientId.ToString & " and case_id = " & gnCurrentCaseId.ToString() & _
                        " and visit_id = " & gnCurrentVisitId.ToString() & " and complaint_id = " & sComplaintId

                    dbHelper.ExecuteNonQuery(gDBConnection1, CommandType.Text, sQuery)

                    sQuery = "delete from k_patient_complaints_detail where complaint_id = " & sComplaintId

                    dbHelper.ExecuteNonQuery(gDBConnection1, CommandType.Text, sQuery)

                Else

                    ' Alerts are removed by patient id and alert id only.
                    sQuery = "delete from patient_alerts where patient_id = " & gnCurrentPatientId.ToString() & " and alert_id = " & sComplaintId

                    dbHelper.ExecuteNonQuery(gDBConnection1, CommandType.Text, sQuery)

                End If

                ' The rebuild hides the removed item's box and moves the remaining rows up into
                ' the earlier boxes.
                PopulateComplaints()

            Else

                ' Unchecking raises CheckedChanged again, and that call returns at the Checked
                ' test without prompting.
                cbSender.Checked = False

            End If

        End If

    End Sub

End Class
End Namespace
