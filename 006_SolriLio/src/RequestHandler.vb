Option Strict On

Imports System.Messaging
Imports MelleVan.localhost
Imports System.EnterpriseServices

''' <summary>
''' RequiresNew starts a fresh transaction for each message. Both writers join it, so the two
''' writes succeed or fail together.
''' </summary>
<Transaction(TransactionOption.RequiresNew)> _
Public Class RequestHandler
  Inherits ServicedComponent
  Implements IRequestHandler

  ' ProcessMessage
  ' Purpose: Handles incoming request
  ' Passed: path to queue
  ' Returns: nothing
  Public Sub ProcessMessage(ByVal path As String) Implements IRequestHandler.ProcessMessage
    Dim queue As MessageQueue
    Dim msg As Message
    ' Receive message from MSMQ
    ' Write to database
    Try
      'Open queue
      queue = New MessageQueue(path)
      'Receive message
      msg = queue.Receive

      'set formatter
      With msg
        ' The body is read through this formatter, so it must be set before msg.Body is used.
        .Formatter = New System.Messaging.XmlMessageFormatter(New Type() {GetType(HelpDeskRequest)})
      End With

      'Start processing message
      '  Submit to both database
      Dim newReqWriter As IRequestWriter = New NewRequestWriter()
      newReqWriter.WriteRequest(CType(msg.Body, HelpDeskRequest))

      Dim oldReqWriter As IRequestWriter = New OldRequestWriter()
      oldReqWriter.WriteRequest(CType(msg.Body, HelpDeskRequest))

      ' This commits only if both writers also voted complete. An abort from either one rolls
      ' everything back.
      ContextUtil.SetComplete()

    Catch e As Exception
      EventLog.WriteEntry("SolriLio.RequestHandler", e.Message, EventLogEntryType.Error)
      ContextUtil.SetAbort()
    Finally
      'dispose 
      If queue IsNot Nothing Then
        queue.Dispose()
      End If
    End Try
  End Sub

End Class
