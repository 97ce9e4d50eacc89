' Loads the active clickable regions of image 1 from image_areas into an image map and fills
' parallel lists with one entry per region, in the order the regions are added. A region click
' reads those lists at the clicked index, stores the chosen area in global selection variables,
' finds or creates a complaint row for the current patient, case and visit, and opens a KioskFlow
' form. Closing the form by any route raises Populate so a listener can refresh. Ticking or
' clearing the other-items checkbox adds at most one active kiosk alert for the patient and closes
' the form.
Option Strict Off

Imports System.Drawing
Imports System.ComponentModel
Imports melralin.solutions.ImageMap.Controls
Imports System.Windows.Forms
Imports System.Data.SqlClient
Imports melralin.solutions.swWindowControls
Imports melralin.solutions.worxflow
Imports melralin.solutions.globals
Imports melralin.solutions.[class].dbhelper
Imports melralin.solutions.[class].dbhelper.dbHelper

Namespace melralin.solutions.chirowrite.kiosk
Public Class SelectComplaintArea
    ''' <summary>
    ''' Parallel lists: InitializeImage appends to each of these once per loaded region, so item N
    ''' in every list describes the same area and is looked up by the index passed to RegionClick.
    ''' </summary>
    Dim ImageLocations As New ArrayList
    Dim ImageSelectedColor As New ArrayList
    Dim ImageAreaId As New ArrayList
    Dim ImageAreaDescription As New ArrayList
    Dim ImageAreaLocations As New ArrayList
    Dim ImageAreaDefaultLocation As New ArrayList
    Dim ImageAreaBodySide As New ArrayList
    Dim ImageShape As New ArrayList
    Dim ImageCoordinatePoints As New ArrayList
    Dim ImageCoordinateShape As New ArrayList
    Dim SelectedCoordinatePoints As New ArrayList
    Dim SelectedCoordinateShapes As New ArrayList
    Dim SelectedCoordinateColor As New ArrayList
    Dim SelectedComplaintId As New ArrayList
    Dim CurrentImageAreaId As Integer
    Dim AreaClicked As String
    Dim _FirstName As String
    Dim _LastName As String
    Public Event Populate()
    ''' <summary>
    ''' The names are only read later, when a region is clicked and passed on to KioskFlow, so
    ''' storing them after InitializeImage does not affect loading.
    ''' </summary>
    Public Sub New(ByVal FirstName As String, ByVal LastName As String)
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        InitializeImage()
        _FirstName = FirstName
        _LastName = LastName
    End Sub

    Private Sub InitializeImage()
        Dim rsGetImageField As SqlDataReader
        Dim sSql As String

        Dim aBodyArea As System.Collections.ArrayList = New System.Collections.ArrayList
        Dim sCoordItems() As String
        Dim MyPoints() As Drawing.Point

        ' Columns are read by position below (0 = id, 1 = description, 2 = coordinates, 3 =
        ' colour, 4 = tooltip, 5 = shape, 6 to 8 = location data), so reordering this select
        ' breaks every read.
        sSql = "select image_areas_id, description, coordinates, selected_color, tooltip_text, shape, location_options, default_location,body_side from image_areas where image_id = 1 and (status is null or status = 'Active')"
        rsGetImageField = dbHelper.ExecuteReader(gDBConnection1, CommandType.Text, sSql)
        Try
            While rsGetImageField.Read()
                'Add Images & Region Names to Arrays
                If rsGetImageField.GetInt32(0) > 0 Then
                    ' Polygon coordinates are parsed into points, while any other shape keeps the
                    ' raw comma-separated numbers: four for a rectangle, three for an ellipse.
                    If sNullToEmpty(rsGetImageField.Item(5)) = "Poly" Then
                        aBodyArea = BuildPoints(rsGetImageField.GetString(2))
                        ' Sizes the array to the point count and copies the Points across, because
                        ' AddPolygon takes a Point array rather than an ArrayList.
                        ReDim MyPoints(aBodyArea.Count - 1)
                        aBodyArea.CopyTo(MyPoints)
                    Else
                        sCoordItems = rsGetImageField.GetString(2).Split(",")
                    End If

                    ' The raw coordinate text is kept, not the parsed numbers, and is later copied
                    ' into the global selection.
                    ImageCoordinatePoints.Add(rsGetImageField.GetString(2))
                    ImageAreaId.Add(rsGetImageField.GetInt32(0))
                    ' Columns 1 to 3 are read with typed getters, which throw on a database null,
                    ' unlike the columns passed through sNullToEmpty.
                    ImageSelectedColor.Add(rsGetImageField.GetInt32(3))
                    ImageAreaDescription.Add(rsGetImageField.GetString(1))
                    ImageAreaLocations.Add(sNullToEmpty(rsGetImageField.Item(6)))
                    ImageAreaDefaultLocation.Add(sNullToEmpty(rsGetImageField.Item(7)))
                    ImageAreaBodySide.Add(sNullToEmpty(rsGetImageField.Item(8)))

                    ' ImageShape receives the tooltip text, which is also the first argument to
                    ' each Add call below.
                    ImageShape.Add(sNullToEmpty(rsGetImageField.Item(4)))
                    ImageCoordinateShape.Add(sNullToEmpty(rsGetImageField.Item(5)))

                    ' Add drawing regions to the imagemap

                    'Add each the coordinates of each Image Area or Body Area to the ImageMap
                    If sNullToEmpty(rsGetImageField.Item(5)) = "Poly" Then 'For Polygonal Regions
                        ImageLocations.Add(ImageMap1.AddPolygon(sNullToEmpty(rsGetImageField.Item(4)), MyPoints))
                    ElseIf sNullToEmpty(rsGetImageField.Item(5)) = "Rect" Then
                        ImageLocations.Add(ImageMap1.AddRectangle(sNullToEmpty(rsGetImageField.Item(4)), CInt(sCoordItems(0)), CInt(sCoordItems(1)), CInt(sCoordItems(2)), CInt(sCoordItems(3))))
                    Else ' Circular or elliptical region
                        ' Any shape value other than Poly or Rect, including an empty one, is
                        ' drawn as an ellipse from the first three numbers.
                        ImageLocations.Add(ImageMap1.AddElipse(sNullToEmpty(rsGetImageField.Item(4)), CInt(sCoordItems(0)), CInt(sCoordItems(1)), CInt(sCoordItems(2))))
                    End If
                Else ' Defined the surrounding background quirk of the ImageMap control

                End If
            End While
        Finally
            ' The reader is closed even if parsing a row throws, but ExecuteReader runs before the
            ' Try, so a failure there has no reader to close.
            rsGetImageField.Close()
        End Try

    End Sub
    ''' <summary>
    ''' Reads the comma list two values at a time as x,y pairs; for example "5,10,15,20" gives
    ''' (5,10) and (15,20). The list must hold an even count, or the last pair reads past the end.
    ''' </summary>
    Private Function BuildPoints(ByVal Coordinates As String) As System.Collections.ArrayList

        Dim I As Integer
        Dim iCounter As Integer
        Dim sCoordItems() As String

        'Puts the coordinates into an array used to create the Polygon region
        Dim points As New ArrayList
        sCoordItems = Coordinates.Split(",")
        While I < sCoordItems.Length
            Dim point As Drawing.Point

            point = New Drawing.Point(CInt(sCoordItems(I)), CInt(sCoordItems(I + 1)))
            points.Add(point)
            I += 2
            iCounter += 1
        End While

        Return points


    End Function

    ''' <summary>
    ''' The globals are set before the insert so later forms can read the selection; gTempInteger3
    ''' receives the complaint id, whether existing or new.
    ''' </summary>
    Private Sub ImageMap1_RegionClick(ByVal index As Integer, ByVal key As String) Handles ImageMap1.RegionClick
        gSelectedComplaintId = ImageAreaId.Item(index).ToString()
        gSelectedComplaintArea = ImageAreaDescription.Item(index).ToString()
        gSelectedCoordinatePoints = ImageCoordinatePoints.Item(index).ToString()
        gSelectedCoordinateShape = ImageCoordinateShape.Item(index).ToString()
        gTempInteger3 = InsertComplaintToKioskTable(CType(gSelectedComplaintId, Integer), index)

        ' navigate to the list complaint indicators
        Dim kflow As New KioskFlow(2, _FirstName, _LastName)
        ' The KioskFlow form opens modelessly with this form as owner, so this form stays open
        ' behind it.
        kflow.Owner = Me
        kflow.Show()


    End Sub
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Close()
    End Sub
    ''' <summary>
    ''' Returns the complaint_id already stored for this patient, case, visit and area, or inserts a
    ''' row and returns its new id. gTempInteger2 ends as -1 when a row already existed and 1 when
    ''' one was inserted.
    ''' </summary>
    Private Function InsertComplaintToKioskTable(ByVal ImageAreasId As Integer, ByVal index As Integer) As Integer 'index of complaint from impage area 'index' used to look up additional info   
        Dim sSql As String
        Dim RecId As Integer
        Dim rs As SqlDataReader
        Dim sLocation As String
        gTempInteger2 = -1
        'first determine if complaint is already added
        sSql = " select complaint_id from k_patient_complaints where patient_id = " & gnCurrentPatientId.ToString & _
                " and case_id = " & gnCurrentCaseId.ToString & _
                " and visit_id = " & gnCurrentVisitId.ToString & _
                " and image_areas_id = " & ImageAreasId.ToString
        rs = ExecuteReader(gDBConnection2, CommandType.Text, sSql)
        If rs.Read Then
            RecId = intNullToEmpty(rs.Item(0))
        End If
        rs.Close()
        ' RecId starts at 0, so both "no row found" and a null id lead to an insert.
        If RecId > 0 Then
            Return RecId
        End If

        'locations.. default.. L-left R-right or spinal..'N'
        If ImageAreaDefaultLocation.Item(index).ToString.Trim = "L" Then
            sLocation = "'Left'"
        ElseIf ImageAreaDefaultLocation.Item(index).ToString.Trim = "R" Then
            sLocation = "'Right'"
        Else
            sLocation = "null"
        End If

        ' The new id is the highest id in the whole table plus one, e.g. 41 becomes 42; it is
        ' taken inside the insert itself so each kiosk gets its own id.
        ' sequence_no is also numbered across the whole table, not per visit.
        sSql = "insert into k_patient_complaints (patient_id, case_id, visit_id, complaint_id, image_areas_id, sequence_no, row_version,create_dt,new_condition,location ) select " & _
                gnCurrentPatientId.ToString & "," & _
                gnCurrentCaseId.ToString & "," & _
                gnCurrentVisitId.ToString & "," & _
                "isnull(max(complaint_id), 0) + 1," & _
                ImageAreasId.ToString & "," & _
                "isnull(max(sequence_no), 0) + 1,"
        sSql += "1,getdate(),'Y'," & sLocation & " from k_patient_complaints with (tablockx, holdlock)" 'create date
        dbHelper.ExecuteNonQuery(gDBConnection2, CommandType.Text, sSql)

        ' The new id is read back with the same keys because it was computed inside the insert and
        ' is not returned by ExecuteNonQuery.
        sSql = " select complaint_id from k_patient_complaints where patient_id = " & gnCurrentPatientId.ToString & _
                " and case_id = " & gnCurrentCaseId.ToString & _
                " and visit_id = " & gnCurrentVisitId.ToString & _
                " and image_areas_id = " & ImageAreasId.ToString
        rs = ExecuteReader(gDBConnection2, CommandType.Text, sSql)
        If rs.Read Then
            RecId = intNullToEmpty(rs.Item(0))
        End If
        rs.Close()
        gTempInteger2 = 1
        Return RecId
    End Function

    ''' <summary>
    ''' Both the Cancel button and the checkbox call Close, so every exit route raises Populate.
    ''' </summary>
    Private Sub SelectComplaintArea_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        RaiseEvent Populate()

    End Sub

    ''' <summary>
    ''' CheckedChanged fires on both ticking and clearing the box, so either action adds the alert
    ''' and closes the form.
    ''' </summary>
    Private Sub cbOtherItems_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbOtherItems.CheckedChanged
        Dim sSql As String

        ' The insert runs only when the patient has no active alert of type -1; the new id is the
        ' highest alert id plus one, taken inside the insert itself.
        sSql = "if not exists (select * from patient_alerts where patient_id = " & gnCurrentPatientId.ToString & " and alert_type_id = -1 and status = 'Active' ) begin "
        sSql += "insert into patient_alerts (patient_id, alert_id, alert_type_id, description, message_text,row_version,create_dt, status, occurs ) select "
        sSql += gnCurrentPatientId.ToString & ", isnull(max(alert_id), 0) + 1, -1, 'KIOSK ALERT','Complaints to discuss with doctor',"

        sSql += "1,getdate(), 'Active','Every Time' from patient_alerts with (tablockx, holdlock) end"
        dbHelper.ExecuteNonQuery(gDBConnection2, CommandType.Text, sSql)
        Close()

    End Sub

End Class
End Namespace
