Imports Melralin.Solutions.swWindowControls
Imports Melralin.Solutions.globals.swGlobals

Namespace melralin.solutions.chirowrite.kiosk
''' <summary>
''' Vehicle 1.
''' </summary>
Public Class MVA3
    Inherits Melralin.Solutions.swfrmWfStandard.swfrmWfStandard

  Public Sub New()
    MyBase.New()

    'This call is required by the Windows Form Designer.
    InitializeComponent()

    ' Reinforce the default for color checking the radio buttons.
    Me.ColorCheckedControls = True

    ' Both vehicle panels start locked; only checking Vehicle unlocks them, and checking Object
    ' locks them again.
    Me.plVehicleType1.Enabled = False
    Me.plVehicleSize1.Enabled = False

    If (gRunAsKiosk = True) Then
      gWfPnlNavigation.Width = 50
    End If
  End Sub

  ''' <summary>
  ''' Acts only when Vehicle becomes checked; the unchecked event raised when Object is picked is
  ''' left to the Object handler.
  ''' </summary>
  Private Sub rbImVehicle1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbImVehicle1.CheckedChanged
    If Me.rbImVehicle1.Checked = True Then
      Me.plVehicleType1.Enabled = True
      Me.plVehicleSize1.Enabled = True
    End If
  End Sub

  '--------------------------------------------------------------------------------------------------
  Private Sub rbImpObject1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbImpObject1.CheckedChanged
    'If a patient impacts an object, unchecked all vehicles and disable their related fields
    If Me.rbImpObject1.Checked = True Then
      ' Disabling a panel leaves its buttons checked, so every type and size choice is cleared
      ' first.
      Me.rbPVBus.Checked = False
      Me.rbPVCar.Checked = False
      Me.rbPVCompact.Checked = False
      Me.rbPVFullSize.Checked = False
      Me.rbPVMedSize.Checked = False
      Me.rbPVMini.Checked = False
      Me.rbPVMotercycle.Checked = False
      Me.rbPVOther.Checked = False
      Me.rbPVPickUp.Checked = False
      Me.rbPVSubCompact.Checked = False
      Me.rbPVSUV.Checked = False
      Me.rbPVTruck.Checked = False
      Me.rbPVVan.Checked = False
      Me.plVehicleType1.Enabled = False
      Me.plVehicleSize1.Enabled = False
    End If
  End Sub

End Class
End Namespace
