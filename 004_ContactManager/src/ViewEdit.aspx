<%@ Page Language="C#" AutoEventWireup="false" Inherits="ContactManager.ViewEdit" %>
<html>
<head><title>Contact</title></head>
<body>
<form id="Form1" method="post" runat="server">
  <asp:Image id="Image1" runat="server" ImageUrl="images/contacts.png" AlternateText="Contact Manager" />
  <asp:DataList id="ContactDetails" runat="server">
    <ItemTemplate>
      <b><%# DataBinder.Eval(Container.DataItem, "FName") %> <%# DataBinder.Eval(Container.DataItem, "LName") %></b><br />
      <%# DataBinder.Eval(Container.DataItem, "Address") %><br />
      <%# DataBinder.Eval(Container.DataItem, "City") %>, <%# DataBinder.Eval(Container.DataItem, "State") %> <%# DataBinder.Eval(Container.DataItem, "Zip") %><br />
      Phone: <%# DataBinder.Eval(Container.DataItem, "Phone") %><br />
      Email: <%# DataBinder.Eval(Container.DataItem, "Email") %><br />
      <asp:LinkButton runat="server" CommandName="edit" Text="Edit" />
      <a href="ContactsByLetter.aspx">back to the list</a>
    </ItemTemplate>
    <EditItemTemplate>
      First name: <asp:TextBox id="FName" runat="server" Text='<%# DataBinder.Eval(Container.DataItem, "FName") %>' /><br />
      Last name: <asp:TextBox id="LName" runat="server" Text='<%# DataBinder.Eval(Container.DataItem, "LName") %>' /><br />
      Address: <asp:TextBox id="Address" runat="server" Text='<%# DataBinder.Eval(Container.DataItem, "Address") %>' /><br />
      City: <asp:TextBox id="City" runat="server" Text='<%# DataBinder.Eval(Container.DataItem, "City") %>' /><br />
      State: <asp:TextBox id="State" runat="server" Text='<%# DataBinder.Eval(Container.DataItem, "State") %>' /><br />
      Zip: <asp:TextBox id="Zip" runat="server" Text='<%# DataBinder.Eval(Container.DataItem, "Zip") %>' /><br />
      Phone: <asp:TextBox id="Phone" runat="server" Text='<%# DataBinder.Eval(Container.DataItem, "Phone") %>' /><br />
      Email: <asp:TextBox id="Email" runat="server" Text='<%# DataBinder.Eval(Container.DataItem, "Email") %>' /><br />
      <asp:LinkButton runat="server" CommandName="update" Text="Update" />
      <asp:LinkButton runat="server" CommandName="cancel" Text="Cancel" />
    </EditItemTemplate>
  </asp:DataList>
</form>
</body>
</html>
