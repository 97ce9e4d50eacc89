Imports C1.Win.C1FlexGrid
Imports melralin.solutions.swWindowControls
Imports melralin.solutions.globals
Imports melralin.solutions.swDbHelper
Imports melralin.solutions.swfrmWfStandard

Namespace melralin.solutions.chirowrite.kiosk
Public Class KioskAllergy

    ''' <summary>
    ''' Number (1 to 5) of the medication text box that the medication list writes into.
    ''' ActivateFlexGrid_Med sets it. It stays 0 until a box is clicked, so a grid click before then
    ''' matches no case in fgMedication_Click.
    ''' </summary>
    Dim currentMedicationBox As Integer
    ''' <summary>
    ''' Same role as currentMedicationBox, for the reaction text boxes. ActivateFlexGrid_Reaction
    ''' sets it.
    ''' </summary>
    Dim currentReactionBox As Integer

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Populate()
    End Sub

    ''' <summary>
    ''' Fills the two pick lists with active medications and reactions, then copies the patient's
    ''' active allergies into the five medication/reaction box pairs. Each reader is closed before
    ''' the next query reuses rs.
    ''' </summary>
    Private Sub Populate()
        Dim FGRow As Row
        Dim SQLString As String = ""
        Dim rs As SqlClient.SqlDataReader
        Dim i As Integer = 1

        ' Setting Count to 1 keeps only row 0, so the rows added below start at row 1. The grid
        ' click handlers rely on this by ignoring row 0.
        Me.fgMedication.Rows.Count = 1
        Me.fgReaction.Rows.Count = 1

        SQLString = "SELECT m.medication med, m.medications_id, km.kiosk_allergy_status FROM medications m, " & _
                    " kiosk_medication km WHERE km.medication_id = m.medications_id AND km.kiosk_allergy_status = 'Active' "

        ' The join takes only kiosk medications whose status is 'Active' and uses the aliased
        ' column "med" as the text shown in the list.
        rs = dbHelper.ExecuteReader(swGlobals.gDBConnection1, CommandType.Text, SQLString)

        While rs.Read
            ' Repeats the status filter from the WHERE clause, and reads a NULL status as empty,
            ' so only 'Active' rows reach the grid.
            If sNullToEmpty(rs("kiosk_allergy_status")) = "Active" Then
                FGRow = Me.fgMedication.Rows.Add
                FGRow(0) = sNullToEmpty(rs("med"))
            End If
        End While

        rs.Close()

        SQLString = " SELECT * from reactions where status = 'Active' "
        rs = dbHelper.ExecuteReader(swGlobals.gDBConnection1, CommandType.Text, SQLString)

        While rs.Read()
            FGRow = Me.fgReaction.Rows.Add
            FGRow(0) = sNullToEmpty(rs("description"))
        End While

        rs.Close()

        ' VB names are case-insensitive, so Sqlstring is the same variable as SQLString.
        Sqlstring = " SELECT * FROM patient_medication_allergy WHERE patient_id = " & gnCurrentPatientId.ToString & " AND status = 'Active'  "
        rs = dbHelper.ExecuteReader(swGlobals.gDBConnection1, CommandType.Text, SQLString)

        ' The screen has five boxes: allergies past the fifth are not shown.
        While i <= 5 AndAlso rs.Read
            ' Boxes are found by name in the form's Controls collection. The first allergy read
            ' goes to txtMed1/txtReaction1, the second to txtMed2/txtReaction2, and so on.
            Me.Controls.Item("txtMed" & i.ToString).Text = sNullToEmpty(rs("medication"))
            Me.Controls.Item("txtReaction" & i.ToString).Text = sNullToEmpty(rs("reaction"))
            i = i + 1
        End While

        rs.Close()

        AddEmptySpaces()
    End Sub

    ''' <summary>
    ''' Adds one empty item to each of the ten combo boxes, cmbMedication1–5 and cmbReaction1–5.
    ''' </summary>
    Private Sub AddEmptySpaces()
        Dim i As Integer = 1
        For i = 1 To 5
            CType(Controls.Item("cmbMedication" & i.ToString), ComboBox).Items.Add("")
            CType(Controls.Item("cmbReaction" & i.ToString), ComboBox).Items.Add("")
        Next
    End Sub

    ''' <summary>
    ''' Writes the five box pairs back to patient_medication_allergy for the current patient. Only
    ''' pairs whose medication text is not empty are written.
    ''' </summary>
    Private Sub SaveAllergies()
        Dim SQLString As String = ""
        Dim effectiveDt As String
        Dim i As Integer = 1
        Dim intId As Integer
        Dim medString As String
        Dim reactionString As String
        Dim status As String

        ' Builds a yyyy-MM-dd string. Month 3 and day 7 become "03" and "07" through the "00"
        ' format.
        effectiveDt = Today.Year.ToString() & "-" & _
                      Today.Month.ToString("00") & "-" & _
                      Today.Day.ToString("00")

        ' The patient's allergies are kept as history: all are set inactive, and those in the boxes
        ' are made active again below.
        SQLString = " UPDATE patient_medication_allergy SET status = 'InActive' WHERE patient_id = " & gnCurrentPatientId.ToString & " "

        ' After this update, any stored allergy that matches no filled box stays 'InActive'.
        dbHelper.ExecuteNonQuery(swGlobals.gDBConnection1, CommandType.Text, SQLString)

        For i = 1 To 5

            medString = CType(Controls.Item("txtMed" & i.ToString), TextBox).Text
            reactionString = CType(Controls.Item("txtReaction" & i.ToString), TextBox).Text
            status = ""

            ' A new key is fetched on every pass, but only the INSERT branch below uses it.
            intId = GetKey("patient_medication_allergy", "medication_allergy_id")

            ' A box pair with an empty medication is skipped even if its reaction box has text.
            If medString = "" Then
                status = "InActive"
            Else
                status = "Active"
            End If

            ' Single quotes are doubled so that text such as O'Brien stays inside the SQL string
            ' literal.
            medString = medString.Replace("'", "''")
            reactionString = reactionString.Replace("'", "''")

            If status = "Active" Then
                SQLString = ""
                ' Rows are matched on patient and medication text. A match is reactivated and its
                ' reaction overwritten, and its effective_dt is left as it was. With no match, a
                ' new row is inserted with the new key and today's date. If two boxes hold the
                ' same medication, the first inserts and the second updates the same row, so the
                ' later box's reaction is the one kept.
                SQLString &= " IF EXISTS (SELECT medication_allergy_id FROM patient_medication_allergy WHERE patient_id = " & gnCurrentPatientId.ToString & " AND medication = '" & medString & "' ) "
                SQLString &= " BEGIN "
                SQLString &= " UPDATE patient_medication_allergy SET status = '" & status & "', reaction = '" & reactionString & "' WHERE patient_id =  " & gnCurrentPatientId.ToString & " AND medication = '" & medString & "' "
                SQLString &= " END "
                SQLString &= " ELSE "
                SQLString &= " BEGIN "
                SQLString &= " INSERT INTO patient_medication_allergy (patient_id, medication_allergy_id, medication, reaction, status, effective_dt) VALUES (" & gnCurrentPatientId.ToString & ", " & intId.ToString & ", '" & medString & "', '" & reactionString & "', 'Active', '" & effectiveDt & "')"
                SQLString &= " END "
                dbHelper.ExecuteNonQuery(swGlobals.gDBConnection1, CommandType.Text, SQLString)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Runs the save and reports success. An exception from the database calls is not caught here.
    ''' </summary>
    Public Overrides Function SaveComplete() As Boolean
        SaveAllergies()
        Return True
    End Function

    ''' <summary>
    ''' A click on the form's background closes whichever pick list is open.
    ''' </summary>
    Private Sub KioskAllergy_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Click
        fgMedication.Visible = False
        fgReaction.Visible = False
    End Sub

    Private Sub KioskAllergy_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The DropDown style lets the user type into a combo as well as choose from its list.
        cmbMedication1.DropDownStyle = ComboBoxStyle.DropDown
        cmbMedication2.DropDownStyle = ComboBoxStyle.DropDown
        cmbMedication3.DropDownStyle = ComboBoxStyle.DropDown
        cmbMedication4.DropDownStyle = ComboBoxStyle.DropDown
        cmbMedication5.DropDownStyle = ComboBoxStyle.DropDown

        cmbReaction1.DropDownStyle = ComboBoxStyle.DropDown
        cmbReaction2.DropDownStyle = ComboBoxStyle.DropDown
        cmbReaction3.DropDownStyle = ComboBoxStyle.DropDown
        cmbReaction4.DropDownStyle = ComboBoxStyle.DropDown
        cmbReaction5.DropDownStyle = ComboBoxStyle.DropDown
        Me.ZTableName = "XXX"
        bManualSave = True
    End Sub

    ''' <summary>
    ''' Rebuilds the medication grid from cmbMedication1's items, reading each one as a DataRowView
    ''' and taking the first column of its row.
    ''' </summary>
    Private Sub LoadMedicationsFg()
        Dim FGRow As Row
        Dim rv As DataRowView

        fgMedication.Rows.Count = 1

        For Each rv In Me.cmbMedication1.Items
            FGRow = fgMedication.Rows.Add
            FGRow(0) = rv.Row.ItemArray(0)
        Next
    End Sub

    ''' <summary>
    ''' Same as LoadMedicationsFg, using cmbReaction1 and the reaction grid.
    ''' </summary>
    Private Sub LoadReactionsFg()
        Dim FGRow As Row
        Dim rv As DataRowView

        fgReaction.Rows.Count = 1

        For Each rv In Me.cmbReaction1.Items
            FGRow = fgReaction.Rows.Add
            FGRow(0) = rv.Row.ItemArray(0)
        Next
    End Sub

    ''' <summary>
    ''' The y positions follow the boxes on screen, top to bottom: box 3 at 18, box 4 at 64, box 5
    ''' at 109, box 1 at 147, box 2 at 192. Every medication box uses x = 66.
    ''' </summary>
    Private Sub txtMed5_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMed5.Click
        ActivateFlexGrid_Med(66, 109, 5)
    End Sub

    Private Sub txtMed4_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMed4.Click
        ActivateFlexGrid_Med(66, 64, 4)
    End Sub

    Private Sub txtMed3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMed3.Click
        ActivateFlexGrid_Med(66, 18, 3)
    End Sub

    Private Sub txtMed2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMed2.Click
        ActivateFlexGrid_Med(66, 192, 2)
    End Sub

    Private Sub txtMed1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMed1.Click
        ActivateFlexGrid_Med(66, 147, 1)
    End Sub

    ''' <summary>
    ''' Shows the medication list at the given point and records which box it serves. For example,
    ''' clicking txtMed3 moves the list to (66, 18) and sets currentMedicationBox to 3, so the next
    ''' pick fills txtMed3. The reaction list is hidden so that only one list is open at a time.
    ''' </summary>
    Private Sub ActivateFlexGrid_Med(ByVal x As Integer, ByVal y As Integer, ByVal currentBox As Integer)
        currentMedicationBox = currentBox
        fgMedication.Visible = True
        fgReaction.Visible = False
        fgMedication.Location = New Point(x, y)
    End Sub

    ''' <summary>
    ''' Mirror of ActivateFlexGrid_Med. Reaction lists open at x = 615, with the same y positions as
    ''' the medication boxes.
    ''' </summary>
    Private Sub ActivateFlexGrid_Reaction(ByVal x As Integer, ByVal y As Integer, ByVal currentBox As Integer)
        currentReactionBox = currentBox
        fgReaction.Visible = True
        fgMedication.Visible = False
        fgReaction.Location = New Point(x, y)
    End Sub

    ''' <summary>
    ''' Reaction boxes use the same y positions as the medication boxes in the same row.
    ''' </summary>
    Private Sub txtReaction5_click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtReaction5.Click
        ActivateFlexGrid_Reaction(615, 109, 5)
    End Sub

    Private Sub txtReaction2_click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtReaction2.Click
        ActivateFlexGrid_Reaction(615, 192, 2)
    End Sub

    Private Sub txtReaction3_click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtReaction3.Click
        ActivateFlexGrid_Reaction(615, 18, 3)
    End Sub

    Private Sub txtReaction4_click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtReaction4.Click
        ActivateFlexGrid_Reaction(615, 64, 4)
    End Sub

    Private Sub txtReaction1_click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtReaction1.Click
        ActivateFlexGrid_Reaction(615, 147, 1)
    End Sub

    Private Sub fgMedication_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles fgMedication.Click
        ' Row 0 is the row kept by Rows.Count = 1, so clicking it selects nothing. The list is
        ' still hidden.
        If fgMedication.Row > 0 Then
            Select Case currentMedicationBox
                Case 1
                    ' The chosen row's first column is copied into the box recorded by
                    ' ActivateFlexGrid_Med.
                    txtMed1.Text = fgMedication.Item(fgMedication.Row, 0).ToString
                Case 2
                    txtMed2.Text = fgMedication.Item(fgMedication.Row, 0).ToString
                Case 3
                    txtMed3.Text = fgMedication.Item(fgMedication.Row, 0).ToString
                Case 4
                    txtMed4.Text = fgMedication.Item(fgMedication.Row, 0).ToString
                Case 5
                    txtMed5.Text = fgMedication.Item(fgMedication.Row, 0).ToString
            End Select
        End If
        fgMedication.Visible = False
    End Sub

    Private Sub fgReaction_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles fgReaction.Click
        ' Same rule as the medication list: row 0 is ignored, and the list closes either way.
        If fgReaction.Row > 0 Then
            Select Case currentReactionBox
                Case 1
                    Me.txtReaction1.Text = fgReaction.Item(fgReaction.Row, 0).ToString
                Case 2
                    Me.txtReaction2.Text = fgReaction.Item(fgReaction.Row, 0).ToString
                Case 3
                    txtReaction3.Text = fgReaction.Item(fgReaction.Row, 0).ToString
                Case 4
                    txtReaction4.Text = fgReaction.Item(fgReaction.Row, 0).ToString
                Case 5
                    txtReaction5.Text = fgReaction.Item(fgReaction.Row, 0).ToString
            End Select
        End If
        fgReaction.Visible = False
    End Sub

    ''' <summary>
    ''' Clicks on SwLabel9, lblInstructions and SwLabel1 close the open list, just as a click on the
    ''' form does.
    ''' </summary>
    Private Sub SwLabel9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SwLabel9.Click
        fgMedication.Visible = False
        fgReaction.Visible = False
    End Sub

    Private Sub lblInstructions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblInstructions.Click
        fgMedication.Visible = False
        fgReaction.Visible = False
    End Sub

    Private Sub SwLabel1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SwLabel1.Click
        fgMedication.Visible = False
        fgReaction.Visible = False
    End Sub

    ''' <summary>
    ''' A list that loses focus is hidden, so it does not stay open after the user moves to another
    ''' control.
    ''' </summary>
    Private Sub fgMedication_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles fgMedication.LostFocus
        fgMedication.Visible = False
    End Sub

    Private Sub fgReaction_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles fgReaction.LostFocus
        fgReaction.Visible = False
    End Sub

End Class
End Namespace
