' Writes one help desk request to the database named by the HelpDeskRequests connection string,
' through the spSubmitRequest stored procedure, as a COM+ serviced component. Success votes to
' commit the transaction; any exception is logged to the event log, votes to abort, and is not
' rethrown to the caller.
Option Strict On

Imports MelleVan.localhost
Imports System.Data.SqlClient
Imports System.EnterpriseServices

''' <summary>
''' Required joins the caller's transaction when there is one, so this insert commits or rolls back
''' together with the caller's other work.
''' </summary>
<Transaction(TransactionOption.Required)> _
Public Class NewRequestWriter
    Inherits ServicedComponent
    Implements IRequestWriter

    'private vars
    Private m_ConnectionString As String = ConfigurationManager.ConnectionStrings("HelpDeskRequests").ConnectionString

    ' WriteRequest
    ' Purpose: writes request to database
    Public Sub WriteRequest(ByVal request As HelpDeskRequest) Implements IRequestWriter.WriteRequest
        Dim conn As SqlConnection
        Dim comm As SqlCommand
        Try

            'create connection
            conn = New SqlConnection(m_ConnectionString)
            'Create SQL command
            comm = New SqlCommand("spSubmitRequest", conn)
            'Open connection
            conn.Open()

            'Create parameters for parameterized command
            With comm
                .CommandType = CommandType.StoredProcedure
                .Parameters.Add("@name", SqlDbType.VarChar, 50).Value = request.name
                .Parameters.Add("@date", SqlDbType.DateTime).Value = request.initDate
                .Parameters.Add("@description", SqlDbType.VarChar, 100).Value = request.description
                ' The category is converted to Integer and sent as TinyInt, so its value has to
                ' fit in 0 to 255.
                .Parameters.Add("@category", SqlDbType.TinyInt).Value = CInt(request.category)
                'execute
                .ExecuteNonQuery()
            End With

            ' Votes to commit; the shared transaction still commits only if every other
            ' participant in it also completes.
            ContextUtil.SetComplete()

        Catch e As Exception
            EventLog.WriteEntry("SolriLio.NewRequestWriter", e.Message, EventLogEntryType.Error)
            ' After logging, the caller sees no error, only the abort vote.
            ContextUtil.SetAbort()
        Finally
            conn.Close()
        End Try
    End Sub

End Class
