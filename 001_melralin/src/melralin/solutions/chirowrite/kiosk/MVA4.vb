Namespace melralin.solutions.chirowrite.kiosk
''' <summary>
''' Kiosk page for seat belt, airbag and preparedness answers, bound to the k_accident table.
''' </summary>
Public Class MVA4
    Inherits Melralin.Solutions.swfrmWfStandard.swfrmWfStandard

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        ColorCheckedControls = True
        'Add any initialization after the InitializeComponent() call
        If Melralin.Solutions.globals.swglobals.gRunAsKiosk Then
            ' The navigation panel is global, so this width outlasts this form.
            melralin.solutions.globals.swglobals.gWfPnlNavigation.Width = 75

        End If

    End Sub

#End Region
End Class
End Namespace
