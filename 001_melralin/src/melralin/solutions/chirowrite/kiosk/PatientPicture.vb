' A kiosk screen that finds the configured camera, counts down over the live video, grabs a still
' frame, and later saves that frame as a JPEG in the patient's scan folder with a matching
' patient_images row. LoadComplete picks the camera through SelectCamera and SetCamera, which also
' apply the resolution and zoom settings from globals, and then calls TakePicture; the button on
' the screen runs TakePicture again. KioskFlowUpdate writes the image at most once, guarded by
' bPictureSaved. The camera is closed when the form closes or the kiosk switches screens.
Namespace melralin.solutions.chirowrite.kiosk
Public Class PatientPicture
    Private _bZoomed As Boolean = False
    Private _fZoomValue As Double = 1
    ''' <summary>
    ''' Once True, KioskFlowUpdate skips saving; TakePicture does not reset it, so a retake after a
    ''' save is not stored.
    ''' </summary>
    Private bPictureSaved As Boolean = False

    ''' <summary>
    ''' Lists the capture devices that SelectCamera searches by name.
    ''' </summary>
    Private _CameraChoice As New Camera_NET.CameraChoice()
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub


    ''' <summary>
    ''' With no matching camera, a message is shown and True is returned, which the inline comment
    ''' treats as quitting. Otherwise the countdown and snapshot run at once, while the screen is
    ''' still loading.
    ''' </summary>
    Public Overrides Function LoadComplete(ByVal bnew As Boolean) As Boolean
        ZTableName = "XXX"
        bManualSave = True
        If SelectCamera() = False Then
            MessageBox.Show("Camera not working.  Please check connections.")
            Return True 'quit
        End If
        TakePicture()

    End Function

    ''' <summary>
    ''' Refreshes the device list and compares each device name exactly with gCameraName. The first
    ''' match is opened and returns True; no devices or no match returns False.
    ''' </summary>
    Private Function SelectCamera() As Boolean
        Dim ndevice As Integer

        _CameraChoice.UpdateDeviceList()

        If _CameraChoice.Devices.Count = 0 Then
            Return False
        End If

        While ndevice < _CameraChoice.Devices.Count
            If _CameraChoice.Devices(ndevice).Name = melralin.solutions.globals.swglobals.gCameraName Then
                ' Passing Nothing opens the camera at its default resolution; SetCamera then looks
                ' for the configured size.
                SetCamera((_CameraChoice.Devices(ndevice).Mon), Nothing)
                Return True
            End If
            ndevice += 1
        End While
        Return False

    End Function

    ''' <summary>
    ''' Always returns True. The flag is set even when there was no image or the save threw, so
    ''' later calls never retry.
    ''' </summary>
    Public Overrides Function KioskFlowUpdate() As Boolean
        Dim PhotoPath As String

        If bPictureSaved Then
            Return True
        End If

        PhotoPath = ""

        Try
            If pictureBoxScreenshot.Image Is Nothing = False Then
                ' For example, with scan path C:\Scans and patient 42 the file is
                ' C:\Scans\42\PatientImageFromKiosk.jpg. Each save for a patient reuses this file
                ' name and overwrites the previous file.
                PhotoPath = CreateDirectory(melralin.solutions.globals.swglobals.gScanPath, _
                    melralin.solutions.globals.swglobals.gnCurrentPatientId.ToString) & _
                    "PatientImageFromKiosk.jpg"
                pictureBoxScreenshot.Image.Save(PhotoPath, System.Drawing.Imaging.ImageFormat.Jpeg)
                ' Runs only after the file was written; if Save throws, no database row is added.
                SavePhotoToDB(PhotoPath)
            End If

        Catch ex As Exception
            MessageBox.Show("There was a problem saving patient image - " & _
                 ex.ToString)
        End Try

        bPictureSaved = True
        Return True

    End Function

    Private Sub SavePhotoToDB(ByVal PhotoFile As String)
        Dim sql As String, ex As Exception

        'delete old one if using default image type
        If melralin.solutions.globals.swglobals.gCameraRemoveOldImage = "Y" Then
            ' Runs only when the setting is exactly "Y", and removes just the sequence 1 row of
            ' the camera image type. If it fails, the message is shown and the insert still goes
            ' ahead.
            sql = "delete from patient_images where patient_id = " & _
                        melralin.solutions.globals.swglobals.gnCurrentPatientId.ToString & _
                        " and image_type_id = " & _
                        melralin.solutions.globals.swglobals.gCameraImageTypeId.ToString & _
                        " and sequence_no = 1 "
            Try
                swdbhelper.dbHelper.ExecuteNonQuery(globals.swglobals.gDBConnection1, CommandType.Text, sql)
            Catch ex1 As Exception
                MessageBox.Show(ex1.ToString)

            End Try
        End If

        ' Sent as a single batch. The new image_id is the table-wide maximum plus one, for example
        ' 17 becomes 18, or 1 when the table is empty.
        sql = "declare @nMaxId  int, @nSeqNo int "
        sql = sql & " select @nMaxId = max(image_id) from patient_images "
        sql = sql & " if @nMaxId is null select @nMaxId = 0 "

        ' If the patient already has a sequence 1 row, all of that patient's rows move up one (1,2
        ' become 2,3), so the new image can take sequence 1.
        sql = sql & " if exists(select * from patient_images where patient_id = " & _
                melralin.solutions.globals.swglobals.gnCurrentPatientId.ToString & _
                " and sequence_no = 1) begin update patient_images set sequence_no = sequence_no + 1" & _
                " where patient_id = " & _
                melralin.solutions.globals.swglobals.gnCurrentPatientId.ToString & _
                " end "

        sql = sql & " select @nMaxId = @nMaxId + 1 "
        sql = sql & " insert into patient_images (patient_id, image_id, image_type_id," & _
                    " image_path, image_dt, row_version, sequence_no, description," & _
                    " display_on_summary, scheduler_default) values ("

        sql = sql & melralin.solutions.globals.swglobals.gnCurrentPatientId.ToString & ", @nMaxId, "
        sql = sql & melralin.solutions.globals.swglobals.gCameraImageTypeId.ToString & ", "
        ' Single quotes in the path are doubled so the SQL literal stays intact. The date comes
        ' from dbo.offsetdate with gTimeOffset, row_version and sequence_no are 1, and the
        ' description is today's short date.
        sql = sql & "'" & Replace(PhotoFile, "'", "''") & "', dbo.offsetdate(" & _
                melralin.solutions.globals.swglobals.gTimeOffset.ToString & "), 1, 1, "
        sql = sql & "'" & Now.ToShortDateString & "','Y','Y')"

        Try
            swdbhelper.dbHelper.ExecuteNonQuery(globals.swglobals.gDBConnection1, CommandType.Text, sql)
        Catch ex1 As Exception
            MessageBox.Show(ex1.ToString)
        End Try

    End Sub

    Private Sub SetCamera(ByVal camera_moniker As System.Runtime.InteropServices.ComTypes.IMoniker, ByVal resolution As Camera_NET.Resolution)
        Dim ii As Integer
        Dim nActualHeight, nActualWidth, ntop, nleft As Integer

        Try
            cameraControl.SetCamera(camera_moniker, resolution)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error while running camera")
        End Try

        ' If the camera did not open, resolution and zoom are skipped.
        If Not cameraControl.CameraCreated Then
            'do nothing
        Else

            Dim resList As Camera_NET.ResolutionList
            resList = Camera_NET.Camera.GetResolutionList(cameraControl.Moniker)

            If resList Is Nothing Then
                Return
            End If

            ' The loop keeps going after a match, so the camera is reopened for each matching
            ' entry and the last one stands. With no match, the default resolution from
            ' SelectCamera remains.
            While ii < resList.Count
                If resList.Item(ii).Height = melralin.solutions.globals.swglobals.gCameraResolutionHeight And resList.Item(ii).Width = melralin.solutions.globals.swglobals.gCameraResolutionWidth Then
                    Try
                        cameraControl.SetCamera(camera_moniker, resList.Item(ii))
                    Catch ex As Exception
                        MessageBox.Show(ex.Message, "Error while running camera")
                    End Try
                End If
                ii += 1
            End While

            'If there is Zoom, what happen to picture
            If melralin.solutions.globals.swglobals.gCameraZoom > 0 Then
                ' gCameraZoom is the fraction trimmed from the left and top edges. For example,
                ' 640x480 with zoom 0.1 gives left 64, top 48, and a 576x432 rectangle, so the
                ' right and bottom edges are kept. Math.Round on Decimal rounds halves to even.
                nleft = Convert.ToInt32(Math.Round(Decimal.Multiply(cameraControl.Resolution.Width, melralin.solutions.globals.swglobals.gCameraZoom), 0))
                ntop = Convert.ToInt32(Math.Round(Decimal.Multiply(cameraControl.Resolution.Height, melralin.solutions.globals.swglobals.gCameraZoom), 0))
                nActualWidth = Convert.ToInt32(Decimal.Subtract(cameraControl.Resolution.Width, Math.Round(Decimal.Multiply(cameraControl.Resolution.Width, melralin.solutions.globals.swglobals.gCameraZoom), 0)))
                nActualHeight = Convert.ToInt32(Decimal.Subtract(cameraControl.Resolution.Height, Math.Round(Decimal.Multiply(cameraControl.Resolution.Height, melralin.solutions.globals.swglobals.gCameraZoom), 0)))
                Dim rectangle1 As Rectangle = New Rectangle(nleft, ntop, nActualWidth, nActualHeight)
                cameraControl.ZoomToRect(rectangle1)
            End If
            ' The mixer must be on for the countdown overlay to show over the video.
            cameraControl.MixerEnabled = True
        End If

    End Sub


    ''' <summary>
    ''' Shows 6 down to 1, each for one second, blocking the calling thread for about six seconds.
    ''' The blank overlay and the 200 ms pause come before the mixer is turned off, so the snapshot
    ''' holds only the camera image.
    ''' </summary>
    Private Sub TakePicture()
        Dim nCameraCountdown As Integer = 6
        cameraControl.MixerEnabled = True
        pictureBoxScreenshot.Visible = False

        While nCameraCountdown > 0

            cameraControl.OverlayBitmap = GenerateColorKeyBitmap(nCameraCountdown.ToString, True)

            System.Threading.Thread.Sleep(1000)
            nCameraCountdown -= 1

        End While
        cameraControl.OverlayBitmap = GenerateColorKeyBitmap("", True)
        System.Threading.Thread.Sleep(200)
        cameraControl.MixerEnabled = False
        SnapshotImage()

    End Sub

    ''' <summary>
    ''' If the snapshot throws, bitmap stays Nothing and the method returns, leaving the picture box
    ''' as it was.
    ''' </summary>
    Private Sub SnapshotImage()
        Dim bitmap As System.Drawing.Bitmap

        If Not cameraControl.CameraCreated Then
            'do nothing
        Else

            Try

                bitmap = cameraControl.SnapshotOutputImage()
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Error while getting a snapshot")
            End Try

            If bitmap Is Nothing Then
                Return
            End If

            pictureBoxScreenshot.Visible = True
            pictureBoxScreenshot.BringToFront()
            pictureBoxScreenshot.Image = bitmap
            pictureBoxScreenshot.Update()

        End If
    End Sub

    ''' <summary>
    ''' Fills the frame with the camera's colour key so only the yellow text shows through the
    ''' mixer. Returns Nothing when the output size is not yet positive. The text's top-left corner
    ''' is placed at the frame centre, so the digit sits right of and below the middle.
    ''' </summary>
    Private Function GenerateColorKeyBitmap(ByVal TextToDraw As String, ByVal useAntiAlias As Boolean) As System.Drawing.Bitmap


        Dim bitmap As System.Drawing.Bitmap = Nothing
        Dim graphics As System.Drawing.Graphics

        Dim w As Integer = cameraControl.OutputVideoSize.Width
        Dim h As Integer = cameraControl.OutputVideoSize.Height
        Dim midW As Integer = CInt(Math.Round(cameraControl.OutputVideoSize.Width / 2, 0))

        Dim midH As Integer = CInt(Math.Round(cameraControl.OutputVideoSize.Height / 2, 0))

        If w <= 0 OrElse h <= 0 Then
            Return Nothing
        End If

        bitmap = New System.Drawing.Bitmap(w, h, System.Drawing.Imaging.PixelFormat.Format24bppRgb)

        graphics = System.Drawing.Graphics.FromImage(bitmap)

        If useAntiAlias Then
            graphics.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.AntiAlias
            graphics.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAlias
        Else
            graphics.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.None
            graphics.TextRenderingHint = System.Drawing.Text.TextRenderingHint.SingleBitPerPixelGridFit
        End If

        graphics.Clear(cameraControl.GDIColorKey)

        If True Then
            graphics.DrawString(TextToDraw, New System.Drawing.Font("Tahoma", 72), New System.Drawing.SolidBrush(Color.Yellow), midW, midH)
        End If

        graphics.Dispose()

        Return bitmap

    End Function

    Private Sub PatientPicture_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        cameraControl.CloseCamera()
    End Sub

    ''' <summary>
    ''' Reaches the end without a Return, so it yields the default False.
    ''' </summary>
    Public Overrides Function SwitchingToNewScreen() As Boolean
        cameraControl.CloseCamera()
    End Function

    Private Sub pbTakePicture_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbTakePicture.Click
        TakePicture()
    End Sub

    ''' <summary>
    ''' Returns the combined path with a trailing separator. Directory.CreateDirectory does nothing
    ''' if the folder already exists.
    ''' </summary>
    Private Function CreateDirectory(ByVal Path As String, ByVal DirectoryToCreate As String) As String

        'If directory does not exist, then create directory
        CreateDirectory = System.IO.Path.Combine(Path, DirectoryToCreate) & System.IO.Path.DirectorySeparatorChar
        System.IO.Directory.CreateDirectory(CreateDirectory)

    End Function

End Class
End Namespace
