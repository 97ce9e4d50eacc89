Imports Melralin.Solutions.COntrols
Imports Melralin.Solutions.swfrmBase
Imports Melralin.Solutions.swWindowControls
Imports ImageMap.Utilities.GraphicsHelper
Imports ImageMap.Forms.Formatting.Configuration
Imports Melralin.Solutions.swglobals
Imports C1.Win.C1FlexGrid
Imports REP.Framework
Imports System.Data.SqlClient

Namespace melralin.solutions.chirowrite.kiosk
Partial Public Class ExistingComplaint
    Inherits Melralin.Solutions.swfrmWfStandard.swfrmWfStandard

End Class
End Namespace
