' Loads an existing complaint into a kiosk form and draws a clickable body image. Populate either
' copies the complaint's stored fields for the current patient, case and visit into the form
' through setter calls, or, for display types 2 to 4, hands off to GetOptionTypes. GetOptionTypes
' ticks the checkboxes whose Tag matches a stored option type id, using SetOptionTypes.
' InitializeImage fills several lists in step, so one index refers to the same image area in each.
' The paint handler reads three other lists, also in step, through BuildPoints to fill each
' selected area.
Imports melralin.solutions.globals.swglobals
Imports melralin.solutions.[class].dbhelper.dbHelper
Imports System.Data.SqlClient
Imports melralin.solutions.swWindowControls

Namespace melralin.solutions.chirowrite.kiosk
Partial Public Class ExistingComplaint
    Inherits Melralin.Solutions.swfrmWfStandard.swfrmWfStandard

    ''' <summary>
    ''' Sets the table name and the manual-save flag on every load, whether or not bnew is set.
    ''' </summary>
    Public Overrides Function LoadComplete(ByVal bnew As Boolean) As Boolean
        ZTableName = "XXX"
        bManualSave = True
    End Function
    ''' <summary>
    ''' Saving is handed entirely to SaveComplaint.
    ''' </summary>
    Public Overrides Function SaveComplete() As Boolean
        SaveComplaint()
    End Function
    ''' <summary>
    ''' Display type "1" restores the scalar fields of the complaint. Any other value goes to
    ''' GetOptionTypes, which converts it with CDbl, so a non-numeric value throws there.
    ''' </summary>
    Private Sub Populate(ByVal DisplayType As String)
        If DisplayType = "1" Then
            ' Fields are read below by column index, so the order of this select list must match
            ' those indexes. Column 0 is never read.
            Dim s As String = "select image_areas_id, onset, location,severity,pain_level, pain_type, frequency, body_side, onset_at_accident, onset_after_accident, feeling_today from k_patient_complaints "
            s = s & "where patient_id = " & gnCurrentPatientId.ToString & " and case_id = " & gnCurrentCaseId.ToString & " and visit_id = " & gnCurrentVisitId.ToString
            ' The row is keyed by the global patient, case and visit ids plus ComplaintId, all
            ' concatenated into the SQL text.
            s = s & " and complaint_id = " & ComplaintId

            Dim Sev As String
            Dim Loc As String
            Dim PL As String
            Dim PT As String
            Dim Freq As String
            Dim BS As String
            Dim aeFT As String
            Dim aeA As String
            Dim aeP As String
            Dim Onset As Date
            Dim FT As String

            Dim dr As SqlDataReader = ExecuteReader(gDBConnection1, CommandType.Text, s)
            ' Each row overwrites the variables, so with several matches the last row wins. With
            ' no rows the strings stay Nothing and Onset keeps its default Date.
            While dr.Read()
                Onset = dtNullToEmpty(dr.Item(1))
                Loc = sNullToEmpty(dr.Item(2))
                Sev = sNullToEmpty(dr.Item(3))
                PL = sNullToEmpty(dr.Item(4))
                PT = sNullToEmpty(dr.Item(5))
                Freq = sNullToEmpty(dr.Item(6))
                BS = sNullToEmpty(dr.Item(7))
                aeA = sNullToEmpty(dr.Item(8))
                aeP = sNullToEmpty(dr.Item(9))
                FT = sNullToEmpty(dr.Item(10))
            End While
            ' The reader is closed only after every row has been consumed.
            dr.Close()
            ' In VB a Nothing string equals "", so a field that is missing or empty skips its
            ' setter and the form keeps its current value.
            If Not Sev = "" Then SetSeverity(Sev)
            If Not PL = "" Then SetPainLevel(PL)
            If Not Freq = "" Then SetFrequency(Freq)
            If Not FT = "" Then SetFeelingToday(FT)
            ' #12:00:00 AM# is the default Date value, the same value Onset holds when no row was
            ' read, so that case is treated as no onset.
            If Not Onset = #12:00:00 AM# Then SetOnset(Onset)
            If Not Loc = "" Then SetLocation(Loc)
        Else
            GetOptionTypes(DisplayType)
        End If
    End Sub

    ''' <summary>
    ''' Each display type selects a pair of option_type names. The first name of a pair fills the
    ''' cbTop boxes and the second fills the cbBot boxes. Only 2, 3 and 4 have a pair.
    ''' </summary>
    Private Sub GetOptionTypes(ByVal DisplayType As String)
        Dim s As String
        If CDbl(DisplayType) = 2 Then
            ' These literals must match the stored option_type text exactly. The same spelling is
            ' compared again in the read loop.
            s = "'Pallative','Provocative'"
        ElseIf CDbl(DisplayType) = 3 Then
            s = "'Quality','Radiating'"
        ElseIf CDbl(DisplayType) = 4 Then
            s = "'Timing','Side Effects'"
        End If

        ' Joins the complaint's detail rows to their option, option type and sequence rows.
        ' Results are ordered by option description, then by sequence number.
        Dim sSql As String = "select c.description, d.option_type, d.description, b.sequence_no, a.option_type_id "
        sSql = sSql & " from k_patient_complaints_detail a, image_areas_options_types b, image_areas_options c, image_option_types d "
        sSql = sSql & " where a.complaint_id = " & ComplaintId & _
            " and a.option_id = b.option_id" & _
            " and a.option_type_id = b.option_type_id" & _
            " and b.option_id = c.option_id" & _
            " and b.option_type_id = d.option_type_id" & _
            " and d.option_type in (" & s & ") "
        sSql = sSql & "order by 1,4"

        ' This query uses gDBConnection2, while Populate and InitializeImage use gDBConnection1.
        Dim dr As SqlDataReader = ExecuteReader(gDBConnection2, CommandType.Text, sSql)

        ' Column 1 is d.option_type. Trim lets padded values match. For display type 3, a
        ' "Quality" row ticks a cbTop box and a "Radiating" row ticks a cbBot box, each chosen by
        ' the row's option_type_id.
        While dr.Read
            If dr.Item(1).ToString.Trim = "Pallative" Then
                SetOptionTypes(dr.Item("option_type_id").ToString, "Pallative", cbTop1, cbTop2, cbTop3, cbTop4, cbTop5, cbTop6, cbTop7, cbTop8, cbTop9, cbTop10, cbTop11, cbTop12, cbTop13, cbTop14, cbTop15, cbTop16, cbTop17, cbTop18, cbTop19, cbTop20)
            ElseIf dr.Item(1).ToString.Trim = "Provocative" Then
                SetOptionTypes(dr.Item("option_type_id").ToString, "Provocative", cbBot1, cbBot2, cbBot3, cbBot4, cbBot5, cbBot6, cbBot7, cbBot8, cbBot9, cbBot10, cbBot11, cbBot12, cbBot13, cbBot14, cbBot15, cbBot16, cbBot17, cbBot18, cbBot19, cbBot20)
            ElseIf dr.Item(1).ToString.Trim = "Quality" Then
                SetOptionTypes(dr.Item("option_type_id").ToString, "Quality", cbTop1, cbTop2, cbTop3, cbTop4, cbTop5, cbTop6, cbTop7, cbTop8, cbTop9, cbTop10, cbTop11, cbTop12, cbTop13, cbTop14, cbTop15, cbTop16, cbTop17, cbTop18, cbTop19, cbTop20)
            ElseIf dr.Item(1).ToString.Trim = "Radiating" Then
                SetOptionTypes(dr.Item("option_type_id").ToString, "Radiating", cbBot1, cbBot2, cbBot3, cbBot4, cbBot5, cbBot6, cbBot7, cbBot8, cbBot9, cbBot10, cbBot11, cbBot12, cbBot13, cbBot14, cbBot15, cbBot16, cbBot17, cbBot18, cbBot19, cbBot20)
            ElseIf dr.Item(1).ToString.Trim = "Timing" Then
                SetOptionTypes(dr.Item("option_type_id").ToString, "Timing", cbTop1, cbTop2, cbTop3, cbTop4, cbTop5, cbTop6, cbTop7, cbTop8, cbTop9, cbTop10, cbTop11, cbTop12, cbTop13, cbTop14, cbTop15, cbTop16, cbTop17, cbTop18, cbTop19, cbTop20)
            ElseIf dr.Item(1).ToString.Trim = "Side Effects" Then
                SetOptionTypes(dr.Item("option_type_id").ToString, "Side Effects", cbBot1, cbBot2, cbBot3, cbBot4, cbBot5, cbBot6, cbBot7, cbBot8, cbBot9, cbBot10, cbBot11, cbBot12, cbBot13, cbBot14, cbBot15, cbBot16, cbBot17, cbBot18, cbBot19, cbBot20)
            End If

        End While

        dr.Close()
    End Sub
    ''' <summary>
    ''' Ticks every box among the twenty whose Tag text equals OptionTypeId. It never unchecks a
    ''' box, so ticks from earlier rows or calls are kept. For example, with OptionTypeId "12" and
    ''' cb7.Tag = 12, cb7 is checked when idx is 6.
    ''' </summary>
    Private Sub SetOptionTypes(ByVal OptionTypeId As String, ByVal OptionType As String, ByVal cb1 As swCheckBox, ByVal cb2 As swCheckBox, ByVal cb3 As swCheckBox, ByVal cb4 As swCheckBox, ByVal cb5 As swCheckBox, ByVal cb6 As swCheckBox, ByVal cb7 As swCheckBox, ByVal cb8 As swCheckBox, ByVal cb9 As swCheckBox, ByVal cb10 As swCheckBox, ByVal cb11 As swCheckBox, ByVal cb12 As swCheckBox, ByVal cb13 As swCheckBox, ByVal cb14 As swCheckBox, ByVal cb15 As swCheckBox, ByVal cb16 As swCheckBox, ByVal cb17 As swCheckBox, ByVal cb18 As swCheckBox, ByVal cb19 As swCheckBox, ByVal cb20 As swCheckBox)

        For idx As Integer = 0 To 19
            ' The idx test makes each pass of the loop look at one box only, cb(idx+1). A box
            ' whose Tag compares equal to Nothing, such as an unset Tag, is skipped.
            If idx = 0 And cb1.Tag <> Nothing Then
                If cb1.Tag.ToString = OptionTypeId Then
                    cb1.Checked = True
                End If
            ElseIf idx = 1 And cb2.Tag <> Nothing Then
                If cb2.Tag.ToString = OptionTypeId Then
                    cb2.Checked = True
                End If
            ElseIf idx = 2 And cb3.Tag <> Nothing Then
                If cb3.Tag.ToString = OptionTypeId Then
                    cb3.Checked = True
                End If
            ElseIf idx = 3 And cb4.Tag <> Nothing Then
                If cb4.Tag.ToString = OptionTypeId Then
                    cb4.Checked = True
                End If
            ElseIf idx = 4 And cb5.Tag <> Nothing Then
                If cb5.Tag.ToString = OptionTypeId Then
                    cb5.Checked = True
                End If
            ElseIf idx = 5 And cb6.Tag <> Nothing Then
                If cb6.Tag.ToString = OptionTypeId Then
                    cb6.Checked = True
                End If
            ElseIf idx = 6 And cb7.Tag <> Nothing Then
                If cb7.Tag.ToString = OptionTypeId Then
                    cb7.Checked = True
                End If
            ElseIf idx = 7 And cb8.Tag <> Nothing Then
                If cb8.Tag.ToString = OptionTypeId Then
                    cb8.Checked = True
                End If
            ElseIf idx = 8 And cb9.Tag <> Nothing Then
                If cb9.Tag.ToString = OptionTypeId Then
                    cb9.Checked = True
                End If
            ElseIf idx = 9 And cb10.Tag <> Nothing Then
                If cb10.Tag.ToString = OptionTypeId Then
                    cb10.Checked = True
                End If
            ElseIf idx = 10 And cb11.Tag <> Nothing Then
                If cb11.Tag.ToString = OptionTypeId Then
                    cb11.Checked = True
                End If
            ElseIf idx = 11 And cb12.Tag <> Nothing Then
                If cb12.Tag.ToString = OptionTypeId Then
                    cb12.Checked = True
                End If
            ElseIf idx = 12 And cb13.Tag <> Nothing Then
                If cb13.Tag.ToString = OptionTypeId Then
                    cb13.Checked = True
                End If
            ElseIf idx = 13 And cb14.Tag <> Nothing Then
                If cb14.Tag.ToString = OptionTypeId Then
                    cb14.Checked = True
                End If
            ElseIf idx = 14 And cb15.Tag <> Nothing Then
                If cb15.Tag.ToString = OptionTypeId Then
                    cb15.Checked = True
                End If
            ElseIf idx = 15 And cb16.Tag <> Nothing Then
                If cb16.Tag.ToString = OptionTypeId Then
                    cb16.Checked = True
                End If
            ElseIf idx = 16 And cb17.Tag <> Nothing Then
                If cb17.Tag.ToString = OptionTypeId Then
                    cb17.Checked = True
                End If
            ElseIf idx = 17 And cb18.Tag <> Nothing Then
                If cb18.Tag.ToString = OptionTypeId Then
                    cb18.Checked = True
                End If
            ElseIf idx = 18 And cb19.Tag <> Nothing Then
                If cb19.Tag.ToString = OptionTypeId Then
                    cb19.Checked = True
                End If
            ElseIf idx = 19 And cb20.Tag <> Nothing Then
                If cb20.Tag.ToString = OptionTypeId Then
                    cb20.Checked = True
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Reads the active areas of image 1, where status is null or 'Active', and registers each area
    ''' with ImageMap1. It appends to the Image* lists in the same order, so index i in every list
    ''' describes the same area.
    ''' </summary>
    Private Sub InitializeImage()

        Dim CoordinatePoints As Point()
        Dim PointArray As New ArrayList
        Dim sPoints() As Char = ",".ToCharArray
        Dim dr As SqlDataReader
        Dim CoordinateArray() As String
        Dim sSql As String = "select image_areas_id, description, coordinates, selected_color, tooltip_text, shape, location_options, default_location,body_side from image_areas where image_id = 1 and (status is null or status = 'Active')"

        dr = ExecuteReader(gDBConnection1, CommandType.Text, sSql)
        While dr.Read
            ' Rows with an id of zero or less are skipped entirely, so they add nothing to any
            ' list.
            If dr.GetInt32(0) > 0 Then
                ' Column 5 is the shape and column 2 holds comma-separated coordinates. A "Poly"
                ' value is read as x,y pairs. Any other shape is split into plain numbers.
                If sNullToEmpty(dr.Item(5)) = "Poly" Then
                    PointArray = BuildPoints(dr.GetString(2))
                    ReDim CoordinatePoints(PointArray.Count - 1)
                    PointArray.CopyTo(CoordinatePoints)
                Else
                    CoordinateArray = dr.GetString(2).Split(sPoints)
                End If

                ImageAreaId.Add(dr.GetInt32(0))
                ' GetInt32 and GetString have no null check, so columns 0 to 4 must be non-null
                ' for a row that passes the id test.
                ImageSelectedColor.Add(dr.GetInt32(3))
                ImageAreaDescription.Add(dr.GetString(1))
                ImageAreaLocations.Add(sNullToEmpty(dr.Item(6)))
                ImageAreaDefaultLocation.Add(sNullToEmpty(dr.Item(7)))
                ImageAreaBodySide.Add(sNullToEmpty(dr.Item(8)))
                ImageShape.Add(sNullToEmpty(dr.Item(4)))

                ' Any shape that is neither "Poly" nor "Rect", including an empty one, is treated
                ' as an ellipse, and its first three numbers are used. Column 4 is passed as the
                ' area's tooltip text.
                If sNullToEmpty(dr.Item(5)) = "Poly" Then
                    ' The object returned by ImageMap1 is stored at the same index as the area's
                    ' id and other data.
                    ImageLocations.Add(ImageMap1.AddPolygon(dr.GetString(4), CoordinatePoints))
                ElseIf sNullToEmpty(dr.Item(5)) = "Rect" Then
                    ImageLocations.Add(ImageMap1.AddRectangle(dr.GetString(4), CInt(CoordinateArray(0)), CInt(CoordinateArray(1)), CInt(CoordinateArray(2)), CInt(CoordinateArray(3))))
                Else
                    ImageLocations.Add(ImageMap1.AddElipse(dr.GetString(4), CInt(CoordinateArray(0)), CInt(CoordinateArray(1)), CInt(CoordinateArray(2))))
                End If
            End If
        End While

        dr.Close()
    End Sub
    ''' <summary>
    ''' Pairs consecutive comma-separated numbers into points. For example, "10,20,30,40,50,60"
    ''' gives (10,20), (30,40) and (50,60). The value count must be even, or CoordinateArray(x + 1)
    ''' goes out of range on the last pass.
    ''' </summary>
    Private Function BuildPoints(ByVal Coordinates As String) As ArrayList
        Dim PointArray As New ArrayList
        Dim p As Point
        Dim sPoints() As Char = ",".ToCharArray
        Dim CoordinateArray() As String = Coordinates.Split(sPoints)

        Dim x, y As Integer

        x = 0
        y = 0

        While x < CoordinateArray.Length
            p = New Point(CInt(CoordinateArray(x)), CInt(CoordinateArray(x + 1)))
            PointArray.Add(p)
            x += 2
            y += 1
        End While

        BuildPoints = PointArray
    End Function
    ''' <summary>
    ''' For each selected entry, builds a path from its shape and coordinates and fills it with that
    ''' entry's colour. SelectedCoordinatePoints, SelectedCoordinateShapes and
    ''' SelectedCoordinateColor are read by the same index, so they must stay the same length and
    ''' order.
    ''' </summary>
    Private Sub ImageMap1_TestPaint(ByVal e As System.Windows.Forms.PaintEventArgs) Handles ImageMap1.TestPaint
        Dim SelectedPoints() As Point
        Dim PointArray As New ArrayList
        Dim idx As Integer
        Dim gPath As New Drawing2D.GraphicsPath
        Dim PointArr() As String
        Dim sPoints() As Char = ",".ToCharArray
        Dim SelectedBrush As Brush = New SolidBrush(Color.CornflowerBlue)

        ' With no selected entries nothing is drawn.
        If SelectedCoordinatePoints.Count > 0 Then
            While idx < SelectedCoordinatePoints.Count
                If SelectedCoordinateShapes.Item(idx).ToString = "Poly" Then
                    PointArray = BuildPoints(SelectedCoordinatePoints.Item(idx).ToString)
                    ReDim SelectedPoints(PointArray.Count - 1)
                    PointArray.CopyTo(SelectedPoints)
                Else
                    PointArr = SelectedCoordinatePoints.Item(idx).ToString.Split(sPoints)
                End If

                ' A fresh path for each entry keeps the shapes apart, so each one is filled only
                ' in its own colour.
                gPath = New Drawing2D.GraphicsPath
                If SelectedCoordinateShapes.Item(idx).ToString = "Poly" Then
                    gPath.AddPolygon(SelectedPoints)
                ElseIf SelectedCoordinateShapes.Item(idx).ToString = "Rect" Then
                    ' Rect coordinates are read as left, top, right, bottom. For example,
                    ' "10,20,50,80" gives a rectangle at (10,20) with width 40 and height 60.
                    gPath.AddRectangle(New Rectangle(CInt(PointArr(0)), CInt(PointArr(1)), CInt(PointArr(2)) - CInt(PointArr(0)), CInt(PointArr(3)) - CInt(PointArr(1))))
                Else
                    ' Ellipse coordinates are read as centre x, centre y and radius. For example,
                    ' "100,50,20" gives a bounding box at (80,30) sized 40 by 40.
                    gPath.AddEllipse(CInt(PointArr(0)) - CInt(PointArr(2)), CInt(PointArr(1)) - CInt(PointArr(2)), CInt(PointArr(2)) * 2, CInt(PointArr(2)) * 2)
                End If

                ' Each entry's colour is stored as a boxed Color and unboxed here.
                SelectedBrush = New SolidBrush(CType(SelectedCoordinateColor.Item(idx), Color))

                e.Graphics.FillPath(SelectedBrush, gPath)

                idx += 1
            End While
        End If

    End Sub
End Class
End Namespace
