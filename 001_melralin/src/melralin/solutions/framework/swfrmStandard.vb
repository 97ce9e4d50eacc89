' The framework's base screens. swfrmStandard holds the screen's data: the row of its table
' (ZTableName) for the kiosk visit, shown in and saved from the sw* controls by ZColumnName.
' "XXX", "" or Nothing as ZTableName means the screen has no data of its own. swfrmWfStandard is
' the same screen shown inside the kiosk flow.
Imports System.Data.SqlClient
Imports melralin.solutions.globals
Imports melralin.solutions.swWindowControls

Namespace melralin.solutions.swfrmStandard
    Public Class swfrmStandard
        Inherits Form

        Public myDataset As New DataSet
        Protected Friend pnlStandard As New Panel
        Public Property ZTableName As String
        Public Property ZScreenId As Integer
        Public Property bManualSave As Boolean
        Public Property ColorCheckedControls As Boolean
        Public Property bInkOverlayEnable As Boolean = True
        Public inkForm As New Microsoft.Ink.Ink

        ' Whether LoadRecord found no row and made a new one.
        Private _newRecord As Boolean

        Public Sub New()
            MyBase.New()
            pnlStandard.Dock = DockStyle.Left
            pnlStandard.Width = 80
            Controls.Add(pnlStandard)
        End Sub

        ' Called by the flow once the screen has its data and controls.
        Public Overridable Function LoadComplete(ByVal bNew As Boolean) As Boolean
            Return True
        End Function

        ' Called by the flow on Next, before the screen is saved.
        Public Overridable Function KioskFlowUpdate() As Boolean
            Return True
        End Function

        ' Called by the flow after the base's save, or in its place when bManualSave.
        Public Overridable Function SaveComplete() As Boolean
            Return True
        End Function

        ' Called by the flow just before it leaves the screen.
        Public Overridable Function SwitchingToNewScreen() As Boolean
            Return True
        End Function

        Public Sub AddErrorMessage(ByVal message As String)
            LogErrorToFile(Me.Name & ": " & message)
        End Sub

        ' Shows each control's text in the language, where the translations hold one for it.
        Public Sub UpdateControlTranslations(ByVal ctrl As Control, ByVal languageId As Integer)
            Dim cmd As New SqlCommand("select control_name, translation from control_translations where screen_id = @s and language_id = @l", gDBConnection1)
            cmd.Parameters.AddWithValue("@s", ZScreenId)
            cmd.Parameters.AddWithValue("@l", languageId)
            Dim texts As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
            Dim rdr As SqlDataReader = cmd.ExecuteReader()
            While rdr.Read
                texts(sNullToEmpty(rdr(0))) = sNullToEmpty(rdr(1))
            End While
            rdr.Close()
            For Each c As Control In AllControls(ctrl)
                If texts.ContainsKey(c.Name) Then c.Text = texts(c.Name)
            Next
        End Sub

        Private Function HasTable() As Boolean
            Return ZTableName <> "" AndAlso ZTableName <> "XXX"
        End Function

        ' Reads the screen's row for the kiosk visit into myDataset (a new row when there is none),
        ' shows it in the bound controls, then calls LoadComplete.
        Public Sub LoadRecord()
            _newRecord = False
            If HasTable() Then
                Dim cmd As New SqlCommand("select * from " & ZTableName & " where visit_id = @visit", gDBConnection1)
                cmd.Parameters.AddWithValue("@visit", gnCurrentVisitId)
                Dim table As DataTable = ReadTable(cmd, ZTableName)
                ' The screen writes any column of its row; the database keeps its own rules.
                For Each col As DataColumn In table.Columns
                    col.ReadOnly = False
                    col.AllowDBNull = True
                Next
                If table.Rows.Count = 0 Then
                    _newRecord = True
                    Dim row As DataRow = table.NewRow()
                    SetIfColumn(row, "visit_id", gnCurrentVisitId)
                    SetIfColumn(row, "patient_id", gnCurrentPatientId)
                    SetIfColumn(row, "case_id", gnCurrentCaseId)
                    table.Rows.Add(row)
                End If
                myDataset.Tables.Clear()
                myDataset.Tables.Add(table)
                ShowRow(table.Rows(0))
            End If
            If ColorCheckedControls Then
                For Each c As Control In AllControls(Me)
                    If TypeOf c Is swRadioButton Then DirectCast(c, swRadioButton).bInitialized = True
                    If TypeOf c Is swCheckBox Then DirectCast(c, swCheckBox).bInitialized = True
                Next
            End If
            LoadComplete(_newRecord)
        End Sub

        ' Writes the bound controls into the row and the row into the screen's table, unless the
        ' screen has no table.
        Public Sub SaveRecord()
            If Not HasTable() OrElse myDataset.Tables.Count = 0 Then Return
            BindingContext(myDataset, ZTableName).EndCurrentEdit()
            Dim table As DataTable = myDataset.Tables(0)
            Dim row As DataRow = table.Rows(0)
            For Each c As Control In AllControls(Me)
                Dim column As String = BoundColumn(c, table)
                If column <> "" Then row(column) = ControlValue(c, column, row)
            Next
            Dim cmd As New SqlCommand("", gDBConnection1)
            Dim names As New List(Of String)
            Dim sets As New List(Of String)
            For Each col As DataColumn In table.Columns
                cmd.Parameters.AddWithValue("@p" & names.Count, row(col))
                sets.Add(col.ColumnName & " = @p" & names.Count)
                names.Add(col.ColumnName)
            Next
            If _newRecord Then
                cmd.CommandText = "insert into " & ZTableName & " (" & String.Join(", ", names) & ") values (@p" & String.Join(", @p", Enumerable.Range(0, names.Count)) & ")"
            Else
                cmd.CommandText = "update " & ZTableName & " set " & String.Join(", ", sets) & " where visit_id = @visit"
                cmd.Parameters.AddWithValue("@visit", gnCurrentVisitId)
            End If
            cmd.ExecuteNonQuery()
            _newRecord = False
            table.AcceptChanges()
        End Sub

        Private Shared Sub SetIfColumn(ByVal row As DataRow, ByVal column As String, ByVal value As Object)
            If row.Table.Columns.Contains(column) Then row(column) = value
        End Sub

        Public Shared Iterator Function AllControls(ByVal parent As Control) As IEnumerable(Of Control)
            For Each c As Control In parent.Controls
                Yield c
                For Each child As Control In AllControls(c)
                    Yield child
                Next
            Next
        End Function

        ' The column of the form's table a control shows, or "".
        Private Function BoundColumn(ByVal c As Control, ByVal table As DataTable) As String
            If Not (TypeOf c Is swRadioButton OrElse TypeOf c Is swCheckBox OrElse TypeOf c Is swTextBox OrElse TypeOf c Is swComboBox OrElse TypeOf c Is swDateTimePicker) Then Return ""
            Dim o As Object = c
            Dim column As String = o.ZColumnName
            Dim tableName As String = o.ZTableName
            If column = "" OrElse (tableName <> "" AndAlso String.Compare(tableName, ZTableName, True) <> 0) Then Return ""
            If Not table.Columns.Contains(column) Then Return ""
            Return table.Columns(column).ColumnName
        End Function

        ' A button's value: its ZSaveValue, else its text (a check box: "Y").
        Private Shared Function ButtonValue(ByVal c As Control) As String
            Dim o As Object = c
            If o.ZSaveValue <> "" Then Return o.ZSaveValue
            If TypeOf c Is swCheckBox Then Return "Y"
            Return c.Text
        End Function

        Private Shared Function Matches(ByVal c As Control, ByVal value As Object) As Boolean
            If IsDBNull(value) Then Return False
            Dim o As Object = c
            Dim s As String = value.ToString.Trim
            Return String.Compare(s, ButtonValue(c), True) = 0 OrElse (o.ZDatabaseValue <> "" AndAlso String.Compare(s, o.ZDatabaseValue, True) = 0)
        End Function

        Private Sub ShowRow(ByVal row As DataRow)
            For Each c As Control In AllControls(Me)
                Dim column As String = BoundColumn(c, row.Table)
                If column = "" Then Continue For
                Dim value As Object = row(column)
                If TypeOf c Is swRadioButton Then
                    If Matches(c, value) Then DirectCast(c, swRadioButton).Checked = True
                ElseIf TypeOf c Is swCheckBox Then
                    DirectCast(c, swCheckBox).Checked = Matches(c, value)
                ElseIf TypeOf c Is swDateTimePicker Then
                    Dim dtp As swDateTimePicker = DirectCast(c, swDateTimePicker)
                    If IsDBNull(value) Then
                        dtp.Value = dtp.MinDate
                        dtp.Checked = False
                    Else
                        dtp.Value = CDate(value)
                        dtp.Checked = True
                    End If
                Else
                    c.Text = sNullToEmpty(value)
                End If
            Next
        End Sub

        ' What a control puts in its column. Radio buttons of one column give the checked one's
        ' value, or null when none is checked; a Number text box that holds no number gives null.
        Private Function ControlValue(ByVal c As Control, ByVal column As String, ByVal row As DataRow) As Object
            If TypeOf c Is swRadioButton Then
                If DirectCast(c, swRadioButton).Checked Then Return ButtonValue(c)
                For Each other As Control In AllControls(Me)
                    If TypeOf other Is swRadioButton AndAlso DirectCast(other, swRadioButton).Checked AndAlso BoundColumn(other, row.Table) = column Then Return row(column)
                Next
                Return DBNull.Value
            ElseIf TypeOf c Is swCheckBox Then
                Return If(DirectCast(c, swCheckBox).Checked, CObj(ButtonValue(c)), DBNull.Value)
            ElseIf TypeOf c Is swDateTimePicker Then
                Dim dtp As swDateTimePicker = DirectCast(c, swDateTimePicker)
                If dtp.ShowCheckBox AndAlso Not dtp.Checked Then Return DBNull.Value
                Return dtp.Value.Date
            ElseIf c.Text = "" OrElse (TypeOf c Is swTextBox AndAlso DirectCast(c, swTextBox).ZDataType = "Number" AndAlso Not IsNumeric(c.Text)) Then
                Return DBNull.Value
            End If
            Return c.Text
        End Function

    End Class
End Namespace

Namespace melralin.solutions.swfrmWfStandard
    Public Class swfrmWfStandard
        Inherits melralin.solutions.swfrmStandard.swfrmStandard

        ' A flow screen fills the flow's content area; the side panel is the flow's own.
        Public Sub New()
            MyBase.New()
            Controls.Remove(pnlStandard)
        End Sub
    End Class
End Namespace
