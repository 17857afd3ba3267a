<%@ Application Inherits="ContactManager.Global" Language="C#" %>
