' A workflow form that shows a PDF consent form pre-filled from the database, captures the
' patient's signature, stamps the signature into the PDF and records the file in patient_images.
' Populate builds a temp copy of the source form, fills its AcroForm fields and loads it into the
' viewer; it also fixes newFileName, the path the signed copy is saved to. The signature comes
' either from on-screen ink or from a signature pad. For LCD pads the OK hotspot saves; for
' non-LCD pads and on-screen ink the save happens in Signature_Closing. SaveSignature must run
' UsePDFTechLibs before InsertIntoPatientImagesTable, because UsePDFTechLibs sets imageTypeId.
Option Explicit On 

Imports Melralin.Solutions.globals.swglobals
Imports WacomSignatureKiosk
Imports Melralin.Solutions.swdbhelper.dbHelper
Imports System.Data.SqlClient
Imports System.IO
Imports System.Windows.Forms.AxHost
Imports System.Drawing.Imaging
Imports PDFTech
Imports PDFTech.TxPDFCanvasAddImageMode
Imports PDFTech.TxPDFStampMode
Namespace melralin.solutions.chirowrite.kiosk
Public Class SignatureForms
    Inherits Melralin.Solutions.swfrmWfStandard.swfrmWfStandard

    ''' <summary>
    ''' GDI bitmap handles for the pad's LCD prompts. A Load routine creates them with GetHbitmap,
    ''' the PenDown handlers draw them, and Signature_Closing frees them with DeleteObject.
    ''' </summary>
    Private sign As IntPtr
    Private ok As IntPtr
    Private clear As IntPtr
    Private please As IntPtr

    Private Declare Function DeleteObject Lib "gdi32" (ByVal hObject As IntPtr) As Boolean

    ''' <summary>
    ''' The separator for the packed parameter string gTempString1, which the constructor splits.
    ''' </summary>
    Private chrDelimeter() As Char = {Convert.ToChar(";")}
    ''' <summary>
    ''' Positional parameters from gTempString1: 0 patient id, 1 instruction text, 2 source PDF
    ''' path, 3 form id, 4 description, 5 "Y" to show on summary, 6 case id.
    ''' </summary>
    Private _fields() As String
    Private _ScanImagePath As String
    Private _patientId As Integer
    Private _fromFile As String
    Private _formId As Integer
    Private _caseId As Integer
    Private _bDisplayOnSummary As Boolean
    Private _description As String
    ''' <summary>
    ''' Full path of the signed PDF. It stays Nothing when Populate exits early for a missing scan
    ''' path, and SaveSignature checks for that.
    ''' </summary>
    Private newFileName As String
    Private newAppendName As String
    Private scrollPosY As Integer
    Private bPdfViewer As Boolean
    ''' <summary>
    ''' Working copy of the filled form that the viewer displays. UsePDFTechLibs rewrites it, and
    ''' Signature_Closing deletes it.
    ''' </summary>
    Private tempFileName As String
    ''' <summary>
    ''' Filled from form_groups_details by UsePDFTechLibs and written to patient_images by
    ''' InsertIntoPatientImagesTable, so it is 0 until UsePDFTechLibs has run.
    ''' </summary>
    Private imageTypeId As Integer
    ''' <summary>
    ''' True when the pad reports a model number above zero. It sends saving to the OK hotspot and
    ''' not to Signature_Closing.
    ''' </summary>
    Private bUsingLCDScreen As Boolean
    Private SignatureLCDWidth As Short
    Private SignatureLCDHeight As Short
    ''' <summary>
    ''' Set once Save Signature has passed its stroke check. Only then does an on-screen close save
    ''' the form.
    ''' </summary>
    Private bSignatureAccepted As Boolean


    ''' <summary>
    ''' Reads its parameters from the global gTempString1 before the form loads. At least seven
    ''' fields are needed, and fields 0, 3 and 6 must convert with CInt, or construction throws.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        PDFTech.PDFDocument.License = "YOUR-PDFTECH-LICENSE-KEY"
        gBtnWfNext.Enabled = False

        viewer.setActivationCode("YOUR-VSPDF-ACTIVATION-CODE", "licensee@company.example")

        ' Example: "42;Please sign;C:\forms\consent.pdf;7;Consent;Y;0" gives patient 42, form 7,
        ' display on summary, and case 0, which later skips the encounter queries in Populate.
        _fields = gTempString1.Split(chrDelimeter)

        gWfPnlNavigation.Width = 0
        ' The label starts as the passed text, and Populate replaces it if form_groups_details has
        ' an instructions row for the form.
        lblInstructions.Text = _fields(1)
        _patientId = CInt(_fields(0))
        _fromFile = _fields(2)
        _formId = CInt(_fields(3))
        _description = _fields(4)

        ' Any value other than an exact "Y" leaves the flag False, which
        ' InsertIntoPatientImagesTable writes as a NULL display_on_summary.
        If _fields(5) = "Y" Then
            _bDisplayOnSummary = True
        End If

        _caseId = CInt(_fields(6))

        ' Translation runs only in kiosk mode and only when the patient's language id is above 1.
        If gRunAsKiosk Then
            If gnCurrentPatientLanguageId > 1 Then
                UpdateControlTranslations(Me, gnCurrentPatientLanguageId)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Chooses the capture method, prepares the capture device and then calls Populate. The
    ''' on-screen branch returns True before the pad is touched.
    ''' </summary>
    Public Overloads Overrides Function LoadComplete(ByVal bnew As Boolean) As Boolean
        If gCaptureSignatureOnScreen Then
            ' Off a tablet PC the ink overlay is created here and attached to the ipMisc1 window.
            ' pbClearSignature_Click and pbSaveSignature_Click rely on that overlay, so they work
            ' only after this branch has run.
            If Not gRunningOnTabletPC Then
                Me.ipMisc1._inkOverlay = New Microsoft.Ink.InkOverlay(Me.ipMisc1.Handle)
                Me.ipMisc1._inkOverlay.Ink = Me.inkForm
                Me.ipMisc1._inkOverlay.Enabled = True
            Else
                Me.ipMisc1.InkEnabled = True
            End If
            gBtnWfNext.Enabled = False
            ' In on-screen mode btnClear opens the signing panel instead of clearing the pad, so
            ' its caption changes to match.
            btnClear.Text = "Sign Document"
            Me.Populate(_fromFile)

            Return True
        End If

        ' The pad is switched on briefly to read its model number and LCD size, then switched off.
        ' The chosen Load routine switches it on again.
        AxSigPlus1.TabletState = 1

        ' A model number above zero marks an LCD pad. The Clear button is hidden because the pad's
        ' own CLEAR hotspot takes its place.
        If AxSigPlus1.TabletModelNumber() > 0 Then
            bUsingLCDScreen = True
            btnClear.Visible = False
            SplitInteger(AxSigPlus1.GetLCDSize(), SignatureLCDWidth, SignatureLCDHeight)
        End If

        AxSigPlus1.TabletState = 0

        ' LCD sizes choose a layout: 240x64 uses TopazTabelt1X5Load, 240x128 uses
        ' TopazTablet4X3Load, and 320x240 uses TopazTablet4X5Load. Any other LCD size loads no
        ' layout and sets no hotspots.
        If bUsingLCDScreen Then
            If SignatureLCDWidth = 240 And SignatureLCDHeight = 64 Then
                TopazTabelt1X5Load()
            Else
                If SignatureLCDWidth = 240 And SignatureLCDHeight = 128 Then
                    TopazTablet4X3Load()
                Else
                    If SignatureLCDWidth = 320 And SignatureLCDHeight = 240 Then
                        TopazTablet4X5Load()
                    End If
                End If
            End If
        Else
            TopazTabletNonLCDLoad()
        End If
        ' Populate runs after the pad is set up in both branches, so the viewer and newFileName
        ' are ready before any save.
        Me.Populate(_fromFile)
    End Function

    ''' <summary>
    ''' Runs for LCD pads only and passes the touch to the handler for the detected screen size,
    ''' using the same size checks as LoadComplete.
    ''' </summary>
    Private Sub AxSigPlus1_PenDown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AxSigPlus1.PenDown
        If Not bUsingLCDScreen Then
            Exit Sub
        End If

        If SignatureLCDWidth = 240 And SignatureLCDHeight = 64 Then
            TopazTablet1X5PenDown()
        Else
            If SignatureLCDWidth = 240 And SignatureLCDHeight = 128 Then
                TopazTablet4X3PenDown()
            Else
                If SignatureLCDWidth = 320 And SignatureLCDHeight = 240 Then
                    TopazTablet4X5PenDown()
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' For a non-LCD pad, finishing any stroke enables Next, so a single stroke is enough to move
    ''' on. For LCD pads, Next stays under the control of the OK hotspot.
    ''' </summary>
    Private Sub AxSigPlus1_PenUp(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AxSigPlus1.PenUp
        If Not bUsingLCDScreen Then
            gBtnWfNext.Enabled = True
        End If
        System.Threading.Thread.Sleep(5)
        AxSigPlus1.ClearSigWindow(1)
        AxSigPlus1.SetEventEnableMask(3)
        AxSigPlus1.ClearSigWindow(1)
    End Sub

    ''' <summary>
    ''' Writes the signed PDF to savePath, then inserts the patient_images row for it. On-screen
    ''' captures store an empty signature_text.
    ''' </summary>
    Private Sub SaveSignature(ByVal savePath As String)

        Dim SigString As String = ""
        ' Without a scan path Populate set no file name, so there is nowhere to save.
        If savePath Is Nothing Then Exit Sub
        ' This must come before the insert, because it also loads imageTypeId for the form.
        UsePDFTechLibs(savePath)

        ' For pad signatures the path is given to the pad as key data before SigString is read, so
        ' the stored signature string is tied to this file name.
        If Not gCaptureSignatureOnScreen Then
            AxSigPlus1.AutoKeyData = savePath
            AxSigPlus1.AutoKeyFinish()
            AxSigPlus1.EncryptionMode = 2
            SigString = AxSigPlus1.SigString
        End If

        InsertIntoPatientImagesTable(savePath, SigString)

    End Sub
    ''' <summary>
    ''' Does the final save for on-screen and non-LCD pad signatures, then tears down the pad and
    ''' removes the temp PDF.
    ''' </summary>
    Private Sub Signature_Closing(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' write patient signature scanned into table

        If gCaptureSignatureOnScreen Then
            ' On-screen signatures are saved here once pbSaveSignature has accepted the strokes. A
            ' form left by Back is not saved.
            If bSignatureAccepted Then SaveSignature(newFileName)
            ' The viewer is cleared before the temp file it displayed is deleted.
            gBtnWfNext.Enabled = True
            viewer.Clear()
            If Not tempFileName Is Nothing Then System.IO.File.Delete(tempFileName)
            Exit Sub
        End If

        ' Only non-LCD pads save here, and only when points were captured. An empty pad closes
        ' without a file or a database row. LCD pads never save in this handler, because their OK
        ' hotspot already did.
        If Not bUsingLCDScreen Then
            If AxSigPlus1.NumberOfTabletPoints() > 0 Then
                AxSigPlus1.ImagePenWidth = 12
                AxSigPlus1.SigCompressionMode = 1
                SaveSignature(newFileName)
            End If
        End If
        ' Runs for every pad type before the LCD-specific screen reset.
        AxSigPlus1.ClearSigWindow(0)

        If bUsingLCDScreen Then 'Topaz4x5 is an LCD screen producing a different screen resolution.  This would change the PDF viewer

            ' Uses the same size dispatch as LoadComplete so the matching Closing routine restores
            ' the LCD.
            If SignatureLCDWidth = 240 And SignatureLCDHeight = 64 Then
                TopazTablet1X5Closing()
            Else
                If SignatureLCDWidth = 240 And SignatureLCDHeight = 128 Then
                    TopazTablet4X3Closing()
                Else
                    If SignatureLCDWidth = 320 And SignatureLCDHeight = 240 Then
                        TopazTablet4X5Closing()
                    End If
                End If
            End If
            ' GetHbitmap created these GDI bitmaps, and disposing the managed Bitmaps in the Load
            ' routines did not free them, so they are deleted here.
            DeleteObject(sign)
            DeleteObject(ok)
            DeleteObject(clear)
            DeleteObject(please)
        End If

        ' The pad is cleared and switched off on every pad path, whether or not a signature was
        ' saved.
        AxSigPlus1.ClearTablet()
        AxSigPlus1.TabletState = 0

        gBtnWfNext.Enabled = True
        viewer.Clear()
        If Not tempFileName Is Nothing Then System.IO.File.Delete(tempFileName)


    End Sub

    ''' <summary>
    ''' Builds the temp copy of the source PDF, fills known AcroForm field names from the clock and
    ''' the database, saves it and shows it in the viewer. It also fixes newFileName and
    ''' tempFileName for the later save.
    ''' </summary>
    Private Sub Populate(ByVal originalPDFPath As String)
        Dim sqlCommand As String
        Dim rs As SqlDataReader
        Dim oPDFDoc As PDFDocument

        ' If several rows match, the last one read wins. If none match, the label keeps the text
        ' from gTempString1.
        sqlCommand = "SELECT instructions FROM form_groups_details WHERE form_id=" & _formId.ToString

        rs = ExecuteReader(gDBConnection1, CommandType.Text, sqlCommand)

        Do While rs.Read()
            lblInstructions.Text = sNullToEmpty(rs("instructions"))
        Loop
        rs.Close()

        ' system_settings is read row by row, and the last scan_path read is used.
        sqlCommand = "SELECT scan_path FROM system_settings"

        rs = ExecuteReader(gDBConnection1, CommandType.Text, sqlCommand)

        Do While rs.Read()
            _ScanImagePath = sNullToEmpty(rs("scan_path"))
        Loop
        rs.Close()

        ' With no scan path, no file names are set and nothing is loaded into the viewer, so
        ' SaveSignature later skips the save.
        If _ScanImagePath = "" Then
            MessageBox.Show("You must configure a location to store documents.  Please configure the Scan settings under System defaults.", "Scan Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        ' Keeps only the file name after the last backslash. Example: C:\forms\consent.pdf gives
        ' consent.pdf.
        newAppendName = _fromFile.Remove(0, _fromFile.LastIndexOf("\") + 1)
        ' Drops the last four characters (the ".pdf" extension) and adds a timestamp. Example:
        ' scan path D:\scans and patient 42 give D:\scans\42\consent_ followed by
        ' yyyy_MM_dd_hh_mm_ss_tt and then .pdf. The hour is 12-hour with an AM/PM marker. A source
        ' name shorter than four characters makes Substring throw.
        newFileName = CreateDirectory(_ScanImagePath, _patientId.ToString) & newAppendName.Substring(0, newAppendName.Length - 4) & "_" & _
                      Microsoft.VisualBasic.Format(Now(), "yyyy_MM_dd_hh_mm_ss_tt") & ".pdf"

        ' The temp name is fixed per form and patient, for example D:\scans\42\consent_temp42.pdf,
        ' so opening the same form again for the same patient reuses the same file.
        tempFileName = CreateDirectory(_ScanImagePath, _patientId.ToString) & newAppendName.Substring(0, newAppendName.Length - 4) & "_temp" & _patientId.ToString & ".pdf"

        ' The document is bound to the temp path when created, and oPDFDoc.Save below writes
        ' there.
        oPDFDoc = New PDFDocument(tempFileName)
        Dim fClosed As Boolean = True
        ' The default current page is deleted so that, after LoadPdf, the document holds only the
        ' source form's pages.
        oPDFDoc.Pages.Delete(oPDFDoc.CurrentPage)
        oPDFDoc.LoadPdf(originalPDFPath, Nothing)

        If fClosed Then
            ' Each field is filled only if the form defines it. A field with one of these names
            ' that is not a PDFEdit makes TryCast return Nothing, and setting Text then throws.
            If Not oPDFDoc.AcroForm.Fields("date") Is Nothing Then
                TryCast(oPDFDoc.AcroForm.Fields("date"), PDFEdit).Text = Today.ToShortDateString()
            End If
            If Not oPDFDoc.AcroForm.Fields("date_time") Is Nothing Then
                TryCast(oPDFDoc.AcroForm.Fields("date_time"), PDFEdit).Text = Today.ToShortDateString() & " " & Now.ToShortTimeString()
            End If
            If Not oPDFDoc.AcroForm.Fields("day_of_month") Is Nothing Then
                TryCast(oPDFDoc.AcroForm.Fields("day_of_month"), PDFEdit).Text = Today.Day.ToString
            End If
            If Not oPDFDoc.AcroForm.Fields("month") Is Nothing Then
                ' The MMMM and dddd formats give full month and day names in the current culture,
                ' while MMM and ddd give the short forms.
                TryCast(oPDFDoc.AcroForm.Fields("month"), PDFEdit).Text = Today.ToString("MMMM")
            End If
            If Not oPDFDoc.AcroForm.Fields("month_short") Is Nothing Then
                TryCast(oPDFDoc.AcroForm.Fields("month_short"), PDFEdit).Text = Today.ToString("MMM")
            End If
            If Not oPDFDoc.AcroForm.Fields("month_digit") Is Nothing Then
                TryCast(oPDFDoc.AcroForm.Fields("month_digit"), PDFEdit).Text = Today.Month.ToString
            End If
            If Not oPDFDoc.AcroForm.Fields("day_of_week") Is Nothing Then
                TryCast(oPDFDoc.AcroForm.Fields("day_of_week"), PDFEdit).Text = Today.ToString("dddd")
            End If
            If Not oPDFDoc.AcroForm.Fields("day_of_week_short") Is Nothing Then
                TryCast(oPDFDoc.AcroForm.Fields("day_of_week_short"), PDFEdit).Text = Today.ToString("ddd")
            End If
            If Not oPDFDoc.AcroForm.Fields("year_XXXX") Is Nothing Then
                TryCast(oPDFDoc.AcroForm.Fields("year_XXXX"), PDFEdit).Text = Today.ToString("yyyy")
            End If
            If Not oPDFDoc.AcroForm.Fields("year_XX") Is Nothing Then
                TryCast(oPDFDoc.AcroForm.Fields("year_XX"), PDFEdit).Text = Today.ToString("yy")
            End If

            'populate patient demographics
            sqlCommand = "Select p.first_name, p.last_name, p.address_1, p.city, p.state, p.zip, p.date_of_birth, p.sex, p.phone_1, p.ssn, email_address " & _
                         "from patient p where p.patient_id =  " & _patientId.ToString
            ' The patient query concatenates _patientId. If the patient is missing, no rows come
            ' back and the patient fields stay as the source form had them.
            rs = ExecuteReader(gDBConnection1, CommandType.Text, sqlCommand)

            ' patient_id is written inside the loop, so it is filled only when the patient row
            ' exists.
            While rs.Read
                If Not oPDFDoc.AcroForm.Fields("patient_id") Is Nothing Then
                    TryCast(oPDFDoc.AcroForm.Fields("patient_id"), PDFEdit).Text = _patientId.ToString
                End If

                If Not oPDFDoc.AcroForm.Fields("patient_name") Is Nothing Then
                    TryCast(oPDFDoc.AcroForm.Fields("patient_name"), PDFEdit).Text = sNullToEmpty(rs("first_name")) & " " & sNullToEmpty(rs("last_name"))
                End If

                If Not oPDFDoc.AcroForm.Fields("patient_first_name") Is Nothing Then
                    TryCast(oPDFDoc.AcroForm.Fields("patient_first_name"), PDFEdit).Text = sNullToEmpty(rs("first_name"))
                End If
                If Not oPDFDoc.AcroForm.Fields("patient_last_name") Is Nothing Then
                    TryCast(oPDFDoc.AcroForm.Fields("patient_last_name"), PDFEdit).Text = sNullToEmpty(rs("last_name"))
                End If
                If Not oPDFDoc.AcroForm.Fields("patient_address") Is Nothing Then
                    TryCast(oPDFDoc.AcroForm.Fields("patient_address"), PDFEdit).Text = sNullToEmpty(rs("address_1"))
                End If
                If Not oPDFDoc.AcroForm.Fields("patient_city") Is Nothing Then
                    TryCast(oPDFDoc.AcroForm.Fields("patient_city"), PDFEdit).Text = sNullToEmpty(rs("city"))
                End If
                If Not oPDFDoc.AcroForm.Fields("patient_zip") Is Nothing Then
                    TryCast(oPDFDoc.AcroForm.Fields("patient_zip"), PDFEdit).Text = sNullToEmpty(rs("zip"))
                End If
                If Not oPDFDoc.AcroForm.Fields("patient_state") Is Nothing Then
                    TryCast(oPDFDoc.AcroForm.Fields("patient_state"), PDFEdit).Text = sNullToEmpty(rs("state"))
                End If
                ' Column 6 is date_of_birth in the select list above. With no birth date,
                ' patient_age is left untouched.
                If Not rs.IsDBNull(6) Then
                    If Not oPDFDoc.AcroForm.Fields("patient_age") Is Nothing Then
                        TryCast(oPDFDoc.AcroForm.Fields("patient_age"), PDFEdit).Text = CalcAge(dtNullToEmpty(rs("date_of_birth")), CDate(Today.ToShortDateString))
                    End If
                End If

                If Not oPDFDoc.AcroForm.Fields("patient_email") Is Nothing Then
                    TryCast(oPDFDoc.AcroForm.Fields("patient_email"), PDFEdit).Text = sNullToEmpty(rs("email_address"))
                End If

                If Not oPDFDoc.AcroForm.Fields("sex") Is Nothing Then
                    TryCast(oPDFDoc.AcroForm.Fields("sex"), PDFEdit).Text = sNullToEmpty(rs("sex"))
                End If

                If Not oPDFDoc.AcroForm.Fields("patient_phone") Is Nothing Then
                    TryCast(oPDFDoc.AcroForm.Fields("patient_phone"), PDFEdit).Text = sNullToEmpty(rs("phone_1"))
                End If

                If Not oPDFDoc.AcroForm.Fields("patient_ssn") Is Nothing Then
                    TryCast(oPDFDoc.AcroForm.Fields("patient_ssn"), PDFEdit).Text = sNullToEmpty(rs("ssn"))
                End If


            End While
            rs.Close()

            'populate encounter information
            If _caseId > 0 Then
                ' The encounter queries run only for a case id above 0. Each reader loop fills the
                ' office, insurance and provider fields, and a later row overwrites an earlier
                ' one.
                sqlCommand = "select o.name officeName, o.phone1 from offices o, cases c where o.office_id=c.office_id and c.case_id=" & _caseId.ToString
                rs = ExecuteReader(gDBConnection1, CommandType.Text, sqlCommand)

                While rs.Read
                    If Not oPDFDoc.AcroForm.Fields("office_name") Is Nothing Then
                        TryCast(oPDFDoc.AcroForm.Fields("office_name"), PDFEdit).Text = sNullToEmpty(rs("officeName"))
                    End If
                    If Not oPDFDoc.AcroForm.Fields("office_phone") Is Nothing Then
                        TryCast(oPDFDoc.AcroForm.Fields("office_phone"), PDFEdit).Text = sNullToEmpty(rs("phone1"))
                    End If
                End While
                rs.Close()

                ' The insurance join uses the case's insurance_id, so a case without a matching
                ' insurance row leaves the insurance fields unchanged.
                sqlCommand = "select c.insur_policy_no, c.insur_group_no, c.insur_claim_no, c.insur_name InsuredName, i.name insurance_name, i.phone1 " & _
                "from cases c, insurance i where c.case_id = " & _caseId.ToString & " And c.insurance_id = i.insurance_id"
                rs = ExecuteReader(gDBConnection1, CommandType.Text, sqlCommand)

                While rs.Read
                    If Not oPDFDoc.AcroForm.Fields("insurance_name") Is Nothing Then
                        TryCast(oPDFDoc.AcroForm.Fields("insurance_name"), PDFEdit).Text = sNullToEmpty(rs("insurance_name"))
                    End If
                    If Not oPDFDoc.AcroForm.Fields("insur_policy_no") Is Nothing Then
                        TryCast(oPDFDoc.AcroForm.Fields("insur_policy_no"), PDFEdit).Text = sNullToEmpty(rs("insur_policy_no"))
                    End If
                    If Not oPDFDoc.AcroForm.Fields("insur_group_no") Is Nothing Then
                        TryCast(oPDFDoc.AcroForm.Fields("insur_group_no"), PDFEdit).Text = sNullToEmpty(rs("insur_group_no"))
                    End If
                    If Not oPDFDoc.AcroForm.Fields("insur_claim_no") Is Nothing Then
                        TryCast(oPDFDoc.AcroForm.Fields("insur_claim_no"), PDFEdit).Text = sNullToEmpty(rs("insur_claim_no"))
                    End If
                    If Not oPDFDoc.AcroForm.Fields("insured_name") Is Nothing Then
                        TryCast(oPDFDoc.AcroForm.Fields("insured_name"), PDFEdit).Text = sNullToEmpty(rs("InsuredName"))
                    End If
                    If Not oPDFDoc.AcroForm.Fields("insurance_phone") Is Nothing Then
                        TryCast(oPDFDoc.AcroForm.Fields("insurance_phone"), PDFEdit).Text = sNullToEmpty(rs("phone1"))
                    End If
                End While
                rs.Close()

                sqlCommand = "select p.first_name, p.last_name from cases c, providers p where c.case_id =" & _caseId.ToString & _
                " And c.provider_id = p.provider_id "
                rs = ExecuteReader(gDBConnection1, CommandType.Text, sqlCommand)

                While rs.Read
                    If Not oPDFDoc.AcroForm.Fields("provider_name") Is Nothing Then
                        TryCast(oPDFDoc.AcroForm.Fields("provider_name"), PDFEdit).Text = sNullToEmpty(rs("first_name")) & " " & sNullToEmpty(rs("last_name"))
                    End If
                End While
                rs.Close()
            End If

        Else
            AddErrorMessage("Failed to filled document! Please contact customer care. Error 1006.")
        End If
        ' Saving writes the filled form to tempFileName, which the viewer then loads.
        ' UsePDFTechLibs reads that file again when signing.
        oPDFDoc.Save()
        viewer.Load(tempFileName, Nothing)

    End Sub

    ''' <summary>
    ''' Returns the path with a trailing separator so a file name can be appended directly. An
    ''' existing directory is left as it is.
    ''' </summary>
    Private Function CreateDirectory(ByVal Path As String, ByVal DirectoryToCreate As String) As String
        ' Example: ("D:\scans", "42") returns "D:\scans\42\". Directory.CreateDirectory also
        ' creates any missing parent folders.
        Dim filePath As String = IO.Path.Combine(Path, DirectoryToCreate) & IO.Path.DirectorySeparatorChar
        Directory.CreateDirectory(filePath)
        Return filePath
    End Function

    ''' <summary>
    ''' Inserts one patient_images row for the saved file, with ids computed inside the same SQL
    ''' batch. A database error is shown in a message box and is not rethrown, so the PDF stays on
    ''' disk without a row.
    ''' </summary>
    Private Sub InsertIntoPatientImagesTable(ByVal filePath As String, ByVal sigStr As String)
        Dim sqlCommand As String

        ' The batch takes the next image_id and sequence_no from the maximum over the whole table,
        ' not per patient. On an empty table both start from 0, so the first row gets 1 and 1.
        sqlCommand = "declare @nMaxId  int, @nSeqNo int "
        sqlCommand = sqlCommand & " select @nMaxId = max(image_id), @nSeqNo = max(sequence_no) from patient_images "
        sqlCommand = sqlCommand & " if @nMaxId is null select @nMaxId = 0 if @nSeqNo is null select @nSeqNo = 0 "
        sqlCommand = sqlCommand & " select @nMaxId = @nMAxId + 1 select @nSeqNo = @nSeqNo + 1 "
        ' Column order here must match the values appended below: patient, image id, type, path,
        ' date, row_version, sequence, description, signature text, display flag.
        sqlCommand = sqlCommand & " begin insert into patient_images (patient_id, image_id, image_type_id, image_path, image_dt, row_version, sequence_no, description, signature_text, display_on_summary) values ("
        sqlCommand = sqlCommand & _patientId.ToString & ", "
        sqlCommand = sqlCommand & " @nMaxId, "
        sqlCommand = sqlCommand & imageTypeId.ToString & ", "
        ' image_dt comes from the database function dbo.offsetdate, given gTimeOffset, not from
        ' the client clock. row_version always starts at 1.
        sqlCommand = sqlCommand & "'" & FixQuotesForSql(filePath) & "', dbo.offsetdate(" & gTimeOffset.ToString & "), 1, @nSeqNo, "
        sqlCommand = sqlCommand & "'" & FixQuotesForSql(_description) & "', "
        sqlCommand = sqlCommand & "'" & FixQuotesForSql(sigStr) & "',"
        ' The flag is stored as 'Y' or NULL, never 'N'.
        If _bDisplayOnSummary Then
            sqlCommand = sqlCommand & "'Y'"
        Else
            sqlCommand = sqlCommand & "null"
        End If
        sqlCommand = sqlCommand & ") end"

        Try
            ExecuteNonQuery(gDBConnection1, CommandType.Text, sqlCommand)
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Makes the final PDF at pathAndName: it reloads the viewer's current document, draws the
    ''' signature image into the patient_sig field's size at the configured position, flattens all
    ''' fields and saves.
    ''' </summary>
    Private Sub UsePDFTechLibs(ByVal pathAndName As String)
        Dim imgHeight As Single
        Dim imgWidth As Single
        Dim pdfPage As PDFPage
        ' Writing the viewer's document back to tempFileName first keeps anything typed into the
        ' form in the viewer in the signed copy.
        viewer.Save(tempFileName, CType(0, VSPDFViewerX.TxVSPDFSaveMode))

        Dim oPDFImage As PDFImage
        Dim myImage As System.Drawing.Image
        Dim newPdfDoc As PDFDocument

        ' As in Populate, the default page is removed so the output holds only the loaded pages.
        newPdfDoc = New PDFDocument(pathAndName)
        newPdfDoc.Pages.Delete(newPdfDoc.CurrentPage)
        newPdfDoc.LoadPdf(tempFileName, Nothing)

        ' get coordinates and image type id for patient signature
        Dim sqlCommand As String
        Dim rs As SqlDataReader
        Dim x As Double
        Dim y As Double
        ' The position and image type come from the form's configuration. With several rows, the
        ' last row wins, and a NULL becomes whatever intNullToEmpty returns.
        sqlCommand = "SELECT signature_pos_x, signature_pos_y, image_type_id FROM form_groups_details WHERE form_id=" & _formId.ToString
        rs = ExecuteReader(gDBConnection1, CommandType.Text, sqlCommand)

        While rs.Read()
            x = intNullToEmpty(rs(0))
            y = intNullToEmpty(rs(1))
            imageTypeId = intNullToEmpty(rs(2))
        End While
        rs.Close()

        ' Place signature
        If Not newPdfDoc.AcroForm.Fields("patient_sig") Is Nothing Then
            ' The field's box gives the size of the image and its owner gives the page. The
            ' drawing position comes from x and y in the database, not from the box.
            imgWidth = CType(newPdfDoc.AcroForm.Fields("patient_sig"), PDFTech.PDFCustomAnnotation).Box.Width
            imgHeight = CType(newPdfDoc.AcroForm.Fields("patient_sig"), PDFTech.PDFCustomAnnotation).Box.Height
            pdfPage = CType(newPdfDoc.AcroForm.Fields("patient_sig"), PDFTech.PDFCustomAnnotation).Owner
        End If

        ' On-screen ink is captured as a screenshot of the ink control. Pad signatures are
        ' rendered by the pad into a bitmap buffer and read back as an Image.
        If gCaptureSignatureOnScreen Then
            myImage = CreateScreenshot2(Me.ipMisc1)
        Else
            ' The pen width and justification settings shape the rendered pad image before
            ' BitMapBufferWrite produces it.
            AxSigPlus1.SetAntiAliasParameters(1, 600, 700)
            AxSigPlus1.ImagePenWidth = 12
            AxSigPlus1.JustifyX = 5
            AxSigPlus1.JustifyY = 5
            AxSigPlus1.JustifyMode = 5
            AxSigPlus1.BitMapBufferWrite()
            Dim BufferSize As Long
            BufferSize = AxSigPlus1.BitMapBufferSize()
            Dim bytes(CInt(BufferSize)) As Byte
            bytes = AxSigPlus1.GetBitmapBufferBytes()
            AxSigPlus1.BitMapBufferClose()
            Dim ms As New MemoryStream(bytes)
            myImage = System.Drawing.Image.FromStream(ms)
        End If

        ' A form without a patient_sig field is saved without the signature image.
        If Not pdfPage Is Nothing Then
            ' The image is scaled to the field box, with Convert.ToInt32 rounding to the nearest
            ' integer, ties to even. Example: a 150.6 x 40.4 box gives a 151 x 40 image.
            oPDFImage = New PDFImage(myImage.GetThumbnailImage(Convert.ToInt32(imgWidth), Convert.ToInt32(imgHeight), Nothing, Nothing))

            If newPdfDoc.AcroForm.RadioGroups.Count > 0 Then
            End If

            pdfPage.Body.AddImage(oPDFImage, x, y)
        End If
        ' Flattening makes the filled values part of the page content. A failed save is reported
        ' through AddErrorMessage and is not thrown.
        newPdfDoc.AcroForm.FlattenFormFields = True
        If Not newPdfDoc.Save() Then
            AddErrorMessage(newPdfDoc.Error)
        End If
    End Sub

    ''' <summary>
    ''' Each click scrolls the viewer 45 units, down here and up in btnUp_Click.
    ''' </summary>
    Private Sub btnDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDown.Click
        viewer.scroll(0, 45)
    End Sub

    Private Sub btnUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUp.Click
        viewer.scroll(0, -45)
    End Sub

    ''' <summary>
    ''' In on-screen mode this opens the signing panel. For pads it clears the captured points and
    ''' disables Next until a new stroke comes in.
    ''' </summary>
    Private Sub btnClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClear.Click
        If gCaptureSignatureOnScreen Then
            pnlOnScreenSignature.Visible = True
            Exit Sub
        End If

        gBtnWfNext.Enabled = False
        AxSigPlus1.ClearTablet()
    End Sub

#Region "Topaz Tablets"
#Region "No LCD Screen"
    ''' <summary>
    ''' Switches the non-LCD pad on and checks that the state took effect. If it did not, an error
    ''' is shown but setup still continues.
    ''' </summary>
    Private Sub TopazTabletNonLCDLoad()
        AxSigPlus1.TabletState = 1

        If AxSigPlus1.TabletState <> 1 Then
            MessageBox.Show("Cant Find Signature Pad Device. Please Contact Customer Support. Error 112.")
        End If
        AxSigPlus1.ClearTablet()
        AxSigPlus1.SetEventEnableMask(3)

    End Sub
#End Region

#Region "Topaz 4 x 5 inch Tablet"
    ''' <summary>
    ''' Sets up the 320x240 LCD: prompt bitmaps, the CLEAR (2) and OK (3) hotspots, and a signature
    ''' window below them. Coordinates are in LCD pixels.
    ''' </summary>
    Private Sub TopazTablet4X5Load()

        Dim sigbm As Bitmap
        Dim okbm As Bitmap
        Dim clearbm As Bitmap
        Dim pleasebm As Bitmap

        ' The four prompt bitmaps are read from the application's startup folder, and a missing
        ' file throws here.
        sigbm = New Bitmap(IO.Path.Combine(Application.StartupPath, "Sign4x5.bmp"))
        okbm = New Bitmap(IO.Path.Combine(Application.StartupPath, "OK.bmp"))
        clearbm = New Bitmap(IO.Path.Combine(Application.StartupPath, "CLEAR.bmp"))
        pleasebm = New Bitmap(IO.Path.Combine(Application.StartupPath, "please.bmp"))

        ' Only the GDI handles are kept, so the managed Bitmaps are disposed at once. The handles
        ' are freed in Signature_Closing.
        sign = sigbm.GetHbitmap()
        ok = okbm.GetHbitmap()
        clear = clearbm.GetHbitmap()
        please = pleasebm.GetHbitmap()
        sigbm.Dispose()
        okbm.Dispose()
        clearbm.Dispose()
        pleasebm.Dispose()

        AxSigPlus1.TabletState = 1

        AxSigPlus1.LCDCaptureMode = 2
        AxSigPlus1.LCDRefresh(0, 0, 0, 320, 240)
        ' The sign prompt is drawn at y 98, and OK and CLEAR sit on the row at y 80 above it. The
        ' hotspots below cover those two bitmaps.
        AxSigPlus1.LCDWriteBitmap(0, 2, 0, 98, 320, 80, sign.ToInt32)
        AxSigPlus1.LCDWriteBitmap(0, 2, 249, 80, 21, 12, ok.ToInt32)
        AxSigPlus1.LCDWriteBitmap(0, 2, 15, 80, 38, 11, clear.ToInt32)
        AxSigPlus1.KeyPadAddHotSpot(2, 1, 10, 80, 53, 17)
        AxSigPlus1.KeyPadAddHotSpot(3, 1, 247, 80, 19, 17)
        AxSigPlus1.ClearTablet()
        ' The LCD window and the signature window both start at y 100, so ink is captured just
        ' inside the sign prompt area.
        AxSigPlus1.LCDSetWindow(1, 100, 319, 72)
        AxSigPlus1.SetSigWindow(1, 1, 100, 319, 72)
        AxSigPlus1.SetEventEnableMask(3)
    End Sub

    ''' <summary>
    ''' Reacts to whichever hotspot was touched. Hotspot 1 exits the application, 2 clears and
    ''' redraws the prompt, and 3 saves if there are points or briefly shows the "please" bitmap.
    ''' The other two LCD sizes repeat this flow with their own coordinates.
    ''' </summary>
    Private Sub TopazTablet4X5PenDown()
        ' This branch rebuilds the hotspot list and the signature windows from scratch.
        If AxSigPlus1.KeyPadQueryHotSpot(0) > 0 Then
            AxSigPlus1.ClearSigWindow(1)
            AxSigPlus1.LCDRefresh(1, 16, 45, 50, 15)
            AxSigPlus1.LCDRefresh(2, 0, 0, 320, 240)
            AxSigPlus1.ClearTablet()
            AxSigPlus1.KeyPadClearHotSpotList()
            AxSigPlus1.KeyPadAddHotSpot(2, 1, 10, 80, 53, 17)
            AxSigPlus1.KeyPadAddHotSpot(3, 1, 197, 80, 19, 17)
            AxSigPlus1.LCDSetWindow(1, 100, 319, 72)
            AxSigPlus1.SetSigWindow(1, 1, 100, 319, 72)
        End If

        ' This hotspot turns the pad off and ends the whole application, not just this form.
        If AxSigPlus1.KeyPadQueryHotSpot(1) > 0 Then
            AxSigPlus1.ClearSigWindow(1)
            AxSigPlus1.LCDRefresh(1, 200, 45, 20, 15)
            AxSigPlus1.LCDCaptureMode = 1
            AxSigPlus1.LCDRefresh(0, 0, 0, 240, 64)
            AxSigPlus1.TabletState = 0
            Application.Exit()
        End If

        ' CLEAR wipes the ink and the screen, then redraws the three bitmaps so the prompt looks
        ' as it did after load.
        If AxSigPlus1.KeyPadQueryHotSpot(2) > 0 Then
            AxSigPlus1.ClearSigWindow(0)
            AxSigPlus1.LCDRefresh(1, 10, 76, 53, 17)
            AxSigPlus1.LCDRefresh(2, 0, 0, 320, 240)
            AxSigPlus1.ClearTablet()
            AxSigPlus1.LCDWriteBitmap(0, 2, 0, 98, 320, 80, sign.ToInt32)
            AxSigPlus1.LCDWriteBitmap(0, 2, 249, 80, 21, 12, ok.ToInt32)
            AxSigPlus1.LCDWriteBitmap(0, 2, 15, 80, 38, 11, clear.ToInt32)

        End If

        If AxSigPlus1.KeyPadQueryHotSpot(3) > 0 Then
            AxSigPlus1.ClearSigWindow(1)
            AxSigPlus1.LCDRefresh(1, 249, 78, 18, 14)

            ' OK with no captured points does not save. It shows the "please" bitmap for 750 ms on
            ' the UI thread, then restores the prompt.
            If AxSigPlus1.NumberOfTabletPoints() > 0 Then
                AxSigPlus1.SigCompressionMode = 1
                SaveSignature(newFileName)
                AxSigPlus1.LCDCaptureMode = 1
                AxSigPlus1.LCDRefresh(0, 0, 0, 320, 240)
                AxSigPlus1.TabletState = 0
                gBtnWfNext.Enabled = True
                ' Next is enabled only for this programmatic click and disabled right after. The
                ' save has already happened here, so Signature_Closing does not save again for an
                ' LCD pad.
                gBtnWfNext.PerformClick()
                gBtnWfNext.Enabled = False 'Prevents the passwordkiosk from getting reactivated.
            Else
                AxSigPlus1.LCDRefresh(0, 0, 0, 320, 240)
                AxSigPlus1.LCDWriteBitmap(0, 2, 4, 20, 234, 21, please.ToInt32)
                System.Threading.Thread.Sleep(750)
                AxSigPlus1.ClearTablet()
                AxSigPlus1.LCDRefresh(2, 0, 0, 320, 240)
                AxSigPlus1.LCDWriteBitmap(0, 2, 0, 98, 320, 80, sign.ToInt32)
                AxSigPlus1.LCDWriteBitmap(0, 2, 249, 80, 21, 12, ok.ToInt32)
                AxSigPlus1.LCDWriteBitmap(0, 2, 15, 80, 38, 11, clear.ToInt32)
            End If
        End If
        AxSigPlus1.ClearSigWindow(1)

    End Sub

    ''' <summary>
    ''' Resets the 320x240 LCD display when the form closes.
    ''' </summary>
    Private Sub TopazTablet4X5Closing()
        AxSigPlus1.LCDRefresh(2, 0, 0, 320, 240)
    End Sub

#End Region
#Region "Topaz 1 x 5 inch Tablet"
    ''' <summary>
    ''' Sets up the 240x64 LCD, first limiting the tablet's active area so its coordinates map
    ''' one-to-one onto logical units.
    ''' </summary>
    Private Sub TopazTabelt1X5Load()
        ' X 400 to 2400 spans 2000 units and Y 350 to 1050 spans 700, matching the logical sizes
        ' set below.
        AxSigPlus1.TabletXStart = 400
        AxSigPlus1.TabletXStop = 2400
        AxSigPlus1.TabletYStart = 350
        AxSigPlus1.TabletYStop = 1050
        AxSigPlus1.TabletLogicalXSize = 2000
        AxSigPlus1.TabletLogicalYSize = 700

        Dim sigbm As Bitmap
        Dim okbm As Bitmap
        Dim clearbm As Bitmap
        Dim pleasebm As Bitmap

        sigbm = New Bitmap(IO.Path.Combine(Application.StartupPath, "Sign1x5.bmp"))
        okbm = New Bitmap(IO.Path.Combine(Application.StartupPath, "OK.bmp"))
        clearbm = New Bitmap(IO.Path.Combine(Application.StartupPath, "CLEAR.bmp"))
        pleasebm = New Bitmap(IO.Path.Combine(Application.StartupPath, "please.bmp"))

        sign = sigbm.GetHbitmap()
        ok = okbm.GetHbitmap()
        clear = clearbm.GetHbitmap()
        please = pleasebm.GetHbitmap()
        sigbm.Dispose()
        okbm.Dispose()
        clearbm.Dispose()
        pleasebm.Dispose()

        AxSigPlus1.TabletState = 1

        AxSigPlus1.LCDCaptureMode = 2
        AxSigPlus1.LCDRefresh(0, 0, 0, 240, 64)
        AxSigPlus1.LCDWriteBitmap(0, 2, 0, 20, 240, 45, sign.ToInt32)
        AxSigPlus1.LCDWriteBitmap(0, 2, 207, 4, 21, 12, ok.ToInt32)
        AxSigPlus1.LCDWriteBitmap(0, 2, 15, 4, 38, 11, clear.ToInt32)
        ' On this short screen the hotspots sit at the top (y 5) and the signature window starts
        ' at y 22.
        AxSigPlus1.KeyPadAddHotSpot(2, 1, 10, 5, 53, 17)
        AxSigPlus1.KeyPadAddHotSpot(3, 1, 197, 5, 19, 17)
        AxSigPlus1.ClearTablet()
        ' The LCD window is 238 wide while the signature window is 240 wide. Both start at y 22
        ' with a height of 40.
        AxSigPlus1.LCDSetWindow(0, 22, 238, 40)
        AxSigPlus1.SetSigWindow(1, 0, 22, 240, 40)
        AxSigPlus1.SetEventEnableMask(3)

    End Sub

    ''' <summary>
    ''' Same hotspot flow as TopazTablet4X5PenDown, using the 240x64 coordinates.
    ''' </summary>
    Private Sub TopazTablet1X5PenDown()
        If AxSigPlus1.KeyPadQueryHotSpot(0) > 0 Then
            AxSigPlus1.ClearSigWindow(1)
            AxSigPlus1.LCDRefresh(1, 16, 45, 50, 15)
            AxSigPlus1.LCDRefresh(2, 0, 0, 240, 64)
            AxSigPlus1.ClearTablet()
            AxSigPlus1.KeyPadClearHotSpotList()
            AxSigPlus1.KeyPadAddHotSpot(2, 1, 10, 5, 53, 17) 'X1, Y1, Width, Height
            AxSigPlus1.KeyPadAddHotSpot(3, 1, 197, 5, 19, 17)
            AxSigPlus1.LCDSetWindow(0, 22, 238, 40)
            AxSigPlus1.SetSigWindow(1, 0, 22, 240, 40)
        End If

        If AxSigPlus1.KeyPadQueryHotSpot(1) > 0 Then
            AxSigPlus1.ClearSigWindow(1)
            AxSigPlus1.LCDRefresh(1, 200, 45, 20, 15)
            AxSigPlus1.LCDCaptureMode = 1
            AxSigPlus1.LCDRefresh(0, 0, 0, 240, 64)
            AxSigPlus1.TabletState = 0
            Application.Exit()
        End If

        If AxSigPlus1.KeyPadQueryHotSpot(2) > 0 Then
            AxSigPlus1.ClearSigWindow(0)
            AxSigPlus1.LCDRefresh(1, 10, 0, 53, 17)
            AxSigPlus1.LCDRefresh(2, 0, 0, 240, 64)
            AxSigPlus1.ClearTablet()
            AxSigPlus1.LCDWriteBitmap(0, 2, 0, 20, 240, 45, sign.ToInt32)
            AxSigPlus1.LCDWriteBitmap(0, 2, 207, 4, 21, 12, ok.ToInt32)
            AxSigPlus1.LCDWriteBitmap(0, 2, 15, 4, 38, 11, clear.ToInt32)

        End If

        ' The OK branch saves, moves the workflow on, and disables Next again, as on the other
        ' sizes.
        If AxSigPlus1.KeyPadQueryHotSpot(3) > 0 Then
            AxSigPlus1.ClearSigWindow(1)
            AxSigPlus1.LCDRefresh(1, 210, 3, 14, 14)

            If AxSigPlus1.NumberOfTabletPoints() > 0 Then
                AxSigPlus1.SigCompressionMode = 1
                SaveSignature(newFileName)
                AxSigPlus1.LCDCaptureMode = 1
                AxSigPlus1.LCDRefresh(0, 0, 0, 240, 64)
                AxSigPlus1.TabletState = 0
                gBtnWfNext.Enabled = True
                gBtnWfNext.PerformClick()
                gBtnWfNext.Enabled = False 'Prevents the passwordkiosk from getting reactivated.
            Else
                AxSigPlus1.LCDRefresh(0, 0, 0, 240, 64)
                AxSigPlus1.LCDWriteBitmap(0, 2, 4, 20, 234, 21, please.ToInt32)
                System.Threading.Thread.Sleep(750)
                AxSigPlus1.ClearTablet()
                AxSigPlus1.LCDRefresh(2, 0, 0, 240, 64)
                AxSigPlus1.LCDWriteBitmap(0, 2, 0, 20, 240, 45, sign.ToInt32)
                AxSigPlus1.LCDWriteBitmap(0, 2, 207, 4, 21, 12, ok.ToInt32)
                AxSigPlus1.LCDWriteBitmap(0, 2, 15, 4, 38, 11, clear.ToInt32)
            End If
        End If
        AxSigPlus1.ClearSigWindow(1)
    End Sub

    ''' <summary>
    ''' Redraws the CLEAR area and then the whole 240x64 screen on close.
    ''' </summary>
    Private Sub TopazTablet1X5Closing()
        AxSigPlus1.LCDRefresh(1, 10, 0, 53, 17)
        AxSigPlus1.LCDRefresh(2, 0, 0, 240, 64)
    End Sub


#End Region
#Region "Topaz 4 x 3 inch Tablet"
    ''' <summary>
    ''' The 240x128 layout: OK and CLEAR near y 34, hotspots at y 35, and signature capture from y
    ''' 53.
    ''' </summary>
    Private Sub TopazTablet4X3Load()
        Dim sigbm As Bitmap
        Dim okbm As Bitmap
        Dim clearbm As Bitmap
        Dim pleasebm As Bitmap

        sigbm = New Bitmap(IO.Path.Combine(Application.StartupPath, "Sign4x3.bmp"))
        okbm = New Bitmap(IO.Path.Combine(Application.StartupPath, "OK.bmp"))
        clearbm = New Bitmap(IO.Path.Combine(Application.StartupPath, "CLEAR.bmp"))
        pleasebm = New Bitmap(IO.Path.Combine(Application.StartupPath, "please.bmp"))

        sign = sigbm.GetHbitmap()
        ok = okbm.GetHbitmap()
        clear = clearbm.GetHbitmap()
        please = pleasebm.GetHbitmap()
        sigbm.Dispose()
        okbm.Dispose()
        clearbm.Dispose()
        pleasebm.Dispose()

        AxSigPlus1.TabletState = 1

        AxSigPlus1.LCDCaptureMode = 2
        AxSigPlus1.LCDRefresh(0, 0, 0, 240, 128)
        AxSigPlus1.LCDWriteBitmap(0, 2, 0, 50, 240, 65, sign.ToInt32)
        AxSigPlus1.LCDWriteBitmap(0, 2, 207, 34, 21, 12, ok.ToInt32)
        AxSigPlus1.LCDWriteBitmap(0, 2, 15, 34, 38, 11, clear.ToInt32)
        ' These hotspot ids, 2 for CLEAR and 3 for OK, are the ones TopazTablet4X3PenDown checks.
        AxSigPlus1.KeyPadAddHotSpot(2, 1, 10, 35, 53, 17)
        AxSigPlus1.KeyPadAddHotSpot(3, 1, 197, 35, 19, 17)
        AxSigPlus1.ClearTablet()
        AxSigPlus1.LCDSetWindow(1, 53, 238, 57)
        AxSigPlus1.SetSigWindow(1, 1, 53, 240, 57)
        AxSigPlus1.SetEventEnableMask(3)


    End Sub

    ''' <summary>
    ''' Same hotspot flow as the other PenDown handlers, using the 240x128 coordinates.
    ''' </summary>
    Private Sub TopazTablet4X3PenDown()
        If AxSigPlus1.KeyPadQueryHotSpot(0) > 0 Then
            AxSigPlus1.ClearSigWindow(1)
            AxSigPlus1.LCDRefresh(1, 16, 45, 50, 15)
            AxSigPlus1.LCDRefresh(2, 0, 0, 240, 128)
            AxSigPlus1.ClearTablet()
            AxSigPlus1.KeyPadClearHotSpotList()
            AxSigPlus1.KeyPadAddHotSpot(2, 1, 10, 35, 53, 17)
            AxSigPlus1.KeyPadAddHotSpot(3, 1, 197, 35, 19, 17)
            AxSigPlus1.LCDSetWindow(1, 53, 238, 57)
            AxSigPlus1.SetSigWindow(1, 1, 53, 240, 57)
        End If

        If AxSigPlus1.KeyPadQueryHotSpot(1) > 0 Then
            AxSigPlus1.ClearSigWindow(1)
            AxSigPlus1.LCDRefresh(1, 200, 45, 20, 15)
            AxSigPlus1.LCDCaptureMode = 1
            AxSigPlus1.LCDRefresh(0, 0, 0, 240, 128)
            AxSigPlus1.TabletState = 0
            Application.Exit()
        End If

        If AxSigPlus1.KeyPadQueryHotSpot(2) > 0 Then
            AxSigPlus1.ClearSigWindow(0)
            AxSigPlus1.LCDRefresh(1, 10, 31, 53, 17)
            AxSigPlus1.LCDRefresh(2, 0, 0, 240, 128)
            AxSigPlus1.ClearTablet()
            AxSigPlus1.LCDWriteBitmap(0, 2, 0, 50, 240, 65, sign.ToInt32)
            AxSigPlus1.LCDWriteBitmap(0, 2, 207, 34, 21, 12, ok.ToInt32)
            AxSigPlus1.LCDWriteBitmap(0, 2, 15, 34, 38, 11, clear.ToInt32)

        End If

        ' An empty pad at OK shows the "please" prompt and stays on the form.
        If AxSigPlus1.KeyPadQueryHotSpot(3) > 0 Then
            AxSigPlus1.ClearSigWindow(1)
            AxSigPlus1.LCDRefresh(1, 210, 32, 17, 17)

            If AxSigPlus1.NumberOfTabletPoints() > 0 Then
                AxSigPlus1.SigCompressionMode = 1
                SaveSignature(newFileName)
                AxSigPlus1.LCDCaptureMode = 1
                AxSigPlus1.LCDRefresh(0, 0, 0, 240, 128)
                AxSigPlus1.TabletState = 0
                gBtnWfNext.Enabled = True
                gBtnWfNext.PerformClick()
                gBtnWfNext.Enabled = False 'Prevents the passwordkiosk from getting reactivated.
            Else
                AxSigPlus1.LCDRefresh(0, 0, 0, 240, 128)
                AxSigPlus1.LCDWriteBitmap(0, 2, 4, 20, 234, 21, please.ToInt32)
                System.Threading.Thread.Sleep(750)
                AxSigPlus1.ClearTablet()
                AxSigPlus1.LCDRefresh(2, 0, 0, 240, 128)
                AxSigPlus1.LCDWriteBitmap(0, 2, 0, 50, 240, 65, sign.ToInt32)
                AxSigPlus1.LCDWriteBitmap(0, 2, 207, 34, 21, 12, ok.ToInt32)
                AxSigPlus1.LCDWriteBitmap(0, 2, 15, 34, 38, 11, clear.ToInt32)
            End If
        End If
        AxSigPlus1.ClearSigWindow(1)
    End Sub

    ''' <summary>
    ''' Resets the 240x128 LCD on close.
    ''' </summary>
    Private Sub TopazTablet4X3Closing()
        AxSigPlus1.LCDRefresh(2, 0, 0, 240, 128)
    End Sub


#End Region

#End Region

    ''' <summary>
    ''' Clears the on-screen ink. On a tablet PC this uses the control's own ink, and otherwise it
    ''' uses the overlay created in LoadComplete.
    ''' </summary>
    Private Sub pbClearSignature_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbClearSignature.Click

        ' Ink is disabled while the strokes are deleted and enabled again afterwards, then the
        ' control is redrawn.
        If gRunningOnTabletPC Then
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

    ''' <summary>
    ''' Accepts the on-screen signature only if the active ink source holds at least one stroke.
    ''' </summary>
    Private Sub pbSaveSignature_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbSaveSignature.Click
        ' The stroke count is checked on the same ink source that LoadComplete set up for this
        ' machine type.
        If (gRunningOnTabletPC AndAlso (ipMisc1.Ink.Strokes.Count <= 0)) OrElse ((Not gRunningOnTabletPC) AndAlso (ipMisc1._inkOverlay.Ink.Strokes.Count <= 0)) Then
            MessageBox.Show("Please sign the screen before trying to move on", "Signature Validation")
            Exit Sub
        End If

        ' Setting the flag before the Next click means that when the form closes,
        ' Signature_Closing saves the signed PDF and inserts its row.
        bSignatureAccepted = True
        gBtnWfNext.Enabled = True
        gBtnWfNext.PerformClick()
    End Sub

    ''' <summary>
    ''' Hides the signing panel and returns to the document. Next stays disabled, so the user must
    ''' sign before moving on.
    ''' </summary>
    Private Sub pbBackToDocument_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbBackToDocument.Click
        pnlOnScreenSignature.Visible = False
        gBtnWfNext.Enabled = False
    End Sub

End Class
End Namespace
