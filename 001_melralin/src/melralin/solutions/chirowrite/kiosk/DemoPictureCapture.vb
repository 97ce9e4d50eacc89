' Opens a camera preview on load: it refreshes the device list, opens each device whose name
' equals gCameraName, then switches to the configured resolution if the device offers it and zooms
' to a sub-rectangle. LoadComplete calls SelectCamera, which calls SetCamera, and the g-prefixed
' fields supply the name, size and zoom fraction.
Imports Melralin.Solutions.swfrmStandard
Namespace melralin.solutions.chirowrite.kiosk
Public Class DemoPictureCapture

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Dim _bZoomed As Boolean = False
    Dim _fZoomValue As Double = 1.0
    Dim _CameraChoice As New Camera_NET.CameraChoice

    ''' <summary>
    ''' Shows the warning and returns True only when no capture device exists; otherwise the
    ''' function reaches End Function without a Return, so the caller receives False.
    ''' </summary>
    Public Overrides Function LoadComplete(ByVal bnew As Boolean) As Boolean
        Me.ZTableName = "XXX"
        Me.bManualSave = True

        If Me.SelectCamera = False Then
            MessageBox.Show("Camera not working.  Please check connections.")
            Return True
        End If

    End Function

    Dim gCameraName As String = "Logitech HD Webcam C270"
    Dim gCameraZoom As Decimal = 0.5D
    Dim gCameraResolutionHeight As Integer = 600
    Dim gCameraResolutionWidth As Integer = 800
    Dim gCameraImageType As Integer = 3
    Dim gCameraRemoveOldImage As String = "Y"
    ''' <summary>
    ''' Returns False only for an empty device list; when no device carries the name in gCameraName
    ''' it still returns True without opening anything.
    ''' </summary>
    Private Function SelectCamera() As Boolean
        Dim lIndex As Integer

        ' Let's re-populate in case another app or device is added or removed
        _CameraChoice.UpdateDeviceList()

        If _CameraChoice.Devices.Count = 0 Then
            Return False
        End If

        ' connect camera
        While lIndex < _CameraChoice.Devices.Count
            ' Every device with an equal name is opened in turn, each time with Nothing as the
            ' resolution.
            If _CameraChoice.Devices(lIndex).Name = gCameraName Then
                Call SetCamera(_CameraChoice.Devices.Item(lIndex).Mon, Nothing)
            End If
            lIndex = lIndex + 1
        End While


        Return True
    End Function


    Private Sub SetCamera(ByVal camera_moniker As System.Runtime.InteropServices.ComTypes.IMoniker, ByVal resolution As Camera_NET.Resolution)
        Dim lIndex As Integer
        Dim resolutionList As Camera_NET.ResolutionList
        Dim iTop As Integer
        Dim iLeft As Integer
        Dim iWidth As Integer
        Dim iHeight As Integer

        Try
            Me.cameraControl.SetCamera(camera_moniker, resolution)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error while running camera")
        End Try

        ' When the camera did not open, resolution and zoom are skipped.
        If Me.cameraControl.CameraCreated = False Then
        Else

            resolutionList = Camera_NET.Camera.GetResolutionList(Me.cameraControl.Moniker)

            If resolutionList Is Nothing Then
                Exit Sub

            End If

            ' Each listed resolution equal to gCameraResolutionHeight by gCameraResolutionWidth
            ' reopens the camera at that size; with no match the camera stays at the resolution of
            ' the first open.
            While lIndex < resolutionList.Count
                If resolutionList(lIndex).Height = gCameraResolutionHeight And resolutionList(lIndex).Width = gCameraResolutionWidth Then
                    Try
                        Me.cameraControl.SetCamera(camera_moniker, resolutionList(lIndex))
                    Catch ex As Exception
                        MessageBox.Show(ex.Message, "Error while running camera")
                    End Try

                End If

                lIndex = lIndex + 1
            End While

            ' next zoom
            If gCameraZoom > 0 Then
                ' The rectangle comes from whatever resolution is now active: at 800 by 600 with
                ' zoom 0.5, left is 400, top is 300, width is 800 - 400 = 400 and height is 600 -
                ' 300 = 300.
                iLeft = Math.Round(Me.cameraControl.Resolution.Width * gCameraZoom, 0)
                iTop = Math.Round(Me.cameraControl.Resolution.Height * gCameraZoom, 0)
                iWidth = Me.cameraControl.Resolution.Width - Math.Round(Me.cameraControl.Resolution.Width * gCameraZoom, 0)
                iHeight = Me.cameraControl.Resolution.Height - Math.Round(Me.cameraControl.Resolution.Height * gCameraZoom, 0)
                Dim rect As New Rectangle(iLeft, iTop, iWidth, iHeight)
                Me.cameraControl.ZoomToRect(rect)

            End If

            Me.cameraControl.MixerEnabled = True
        End If

    End Sub
End Class
End Namespace
