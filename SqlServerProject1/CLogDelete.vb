' Runs as a SQL Server CLR trigger after deletes on BaseTable, reading the removed rows and
' writing each row's first two columns to the local Application event log.
Imports System
Imports System.Data.Sql
Imports System.Data.SqlServer
Imports System.Diagnostics


Public Class CLogDelete

    <SqlTrigger("LogDelete", "BaseTable", "FOR DELETE")> _
    Public Shared Sub LogDelete()
        Dim oTrig As SqlTriggerContext = SqlContext.GetTriggerContext()
        Dim oToLog As String

        If oTrig.TriggerAction = TriggerAction.Delete Then
            Dim cmd As SqlCommand = SqlContext.GetCommand()
            ' Deleted is the trigger pseudo-table holding the rows this statement removed.
            cmd.CommandText = "Select * from Deleted"

            Using rdr As SqlDataReader = cmd.ExecuteReader()

                Do While rdr.Read
                    oToLog = "Removed row:" + CStr(rdr(0)) + "|" + CStr(rdr(1))

                    ' Each removed row produces its own event log entry.
                    Dim Log As New EventLog("Application", Environment.MachineName, "How-To Log From Trigger")
                    Log.Log = "Application"
                    Log.WriteEntry(oToLog)
                Loop
            End Using

        End If


    End Sub

End Class
