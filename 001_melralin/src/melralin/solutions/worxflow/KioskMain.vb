Namespace melralin.solutions.chirowrite.kiosk
    Public Module KioskMain
        Public Sub Main(ByVal args As String())
        End Sub
    End Module
End Namespace
