<%@ WebService Language="C#" Class="HelpDeskRequestProcessor.RequestService" %>
