' Captures a patient's signature as ink on the ipMisc1 panel and stores it as an image for the
' current visit in visit_biometrics. On load, ink is enabled either through the panel's own
' InkEnabled on a tablet or through a newly created InkOverlay otherwise, and the Next workflow
' button is disabled. The save button requires at least one stroke, then enables Next and clicks
' it. Closing the form with strokes present captures the panel, shrinks it to a JPEG and inserts
' it.
Imports System.Data.SqlClient
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Serialization
Imports melralin.solutions.globals
Imports melralin.solutions.swdbhelper

Namespace melralin.solutions.chirowrite.kiosk
Public Class SignatureOnScreen
    Inherits Melralin.Solutions.swfrmWfStandard.swfrmWfStandard

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        'Add any initialization after the InitializeComponent() call
        gWfPnlNavigation.Width = 0 ''globally removes navigation panel with just backgorund bar should only be done here
        ' The instruction text comes from the shared gTempString1 value, which must be set before
        ' the form is constructed. On kiosk runs, translation is applied only for language ids
        ' above 1.
        lblInstructions.Text = gTempString1
        If gRunAsKiosk Then
            If gnCurrentPatientLanguageId > 1 Then
                UpdateControlTranslations(Me, gnCurrentPatientLanguageId)
            End If
        End If
        Me.bInkOverlayEnable = False
    End Sub

    Private sign As IntPtr
    Private ok As IntPtr
    Private clear As IntPtr
    Private please As IntPtr
    Private bUsingLCDScreen As Boolean
    Private SignatureLCDWidth As Short
    Private SignatureLCDHeight As Short
    Private CombinedImage As System.Drawing.Image


    Public Overrides Function LoadComplete(ByVal bnew As Boolean) As Boolean
        If Not gRunningOnTabletPC Then
            ' Any previous overlay is disposed before a new one is made, so only one overlay is
            ' attached to the panel handle.
            If Not ipMisc1._inkOverlay Is Nothing Then
                ipMisc1._inkOverlay.Dispose()
                ipMisc1._inkOverlay = Nothing
            End If

            ipMisc1._inkOverlay = New Microsoft.Ink.InkOverlay(ipMisc1.Handle)
            ipMisc1._inkOverlay.Ink = inkForm
            ipMisc1._inkOverlay.Enabled = True

            ' At debug level 5, the patient name and a JSON dump of the overlay are written to the
            ' log.
            If gSystemDebugLevel = 5 Then
                LogErrorToFile(gCurrentPatientFirstName & " " & gCurrentPatientLastName)
                Dim settings As New JsonSerializerSettings()
                settings.Error = AddressOf HandleSerializationError
                settings.ReferenceLoopHandling = ReferenceLoopHandling.Ignore
                settings.PreserveReferencesHandling = PreserveReferencesHandling.All
                ' Depth 3, ignored reference loops and the error handler keep the dump shallow and
                ' stop it from throwing.
                settings.MaxDepth = 3
                settings.Formatting = Formatting.Indented

                Dim sJson As String = JsonConvert.SerializeObject(ipMisc1._inkOverlay, settings)

                LogErrorToFile(sJson)
            End If
        Else
            ipMisc1.InkEnabled = True
        End If

        ' Next stays disabled until the save button, or a close with strokes, enables it again.
        gBtnWfNext.Enabled = False

    End Function

    Private Sub HandleSerializationError(ByVal sender As Object, ByVal args As ErrorEventArgs)
        ' Marking each error as handled lets SerializeObject skip the failing member and still
        ' return the rest.
        args.ErrorContext.Handled = True
    End Sub

    Private Sub SaveSignature(ByVal SignatureText As String)
        ' When on-screen capture is configured, the image path is taken and no text is stored.
        If gCaptureSignatureOnScreen Then
            SaveOnScreenSignature()
            Exit Sub
        End If

        Dim cmd As String
        ' The insert runs only when this visit has no row yet, so a second save keeps the first
        ' signature. visit_id is written as 0, and the row is found by kvisit_id.
        cmd = "if not exists (select * from visit_biometrics where kvisit_id = " & gnCurrentVisitId.ToString & ")"
        cmd = cmd & " begin "
        cmd = cmd & " insert into visit_biometrics (visit_id, kvisit_id, signature_text, create_dt, row_version) values (0," & gnCurrentVisitId.ToString & ", @sig, dbo.offsetdate(" & gTimeOffset.ToString & "), 1 )"
        cmd = cmd & " end "

        Try
            Dim sqlCmd As New SqlCommand(cmd, gDBConnection1)
            ' A Nothing signature text is stored as an empty string.
            sqlCmd.Parameters.Add(New SqlParameter("@sig", SqlDbType.NVarChar)).Value = If(SignatureText, String.Empty)
            sqlCmd.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show("There was a problem saving the signature.")
        End Try

    End Sub
    Private Sub SaveOnScreenSignature()
        CombinedImage = CreateScreenshot3(Me.ipMisc1)

        Dim cmd As SqlCommand
        Dim strsql As String
        Dim nPercent As Single = 1.0F
        Dim mstream As System.IO.MemoryStream = New System.IO.MemoryStream

        Try
            ' Scaling by 0.4 turns an 800 x 300 capture into a 320 x 120 JPEG.
            nPercent = 0.4


            strsql = "if not exists (select * from visit_biometrics where kvisit_id = " & gnCurrentVisitId.ToString & ")"
            strsql = strsql & " begin "
            strsql = strsql & " insert into visit_biometrics (visit_id, kvisit_id, signature_image, create_dt, row_version) values (0," & gnCurrentVisitId.ToString & ", @pic, dbo.offsetdate(" & gTimeOffset.ToString & "), 1 )"
            strsql = strsql & " end "

            Dim bitStart As New Bitmap(CombinedImage.Width, CombinedImage.Height)
            bitStart.SetResolution(300, 300)
            Dim Bit As New System.Drawing.Bitmap(CombinedImage, CInt(CombinedImage.Width * nPercent), CInt(CombinedImage.Height * nPercent))
            Bit.SetResolution(300, 300)
            Bit.Save(mstream, System.Drawing.Imaging.ImageFormat.Jpeg)
            ' The JPEG bytes are copied out before the stream and the bitmaps are released.
            Dim PicData() As Byte = mstream.ToArray
            mstream.Close()
            Bit.Dispose()
            bitStart.Dispose()
            CombinedImage.Dispose()

            cmd = New SqlCommand(strsql, gDBConnection1)
            cmd.Parameters.Add(New SqlParameter("@pic", SqlDbType.Image)).Value = PicData
            cmd.ExecuteNonQuery()

        Catch ex As Exception
            MessageBox.Show("There was a problem saving the signature.")
            ' The second box shows the full exception text, including the stack trace.
            MessageBox.Show(ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Every close with at least one stroke stores the capture, and the insert-if-absent keeps this to one row per visit.
    ''' </summary>
    Private Sub Signature_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        Dim nStrokes As Integer
        If gRunningOnTabletPC Then
            nStrokes = ipMisc1.Ink.Strokes.Count
        Else
            ' Off a tablet, the strokes live in the overlay created by LoadComplete, so
            ' LoadComplete must have run first.
            nStrokes = ipMisc1._inkOverlay.Ink.Strokes.Count
        End If
        ' With no strokes, nothing is saved and Next is left as it was.
        If nStrokes <= 0 Then
            Exit Sub
        End If
        SaveOnScreenSignature()
        gBtnWfNext.Enabled = True
    End Sub

    Private Sub pbSaveSignature_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbSaveSignature.Click

        If gRunningOnTabletPC Then
            If ipMisc1.Ink.Strokes.Count <= 0 Then
                MessageBox.Show("Please sign the screen before trying to move on", "Signature Validation")
                Exit Sub
            End If
        Else
            If ipMisc1._inkOverlay.Ink.Strokes.Count <= 0 Then
                MessageBox.Show("Please sign the screen before trying to move on", "Signature Validation")
                Exit Sub
            End If
        End If

        ' Next is enabled and then clicked to move the workflow on. The image itself is saved by
        ' the Closing handler.
        gBtnWfNext.Enabled = True
        gBtnWfNext.PerformClick()

    End Sub

    Private Sub pbClearSignature_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbClearSignature.Click
        If gRunningOnTabletPC Then
            ' Ink collection is turned off while the strokes are deleted and turned back on
            ' afterwards. Refresh repaints the panel so the erased strokes disappear.
            ipMisc1.InkEnabled = False
            ipMisc1.Ink.DeleteStrokes()
            ipMisc1.InkEnabled = True

            ipMisc1.Refresh()
        Else
            ipMisc1._inkOverlay.Enabled = False
            ipMisc1._inkOverlay.Ink.DeleteStrokes()
            ipMisc1._inkOverlay.Enabled = True

            ipMisc1.Refresh()
        End If
    End Sub

End Class
End Namespace
