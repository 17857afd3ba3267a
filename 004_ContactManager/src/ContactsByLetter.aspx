<%@ Page Language="C#" AutoEventWireup="false" Inherits="ContactManager.ContactsByLetter" %>
<html>
<head><title>Contacts by Letter</title></head>
<body>
<form id="Form1" method="post" runat="server">
  <asp:Image id="Image1" runat="server" ImageUrl="images/contacts.png" AlternateText="Contact Manager" />
  <asp:DataList id="LetterList" runat="server" RepeatDirection="Horizontal" DataKeyField="Letter">
    <ItemTemplate>
      <asp:LinkButton runat="server" CommandName="select" Text='<%# DataBinder.Eval(Container.DataItem, "Letter") %>' />
    </ItemTemplate>
  </asp:DataList>
  <asp:DataList id="Contacts" runat="server">
    <ItemTemplate>
      <asp:HyperLink runat="server" NavigateUrl='<%# "ViewEdit.aspx?cid=" + DataBinder.Eval(Container.DataItem, "ContactId") %>'
        Text='<%# DataBinder.Eval(Container.DataItem, "LName") + ", " + DataBinder.Eval(Container.DataItem, "FName") %>' />
    </ItemTemplate>
  </asp:DataList>
  <asp:HyperLink id="AddNew" runat="server" NavigateUrl="ViewEdit.aspx">add new</asp:HyperLink>
</form>
</body>
</html>
