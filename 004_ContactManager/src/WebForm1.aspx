<%@ Page Language="C#" AutoEventWireup="false" Inherits="ContactManager.WebForm1" %>
<html>
<head><title>WebForm1</title></head>
<body>
<form id="Form1" method="post" runat="server">
  <asp:DataList id="DataList1" runat="server">
    <ItemTemplate><%# DataBinder.Eval(Container.DataItem, "LName") %>, <%# DataBinder.Eval(Container.DataItem, "FName") %></ItemTemplate>
    <EditItemTemplate><asp:TextBox id="LName" runat="server" Text='<%# DataBinder.Eval(Container.DataItem, "LName") %>' />, <%# DataBinder.Eval(Container.DataItem, "FName") %></EditItemTemplate>
  </asp:DataList>
</form>
</body>
</html>
