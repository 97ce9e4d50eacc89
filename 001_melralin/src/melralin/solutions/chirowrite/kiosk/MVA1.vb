' Form that records accident details: the accident date and whether the person was the driver or a
' passenger, with seat row and position for passengers. The constructor styles the controls once
' the designer has created them. LoadComplete prepares the accident date picker after the data is
' bound. Two handlers keep the passenger panels in step with the driver or passenger choice.
Imports Melralin.Solutions.swwindowcontrols
Imports Melralin.Solutions.globals.swglobals

Namespace melralin.solutions.chirowrite.kiosk
Public Class MVA1

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ColorCheckedControls = True

        'Set Default values for the Zcheck colors and rbIntialized
        rbAccDriver.ZCheckedColor = ControlCheckedColor.Blue
        rbAccDriver.bInitialized = True

        rbAccPassenger.ZCheckedColor = ControlCheckedColor.Blue
        rbAccPassenger.bInitialized = True

        rbPassFront.ZCheckedColor = ControlCheckedColor.Blue
        rbPassFront.bInitialized = True
        rbPassMiddle.ZCheckedColor = ControlCheckedColor.Blue
        rbPassMiddle.bInitialized = True
        rbPassRear.ZCheckedColor = ControlCheckedColor.Blue
        rbPassRear.bInitialized = True

        rbPosLeft.ZCheckedColor = ControlCheckedColor.Blue
        rbPosLeft.bInitialized = True
        rbPosMiddle.ZCheckedColor = ControlCheckedColor.Blue
        rbPosMiddle.bInitialized = True
        rbPosRight.ZCheckedColor = ControlCheckedColor.Blue
        rbPosRight.bInitialized = True

        ' Only in kiosk mode is the shared navigation panel set to 150 wide; otherwise its width
        ' is left unchanged.
        If gRunAsKiosk = True Then gWfPnlNavigation.Width = 150

        Me.dtpAccidentDt.Checked = True

    End Sub

#Region " Loading/Closing Event Handlers "

    Public Overrides Function LoadComplete(ByVal bnew As Boolean) As Boolean

        dtpAccidentDt.bInitializing = False
        dtpAccidentDt.bStayFalse = False
        Me.dtpAccidentDt.Format = DateTimePickerFormat.Long
        dtpAccidentDt.OriginalFormat = DateTimePickerFormat.Long

        Me.dtpAccidentDt.Checked = True
        Me.dtpAccidentDt.Checked = False
        Me.dtpAccidentDt.Checked = True

        ' When the picker holds 1/1/1800, today's date goes both into the current row's
        ' accident_dt column, reached through the binding context, and into the picker, so the
        ' record and the display agree.
        If Me.dtpAccidentDt.Value = CType("1/1/1800", Date) Then
            BindingContext(myDataset, Me.ZTableName).Current("accident_dt") = Today
            Me.dtpAccidentDt.Checked = True
            Me.dtpAccidentDt.Checked = False
            Me.dtpAccidentDt.Checked = True
            Me.dtpAccidentDt.Value = Today
            Me.dtpAccidentDt.Format = DateTimePickerFormat.Long

        End If

    End Function



#End Region

    ''' <summary>
    ''' Choosing driver disables both passenger panels and clears all six seat buttons, so a driver
    ''' keeps no passenger seat or position.
    ''' </summary>
    Private Sub rbAccDriver_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbAccDriver.CheckedChanged
        If rbAccDriver.Checked = True Then
            plPassLocation.Enabled = False
            plPassPosition.Enabled = False
            rbPassFront.Checked = False
            rbPassMiddle.Checked = False
            rbPassRear.Checked = False
            rbPosLeft.Checked = False
            rbPosMiddle.Checked = False
            rbPosRight.Checked = False
        End If
    End Sub

    Private Sub rbAccPassenger_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbAccPassenger.CheckedChanged
        ' Choosing passenger only re-enables the panels; the seat buttons stay cleared until one
        ' is picked.
        If rbAccPassenger.Checked = True Then
            plPassLocation.Enabled = True
            plPassPosition.Enabled = True
        End If
    End Sub
End Class
End Namespace
