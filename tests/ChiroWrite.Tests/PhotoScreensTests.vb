' The photo screens on the camera stand-in (stubs/Camera_NET): PatientPicture in the main flow takes the patient's
' picture and saves it with its patient_images row; DemoPictureCapture previews the camera.
Imports System.IO
Imports melralin.solutions.chirowrite.kiosk
Imports melralin.solutions.globals

<Collection("Kiosk")>
Public Class PhotoScreensTests
    Implements IDisposable

    ''' <summary>
    ''' The shared kiosk fixture. The constructor rebuilds its database before each test, so rows
    ''' one test adds never reach another.
    ''' </summary>
    Private ReadOnly _db As KioskFixture

    Public Sub New(ByVal db As KioskFixture)
        _db = db
        _db.FreshDatabase()
        ' Each test gets a scan folder of its own under the temp path, and Dispose deletes it with
        ' everything saved inside. The photo goes into a subfolder named after the patient id,
        ' here 1.
        gScanPath = Path.Combine(Path.GetTempPath(), "chirowrite-scans-" & Guid.NewGuid.ToString("N"))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If Directory.Exists(gScanPath) Then Directory.Delete(gScanPath, True)
    End Sub

    ''' <summary>
    ''' Inserts a patient_images row with a placeholder path and the given sequence number. The
    ''' tests use these rows to watch how existing images are renumbered around the new photo.
    ''' </summary>
    Private Sub AddImage(ByVal imageId As Integer, ByVal patientId As Integer, ByVal typeId As Integer, ByVal sequenceNo As Integer)
        _db.Execute("insert into patient_images (image_id, patient_id, image_type_id, image_path, sequence_no) values (" &
                    imageId & ", " & patientId & ", " & typeId & ", 'old.jpg', " & sequenceNo & ")")
    End Sub

    Private Function SequenceOf(ByVal imageId As Integer) As Object
        Return _db.Scalar("select sequence_no from patient_images where image_id = " & imageId)
    End Function

    ' Runs the main flow to the photo and past it.
    Private Function TakePhoto() As Image
        ' The picture box image is read before NextStep because that step leaves the screen.
        ' NextStep is also what saves the photo and its row.
        Using run As New FlowRunner(1)
            run.NextUntil(Of PatientPicture)()
            Dim shown As Image = run.Control(Of PictureBox)("pictureBoxScreenshot").Image
            run.NextStep()
            Return shown
        End Using
    End Function

    <Fact>
    Public Sub PatientPictureSnapshotsTheNamedCameraAndNextSavesTheJpegAsThePatientsFirstImage()
        ' With old pictures kept, patient 1 starts with images 10 and 11 at sequences 1 and 2.
        ' Image 12 belongs to patient 2 and must stay untouched.
        gCameraRemoveOldImage = "N"
        AddImage(10, 1, 3, 1)
        AddImage(11, 1, 5, 2)
        AddImage(12, 2, 3, 1)
        Assert.Equal(New Size(800, 600), TakePhoto().Size)

        Dim file As String = Path.Combine(gScanPath, "1", "PatientImageFromKiosk.jpg")
        ' A JPEG file begins with the bytes FF D8, so this checks the saved format and not just
        ' the file name.
        Assert.Equal("FF-D8", BitConverter.ToString(IO.File.ReadAllBytes(file), 0, 2))
        Using saved As New Bitmap(file)
            Assert.Equal(New Size(800, 600), saved.Size)
            ' The frame's red rises left to right; zoom 0.1 cuts 80 of the 800 columns off the left.
            Assert.InRange(saved.GetPixel(2, 300).R, 20, 35)
        End Using
        ' The new row 13 takes sequence 1, and patient 1's others move down one place: 10 goes
        ' from 1 to 2 and 11 from 2 to 3. Patient 2's image 12 keeps its 1.
        Assert.Equal("2|3|1|1", String.Join("|", SequenceOf(10), SequenceOf(11), SequenceOf(12), SequenceOf(13)))
        Assert.Equal("1|3|Y|Y", String.Join("|", _db.Scalar("select patient_id from patient_images where image_id = 13"),
            _db.Scalar("select image_type_id from patient_images where image_id = 13"),
            _db.Scalar("select display_on_summary from patient_images where image_id = 13"),
            _db.Scalar("select scheduler_default from patient_images where image_id = 13")))
        ' The stored path is made full before it is compared, so a relative or differently written
        ' path to the same file still matches.
        Assert.Equal(file, Path.GetFullPath(_db.Scalar("select image_path from patient_images where image_id = 13").ToString))

        ' With the old picture removed, the new one takes its place (and its id, the highest) and the others keep theirs.
        gCameraRemoveOldImage = "Y"
        TakePhoto()
        Assert.Equal(3, CInt(_db.Scalar("select count(*) from patient_images where patient_id = 1")))
        Assert.Equal("2|3|1", String.Join("|", SequenceOf(10), SequenceOf(11), SequenceOf(13)))
    End Sub

    <Fact>
    Public Sub NoCameraOfTheSettingsNameShowsAMessageAndNothingIsSaved()
        gCameraName = "Front Desk Camera"
        Dim shown As New List(Of String)
        Using run As New FlowRunner(1)
            ' Queues an OK answer for the coming message box and records the message in shown. It
            ' is set up before NextUntil, since the message comes up while the flow reaches the
            ' screen.
            ComplaintScreensTests.Answer(DialogResult.OK, shown)
            run.NextUntil(Of PatientPicture)()
            Assert.Single(shown)
            Assert.Null(run.Control(Of PictureBox)("pictureBoxScreenshot").Image)
            run.NextStep()
            ' Even without a picture, Next leaves the screen, and the count below shows that no
            ' row was written.
            Assert.IsNotType(Of PatientPicture)(run.Screen)
        End Using
        Assert.Equal(0, CInt(_db.Scalar("select count(*) from patient_images")))
    End Sub

    <Fact>
    Public Sub DemoPictureCaptureShowsItsCameraAt800x600ZoomedToTheLowerRightQuarter()
        ' Builds a one-step flow, number 95, that only shows DemoPictureCapture with an empty
        ' parameter.
        Using run As FlowRunner = FlowRunner.OfSteps(_db, 95, "DemoPictureCapture", "")
            run.ScreenAs(Of DemoPictureCapture)()
            Dim camera As Camera_NET.CameraControl = run.Control(Of Camera_NET.CameraControl)("cameraControl")
            Assert.True(camera.CameraCreated)
            Assert.True(camera.MixerEnabled)
            Assert.Equal("800x600", camera.Resolution.Width & "x" & camera.Resolution.Height)
            Using frame As Bitmap = camera.SnapshotOutputImage()
                ' The photo test finds red of 20 to 35 two pixels in from the left edge. Red of
                ' 120 to 135 at the very left here fits a view that starts further right in the
                ' frame.
                Assert.InRange(frame.GetPixel(0, 300).R, 120, 135)
            End Using
        End Using
    End Sub
End Class
