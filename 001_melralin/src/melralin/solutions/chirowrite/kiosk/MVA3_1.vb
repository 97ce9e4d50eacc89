Imports Melralin.Solutions.swWindowControls
Imports Melralin.Solutions.Globals

Namespace melralin.solutions.chirowrite.kiosk

''' <summary>
''' Impact-location step; every button writes to mv_Alocation1 of k_accident.
''' </summary>
Public Class MVA3_1
    Inherits Melralin.Solutions.swfrmWfStandard.swfrmWfStandard

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        ColorCheckedControls = True

        'Add any initialization after the InitializeComponent() call

        If gRunAsKiosk Then
            ' Kiosk mode only: the navigation pane is narrowed to 200; other modes keep the
            ' inherited width.
            gWfPnlNavigation.Width = 200
        End If

    End Sub

End Class

End Namespace
