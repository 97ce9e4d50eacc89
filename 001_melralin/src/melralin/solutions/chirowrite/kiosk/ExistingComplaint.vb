' Drives a kiosk form for entering or reviewing one complaint area on a body image map, with all
' setup done in the constructor. The constructor reads the shared string gTempString1, split on
' ";", and picks a mode by how many parts it has. More than three parts reviews an existing
' complaint whose id, description and coordinates come from those parts. Otherwise a new complaint
' is added from the shared gSelected* values. Both modes record the chosen area in four parallel
' lists, may widen and shift the image map, and then call Populate, so the shared globals must be
' set before the form is constructed.
Option Strict Off
Option Explicit On

Imports System.Drawing
Imports System.Windows.Forms
Imports melralin.solutions.swWindowControls
Imports dbHelper
Imports System.Data.SqlClient
Imports melralin.solutions.globals
Imports melralin.solutions.globals.swglobals
Imports Melralin.Solutions.swfrmWfStandard
Imports WorxFlow.WorxFlow
Imports System.ComponentModel
Imports Melralin.Solutions.WorxFlow
Imports Melralin.Solutions.Workflow
Imports Melralin.Solutions.swAdditionalDetails
Imports Melralin.Solutions.swGlobals
Imports Melralin.Solutions.swImageMap
Imports Melralin.Solutions.swfrmBase
Imports Melralin.Solutions.swfrmStandard
Imports Melralin.Solutions.swfrmStandardSave
Imports Melralin.Solutions.COntrols
Imports ImageMap.Utilities.GraphicsHelper
Imports ImageMap.Forms.Formatting.Configuration
Imports C1.Win.C1FlexGrid
Imports REP.Framework


Namespace melralin.solutions.chirowrite.kiosk

    Partial Public Class ExistingComplaint : Inherits Melralin.Solutions.swfrmWfStandard.swfrmWfStandard

        ''' <summary>
        ''' Designer-held controls: numbered Top/Bot check boxes, radio button groups for change,
        ''' location, frequency, severity and a 0 to 10 intensity scale, an onset date picker, and
        ''' the panels and labels that hold them.
        ''' </summary>
        Friend WithEvents cbBot8 As melralin.solutions.swWindowControls.swCheckBox
        Friend WithEvents cbBot7 As melralin.solutions.swWindowControls.swCheckBox
        Friend WithEvents cbBot9 As melralin.solutions.swWindowControls.swCheckBox
        Friend WithEvents cbBot10 As melralin.solutions.swWindowControls.swCheckBox
        Friend WithEvents cbBot11 As melralin.solutions.swWindowControls.swCheckBox
        Friend WithEvents rbLocLeft As melralin.solutions.swWindowControls.swRadioButton
        Friend WithEvents cbBot6 As melralin.solutions.swWindowControls.swCheckBox
        Friend WithEvents rbLocRight As melralin.solutions.swWindowControls.swRadioButton
        Friend WithEvents cbBot5 As melralin.solutions.swWindowControls.swCheckBox
        Friend WithEvents cbBot4 As melralin.solutions.swWindowControls.swCheckBox
        Friend WithEvents cbBot3 As melralin.solutions.swWindowControls.swCheckBox
        Friend WithEvents cbBot2 As melralin.solutions.swWindowControls.swCheckBox
        Friend WithEvents cbBot1 As melralin.solutions.swWindowControls.swCheckBox
        Friend WithEvents cbBot12 As melralin.solutions.swWindowControls.swCheckBox
        Friend WithEvents cbTop20 As melralin.solutions.swWindowControls.swCheckBox
        Friend WithEvents cbTop19 As melralin.solutions.swWindowControls.swCheckBox
        Friend WithEvents cbTop18 As melralin.solutions.swWindowControls.swCheckBox
        Friend WithEvents cbTop17 As melralin.solutions.swWindowControls.swCheckBox
        Friend WithEvents cbBot13 As melralin.solutions.swWindowControls.swCheckBox
        Friend WithEvents cbBot14 As melralin.solutions.swWindowControls.swCheckBox
        Friend WithEvents cbBot15 As melralin.solutions.swWindowControls.swCheckBox
        Friend WithEvents cbTop16 As melralin.solutions.swWindowControls.swCheckBox
        Friend WithEvents cbBot16 As melralin.solutions.swWindowControls.swCheckBox
        Friend WithEvents cbTop15 As melralin.solutions.swWindowControls.swCheckBox
        Friend WithEvents cbTop14 As melralin.solutions.swWindowControls.swCheckBox
        Friend WithEvents cbTop13 As melralin.solutions.swWindowControls.swCheckBox
        Friend WithEvents cbBot17 As melralin.solutions.swWindowControls.swCheckBox
        Friend WithEvents cbBot18 As melralin.solutions.swWindowControls.swCheckBox
        Friend WithEvents cbBot19 As melralin.solutions.swWindowControls.swCheckBox
        Friend WithEvents cbBot20 As melralin.solutions.swWindowControls.swCheckBox
        Friend WithEvents rbBetter As melralin.solutions.swWindowControls.swRadioButton
        Friend WithEvents pnlDetailOptions As System.Windows.Forms.Panel
        Friend WithEvents cbTop12 As melralin.solutions.swWindowControls.swCheckBox
        Friend WithEvents rbLocCenter As melralin.solutions.swWindowControls.swRadioButton
        Friend WithEvents rbSame As melralin.solutions.swWindowControls.swRadioButton
        Friend WithEvents pnlHighLevel As System.Windows.Forms.Panel
        Friend WithEvents cbTop11 As melralin.solutions.swWindowControls.swCheckBox
        Friend WithEvents rbWorse As melralin.solutions.swWindowControls.swRadioButton
        Friend WithEvents rbIntensity1 As melralin.solutions.swWindowControls.swRadioButton
        Friend WithEvents rbIntensity2 As melralin.solutions.swWindowControls.swRadioButton
        Friend WithEvents rbIntensity3 As melralin.solutions.swWindowControls.swRadioButton
        Friend WithEvents cbTop10 As melralin.solutions.swWindowControls.swCheckBox
        Friend WithEvents rbIntensity4 As melralin.solutions.swWindowControls.swRadioButton
        Friend WithEvents rbIntensity5 As melralin.solutions.swWindowControls.swRadioButton
        Friend WithEvents cbTop9 As melralin.solutions.swWindowControls.swCheckBox
        Friend WithEvents rbIntensity0 As melralin.solutions.swWindowControls.swRadioButton
        Friend WithEvents rbIntensity6 As melralin.solutions.swWindowControls.swRadioButton
        Friend WithEvents dtpOnset As melralin.solutions.swWindowControls.swDateTimePicker
        Friend WithEvents rbIntensity7 As melralin.solutions.swWindowControls.swRadioButton
        Friend WithEvents rbIntensity8 As melralin.solutions.swWindowControls.swRadioButton
        Friend WithEvents rbIntensity9 As melralin.solutions.swWindowControls.swRadioButton
        Friend WithEvents rbSevModerate As melralin.solutions.swWindowControls.swRadioButton
        Friend WithEvents cbTop8 As melralin.solutions.swWindowControls.swCheckBox
        Friend WithEvents rbIntensity10 As melralin.solutions.swWindowControls.swRadioButton
        Friend WithEvents rbSevMild As melralin.solutions.swWindowControls.swRadioButton
        Friend WithEvents lblIntensity As melralin.solutions.swWindowControls.swLabel
        Friend WithEvents rbSevMildModerate As melralin.solutions.swWindowControls.swRadioButton
        Friend WithEvents rbSevModerateSevere As melralin.solutions.swWindowControls.swRadioButton
        Friend WithEvents rbSevSevere As melralin.solutions.swWindowControls.swRadioButton
        Friend WithEvents rbFreq25 As melralin.solutions.swWindowControls.swRadioButton
        Friend WithEvents rbFreq2550 As melralin.solutions.swWindowControls.swRadioButton
        Friend WithEvents rbFreq5075 As melralin.solutions.swWindowControls.swRadioButton
        Friend WithEvents rbFreq75 As melralin.solutions.swWindowControls.swRadioButton
        Friend WithEvents rbNoProblem As melralin.solutions.swWindowControls.swRadioButton
        Friend WithEvents lblLocation As melralin.solutions.swWindowControls.swLabel
        Friend WithEvents pnlIntensity As melralin.solutions.swWindowControls.swPanel
        Friend WithEvents rbLocBilateral As melralin.solutions.swWindowControls.swRadioButton
        Friend WithEvents cbTop7 As melralin.solutions.swWindowControls.swCheckBox
        Friend WithEvents Panel1 As System.Windows.Forms.Panel
        Friend WithEvents cbTop6 As melralin.solutions.swWindowControls.swCheckBox
        Friend WithEvents cbTop5 As melralin.solutions.swWindowControls.swCheckBox
        Friend WithEvents cbTop4 As melralin.solutions.swWindowControls.swCheckBox
        Friend WithEvents cbTop3 As melralin.solutions.swWindowControls.swCheckBox
        Friend WithEvents cbTop2 As melralin.solutions.swWindowControls.swCheckBox
        Friend WithEvents cbTop1 As melralin.solutions.swWindowControls.swCheckBox
        Friend WithEvents lblComplaintArea As System.Windows.Forms.Label
        Friend WithEvents lblBot As System.Windows.Forms.Label
        Friend WithEvents lblTop As System.Windows.Forms.Label
        Friend WithEvents pnlLocation As melralin.solutions.swWindowControls.swPanel
        Friend WithEvents lblComplaintDoing As melralin.solutions.swWindowControls.swLabel
        Friend WithEvents lblLeaveBlank As melralin.solutions.swWindowControls.swLabel
        Friend WithEvents pnlDoing As melralin.solutions.swWindowControls.swPanel
        Friend WithEvents lblFrequency As melralin.solutions.swWindowControls.swLabel
        Friend WithEvents pnlFrequency As melralin.solutions.swWindowControls.swPanel
        Friend WithEvents lblSeverity As melralin.solutions.swWindowControls.swLabel
        Friend WithEvents pnlSeverity As melralin.solutions.swWindowControls.swPanel
        Friend WithEvents ImageMap1 As melralin.solutions.ImageMap.Controls.ImageMap

#Region "Form Level Variables"

        ''' <summary>
        ''' These ArrayLists start empty, and no code in this class adds to them.
        ''' </summary>
        Private ImageLocations As New ArrayList
        Private ImageSelectedColor As New ArrayList

        Private ImageAreaId As New ArrayList
        Private ImageAreaDescription As New ArrayList
        Private ImageAreaLocations As New ArrayList
        Private ImageAreaDefaultLocation As New ArrayList
        Private ImageAreaBodySide As New ArrayList
        Private ImageShape As New ArrayList

        ''' <summary>
        ''' Separator for splitting gTempString1 into fields; the coordinate strings are split on
        ''' "," with a separate local array in the constructor.
        ''' </summary>
        Private chrDelimeter() As Char = {System.Convert.ToChar(";")}

        ''' <summary>
        ''' Parallel lists of the selected areas: points, shape, color and complaint id are added in
        ''' the same order, so index i in each refers to the same area. The constructor adds exactly
        ''' one entry to each.
        ''' </summary>
        Private SelectedCoordinatePoints As New ArrayList
        Private SelectedCoordinateShapes As New ArrayList
        Private SelectedCoordinateColor As New ArrayList
        Private SelectedComplaintId As New ArrayList 'Complaint Id of the each complaint area selected
        ''' <summary>
        ''' Parts of gTempString1 split on ";". String.Split always returns at least one element, so
        ''' fields(0) exists even for an empty string.
        ''' </summary>
        Private fields() As String
        ''' <summary>
        ''' Image area id parsed by CInt in the constructor; it stays 0 when the parse fails.
        ''' </summary>
        Private CurrentImageAreaId As Integer
        ''' <summary>
        ''' Set to True only in the add-new branch of the constructor.
        ''' </summary>
        Private NewComplaint As Boolean = False
        ''' <summary>
        ''' Starts as "0" and is replaced by fields(1) for an existing complaint, or by the text of
        ''' gTempInteger3 for a new one.
        ''' </summary>
        Private ComplaintId As String = "0"
        ''' <summary>
        ''' Display type passed to Populate: always "1" for an existing complaint, and fields(0) for
        ''' a new one, which is also given to ConfigureScreen.
        ''' </summary>
        Private _DisplayType As String
        Private TopOptionId As String
        Private BotOptionId As String

#End Region

        ''' <summary>
        ''' The designer controls must exist before any property is touched, so InitializeComponent
        ''' runs first. The mode is then chosen from the shared gTempString1.
        ''' </summary>
        Public Sub New()
            MyBase.New()

            'This call is required by the windows form designer.
            InitializeComponent()

            ''Add any initialization after the InitializeComponent() call
            fields = gTempString1.Split(chrDelimeter)
            ' Every radio button in the change, location, frequency, severity and intensity groups
            ' gets the same ZCheckedColor value and is flagged as initialized. Check boxes are
            ' left as the designer made them.
            Me.ColorCheckedControls = True
            Me.rbBetter.ZCheckedColor = 2
            Me.rbBetter.bInitialized = True

            Me.rbSame.ZCheckedColor = 2
            Me.rbSame.bInitialized = True

            Me.rbWorse.ZCheckedColor = 2
            Me.rbWorse.bInitialized = True

            Me.rbNoProblem.ZCheckedColor = 2
            Me.rbNoProblem.bInitialized = True

            Me.rbLocLeft.ZCheckedColor = 2
            Me.rbLocLeft.bInitialized = True

            Me.rbLocRight.ZCheckedColor = 2
            Me.rbLocRight.bInitialized = True

            Me.rbLocBilateral.ZCheckedColor = 2
            Me.rbLocBilateral.bInitialized = True

            Me.rbLocCenter.ZCheckedColor = 2
            Me.rbLocCenter.bInitialized = True

            Me.rbFreq25.ZCheckedColor = 2
            Me.rbFreq25.bInitialized = True

            Me.rbFreq2550.ZCheckedColor = 2
            Me.rbFreq2550.bInitialized = True

            Me.rbFreq5075.ZCheckedColor = 2
            Me.rbFreq5075.bInitialized = True

            Me.rbFreq75.ZCheckedColor = 2
            Me.rbFreq75.bInitialized = True

            Me.rbSevMild.ZCheckedColor = 2
            Me.rbSevMild.bInitialized = True

            Me.rbSevMildModerate.ZCheckedColor = 2
            Me.rbSevMildModerate.bInitialized = True

            Me.rbSevModerate.ZCheckedColor = 2
            Me.rbSevModerate.bInitialized = True

            Me.rbSevModerateSevere.ZCheckedColor = 2
            Me.rbSevModerateSevere.bInitialized = True

            Me.rbSevSevere.ZCheckedColor = 2
            Me.rbSevSevere.bInitialized = True

            Me.rbIntensity0.ZCheckedColor = 2
            Me.rbIntensity0.bInitialized = True

            Me.rbIntensity1.ZCheckedColor = 2
            Me.rbIntensity1.bInitialized = True

            Me.rbIntensity2.ZCheckedColor = 2
            Me.rbIntensity2.bInitialized = True

            Me.rbIntensity3.ZCheckedColor = 2
            Me.rbIntensity3.bInitialized = True

            Me.rbIntensity4.ZCheckedColor = 2
            Me.rbIntensity4.bInitialized = True

            Me.rbIntensity5.ZCheckedColor = 2
            Me.rbIntensity5.bInitialized = True

            Me.rbIntensity6.ZCheckedColor = 2
            Me.rbIntensity6.bInitialized = True

            Me.rbIntensity7.ZCheckedColor = 2
            Me.rbIntensity7.bInitialized = True

            Me.rbIntensity8.ZCheckedColor = 2
            Me.rbIntensity8.bInitialized = True

            Me.rbIntensity9.ZCheckedColor = 2
            Me.rbIntensity9.bInitialized = True

            Me.rbIntensity10.ZCheckedColor = 2
            Me.rbIntensity10.bInitialized = True

            ' Set on the base form before either branch calls Populate.
            Me.bManualSave = True


            ' Coordinate strings are comma separated, and only the first value is read. For
            ' example "612,140,650,180" gives coordPoint(0) = "612".
            Dim FieldDelimiter() As Char = {System.Convert.ToChar(",")}

            ' More than three ";" parts means review an existing complaint. This branch reads
            ' parts 0, 1, 3, 6 and 7.
            If fields.Length > 3 Then
                'Display Complaint Details
                Me.pnlDetailOptions.Visible = False
                ' The location question is hidden in review mode.
                Me.lblLocation.Visible = False
                Me.pnlLocation.Visible = False
                ' Moves each remaining question label and panel up by 100 pixels with the same X,
                ' so a panel at Y 300 moves to Y 200.
                Me.lblComplaintDoing.Location = New System.Drawing.Point(Me.lblComplaintDoing.Location.X, Me.lblComplaintDoing.Location.Y - 100)
                Me.pnlDoing.Location = New System.Drawing.Point(Me.pnlDoing.Location.X, Me.pnlDoing.Location.Y - 100)
                Me.lblFrequency.Location = New System.Drawing.Point(Me.lblFrequency.Location.X, Me.lblFrequency.Location.Y - 100)
                Me.pnlFrequency.Location = New System.Drawing.Point(Me.pnlFrequency.Location.X, Me.pnlFrequency.Location.Y - 100)
                Me.lblSeverity.Location = New System.Drawing.Point(Me.lblSeverity.Location.X, Me.lblSeverity.Location.Y - 100)
                Me.pnlSeverity.Location = New System.Drawing.Point(Me.pnlSeverity.Location.X, Me.pnlSeverity.Location.Y - 100)
                Me.lblIntensity.Location = New System.Drawing.Point(Me.lblIntensity.Location.X, Me.lblIntensity.Location.Y - 100)
                Me.pnlIntensity.Location = New System.Drawing.Point(Me.pnlIntensity.Location.X, Me.pnlIntensity.Location.Y - 100)
                ' The No Problem choice is hidden when the shared gHideNoProblems flag is set.
                If gHideNoProblems Then
                    Me.rbNoProblem.Visible = False
                End If
                ' Called after the layout shifts and before the complaint is loaded by Populate.
                Me.HideOptionsNotNeeded()
                ' Part 1 is the complaint id and part 3 is the text shown in the heading.
                ComplaintId = fields(1)
                Me.lblComplaintArea.Text = "Complaint: " & fields(3)
                ' Part 6 holds the area's coordinate points.
                Dim coordPoint As String() = fields(6).Split(FieldDelimiter)
                Try
                    ' When the first coordinate exceeds 500, the map is widened to 875 and placed
                    ' at X -555, so its left 555 pixels fall outside the container. For example,
                    ' 612 triggers this and 480 does not. A non-numeric or missing first value
                    ' makes CInt throw, and the empty catch leaves the designer size and position
                    ' unchanged.
                    If CInt(coordPoint(0)) > 500 Then
                        Me.ImageMap1.Width = 875
                        Me.ImageMap1.Location = New System.Drawing.Point(-555, 0)
                    End If
                Catch ex As Exception
                End Try

                ' Part 0 is parsed as the image area id. A bad value leaves CurrentImageAreaId at
                ' 0, and the exception text is shown only when gSystemDebugLevel is above 0.
                Try
                    Me.CurrentImageAreaId = CInt(fields(0))
                Catch ex As Exception
                    If gSystemDebugLevel > 0 Then
                        MessageBox.Show(ex.ToString)
                    End If
                End Try
                ' The raw part 0 string is stored even when the integer parse above failed.
                SelectedComplaintId.Add(fields(0))
                SelectedCoordinatePoints.Add(fields(6)) 'the coordinatePoints
                SelectedCoordinateShapes.Add(fields(7)) 'the coordinate Shape
                SelectedCoordinateColor.Add(gCheckedColor1)
                ' Review mode always loads with display type "1" and does not call
                ' ConfigureScreen.
                Populate("1")
                _DisplayType = "1"
                ' The add-new branch takes its ComplaintId from gTempInteger3, and this branch
                ' sets the shared value to -1 after loading.
                gTempInteger3 = -1

            Else
                'Add New Complaint
                NewComplaint = True

                'Hide the complaint details
                Me.rbBetter.Visible = False
                ' A new complaint has no earlier state to compare, so the Better/Same/Worse/No
                ' Problem choices are hidden. The onset date picker and its leave-blank hint are
                ' shown instead, under a "Started On:" heading.
                Me.rbSame.Visible = False
                Me.rbWorse.Visible = False
                Me.rbNoProblem.Visible = False
                Me.dtpOnset.Visible = True
                Me.lblLeaveBlank.Visible = True
                Me.lblComplaintDoing.Text = "Started On:"

                ' The complaint id comes from the shared gTempInteger3 rather than from
                ' gTempString1.
                ComplaintId = gTempInteger3.ToString
                Try
                    ' The area id comes from the shared gSelectedComplaintId. A non-numeric value
                    ' leaves CurrentImageAreaId at 0, with the error shown only in debug mode.
                    Me.CurrentImageAreaId = CInt(gSelectedComplaintId)
                Catch exi As Exception
                    If gSystemDebugLevel > 0 Then
                        MessageBox.Show(exi.ToString)
                    End If
                End Try

                ' The area's id, points and shape come from the shared gSelected* values instead
                ' of from parts of gTempString1. They use the same first color as review mode.
                SelectedComplaintId.Add(gSelectedComplaintId)
                SelectedCoordinatePoints.Add(gSelectedCoordinatePoints)
                SelectedCoordinateShapes.Add(gSelectedCoordinateShape)
                SelectedCoordinateColor.Add(gCheckedColor1)
                ' Same over-500 widening and shift as in review mode, applied to
                ' gSelectedCoordinatePoints.
                Dim coordPoint As String() = gSelectedCoordinatePoints.Split(FieldDelimiter)
                Try
                    If CInt(coordPoint(0)) > 500 Then
                        Me.ImageMap1.Width = 875
                        Me.ImageMap1.Location = New System.Drawing.Point(-555, 0)
                    End If
                Catch ex As Exception
                End Try
                ' The heading shows the shared gSelectedComplaintArea text.
                Me.lblComplaintArea.Text = "Add New Complaint: " & gSelectedComplaintArea
                ' Layout is suspended while ConfigureScreen and Populate change the form and
                ' resumed once both finish. Here fields has at most three parts, and fields(0) is
                ' the whole gTempString1 when it has no ";".
                Me.SuspendLayout()
                ' Part 0 is the display type here, while in review mode it is the area id.
                _DisplayType = fields(0)
                Me.ConfigureScreen(_DisplayType)
                Me.Populate(fields(0))
                Me.ResumeLayout()

            End If


        End Sub


#Region " Dispose "

        ''' <summary>
        ''' The designer components container is released only on an explicit dispose, and the base
        ''' form is always disposed afterward.
        ''' </summary>
        Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then
                If Not components Is Nothing Then
                    components.Dispose()
                End If
            End If
            MyBase.Dispose(disposing)
        End Sub

#End Region

#Region " Windows Form Designer generated code "

        'Required by the Windows Form Designer 
        Private components As System.ComponentModel.IContainer

#End Region

    End Class

End Namespace
