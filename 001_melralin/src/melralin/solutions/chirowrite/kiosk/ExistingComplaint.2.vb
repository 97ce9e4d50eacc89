Imports System.ComponentModel
Imports System.Data.SqlClient
Imports Melralin.Solutions.WorxFlow
Imports Melralin.Solutions.Workflow
Imports Melralin.Solutions.swAdditionalDetails
Imports Melralin.Solutions.swGlobals
Imports Melralin.Solutions.swImageMap
Imports Melralin.Solutions.swWindowControls
Imports Melralin.Solutions.swfrmBase
Imports Melralin.Solutions.swfrmStandard
Imports Melralin.Solutions.swfrmStandardSave
Imports Melralin.Solutions.swfrmWfStandard


Namespace melralin.solutions.chirowrite.kiosk
    Partial Public Class ExistingComplaint
        Inherits Melralin.Solutions.swfrmWfStandard.swfrmWfStandard

#Region " Windows Form Designer generated code "

#End Region

    End Class
End Namespace
