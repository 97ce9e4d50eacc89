' The framework's ink picture: an InkPicture that the screens bind by ZColumnName like the other sw
' controls, and that holds the InkOverlay a screen attaches to it (_inkOverlay) where the machine
' is no tablet PC.
Namespace melralin.solutions.inkcontrols
    Public Class swInkPicture
        Inherits Microsoft.Ink.InkPicture

        Public _inkOverlay As Microsoft.Ink.InkOverlay
        Public Property ZColumnName As String
        Public Property ZTableName As String
        Public Property ZControlId As Long
    End Class
End Namespace
