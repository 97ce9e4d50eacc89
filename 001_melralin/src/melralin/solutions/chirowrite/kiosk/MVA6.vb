Imports melralin.solutions.globals.swglobals
Imports melralin.solutions.dbCnn
Imports Melralin.Solutions.swfrmWfStandard
Imports System.Windows.Forms
Imports System.Math
Imports melralin.solutions.swWindowControls
Namespace melralin.solutions.chirowrite.kiosk
''' <summary>
''' Intake page saving to the k_accident table, each control to the column in its ZColumnName.
''' </summary>
Public Class MVA6

    ''' <summary>
    ''' InitializeComponent must run before the substituter tag names are set, since it creates
    ''' those text boxes.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeComponent()
        ColorCheckedControls = True
        If gRunAsKiosk = True Then
            ' Only kiosk mode widens the navigation panel.
            gWfPnlNavigation.Width = 200
        End If
        'This is hacky, whatever. The HTML at the end of a workflow includes a
        'substituter that allows us to email the doctor certain information
        'if it has been specified. The sSubstituterTagName is the name of a label
        'that is part of the row as it shows up in the assessment_summary view.
        'If a labels display text is found, we will send it to the doctor.
        'these are used only in a workflow.
        Me.txtGainWeight.sSubstituterTagName = "Weight Gain"
        Me.txtLossWeight.sSubstituterTagName = "Weight Loss"
        Me.txtLossSleep.sSubstituterTagName = "Loss of Sleep"
    End Sub

End Class
End Namespace
