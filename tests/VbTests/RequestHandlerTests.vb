Imports System.Diagnostics
Imports System.Messaging
Imports MelleVan.localhost
Imports SolriLio

' Needs RabbitMQ, MariaDB and both SQL Server stand-ins of start-services.sh, and the settings
' MONO_MESSAGING_PROVIDER and MONO_EVENTLOG_TYPE that run-tests.sh gives.
<TestFixture()> _
Public Class RequestHandlerTests

    ''' <summary>
    ''' A queue separate from the example host's, so test messages stay apart from its requests.
    ''' </summary>
    Private Const QueuePath As String = ".\private$\helpdeskrequests-test"

    ''' <summary>
    ''' Each call sends one request that differs from the others only by name, so each test can find
    ''' its own rows.
    ''' </summary>
    Private Shared Sub Queue(ByVal name As String)
        Dim request As New HelpDeskRequest()
        request.name = name
        request.initDate = New DateTime(2026, 12, 2, 14, 45, 0)
        request.description = "Cannot print"
        request.category = HelpDeskRequestCategory.OtherSoftware
        Using queue As New MessageQueue(QueuePath)
            queue.Send(request)
        End Using
    End Sub

    Private Shared Function Sql(ByVal query As String) As String
        ' The -N switch drops the header line, so the output is just tab-separated values. The
        ' query sits inside double quotes and so must not contain any.
        Dim start As New ProcessStartInfo("mariadb", "-N -e """ & query & """")
        start.UseShellExecute = False
        start.RedirectStandardOutput = True
        Using mariadb As Process = Process.Start(start)
            Dim output As String = mariadb.StandardOutput.ReadToEnd().Trim()
            mariadb.WaitForExit()
            Return output
        End Using
    End Function

    Private Shared Function Rows(ByVal database As String, ByVal name As String) As String
        ' Returns the matching rows as text, or "" when there are none, which the last test relies
        ' on.
        Return Sql("SELECT Name, InitDate, Description, Category FROM " & database & ".Requests WHERE Name = '" & name & "'")
    End Function

    <Test()> _
    Public Sub ProcessMessageWritesTheQueuedRequestIntoBothDatabases()
        Dim name As String = "req " & Guid.NewGuid().ToString("N").Substring(0, 12)
        Queue(name)
        Dim handler As IRequestHandler = New RequestHandler()
        handler.ProcessMessage(QueuePath)
        ' The columns are joined by tabs in SELECT order, with the date in the client's text form.
        Dim expected As String = name & vbTab & "2026-12-02 14:45:00" & vbTab & "Cannot print" & vbTab & "2"
        Assert.AreEqual(expected, Rows("HelpDeskRequests", name))
        Assert.AreEqual(expected, Rows("legacy_HelpDeskRequests", name))
    End Sub

    <Test()> _
    Public Sub AnUnreachableLegacyDatabaseIsWrittenToTheEventLog()
        Dim name As String = "lost " & Guid.NewGuid().ToString("N").Substring(0, 12)
        ' PROJECT_DIR must be set; this file holds the process id of the legacy database server.
        Dim pidFile As String = IO.Path.Combine(Environment.GetEnvironmentVariable("PROJECT_DIR"), "run", "sqlserver-legacy.pid")
        ' Counts the entries first so that only entries written during this test are searched. A
        ' log that does not exist yet counts as zero.
        Dim before As Integer = If(EventLog.Exists("Application"), New EventLog("Application").Entries.Count, 0)
        Queue(name)
        ' The legacy server is stopped after queuing and before ProcessMessage, so only the legacy
        ' write can fail.
        Process.GetProcessById(CInt(IO.File.ReadAllText(pidFile).Trim())).Kill()
        Try
            Dim handler As IRequestHandler = New RequestHandler()
            handler.ProcessMessage(QueuePath)
        Finally
            ' The Finally block restarts the services even if ProcessMessage throws, so later
            ' tests find the legacy server running again.
            Process.Start("bash", IO.Path.Combine(Environment.GetEnvironmentVariable("PROJECT_DIR"), "start-services.sh")).WaitForExit()
        End Try
        Dim logged As Boolean = False
        Dim entries As EventLogEntryCollection = New EventLog("Application").Entries
        ' Searches only the entries added since the count was taken, for an Error written under
        ' that source.
        For i As Integer = before To entries.Count - 1
            logged = logged OrElse (entries(i).Source = "SolriLio.OldRequestWriter" AndAlso entries(i).EntryType = EventLogEntryType.Error)
        Next
        Assert.IsTrue(logged)
        ' The request must be missing from the legacy table and not written there in part.
        Assert.AreEqual("", Rows("legacy_HelpDeskRequests", name))
    End Sub

End Class
