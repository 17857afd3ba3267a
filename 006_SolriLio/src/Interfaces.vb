' Contracts for a handler given a queue path and a request writer.
Option Strict On

Public Interface IRequestHandler
  Sub ProcessMessage(ByVal path As String)
End Interface

Public Interface IRequestWriter
  Sub WriteRequest(ByVal request As MelleVan.localhost.HelpDeskRequest)
End Interface
