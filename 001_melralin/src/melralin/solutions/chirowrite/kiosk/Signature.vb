' Runs an on-pad signature prompt on a signature tablet control and stores the accepted ink
' against the current visit. LoadComplete turns four bitmap files into GDI handles kept in fields,
' draws the prompt and two buttons on the tablet LCD, and registers touch hotspots over the
' buttons. Each pen-down checks which hotspot was hit: the clear area wipes and redraws, and the
' OK area saves through SaveSignature and then advances the workflow. The Next button stays
' disabled until a save succeeds or the form closes, and closing frees the handles, so
' LoadComplete must run before any pen event.
Imports System.Data.SqlClient
Imports melralin.solutions.globals.swglobals
Imports Melralin.Solutions.swfrmWfStandard
Imports melralin.solutions.swWindowControls


Namespace melralin.solutions.chirowrite.kiosk
Public Class Signature
    ''' <summary>
    ''' GDI bitmap handles made in LoadComplete, reused for every LCD redraw and released in
    ''' Signature_Closing.
    ''' </summary>
    Dim sign, ok, clear, please As IntPtr

    ''' <summary>
    ''' Frees the GDI handles from Bitmap.GetHbitmap, which the garbage collector does not release.
    ''' </summary>
    Private Declare Function DeleteObject Lib "gdi32" (ByVal hObject As IntPtr) As Boolean

    Public Sub New()
        MyBase.New()

        InitializeComponent()

        gWfPnlNavigation.Width = 0
        Me.lblInstructions.Text = gTempString1

    End Sub

    ''' <summary>
    ''' Disables Next so the workflow cannot move on until a signature is saved.
    ''' </summary>
    Public Overrides Function LoadComplete(ByVal bnew As Boolean) As Boolean
        gBtnWfNext.Enabled = False

        ' The tablet spans 2400-400 = 2000 by 1050-350 = 700 units, matching the logical size, so
        ' one logical unit is one tablet unit.
        Me.AxSigPlus1.TabletXStart = 400
        Me.AxSigPlus1.TabletXStop = 2400
        Me.AxSigPlus1.TabletYStart = 350
        Me.AxSigPlus1.TabletYStop = 1050
        Me.AxSigPlus1.TabletLogicalXSize = 2000
        Me.AxSigPlus1.TabletLogicalYSize = 700

        Dim imgfileSign As String
        Dim imgfileOK As String
        Dim imgfileCLEAR As String
        Dim imgfilePlease As String

        imgfileSign = IO.Path.Combine(Application.StartupPath, "Sign.bmp")
        imgfileOK = IO.Path.Combine(Application.StartupPath, "OK.bmp")
        imgfileCLEAR = IO.Path.Combine(Application.StartupPath, "CLEAR.bmp")
        imgfilePlease = IO.Path.Combine(Application.StartupPath, "please.bmp")
        Dim bm1 As New System.Drawing.Bitmap(imgfileSign)
        Dim bm2, bm3, bm4 As System.Drawing.Bitmap

        bm2 = New System.Drawing.Bitmap(imgfileOK)
        bm3 = New System.Drawing.Bitmap(imgfileCLEAR)
        bm4 = New System.Drawing.Bitmap(imgfilePlease)

        ' GetHbitmap makes a separate GDI copy, so the Bitmap objects can be disposed right away
        ' while the handles stay valid.
        sign = bm1.GetHbitmap()
        ok = bm2.GetHbitmap()
        clear = bm3.GetHbitmap()
        please = bm4.GetHbitmap()
        bm1.Dispose()
        bm2.Dispose()
        bm3.Dispose()
        bm4.Dispose()
        Me.AxSigPlus1.TabletState = 1
        Me.AxSigPlus1.LCDCaptureMode = 2
        Me.AxSigPlus1.LCDRefresh(0, 0, 0, 240, 64)
        ' Layout on the 240 by 64 LCD: the prompt fills rows 20 to 64, with the small OK and CLEAR
        ' images along the top near rows 4 to 16.
        Me.AxSigPlus1.LCDWriteBitmap(0, 2, 0, 20, 240, 45, sign.ToInt32)
        Me.AxSigPlus1.LCDWriteBitmap(0, 2, 207, 4, 21, 12, ok.ToInt32)
        Me.AxSigPlus1.LCDWriteBitmap(0, 2, 15, 4, 38, 11, clear.ToInt32)
        ' Hotspot 2 covers x 10 to 63, around the CLEAR image at x 15 to 53, and hotspot 3 covers
        ' x 197 to 216, overlapping the OK image at x 207 to 228.
        Me.AxSigPlus1.KeyPadAddHotSpot(2, 1, 10, 5, 53, 17)
        Me.AxSigPlus1.KeyPadAddHotSpot(3, 1, 197, 5, 19, 17)
        Me.AxSigPlus1.ClearTablet()
        ' Ink is captured and echoed only in rows 22 to 62, inside the prompt area and below the
        ' buttons.
        Me.AxSigPlus1.LCDSetWindow(0, 22, 238, 40)
        Me.AxSigPlus1.SetSigWindow(1, 0, 22, 240, 40)
        Me.AxSigPlus1.SetEventEnableMask(3)

    End Function

    Private Sub AxSigPlus1_PenDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles AxSigPlus1.PenDown
        If Me.AxSigPlus1.KeyPadQueryHotSpot(0) > 0 Then
            Me.AxSigPlus1.ClearSigWindow(1)
            Me.AxSigPlus1.LCDRefresh(1, 16, 45, 50, 15)
            Me.AxSigPlus1.LCDRefresh(2, 0, 0, 240, 64)
            Me.AxSigPlus1.ClearTablet()
            Me.AxSigPlus1.KeyPadClearHotSpotList()
            Me.AxSigPlus1.KeyPadAddHotSpot(2, 1, 10, 5, 53, 17)
            Me.AxSigPlus1.KeyPadAddHotSpot(3, 1, 197, 5, 19, 17)
            Me.AxSigPlus1.LCDSetWindow(0, 22, 238, 40)
            Me.AxSigPlus1.SetSigWindow(1, 0, 22, 240, 40)
        End If

        If Me.AxSigPlus1.KeyPadQueryHotSpot(1) > 0 Then
            Me.AxSigPlus1.ClearSigWindow(1)
            Me.AxSigPlus1.LCDRefresh(1, 200, 45, 20, 15)
            Me.AxSigPlus1.LCDCaptureMode = 1
            Me.AxSigPlus1.LCDRefresh(0, 0, 0, 240, 64)
            Me.AxSigPlus1.TabletState = 0
            Application.Exit()
        End If

        ' CLEAR: wipes the ink and redraws the prompt and both buttons from the stored handles.
        If Me.AxSigPlus1.KeyPadQueryHotSpot(2) > 0 Then

            Me.AxSigPlus1.ClearSigWindow(0)
            Me.AxSigPlus1.LCDRefresh(1, 10, 0, 53, 17)

            Me.AxSigPlus1.LCDRefresh(2, 0, 0, 240, 64)
            Me.AxSigPlus1.ClearTablet()
            Me.AxSigPlus1.LCDWriteBitmap(0, 2, 0, 20, 240, 45, sign.ToInt32)
            Me.AxSigPlus1.LCDWriteBitmap(0, 2, 207, 4, 21, 12, ok.ToInt32)
            Me.AxSigPlus1.LCDWriteBitmap(0, 2, 15, 4, 38, 11, clear.ToInt32)
        End If

        If Me.AxSigPlus1.KeyPadQueryHotSpot(3) > 0 Then

            Me.AxSigPlus1.ClearSigWindow(1)
            Me.AxSigPlus1.LCDRefresh(1, 210, 3, 14, 14)

            ' With no ink, OK briefly shows the please image for 750 ms, then restores the normal
            ' screen so signing can start again.
            If Me.AxSigPlus1.NumberOfTabletPoints() > 0 Then
                Me.AxSigPlus1.SigCompressionMode = 1
                ' SaveSignature shows its own error. After a failed save the screen stays, so OK
                ' can be pressed again.
                If Not Me.SaveSignature(AxSigPlus1.SigString) Then Exit Sub
                Me.AxSigPlus1.LCDCaptureMode = 1
                Me.AxSigPlus1.LCDRefresh(0, 0, 0, 240, 64)
                Me.AxSigPlus1.TabletState = 0
                ' Next is enabled only just before the programmatic click, after the save has
                ' succeeded.
                gBtnWfNext.Enabled = True
                gBtnWfNext.PerformClick()
            Else
                Me.AxSigPlus1.LCDRefresh(0, 0, 0, 240, 64)
                Me.AxSigPlus1.LCDWriteBitmap(0, 2, 4, 20, 234, 21, please.ToInt32)
                System.Threading.Thread.Sleep(750)
                Me.AxSigPlus1.ClearTablet()
                Me.AxSigPlus1.LCDRefresh(2, 0, 0, 240, 64)
                Me.AxSigPlus1.LCDWriteBitmap(0, 2, 0, 20, 240, 45, sign.ToInt32)
                Me.AxSigPlus1.LCDWriteBitmap(0, 2, 207, 4, 21, 12, ok.ToInt32)
                Me.AxSigPlus1.LCDWriteBitmap(0, 2, 15, 4, 38, 11, clear.ToInt32)
            End If
        End If
        Me.AxSigPlus1.ClearSigWindow(1)


    End Sub

    ''' <summary>
    ''' Runs after each stroke: waits 5 ms, clears signature window 1, and sets the event mask back
    ''' to 3, the value used in LoadComplete.
    ''' </summary>
    Private Sub AxSigPlus1_PenUp(ByVal sender As Object, ByVal e As System.EventArgs) Handles AxSigPlus1.PenUp
        System.Threading.Thread.Sleep(5)
        Me.AxSigPlus1.ClearSigWindow(1)
        Me.AxSigPlus1.SetEventEnableMask(3)
        Me.AxSigPlus1.ClearSigWindow(1)
    End Sub


    ''' <summary>
    ''' Returns True on success and False after showing a message, which tells the OK handler
    ''' whether to leave the screen.
    ''' </summary>
    Private Function SaveSignature(ByVal SignatureText As String) As Boolean

        Dim sqlReader As SqlDataReader
        ' The if-not-exists guard inserts at most one row per kvisit_id, so a repeat OK for the
        ' same visit adds nothing and still returns True.
        Dim sqlBase As String = "if not exists (select * from visit_biometrics where kvisit_id = " & gnCurrentVisitId.ToString & ")"
        sqlBase &= " begin "
        sqlBase &= " insert into visit_biometrics (visit_id, kvisit_id, signature_text, create_dt, row_version) "
        ' Doubling single quotes keeps the signature string inside the quoted SQL literal.
        sqlBase &= "values (0," & gnCurrentVisitId.ToString & ",'" & Replace(SignatureText, "'", "''") & "', getdate(), 1 )"
        sqlBase &= " end "
        Try
            melralin.solutions.[class].dbhelper.dbHelper.ExecuteNonQuery(gDBConnection1, CommandType.Text, sqlBase)

        Catch ex As Exception
            MessageBox.Show("There was a problem saving the signature.")
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Resets the pad and frees all four GDI handles, so nothing may draw with them once the form
    ''' is closing.
    ''' </summary>
    Private Sub Signature_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Me.AxSigPlus1.ClearSigWindow(0)
        Me.AxSigPlus1.LCDRefresh(1, 10, 0, 53, 17)
        Me.AxSigPlus1.LCDRefresh(2, 0, 0, 240, 64)
        Me.AxSigPlus1.ClearTablet()
        DeleteObject(sign)
        DeleteObject(ok)
        DeleteObject(clear)
        DeleteObject(please)
        ' Re-enables Next so the workflow is not left blocked after the form closes.
        gBtnWfNext.Enabled = True
    End Sub
End Class
End Namespace
