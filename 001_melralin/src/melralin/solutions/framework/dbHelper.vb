' The framework's data helper: runs SQL text on one of the open kiosk connections. The screens
' reach it under two names, melralin.solutions.swdbhelper.dbHelper and
' melralin.solutions.[class].dbhelper.dbHelper; the second only inherits the first.
Imports System.Data.SqlClient

Namespace melralin.solutions.swdbhelper
    Public Class dbHelper

        ' The reader leaves the connection open: callers run the next command on the same
        ' connection once they have closed the reader.
        Public Shared Function ExecuteReader(ByVal conn As SqlConnection, ByVal cmdType As CommandType, ByVal sql As String) As SqlDataReader
            Return NewCommand(conn, cmdType, sql).ExecuteReader()
        End Function

        Public Shared Function ExecuteNonQuery(ByVal conn As SqlConnection, ByVal cmdType As CommandType, ByVal sql As String) As Integer
            Return NewCommand(conn, cmdType, sql).ExecuteNonQuery()
        End Function

        Private Shared Function NewCommand(ByVal conn As SqlConnection, ByVal cmdType As CommandType, ByVal sql As String) As SqlCommand
            If conn.State <> ConnectionState.Open Then conn.Open()
            Dim cmd As New SqlCommand(sql, conn)
            cmd.CommandType = cmdType
            Return cmd
        End Function

    End Class
End Namespace

Namespace melralin.solutions.[class].dbhelper
    Public Class dbHelper
        Inherits melralin.solutions.swdbhelper.dbHelper
    End Class
End Namespace
