' Runs one section of a form where a yes/no answer about medical care controls four follow-up
' panels. Choosing No disables the panels, unchecks their options, blanks both day-count boxes and
' writes DBNull into their bound columns. Choosing Yes enables three panels, and the admission
' panel follows the hospital option. Within the panels, a day-count box is enabled only by its
' matching option, and the sibling options null its column. All writes go to the current row that
' BindingContext gives for myDataset and the table named by ZTableName.
Option Strict Off
Option Explicit On

Imports melralin.solutions.globals.swglobals

Namespace melralin.solutions.chirowrite.kiosk
    Public Class MVA5

        Public Sub New()
            MyBase.New()

            'This call is required by the Windows Form Designer.
            InitializeComponent()

            'Add any initialization after the InitializeComponent() call

            'colors all controls except Labels and the current control when checked
            Me.ColorCheckedControls = True

            'selection panels start off as being disabled from the other choices
            pnlAdmitHosp.Enabled = False
            pnlTransport.Enabled = False
            pnlWentTo.Enabled = False
            pnlWhen.Enabled = False

            ' gRunAsKiosk and gWfPnlNavigation come from swglobals, so this resize changes a
            ' shared panel each time the form is built.
            If gRunAsKiosk Then
                'width for the navigation wizard is changed on kiosk
                gWfPnlNavigation.Width = 50
            End If

            txtDaysAdmitted.sSubstituterTagName = "Days Admitted"
            txtDaysLater.sSubstituterTagName = "Days Later"


        End Sub

        ''' <summary>
        ''' CheckedChanged fires on uncheck too, so only the checked transition clears anything.
        ''' </summary>
        Private Sub rbMedCareNo_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbMedCareNo.CheckedChanged
            If rbMedCareNo.Checked Then
                'disable the next set of choices
                pnlAdmitHosp.Enabled = False

                pnlTransport.Enabled = False
                pnlWentTo.Enabled = False
                pnlWhen.Enabled = False

                'clear out all values
                rbAdmittedHospNo.Checked = False
                ' Unchecking here raises the other buttons' handlers, but each acts only when
                ' Checked is True, so clearing re-enables nothing.
                SwRadioButton5.Checked = False
                SwRadioButton6.Checked = False
                SwRadioButton7.Checked = False
                rbDaysLater.Checked = False

                txtDaysLater.Text = ""
                ' Setting the column to DBNull puts the cleared state into the bound row as well
                ' as on screen.
                BindingContext(myDataset, Me.ZTableName).Current("ai_time_scare_numb") = System.DBNull.Value

                rbChiro.Checked = False
                rbFamDoc.Checked = False
                rbHospital.Checked = False
                rbNeuro.Checked = False
                rbOrtho.Checked = False
                SwRadioButton18.Checked = False
                SwRadioButton19.Checked = False
                SwRadioButton20.Checked = False

                rbAdmittedHospNo.Checked = False
                rbAdmittedHospYes.Checked = False

                txtDaysAdmitted.Text = ""
                BindingContext(myDataset, Me.ZTableName).Current("ai_days_spent") = System.DBNull.Value

            End If

        End Sub

        Private Sub rbMedCareYes_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbMedCareYes.CheckedChanged
            If rbMedCareYes.Checked Then
                ' Admission depends on the earlier choice, for example Yes with rbHospital already
                ' checked enables it, and Yes with rbFamDoc leaves it disabled until rbHospital is
                ' checked.
                pnlAdmitHosp.Enabled = rbHospital.Checked
                pnlTransport.Enabled = True
                pnlWentTo.Enabled = True
                pnlWhen.Enabled = True

            End If
        End Sub

        Private Sub rbAdmittedHospNo_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbAdmittedHospNo.CheckedChanged
            If rbAdmittedHospNo.Checked Then
                'clear out the txtbox
                txtDaysAdmitted.Enabled = False
                txtDaysAdmitted.Text = ""
                BindingContext(myDataset, Me.ZTableName).Current("ai_days_spent") = System.DBNull.Value
            End If
        End Sub

        Private Sub rbAdmittedHospYes_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbAdmittedHospYes.CheckedChanged
            If rbAdmittedHospYes.Checked Then
                'enable txtbox
                txtDaysAdmitted.Enabled = True
            End If
        End Sub

        ''' <summary>
        ''' This also runs when another option takes the check, which disables the admission panel
        ''' without clearing its answers.
        ''' </summary>
        Private Sub rbHospital_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbHospital.CheckedChanged
            If rbHospital.Checked Then
                pnlAdmitHosp.Enabled = True
            Else
                pnlAdmitHosp.Enabled = False
            End If
        End Sub

        ''' <summary>
        ''' Only enables. Disabling happens when one of the three sibling options is checked.
        ''' </summary>
        Private Sub rbDaysLater_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbDaysLater.CheckedChanged
            If rbDaysLater.Checked Then
                txtDaysLater.Enabled = True
            End If
        End Sub

        ''' <summary>
        ''' One handler serves three buttons, so it reads Checked through sender, and the cast needs
        ''' each sender to be a RadioButton. The column is nulled, but txtDaysLater.Text is left as
        ''' typed.
        ''' </summary>
        Private Sub SwRadioButton5_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SwRadioButton5.CheckedChanged, SwRadioButton6.CheckedChanged, SwRadioButton7.CheckedChanged
            If CType(sender, RadioButton).Checked Then
                txtDaysLater.Enabled = False
                BindingContext(myDataset, Me.ZTableName).Current("ai_time_scare_numb") = System.DBNull.Value
            End If
        End Sub

    End Class
End Namespace
