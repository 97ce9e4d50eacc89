Imports melralin.solutions.globals

Namespace melralin.solutions.chirowrite.kiosk
    Partial Public Class IntroduceSection

        Public Sub New()
            MyBase.New()

            'This call is required by the Windows Form Designer.
            InitializeComponent()

            ' Zero width hides the navigation panel.
            gWfPnlNavigation.Width = 0
            ' Read only here, so assign it before creating this screen.
            lblInstructions.Text = gTempString1

            'Add any initialization after the InitializeComponent() call

        End Sub

    End Class
End Namespace
