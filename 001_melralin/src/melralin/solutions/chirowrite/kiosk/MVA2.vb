' A data-entry page on the shared workflow form base whose radio buttons are coloured green when
' checked. The constructor applies that colour and initialization to every radio button. The
' motion radio buttons turn four speed step buttons on or off. The step buttons adjust a speed
' text box through SetSpeed, which keeps that text and the bound mv_pv_vspeed column of the
' current row in step. The column is set to DBNull whenever the motion is Stopped or the speed
' would not be positive.
Option Strict Off
Option Explicit On

Imports melralin.solutions.globals.swglobals

Namespace melralin.solutions.chirowrite.kiosk
Public Class MVA2
	Inherits Melralin.Solutions.swfrmWfStandard.swfrmWfStandard

    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Enable using colors to indicate checked box
        ColorCheckedControls = True
        ' Every radio button below gets the same two settings. A radio button added to the
        ' designer needs both lines here to behave like the others.
        rbConDamp.ZCheckedColor = swColorType.Green
        rbConDamp.bInitialized = True

        rbConDry.ZCheckedColor = swColorType.Green
        rbConDry.bInitialized = True

        rbConIce.ZCheckedColor = swColorType.Green
        rbConIce.bInitialized = True

        rbConSnow.ZCheckedColor = swColorType.Green
        rbConSnow.bInitialized = True

        rbConWet.ZCheckedColor = swColorType.Green
        rbConWet.bInitialized = True

        rbPVAccelerating.ZCheckedColor = swColorType.Green
        rbPVAccelerating.bInitialized = True

        rbPVBus.ZCheckedColor = swColorType.Green
        rbPVBus.bInitialized = True

        rbPVCar.ZCheckedColor = swColorType.Green
        rbPVCar.bInitialized = True

        rbPVCompact.ZCheckedColor = swColorType.Green
        rbPVCompact.bInitialized = True

        rbPVCruising.ZCheckedColor = swColorType.Green
        rbPVCruising.bInitialized = True

        rbPVFullSize.ZCheckedColor = swColorType.Green
        rbPVFullSize.bInitialized = True

        rbPVMedSize.ZCheckedColor = swColorType.Green
        rbPVMedSize.bInitialized = True

        rbPVMini.ZCheckedColor = swColorType.Green
        rbPVMini.bInitialized = True

        rbPVMotercycle.ZCheckedColor = swColorType.Green
        rbPVMotercycle.bInitialized = True

        rbPVOther.ZCheckedColor = swColorType.Green
        rbPVOther.bInitialized = True

        rbPVPickUp.ZCheckedColor = swColorType.Green
        rbPVPickUp.bInitialized = True

        rbPVSlowing.ZCheckedColor = swColorType.Green
        rbPVSlowing.bInitialized = True

        rbPVStopped.ZCheckedColor = swColorType.Green
        rbPVStopped.bInitialized = True

        rbPVSubCompact.ZCheckedColor = swColorType.Green
        rbPVSubCompact.bInitialized = True

        rbPVSUV.ZCheckedColor = swColorType.Green
        rbPVSUV.bInitialized = True

        rbPVTruck.ZCheckedColor = swColorType.Green
        rbPVTruck.bInitialized = True

        rbPVVan.ZCheckedColor = swColorType.Green
        rbPVVan.bInitialized = True

        rbTDark.ZCheckedColor = swColorType.Green
        rbTDark.bInitialized = True

        rbTDawn.ZCheckedColor = swColorType.Green
        rbTDawn.bInitialized = True

        rbTDayLight.ZCheckedColor = swColorType.Green
        rbTDayLight.bInitialized = True

        rbTDusk.ZCheckedColor = swColorType.Green
        rbTDusk.bInitialized = True

        rbVisFair.ZCheckedColor = swColorType.Green
        rbVisFair.bInitialized = True

        rbVisGood.ZCheckedColor = swColorType.Green
        rbVisGood.bInitialized = True

        rbVisPoor.ZCheckedColor = swColorType.Green
        rbVisPoor.bInitialized = True

        ' In kiosk mode the global navigation panel is narrowed to 50 pixels after the designer
        ' layout has been built.
        If gRunAsKiosk Then
            gWfPnlNavigation.Width = 50
        End If
    End Sub

    ''' <summary>
    ''' One handler serves the three moving states and only ever enables the step buttons. Disabling
    ''' is left to the Stopped handler, so leaving Stopped for any of these turns the buttons back
    ''' on.
    ''' </summary>
    Private Sub rbPVSlowing_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbPVAccelerating.CheckedChanged, rbPVCruising.CheckedChanged, rbPVSlowing.CheckedChanged
        If DirectCast(sender, RadioButton).Checked = True Then
            pbPlus1.Enabled = True
            pbPlus5.Enabled = True
            pbMinus1.Enabled = True
            pbMinus5.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' CheckedChanged also fires on uncheck, so the guard acts only when Stopped becomes checked.
    ''' The speed is then blanked both on screen and in the bound row, not just hidden.
    ''' </summary>
    Private Sub rbPVStopped_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbPVStopped.CheckedChanged
        If rbPVStopped.Checked = True Then
            pbPlus1.Enabled = False
            pbPlus5.Enabled = False
            pbMinus1.Enabled = False
            pbMinus5.Enabled = False

            txtSpeed.Text = ""
            Me.BindingContext(Me.myDataset, Me.ZTableName).Current("mv_pv_vspeed") = System.DBNull.Value
        End If
    End Sub

    Private Sub pbPlus5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbPlus5.Click
        SetSpeed(5)
    End Sub
    Private Sub pbPlus1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbPlus1.Click
        SetSpeed(1)
    End Sub
    Private Sub pbMinus5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbMinus5.Click
        SetSpeed(-5)
    End Sub
    Private Sub pbMinus1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbMinus1.Click
        SetSpeed(-1)
    End Sub
    ''' <summary>
    ''' Starts from the current text, or from zero if the box is empty. For example, empty text with
    ''' +5 gives 5, "12" with -1 gives 11, and "3" with -5 gives -2, which clears the field.
    ''' Non-numeric text makes CInt throw; speed then stays 0 and falls through to the clearing
    ''' branch.
    ''' </summary>
    Private Sub SetSpeed(ByVal increment As Integer)
        Dim speed As Integer = 0

        If txtSpeed.Text <> "" Then
            Try
                speed = CInt(txtSpeed.Text)
                speed += increment
            Catch ex As Exception
                'non-numeric value found in txtSpeed box -- reset it
                txtSpeed.Text = ""
            End Try
        Else
            speed = increment
        End If

        If speed > 0 Then
            txtSpeed.Text = speed.ToString
            ' The text string, not the integer, is written to the current row. Conversion to the
            ' column's type is left to the data binding.
            Me.BindingContext(Me.myDataset, Me.ZTableName).Current("mv_pv_vspeed") = txtSpeed.Text
        Else
            txtSpeed.Text = ""
            Me.BindingContext(Me.myDataset, Me.ZTableName).Current("mv_pv_vspeed") = System.DBNull.Value
        End If
    End Sub
End Class
End Namespace
