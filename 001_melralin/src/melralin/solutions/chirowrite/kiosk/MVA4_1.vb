Namespace melralin.solutions.chirowrite.kiosk
Partial Public Class MVA4_1

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        Me.ColorCheckedControls = True
        ' In kiosk mode, widens the global navigation panel, which is not a control of this form.
        If (melralin.solutions.globals.swglobals.gRunAsKiosk) Then
            ' set menu width to 200px
            melralin.solutions.globals.swglobals.gWfPnlNavigation.Width = 200
        End If

    End Sub

End Class
End Namespace
