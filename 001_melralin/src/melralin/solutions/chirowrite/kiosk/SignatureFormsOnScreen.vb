' Presents a PDF form on screen for a patient to read and sign, then stores the signed copy and
' records it against the patient. The constructor unpacks a semicolon-delimited string from the
' shared globals into patient, form, case and display settings. LoadComplete sets up ink capture
' and calls Populate, which copies the template into a temp PDF under the scan folder, fills named
' form fields from the database and shows the result in the viewer. Save Signature checks for ink
' and advances the workflow. The close that follows runs SaveSignature, which stamps the ink image
' onto a flattened copy at a timestamped path and inserts a patient_images row.
Imports Melralin.Solutions.swdbhelper.dbHelper
Imports Melralin.Solutions.globals
Imports System.IO
Imports System.Data.SqlClient
Imports Microsoft.Ink
Imports PDFTech

Namespace melralin.solutions.chirowrite.kiosk
''' <summary>
''' Drives the shared workflow Next button and navigation panel through swGlobals while the form is
''' shown.
''' </summary>
Public Class SignatureFormsOnScreen
    Inherits Melralin.Solutions.swfrmWfStandard.swfrmWfStandard


    Public Sub New()

        Me.InitializeComponent()
        PDFDocument.License = "YOUR_PDFTECH_LICENSE_KEY"
        ' Next starts disabled; only a signature that passes the stroke check in
        ' pbSaveSignature_Click enables it.
        swGlobals.gBtnWfNext.Enabled = False

        viewer.setActivationCode("YOUR_VIEWER_ACTIVATION_CODE", "licensee@vendor.example")

        'load up the values for this form..
        _fields = swGlobals.gTempString1.Split(chrDelimeter)


        swGlobals.gWfPnlNavigation.Width = 0

        ' Fields are positional: 0 patient id, 1 instructions, 2 template PDF path, 3 form id, 4
        ' description, 5 display-on-summary flag, 6 case id. A string with fewer than seven parts
        ' makes the indexing throw, and a non-numeric id makes CType throw. Populate replaces
        ' these instructions when form_groups_details has a row for the form.
        lblInstructions.Text = _fields(1)
        _patientId = CType(_fields(0), Integer)
        _fromFile = _fields(2)
        _formId = CType(_fields(3), Integer)
        _description = _fields(4)

        ' Only an exact uppercase Y turns the flag on; anything else leaves it False, and the
        ' saved row gets null.
        If _fields(5) = "Y" Then _bDisplayOnSummary = True

        'FOR CASE ID
        _caseId = CType(_fields(6), Integer)

        ' Translation runs only in kiosk mode, and only for a language id above 1.
        If gRunAsKiosk Then
            If gnCurrentPatientLanguageId > 1 Then
                Call Me.UpdateControlTranslations(Me, gnCurrentPatientLanguageId)
            End If
        End If


    End Sub

    Dim sign As IntPtr
    Dim ok As IntPtr
    Dim clear As IntPtr
    Dim please As IntPtr
    ''' <summary>
    ''' Separator used to split gTempString1 in the constructor.
    ''' </summary>
    Dim chrDelimeter() As Char = {Convert.ToChar(";")}

    ''' <summary>
    ''' Positional values from gTempString1; the constructor shows the index order.
    ''' </summary>
    Dim _fields() As String

    ''' <summary>
    ''' Document root read from system_settings; when it is empty, Populate stops before creating
    ''' any file.
    ''' </summary>
    Dim _ScanImagePath As String

    Dim _patientId As Integer
    Dim _fromFile As String
    Dim _formId As Integer
    Dim _caseId As Integer
    Dim _bDisplayOnSummary As Boolean
    Dim _description As String

    ''' <summary>
    ''' Final signed PDF path built by Populate. It stays Nothing if the scan path is missing, which
    ''' SaveSignature treats as nothing to save.
    ''' </summary>
    Dim newFileName As String
    ''' <summary>
    ''' Template file name with its folder removed, used as the base of both generated names.
    ''' </summary>
    Dim newAppendName As String
    Dim scrollPosY As Integer
    Dim bPdfViewer As Boolean
    ''' <summary>
    ''' Working copy of the filled template that the viewer shows and that is re-read on save; it is
    ''' deleted on close.
    ''' </summary>
    Dim tempFileName As String
    ''' <summary>
    ''' Set from form_groups_details inside UsePDFTechLibs and written into the patient_images row,
    ''' so it only holds a value after that call.
    ''' </summary>
    Private imageTypeId As Integer


    Dim bUsingLCDScreen As Boolean
    Dim SignatureLCDWidth As Int16
    Dim SignatureLCDHeight As Int16
    ''' <summary>
    ''' Set once Save Signature has passed its stroke check. Only then does closing save the form.
    ''' </summary>
    Dim bSignatureAccepted As Boolean

    ''' <summary>
    ''' Called by the workflow once the form is loaded. Off a tablet PC, ink is collected through an
    ''' InkOverlay on the panel's handle using the inkForm Ink object. On a tablet PC, the panel's
    ''' own ink collection is switched on instead. The clear and save handlers branch on the same
    ''' global to reach the matching Ink object.
    ''' </summary>
    Public Overrides Function LoadComplete(ByVal bnew As Boolean) As Boolean
        If Not melralin.solutions.globals.swglobals.gRunningOnTabletPC Then
            ipMisc1._inkOverlay = New Microsoft.Ink.InkOverlay(ipMisc1.Handle)
            ipMisc1._inkOverlay.Ink = inkForm
            ipMisc1._inkOverlay.Enabled = True
        Else
            ipMisc1.InkEnabled = True
        End If
        swGlobals.gBtnWfNext.Enabled = False
        Populate(_fromFile)

        Return True
    End Function

    ''' <summary>
    ''' Order matters: UsePDFTechLibs writes the signed file and sets imageTypeId, and the insert
    ''' then uses that value. The signature text passed on from here is always empty.
    ''' </summary>
    Private Sub SaveSignature(ByVal savePath As String)

        Dim sigString As String = ""
        ' Without a scan path Populate set no file name, so there is nowhere to save.
        If savePath Is Nothing Then Exit Sub

        UsePDFTechLibs(savePath)

        InsertIntoPatientImagesTable(savePath, sigString)

    End Sub

    ''' <summary>
    ''' Runs on every close. Once Save Signature was used, the signed file and the patient_images
    ''' row are written here; a form left by Back is not saved. The temp file is deleted only after
    ''' UsePDFTechLibs has read it.
    ''' </summary>
    Private Sub Signature_Closing(ByVal sender As Object, _
    ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        If bSignatureAccepted Then SaveSignature(newFileName)

        ' Next is re-enabled whether or not anything was saved.
        gBtnWfNext.Enabled = True


        viewer.Clear()

        ' tempFileName is Nothing when Populate stopped early for a missing scan path, so nothing
        ' is deleted in that case.
        If Not tempFileName Is Nothing Then File.Delete(tempFileName)


    End Sub
    ''' <summary>
    ''' Fills a temp copy of the template at originalPDFPath with form-group instructions, date
    ''' parts, patient data and, for a case, office, insurance and provider data. It sets
    ''' newFileName and tempFileName along the way and finally loads the temp copy into the viewer.
    ''' </summary>
    Private Sub Populate(ByVal originalPDFPath As String)
        Dim cmdtext As String

        cmdtext = "SELECT instructions FROM form_groups_details WHERE form_id=" & _formId.ToString

        Dim rdr As SqlDataReader

        rdr = ExecuteReader(gDBConnection1, CommandType.Text, cmdtext)

        ' If several rows match, the last row's instructions win; with no row, the label keeps the
        ' text set by the constructor.
        Do While rdr.Read

            lblInstructions.Text = sNullToEmpty(rdr("instructions"))

        Loop
        rdr.Close()

        cmdtext = "SELECT scan_path FROM system_settings"

        rdr = ExecuteReader(gDBConnection1, CommandType.Text, cmdtext)


        ' The last row wins; with no row the path stays empty and the check below stops the
        ' method.
        Do While rdr.Read
            _ScanImagePath = sNullToEmpty(rdr("scan_path"))
        Loop
        rdr.Close()


        If _ScanImagePath = "" Then

            'STOPGAP  - Just subscribe to the error

            MessageBox.Show("You must configure a location to store documents.  Please configure the Scan settings under System defaults.", _
                "Scan Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub

        End If

        ' Keeps only the text after the last backslash; with no backslash, LastIndexOf returns -1
        ' and nothing is removed. For example, C:\forms\consent.pdf for patient 42 gives
        ' consent.pdf. The saved file becomes <scan path>\42\consent_ plus the
        ' yyyy_MM_dd_hh_mm_ss_tt stamp plus .pdf, and the temp file becomes <scan
        ' path>\42\consent_temp42.pdf. Dropping the last four characters assumes a four-character
        ' extension such as .pdf.
        newAppendName = _fromFile.Remove(0, (_fromFile.LastIndexOf("\") + 1))

        'This is the file that will be SAVED to the document#/sigform_image_name_dtm.pdf
        newFileName = CreateDirectory(_ScanImagePath, _patientId.ToString) & newAppendName.Substring(0, newAppendName.Length - 4) & "_" & Format(Now(), "yyyy_MM_dd_hh_mm_ss_tt") & ".pdf"

        'This is the temp file that we make edits to.  It gets saved in the same directory as NewFile, but will get deleted..
        tempFileName = CreateDirectory(_ScanImagePath, _patientId.ToString) & newAppendName.Substring(0, newAppendName.Length - 4) & "_temp" & _patientId.ToString & ".pdf"

        'This will be the original pdf template that we fill
        Dim bOk As Boolean
        Dim vDoc As PDFDocument


        ' The document is created at the temp path, so the Save at the end writes the filled form
        ' there. Its starting page is deleted before the template is loaded, so only the
        ' template's pages remain.
        vDoc = New PDFDocument(tempFileName)

        bOk = True

        'fix scetion added to rectify issue with signature first page not being removed
        vDoc.Pages.Delete(vDoc.CurrentPage)
        vDoc.LoadPdf(originalPDFPath, Nothing)


        If bOk Then
            'Need to get the fields from the PDF and set their
            'Values here with the values on the screen
            If Not vDoc.AcroForm.Fields("date") Is Nothing Then
                ' Each field is filled only when the template defines it, so a template may use
                ' any subset of these names. Values follow the current culture: MMMM and MMM give
                ' the full and abbreviated month name, dddd and ddd the weekday, yyyy and yy the
                ' four- and two-digit year.
                TryCast(vDoc.AcroForm.Fields("date"), PDFEdit).Text = Today.ToShortDateString
            End If

            If Not vDoc.AcroForm.Fields("date_time") Is Nothing Then
                TryCast(vDoc.AcroForm.Fields("date_time"), PDFEdit).Text = Today.ToShortDateString & " " & Now.ToShortTimeString
            End If

            If Not vDoc.AcroForm.Fields("day_of_month") Is Nothing Then
                TryCast(vDoc.AcroForm.Fields("day_of_month"), PDFEdit).Text = Today.Day.ToString
            End If

            If Not vDoc.AcroForm.Fields("month") Is Nothing Then

                TryCast(vDoc.AcroForm.Fields("month"), PDFEdit).Text = Today.ToString("MMMM")

            End If
            If Not vDoc.AcroForm.Fields("month_short") Is Nothing Then
                TryCast(vDoc.AcroForm.Fields("month_short"), PDFEdit).Text = Today.ToString("MMM")
            End If

            If Not vDoc.AcroForm.Fields("month_digit") Is Nothing Then
                TryCast(vDoc.AcroForm.Fields("month_digit"), PDFEdit).Text = Today.Month.ToString
            End If


            If Not vDoc.AcroForm.Fields("day_of_week") Is Nothing Then
                TryCast(vDoc.AcroForm.Fields("day_of_week"), PDFEdit).Text = Today.ToString("dddd")
            End If

            If Not vDoc.AcroForm.Fields("day_of_week_short") Is Nothing Then
                TryCast(vDoc.AcroForm.Fields("day_of_week_short"), PDFEdit).Text = Today.ToString("ddd")
            End If

            If Not vDoc.AcroForm.Fields("year_XXXX") Is Nothing Then
                TryCast(vDoc.AcroForm.Fields("year_XXXX"), PDFEdit).Text = Today.ToString("yyyy")
            End If


            If Not vDoc.AcroForm.Fields("year_XX") Is Nothing Then
                TryCast(vDoc.AcroForm.Fields("year_XX"), PDFEdit).Text = Today.ToString("yy")
            End If

            ' Only patient_id comes from _patientId; the other values come from the patient row.
            ' With no matching row, no patient field is filled.
            cmdtext = "Select p.first_name, p.last_name, p.address_1, p.city, p.state, p.zip, p.date_of_birth, p.sex, p.phone_1, p.ssn, email_address from patient p where p.patient_id =  " & _patientId.ToString

            rdr = ExecuteReader(gDBConnection1, CommandType.Text, cmdtext)

            Do While rdr.Read

                If Not (vDoc.AcroForm.Fields("patient_id") Is Nothing) Then
                    TryCast(vDoc.AcroForm.Fields("patient_id"), PDFEdit).Text = _patientId.ToString
                End If

                If Not (vDoc.AcroForm.Fields("patient_name") Is Nothing) Then
                    TryCast(vDoc.AcroForm.Fields("patient_name"), PDFEdit).Text = sNullToEmpty(rdr("first_name")) & " " & sNullToEmpty(rdr("last_name"))
                End If

                If Not (vDoc.AcroForm.Fields("patient_first_name") Is Nothing) Then
                    TryCast(vDoc.AcroForm.Fields("patient_first_name"), PDFEdit).Text = sNullToEmpty(rdr("first_name"))
                End If

                If Not (vDoc.AcroForm.Fields("patient_last_name") Is Nothing) Then
                    TryCast(vDoc.AcroForm.Fields("patient_last_name"), PDFEdit).Text = sNullToEmpty(rdr("last_name"))
                End If

                If Not (vDoc.AcroForm.Fields("patient_address") Is Nothing) Then
                    TryCast(vDoc.AcroForm.Fields("patient_address"), PDFEdit).Text = sNullToEmpty(rdr("address_1"))
                End If

                If Not (vDoc.AcroForm.Fields("patient_city") Is Nothing) Then
                    TryCast(vDoc.AcroForm.Fields("patient_city"), PDFEdit).Text = sNullToEmpty(rdr("city"))
                End If

                If Not (vDoc.AcroForm.Fields("patient_zip") Is Nothing) Then
                    TryCast(vDoc.AcroForm.Fields("patient_zip"), PDFEdit).Text = sNullToEmpty(rdr("zip"))
                End If

                If Not (vDoc.AcroForm.Fields("patient_state") Is Nothing) Then
                    TryCast(vDoc.AcroForm.Fields("patient_state"), PDFEdit).Text = sNullToEmpty(rdr("state"))
                End If

                ' Column 6 is date_of_birth in the select list, so an age is written only when a
                ' birth date is stored.
                If Not (rdr.IsDBNull(6)) Then
                    If Not (vDoc.AcroForm.Fields("patient_age") Is Nothing) Then
                        TryCast(vDoc.AcroForm.Fields("patient_age"), PDFEdit).Text = CalcAge(swGlobals.dtNullToEmpty(rdr("date_of_birth")), CDate(Today.ToShortDateString))
                    End If
                End If


                If Not (vDoc.AcroForm.Fields("patient_email") Is Nothing) Then
                    TryCast(vDoc.AcroForm.Fields("patient_email"), PDFEdit).Text = sNullToEmpty(rdr("email_address"))
                End If


                If Not (vDoc.AcroForm.Fields("sex") Is Nothing) Then
                    TryCast(vDoc.AcroForm.Fields("sex"), PDFEdit).Text = sNullToEmpty(rdr("sex"))
                End If
                If Not (vDoc.AcroForm.Fields("patient_phone") Is Nothing) Then
                    TryCast(vDoc.AcroForm.Fields("patient_phone"), PDFEdit).Text = sNullToEmpty(rdr("phone_1"))
                End If
                If Not (vDoc.AcroForm.Fields("patient_ssn") Is Nothing) Then
                    TryCast(vDoc.AcroForm.Fields("patient_ssn"), PDFEdit).Text = sNullToEmpty(rdr("ssn"))
                End If
            Loop
            rdr.Close()

            '*******CASE********

            If _caseId > 0 Then

                ' Office, insurance and provider fields are filled only for a case id above 0.
                ' Each query joins through cases, so a case with no matching office, insurance or
                ' provider row leaves those fields blank.
                cmdtext = "select o.name officeName, o.phone1 from offices o, cases c where o.office_id=c.office_id and c.case_id=" & _
                    _caseId.ToString()

                rdr = ExecuteReader(gDBConnection1, CommandType.Text, cmdtext)

                Do While rdr.Read

                    If Not (vDoc.AcroForm.Fields("office_name") Is Nothing) Then
                        TryCast(vDoc.AcroForm.Fields("office_name"), PDFEdit).Text = sNullToEmpty(rdr("officeName"))
                    End If

                    If Not (vDoc.AcroForm.Fields("office_phone") Is Nothing) Then
                        TryCast(vDoc.AcroForm.Fields("office_phone"), PDFEdit).Text = sNullToEmpty(rdr("phone1"))
                    End If

                Loop
                rdr.Close()

                cmdtext = _
                    "select c.insur_policy_no, c.insur_group_no, c.insur_claim_no, c.insur_name InsuredName, i.name insurance_name, i.phone1 " & _
                    "from cases c, insurance i where c.case_id = " & _
                    _caseId.ToString() & " And c.insurance_id = i.insurance_id"

                rdr = ExecuteReader(gDBConnection1, CommandType.Text, cmdtext)

                Do While rdr.Read

                    If Not (vDoc.AcroForm.Fields("insurance_name") Is Nothing) Then
                        TryCast(vDoc.AcroForm.Fields("insurance_name"), PDFEdit).Text = sNullToEmpty(rdr("insurance_name"))
                    End If

                    If Not (vDoc.AcroForm.Fields("insur_policy_no") Is Nothing) Then
                        TryCast(vDoc.AcroForm.Fields("insur_policy_no"), PDFEdit).Text = sNullToEmpty(rdr("insur_policy_no"))
                    End If

                    If Not (vDoc.AcroForm.Fields("insur_group_no") Is Nothing) Then
                        TryCast(vDoc.AcroForm.Fields("insur_group_no"), PDFEdit).Text = sNullToEmpty(rdr("insur_group_no"))
                    End If

                    If Not (vDoc.AcroForm.Fields("insur_claim_no") Is Nothing) Then
                        TryCast(vDoc.AcroForm.Fields("insur_claim_no"), PDFEdit).Text = sNullToEmpty(rdr("insur_claim_no"))
                    End If

                    If Not (vDoc.AcroForm.Fields("insured_name") Is Nothing) Then
                        TryCast(vDoc.AcroForm.Fields("insured_name"), PDFEdit).Text = sNullToEmpty(rdr("InsuredName"))
                    End If

                    If Not (vDoc.AcroForm.Fields("insurance_phone") Is Nothing) Then
                        ' Here phone1 is the insurance company's phone from the insurance table,
                        ' not the office phone used above.
                        TryCast(vDoc.AcroForm.Fields("insurance_phone"), PDFEdit).Text = sNullToEmpty(rdr("phone1"))
                    End If

                Loop
                rdr.Close()


                cmdtext = "select p.first_name, p.last_name from cases c, providers p where c.case_id =" & _
                    _caseId.ToString() & " And c.provider_id = p.provider_id "

                rdr = ExecuteReader(gDBConnection1, CommandType.Text, cmdtext)

                Do While rdr.Read

                    If Not (vDoc.AcroForm.Fields("provider_name") Is Nothing) Then
                        TryCast(vDoc.AcroForm.Fields("provider_name"), PDFEdit).Text = sNullToEmpty(rdr("first_name")) & " " & sNullToEmpty(rdr("last_name"))
                    End If

                Loop
                rdr.Close()


            End If

        Else
            Me.AddErrorMessage("Failed to filled document! Please contact customer care. Error 1006.")
        End If

        ' Writes the filled form to the temp path; the viewer then shows that file for the patient
        ' to read and sign.
        vDoc.Save()

        viewer.Load(tempFileName, Nothing)
    End Sub
    ''' <summary>
    ''' Returns Path and DirectoryToCreate combined, with a trailing separator so callers can append a file name.
    ''' Creating a folder that already exists is not an error.
    ''' </summary>
    Private Function CreateDirectory(ByVal Path As String, ByVal DirectoryToCreate As String) As String

        Dim sPath As String
        sPath = IO.Path.Combine(Path, DirectoryToCreate) & IO.Path.DirectorySeparatorChar

        Directory.CreateDirectory(sPath)

        Return sPath

    End Function

    ''' <summary>
    ''' Builds one T-SQL batch. The next image_id and sequence_no are each the table-wide maximum
    ''' plus one, not per patient. On an empty table both start at 1.
    ''' </summary>
    Private Sub InsertIntoPatientImagesTable(ByVal filePath As String, ByVal sigStr As String)

        Dim cmd As String = "declare @nMaxId  int, @nSeqNo int "

        cmd = cmd & " select @nMaxId = max(image_id), @nSeqNo = max(sequence_no) from patient_images "

        cmd = cmd & " if @nMaxId is null select @nMaxId = 0 if @nSeqNo is null select @nSeqNo = 0 "

        cmd = cmd & " select @nMaxId = @nMAxId + 1 select @nSeqNo = @nSeqNo + 1 "

        cmd = cmd & " begin insert into patient_images (patient_id, image_id, image_type_id, image_path, image_dt, row_version, sequence_no, description, signature_text, display_on_summary) values ("
        cmd = cmd & _patientId.ToString & ", "
        cmd = cmd & " @nMaxId, "

        cmd = cmd & imageTypeId.ToString & ", "

        ' row_version starts at 1, and image_dt comes from the database function dbo.offsetdate
        ' applied to gTimeOffset.
        cmd = cmd & "'" & FixQuotesForSql(filePath) & "', dbo.offsetdate(" & gTimeOffset.ToString & "), 1, @nSeqNo, "

        cmd = cmd & "'" & FixQuotesForSql(_description) & "', "
        cmd = cmd & "'" & FixQuotesForSql(sigStr) & "',"

        ' display_on_summary is written as 'Y' or null, never any other value.
        If _bDisplayOnSummary Then
            cmd = cmd & "'Y'"
        Else
            cmd = cmd & "null"
        End If

        cmd = cmd & ") end"

        ' A failed insert is only shown in a message box. The signed PDF already written by
        ' UsePDFTechLibs stays on disk.
        Try
            'add record image records
            ExecuteNonQuery(gDBConnection1, CommandType.Text, cmd)
        Catch ex As Exception
            MessageBox.Show(ex.ToString())
        End Try
    End Sub

    ''' <summary>
    ''' Produces the final signed file at pathAndName. It takes the viewer's document, places the
    ''' captured ink as an image on the page holding the patient_sig field, flattens the form fields
    ''' and saves.
    ''' </summary>
    Private Sub UsePDFTechLibs(ByVal pathAndName As String)

        ' Writes the viewer's current document over the temp file first, so the copy loaded below
        ' matches what the patient saw.
        viewer.Save(tempFileName)

        Dim vImage As PDFImage
        Dim vDoc As New PDFDocument(pathAndName)
        ' As in Populate, the starting page is dropped before the temp file is loaded.
        vDoc.Pages.Delete(vDoc.CurrentPage)
        vDoc.LoadPdf(tempFileName, Nothing)

        Dim x As Double
        Dim y As Double
        Dim rdr As SqlDataReader
        Dim ctext As String

        ctext = "SELECT signature_pos_x, signature_pos_y, image_type_id FROM form_groups_details WHERE form_id=" & _formId.ToString

        rdr = ExecuteReader(gDBConnection1, CommandType.Text, ctext)


        ' The last row wins. x and y give the image position on the page; only the size and page
        ' of the patient_sig field are used, not its position.
        Do While rdr.Read
            x = intNullToEmpty(rdr.Item(0))
            y = intNullToEmpty(rdr.Item(1))
            imageTypeId = intNullToEmpty(rdr.Item(2))
        Loop

        rdr.Close()

        Dim old_width, old_height As Single
        Dim pg As PDFPage
        ' Without a patient_sig field pg stays Nothing and the form is saved without the image.
        If Not (vDoc.AcroForm.Fields("patient_sig") Is Nothing) Then
            old_width = CType(vDoc.AcroForm.Fields("patient_sig"), PDFCustomAnnotation).Box.Width
            old_height = CType(vDoc.AcroForm.Fields("patient_sig"), PDFCustomAnnotation).Box.Height
            pg = CType(vDoc.AcroForm.Fields("patient_sig"), PDFCustomAnnotation).Owner
        End If


        ' Captures the ink panel as an image, which is then scaled to the patient_sig box.
        ' Convert.ToInt32 rounds the box size, so 150.6 by 40.2 becomes 151 by 40.
        Dim img As System.Drawing.Image = CreateScreenshot3(ipMisc1)

        Dim myVoid As IntPtr
        If Not pg Is Nothing Then
            vImage = New PDFImage(CType(img.GetThumbnailImage(Convert.ToInt32(old_width), Convert.ToInt32(old_height), Nothing, myVoid), Bitmap))

            If vDoc.AcroForm.RadioGroups.Count > 0 Then

            End If
            pg.Body.AddImage(vImage, x, y)
        End If


        'field must be flattened on kiosk else, fields removed on save and exports above of doesn't work'
        vDoc.AcroForm.FlattenFormFields = True

        ' A failed save is reported through the form's error messages rather than thrown.
        If Not vDoc.Save() Then
            Me.AddErrorMessage(vDoc.Error)
        End If
    End Sub


    ''' <summary>
    ''' Each press scrolls the viewer 45 units vertically; btnUp_Click uses -45 to go the other way.
    ''' </summary>
    Private Sub btnDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDown.Click
        'Scroll down

        viewer.scroll(0, 45)
    End Sub

    Private Sub btnUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUp.Click
        'Scroll up

        viewer.scroll(0, -45)

    End Sub

    ''' <summary>
    ''' Shows the signing panel; on a tablet PC it also switches the panel's ink collection on.
    ''' </summary>
    Private Sub btnSign_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSign.Click

        pnlOnScreenSignature.Visible = True

        If gRunningOnTabletPC Then ipMisc1.InkEnabled = True

    End Sub

    ''' <summary>
    ''' Ink collection is switched off around DeleteStrokes and back on afterwards, and Refresh
    ''' repaints the panel without the removed strokes. Both branches do the same thing on their own
    ''' Ink object.
    ''' </summary>
    Private Sub pbClearSignature_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbClearSignature.Click
        If gRunningOnTabletPC Then
            ipMisc1.InkEnabled = False
            ipMisc1.Ink.DeleteStrokes()
            ipMisc1.InkEnabled = True      'Puts it back in gobby mode
            ipMisc1.Refresh()
        Else
            ipMisc1._inkOverlay.Enabled = False
            ipMisc1._inkOverlay.Ink.DeleteStrokes()
            ipMisc1._inkOverlay.Enabled = True      'Puts it back in gobby mode
            ipMisc1.Refresh()

        End If

    End Sub

    ''' <summary>
    ''' Zero strokes blocks the move with a message. Otherwise the accepted flag is set before Next
    ''' is clicked in code, because Signature_Closing checks that flag to decide whether to save.
    ''' </summary>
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
        bSignatureAccepted = True
        gBtnWfNext.Enabled = True

        gBtnWfNext.PerformClick()

    End Sub

    ''' <summary>
    ''' Returns to the document view and disables Next, so moving on requires Save Signature again.
    ''' Strokes already drawn are kept.
    ''' </summary>
    Private Sub pbBackToDocument_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbBackToDocument.Click


        pnlOnScreenSignature.Visible = False

        gBtnWfNext.Enabled = False

    End Sub
End Class
End Namespace
