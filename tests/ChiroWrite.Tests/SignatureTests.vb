' The signature screens, each in a flow of its own that then goes on to an IntroduceSection step: on the pad
' (Signature), on screen (SignatureOnScreen) and on a PDF form (SignatureForms with the pad or on screen,
' SignatureFormsOnScreen). The mouse on the pad stand-in and on the ink picture is the pen.
Imports System.IO
Imports System.Reflection
Imports System.Text
Imports melralin.solutions.chirowrite.kiosk
Imports melralin.solutions.globals
Imports melralin.solutions.worxflow

<Collection("Kiosk")>
Public Class SignatureTests
    Implements IDisposable

    ''' <summary>
    ''' Flow number for every flow RunFlow builds. Dispose deletes its wf_items rows, so each test
    ''' builds its steps anew.
    ''' </summary>
    Private Const TestFlow As Integer = 900
    Private ReadOnly _db As KioskFixture
    Private ReadOnly _work As String
    ''' <summary>
    ''' The working folder at construction, put back by Dispose.
    ''' </summary>
    Private ReadOnly _cwd As String = Environment.CurrentDirectory
    ''' <summary>
    ''' Full path of the consent template in the test's folder, which FormStep writes into the form
    ''' parameter.
    ''' </summary>
    Private ReadOnly _template As String

    ' The shipped scan path, scans, is relative: it lies in the working folder, here a folder of the test's own.
    Public Sub New(ByVal db As KioskFixture)
        _db = db
        _work = Path.Combine(Path.GetTempPath(), "chirowrite-work-" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(_work)
        ' Making the test folder the working folder puts the relative scans folder inside it.
        ' Every filed form then lands there, and Dispose removes it.
        Environment.CurrentDirectory = _work
        _template = _work & "\consent.pdf"
        MakeTemplate(Path.Combine(_work, "consent.pdf"))
        ' Only this table is cleared here; the database is not rebuilt. ReadSignedForm reads
        ' single values for patient 1, so a leftover row would be read instead of the form the
        ' test filed.
        _db.Execute("delete from patient_images")
        ' The pad screens read the pad's bitmaps beside the exe, here the test host's.
        For Each bmp In Directory.GetFiles(AppDomain.CurrentDomain.BaseDirectory, "*.bmp")
            Dim target As String = Path.Combine(Application.StartupPath, Path.GetFileName(bmp))
            ' Only missing files are copied; a bitmap already beside the exe is left as it is.
            If Not File.Exists(target) Then File.Copy(bmp, target)
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        _db.Execute("delete from wf_items where wf_id = " & TestFlow)
        ' Reads the practice settings from the database again after a test that changed them.
        KioskMain.LoadPracticeSettings()
        ' The old working folder is restored before the delete, so the test folder is no longer
        ' the current directory when it is removed.
        Environment.CurrentDirectory = _cwd
        Directory.Delete(_work, True)
    End Sub

    ' A flow of the given steps (screen, parameter), then an IntroduceSection step; runs it for patient 1.
    Private Function RunFlow(ByVal ParamArray steps As String()) As FlowRunner
        ' The closing IntroduceSection step gives each test a screen that shows the signature step
        ' moved on. For example, RunFlow("Signature", "Please sign") yields Signature with "Please
        ' sign", then IntroduceSection with "Thank you.".
        Return FlowRunner.OfSteps(_db, TestFlow, steps.Concat({"IntroduceSection", "Thank you."}).ToArray())
    End Function

    ' A form's parameter: patient, instructions, template, form 1, description, on summary, case.
    Private Function FormStep(ByVal onSummary As String, ByVal caseId As Integer) As String
        ' For example, FormStep("Y", 1) gives "{patient_id};Please sign the consent.;<test
        ' folder>\consent.pdf;1;Consent;Y;1", with "{patient_id}" left as literal text. The no-box
        ' test swaps the file name inside this string.
        Return "{patient_id};Please sign the consent.;" & _template & ";1;Consent;" & onSummary & ";" & caseId
    End Function

    ' A two-page form: the patient's and the case's fields and (unless left out) the signature box on page 1.
    Private Shared Sub MakeTemplate(ByVal file As String, Optional ByVal withSignatureBox As Boolean = True)
        Dim doc As New iTextSharp.text.Document(iTextSharp.text.PageSize.LETTER)
        Using fs As New FileStream(file, FileMode.Create)
            Dim writer = iTextSharp.text.pdf.PdfWriter.GetInstance(doc, fs)
            doc.Open()
            doc.Add(New iTextSharp.text.Paragraph("Consent to treatment"))
            Dim y As Integer = 700
            ' Each field is 200 by 40 points at x 100, stepping down 60 from y 700: 700, 640, 580
            ' and 520. With the box, patient_sig adds one at 460. Take(4) drops only patient_sig.
            For Each name In {"patient_name", "date_time", "insurance_name", "provider_name", "patient_sig"}.Take(If(withSignatureBox, 5, 4))
                Dim field As New iTextSharp.text.pdf.TextField(writer, New iTextSharp.text.Rectangle(100, y, 300, y + 40), name)
                writer.AddAnnotation(field.GetTextField())
                y -= 60
            Next
            ' The second page lets the tests check that the filed form keeps both pages.
            doc.NewPage()
            doc.Add(New iTextSharp.text.Paragraph("Terms"))
            doc.Close()
        End Using
    End Sub

    ' The mouse at a place of the shown screen, as the window system routes it: the window on top there, found from
    ' the flow's form down, gets the message (WM_MOUSEMOVE, WM_LBUTTONDOWN or WM_LBUTTONUP).
    Private Shared Sub Mouse(ByVal form As Control, ByVal msg As Integer, ByVal place As Point)
        Dim target As Control = Nothing, child As Control = form
        While child IsNot Nothing
            target = child
            ' Each pass looks for the visible child under the point, in the current control's
            ' coordinates. The loop stops when there is none, leaving target as the deepest
            ' visible control at that place.
            child = target.GetChildAtPoint(target.PointToClient(place), GetChildAtPointSkip.Invisible)
        End While
        Dim at As Point = target.PointToClient(place)
        ' wParam is 1, left button held, for down and move, and 0 for up. lParam packs y in the
        ' high 16 bits and x in the low 16: the point (30, 10) gives 10 * 65536 + 30 = 655390.
        Dim m As Message = Message.Create(target.Handle, msg, New IntPtr(If(msg = &H202, 0, 1)), New IntPtr(at.Y << 16 Or at.X And &HFFFF))
        ' WndProc is protected, so reflection calls it on the target directly. The message is
        ' handled at once rather than waiting in the message queue.
        GetType(Control).GetMethod("WndProc", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, {m})
    End Sub

    ' A stroke through the points (x, y pairs) of the control c, at their places on the shown screen.
    Private Shared Sub Stroke(ByVal c As Control, ByVal ParamArray xy As Integer())
        Dim form As Control = c.TopLevelControl
        ' The values are read as x, y pairs and turned into screen points, so Mouse can search
        ' from the form down. An odd last value is ignored.
        Dim places As Point() = Enumerable.Range(0, xy.Length \ 2).Select(Function(i) c.PointToScreen(New Point(xy(2 * i), xy(2 * i + 1)))).ToArray()
        ' Button down at the first point, a move to each later one, then up at the last. A single
        ' pair, as Tap gives, is a down and an up at the same place.
        Mouse(form, &H201, places(0))
        For Each place As Point In places.Skip(1)
            Mouse(form, &H200, place)
        Next
        Mouse(form, &H202, places.Last)
    End Sub

    ' The pen on the 240x64 pad at LCD pixel (x, y).
    Private Shared Sub Tap(ByVal pad As Control, ByVal x As Integer, ByVal y As Integer)
        ' Scales LCD pixels to the client size with integer division and adds one. On a 480 by 128
        ' pad, OK at (205, 10) lands at (411, 21).
        Stroke(pad, x * pad.ClientSize.Width \ 240 + 1, y * pad.ClientSize.Height \ 64 + 1)
    End Sub

    Private Shared Sub Sign(ByVal pad As Control)
        Dim w As Integer = pad.ClientSize.Width, h As Integer = pad.ClientSize.Height
        ' Three points at 1/6, 1/3 and 1/2 of the width. The pad tests match the stored text as
        ' exactly three "x,y" pairs, one per point.
        Stroke(pad, w \ 6, h * 3 \ 4, w \ 3, h \ 2, w \ 2, h * 7 \ 8)
    End Sub

    ' A stroke corner to corner on the screen's ink picture, then Save; gives the ink picture.
    Private Shared Function SignOnScreen(ByVal run As FlowRunner) As Control
        Dim ink As Control = run.Control(Of Control)("ipMisc1")
        ' The stroke runs from 20 pixels inside the top left to 20 pixels inside the bottom right.
        ' The on-screen test reads it back as dark at the centre and white at the top right.
        Stroke(ink, 20, 20, ink.Width - 20, ink.Height - 20)
        run.Control(Of Button)("pbSaveSignature").PerformClick()
        Return ink
    End Function

    ''' <summary>
    ''' LCD pixel places of the OK and Clear taps on the 240 by 64 pad, passed to Tap.
    ''' </summary>
    Private Const OkX As Integer = 205, OkY As Integer = 10, ClearX As Integer = 30, ClearY As Integer = 10

    Private Function Biometrics(ByVal column As String) As Object
        ' Rows are keyed by the kiosk visit id. Where no row exists, the tests expect Nothing
        ' back.
        Return _db.Scalar("select " & column & " from visit_biometrics where kvisit_id = " & gnCurrentVisitId)
    End Function

    ' The signed form of the patient_images row: its row, its pages' text and its images.
    Private Class SignedForm
        Public Path As String, Description As String, OnSummary As Object, SignatureText As String
        ''' <summary>
        ''' Text collects the decoded contents of the page 1 objects that are not images.
        ''' </summary>
        Public Pages As Integer, Fields As Integer, Images As Integer, Text As New StringBuilder
    End Class

    Private Function ReadSignedForm() As SignedForm
        Dim f As New SignedForm
        f.Path = CStr(_db.Scalar("select image_path from patient_images where patient_id = 1"))
        f.Description = CStr(_db.Scalar("select description from patient_images where patient_id = 1"))
        f.OnSummary = _db.Scalar("select display_on_summary from patient_images where patient_id = 1")
        f.SignatureText = CStr(_db.Scalar("select signature_text from patient_images where patient_id = 1"))
        Dim reader As New iTextSharp.text.pdf.PdfReader(f.Path)
        f.Pages = reader.NumberOfPages
        ' Zero once the form is flattened, since its fields have become page content.
        f.Fields = reader.AcroFields.Fields.Count
        ' Only page 1's XObjects are read, the page where the template puts its fields and
        ' signature box.
        Dim xobjects = reader.GetPageN(1).GetAsDict(iTextSharp.text.pdf.PdfName.Resources).GetAsDict(iTextSharp.text.pdf.PdfName.Xobject)
        For Each key In xobjects.Keys
            Dim stream = DirectCast(iTextSharp.text.pdf.PdfReader.GetPdfObject(xobjects.Get(key)), iTextSharp.text.pdf.PrStream)
            If stream.GetAsName(iTextSharp.text.pdf.PdfName.Subtype).Equals(iTextSharp.text.pdf.PdfName.Image) Then
                f.Images += 1
            Else
                ' Field values show up in these decoded streams as parenthesised string literals,
                ' which is why the assertions look for "(value)".
                f.Text.Append(Encoding.UTF8.GetString(iTextSharp.text.pdf.PdfReader.GetStreamBytes(stream)))
            End If
        Next
        reader.Close()
        Return f
    End Function

    ' The filled, signed and flattened form stands under the scan path in the patient's folder (scans/1/) with a
    ' patient_images row, and the temp copy the viewer showed is gone.
    Private Sub AssertSignedForm(ByVal filledAt As Date)
        Dim f As SignedForm = ReadSignedForm()
        ' The file name starts with the form name and the fill date, under the relative scans\1
        ' folder of the test's working folder.
        Assert.StartsWith(Path.Combine("scans", "1", "consent_" & filledAt.ToString("yyyy_MM_dd")), f.Path)
        Assert.Equal("Consent", f.Description)
        Assert.Equal("Y", f.OnSummary)
        Assert.Equal(2, f.Pages)
        Assert.Equal(0, f.Fields)
        Assert.True(f.Images > 0)
        Dim text As String = f.Text.ToString
        Assert.Contains("(Pat Sample)", text)
        Assert.Contains("(Acme Health)", text)
        Assert.Contains("(Dana Reed)", text)
        ' date_time: the time the form was filled, a minute later at most.
        Dim filled As String = "(" & Today.ToShortDateString & " " & filledAt.ToShortTimeString & ")"
        Dim aMinuteLater As String = "(" & Today.ToShortDateString & " " & filledAt.AddMinutes(1).ToShortTimeString & ")"
        Assert.True(text.Contains(filled) OrElse text.Contains(aMinuteLater), text)
        ' scans\1 must hold exactly the filed form. Any other file there, such as a leftover copy,
        ' fails this.
        Assert.Equal({IO.Path.GetFileName(f.Path)}, Directory.GetFiles(IO.Path.Combine("scans", "1")).Select(AddressOf IO.Path.GetFileName))
    End Sub

    <Fact>
    Public Sub SignatureOnThePadStoresTheSignatureTextForTheKioskVisitAndMovesOn()
        Using run As FlowRunner = RunFlow("Signature", "Please sign on the pad and press OK")
            run.ScreenAs(Of Signature)()
            ' Next stays disabled until a pad signature is saved.
            Assert.False(gBtnWfNext.Enabled)
            Dim pad As Control = run.Control(Of Control)("AxSigPlus1")
            Sign(pad)
            ' With the connection lost (back by the time the message is answered) the save fails: the screen
            ' stays and OK saves.
            Dim kept As SqlClient.SqlConnection = gDBConnection1
            ' Points at port 1 of the local machine with a one-second timeout, so opening the
            ' connection fails fast.
            gDBConnection1 = New SqlClient.SqlConnection("Data Source=127.0.0.1,1;Connect Timeout=1")
            Dim shown As New List(Of String)
            ' The callback restores the real connection as the message is answered, so the second
            ' OK tap can save.
            ComplaintScreensTests.Answer(DialogResult.OK, shown, Sub() gDBConnection1 = kept)
            Tap(pad, OkX, OkY)
            Assert.Single(shown)
            run.ScreenAs(Of Signature)()
            Tap(pad, OkX, OkY)

            run.ScreenAs(Of IntroduceSection)()
            Dim text As String = CStr(Biometrics("signature_text"))
            Assert.Matches("^\d+,\d+( \d+,\d+){2}$", text)
            ' The row belongs to the kiosk visit alone, with visit_id 0.
            Assert.Equal(0, CInt(Biometrics("visit_id")))
        End Using
    End Sub

    <Fact>
    Public Sub PadClearWipesTheInkAndOkWithoutInkStoresNothingAndStays()
        Using run As FlowRunner = RunFlow("Signature", "Please sign")
            Dim pad As Control = run.Control(Of Control)("AxSigPlus1")
            Sign(pad)
            ' Clear wipes the ink, so the OK that follows finds none. The screen stays and nothing
            ' is stored.
            Tap(pad, ClearX, ClearY)
            Tap(pad, OkX, OkY)

            run.ScreenAs(Of Signature)()
            Assert.False(gBtnWfNext.Enabled)
            Assert.Null(Biometrics("signature_text"))

            Sign(pad)
            Tap(pad, OkX, OkY)
            run.ScreenAs(Of IntroduceSection)()
            Assert.NotNull(Biometrics("signature_text"))
        End Using
    End Sub

    <Fact>
    Public Sub ASecondPadSignatureOfTheSameVisitKeepsTheFirst()
        ' Two Signature steps in a row for the same visit.
        Using run As FlowRunner = RunFlow("Signature", "Please sign", "Signature", "Please sign again")
            Sign(run.Control(Of Control)("AxSigPlus1"))
            Tap(run.Control(Of Control)("AxSigPlus1"), OkX, OkY)
            Dim first As String = CStr(Biometrics("signature_text"))
            Dim pad As Control = run.Control(Of Control)("AxSigPlus1")
            ' A different stroke, a line near the bottom, whose text would differ from the first
            ' if it were stored.
            Stroke(pad, 10, pad.ClientSize.Height - 10, pad.ClientSize.Width - 10, pad.ClientSize.Height - 10)
            Tap(pad, OkX, OkY)

            run.ScreenAs(Of IntroduceSection)()
            ' One row per kiosk visit, and the second signature leaves the first one's text in
            ' place.
            Assert.Equal(1, CInt(_db.Scalar("select count(*) from visit_biometrics where kvisit_id = " & gnCurrentVisitId)))
            Assert.Equal(first, CStr(Biometrics("signature_text")))
        End Using
    End Sub

    <Fact>
    Public Sub SignatureOnScreenStoresTheSignatureImageForTheKioskVisitAndNothingOnBackWithoutSigning()
        Using run As FlowRunner = RunFlow("IntroduceSection", "Before signing.", "SignatureOnScreen", "Please sign below")
            run.NextStep()
            run.ScreenAs(Of SignatureOnScreen)()
            run.Back()
            run.ScreenAs(Of IntroduceSection)()
            ' Going back before signing writes no visit_biometrics row at all.
            Assert.Null(Biometrics("kvisit_id"))
            run.NextStep()
            run.ScreenAs(Of SignatureOnScreen)()
            Assert.False(gBtnWfNext.Enabled)
            Dim ink As Control = SignOnScreen(run)

            run.ScreenAs(Of IntroduceSection)()
            Using image As New Bitmap(New MemoryStream(DirectCast(Biometrics("signature_image"), Byte())))
                ' The stored image is 40 percent of the ink picture's width, rounded; an ink
                ' picture 500 wide gives 200.
                Assert.Equal(CInt(ink.Width * 0.4), image.Width)
                ' The stroke runs corner to corner: dark in the middle, white at the top right.
                Dim darkest As Single = 1
                ' Takes the darkest pixel of the 7 by 7 block around the centre, so a stroke a few
                ' pixels off the exact middle still counts.
                For x As Integer = -3 To 3
                    For y As Integer = -3 To 3
                        darkest = Math.Min(darkest, image.GetPixel(image.Width \ 2 + x, image.Height \ 2 + y).GetBrightness)
                    Next
                Next
                Assert.True(darkest < 0.5)
                Assert.True(image.GetPixel(image.Width - 3, 3).GetBrightness > 0.9)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub SignatureFormsWithThePadFillsSignsAndFilesTheForm()
        ' Pad mode: SignatureForms takes the signature on the pad.
        gCaptureSignatureOnScreen = False
        ' Taken before the form is filled, as the earliest stamp AssertSignedForm accepts.
        Dim filledAt As Date = Now
        Using run As FlowRunner = RunFlow("SignatureForms", FormStep("Y", 1))
            run.ScreenAs(Of SignatureForms)()
            ' The label shows this fixed text, not the instructions carried in the step parameter.
            Assert.Equal("Please read the consent form and sign it.", run.Control(Of Label)("lblInstructions").Text)
            Dim pad As Control = run.Control(Of Control)("AxSigPlus1")
            Sign(pad)
            Tap(pad, OkX, OkY)

            run.ScreenAs(Of IntroduceSection)()
            AssertSignedForm(filledAt)
            ' With the pad, the form's row also keeps the pad text of three points.
            Assert.Matches("^\d+,\d+( \d+,\d+){2}$", ReadSignedForm().SignatureText)
        End Using
    End Sub

    <Fact>
    Public Sub SignatureFormsOnScreenModeFillsSignsAndFilesTheForm()
        gCaptureSignatureOnScreen = True
        Dim filledAt As Date = Now
        Using run As FlowRunner = RunFlow("IntroduceSection", "Before the form.", "SignatureForms", FormStep("Y", 1))
            run.NextStep()
            run.ScreenAs(Of SignatureForms)()
            run.Back()
            ' Going back from the form screen files nothing.
            Assert.Equal(0, CInt(_db.Scalar("select count(*) from patient_images")))
            run.NextStep()
            Assert.False(gBtnWfNext.Enabled)
            run.Control(Of Button)("btnClear").PerformClick()
            ' Clear shows the on-screen signature panel in this mode.
            Assert.True(run.Control(Of Panel)("pnlOnScreenSignature").Visible)
            SignOnScreen(run)

            run.ScreenAs(Of IntroduceSection)()
            AssertSignedForm(filledAt)
            ' Signing on screen stores an empty signature text.
            Assert.Equal("", ReadSignedForm().SignatureText)
        End Using
    End Sub

    <Fact>
    Public Sub SignatureFormsOnATabletPcTakesTheInkOfThePictureItself()
        gCaptureSignatureOnScreen = True
        gRunningOnTabletPC = True
        Dim filledAt As Date = Now
        Using run As FlowRunner = RunFlow("SignatureForms", FormStep("Y", 1))
            run.Control(Of Button)("btnClear").PerformClick()
            Dim ink As Microsoft.Ink.InkPicture = run.Control(Of Microsoft.Ink.InkPicture)("ipMisc1")
            Stroke(ink, 20, 20, ink.Width - 20, ink.Height - 20)
            ' On a tablet PC the mouse stroke lands in the ink picture's own Ink as one stroke,
            ' which the save then uses.
            Assert.Equal(1, ink.Ink.Strokes.Count)
            run.Control(Of Button)("pbSaveSignature").PerformClick()

            run.ScreenAs(Of IntroduceSection)()
            AssertSignedForm(filledAt)
        End Using
    End Sub

    <Fact>
    Public Sub SignatureFormsOnScreenFillsSignsAndFilesTheForm()
        Dim filledAt As Date = Now
        Using run As FlowRunner = RunFlow("IntroduceSection", "Before the form.", "SignatureFormsOnScreen", FormStep("Y", 1))
            run.NextStep()
            run.ScreenAs(Of SignatureFormsOnScreen)()
            run.Back()
            Assert.Equal(0, CInt(_db.Scalar("select count(*) from patient_images")))
            run.NextStep()
            ' btnSign brings up the on-screen signing, which SignOnScreen then fills and saves.
            run.Control(Of Button)("btnSign").PerformClick()
            SignOnScreen(run)

            run.ScreenAs(Of IntroduceSection)()
            AssertSignedForm(filledAt)
        End Using
    End Sub

    <Fact>
    Public Sub AFormWithoutCaseLeavesTheCaseFieldsEmptyAndIsNotOnTheSummary()
        ' Case 0 and "N" for the summary.
        Using run As FlowRunner = RunFlow("SignatureFormsOnScreen", FormStep("N", 0))
            run.Control(Of Button)("btnSign").PerformClick()
            SignOnScreen(run)

            Dim f As SignedForm = ReadSignedForm()
            ' With "N", no display_on_summary value is stored, so it reads back as Nothing.
            Assert.Null(f.OnSummary)
            Assert.Contains("(Pat Sample)", f.Text.ToString)
            ' Without a case, insurance_name and provider_name stay empty while patient_name is
            ' still filled.
            Assert.DoesNotContain("(Acme Health)", f.Text.ToString)
            Assert.DoesNotContain("(Dana Reed)", f.Text.ToString)
        End Using
    End Sub

    <Fact>
    Public Sub AFormWithoutASignatureBoxIsFiledWithoutTheImage()
        gCaptureSignatureOnScreen = True
        MakeTemplate(Path.Combine(_work, "notice.pdf"), False)
        Dim notice As String = FormStep("Y", 1).Replace("consent.pdf", "notice.pdf")
        Using run As FlowRunner = RunFlow("SignatureFormsOnScreen", notice, "SignatureForms", notice)
            run.Control(Of Button)("btnSign").PerformClick()
            SignOnScreen(run)
            run.ScreenAs(Of SignatureForms)()
            ' Both pages are kept and no image is added, since the template has no patient_sig
            ' field.
            Assert.Equal("2|0", ReadSignedForm().Pages & "|" & ReadSignedForm().Images)
            ' Cleared so that ReadSignedForm next reads the row of the second screen's form.
            _db.Execute("delete from patient_images")
            run.Control(Of Button)("btnClear").PerformClick()
            SignOnScreen(run)

            run.ScreenAs(Of IntroduceSection)()
            Assert.Equal("2|0", ReadSignedForm().Pages & "|" & ReadSignedForm().Images)
        End Using
    End Sub

    <Fact>
    Public Sub WithoutAScanPathTheFormScreensSayItAndFileNothing()
        gCaptureSignatureOnScreen = True
        _db.Execute("update system_settings set scan_path = ''")
        Dim shown As New List(Of String)
        ' One OK answer is queued before the flow and one more before the second screen; each form
        ' screen shows a message when there is no scan path.
        ComplaintScreensTests.Answer(DialogResult.OK, shown)
        Using run As FlowRunner = RunFlow("SignatureFormsOnScreen", FormStep("Y", 1), "SignatureForms", FormStep("Y", 1))
            run.Control(Of Button)("btnSign").PerformClick()
            ComplaintScreensTests.Answer(DialogResult.OK, shown)
            SignOnScreen(run)
            run.ScreenAs(Of SignatureForms)()
            run.Control(Of Button)("btnClear").PerformClick()
            SignOnScreen(run)

            run.ScreenAs(Of IntroduceSection)()
        End Using
        ' Restored here because this class's constructor does not rebuild the database, so later
        ' tests would otherwise run without a scan path.
        _db.Execute("update system_settings set scan_path = 'scans'")
        Assert.Equal({"Scan Error", "Scan Error"}, shown)
        Assert.Equal(0, CInt(_db.Scalar("select count(*) from patient_images")))
    End Sub

End Class
