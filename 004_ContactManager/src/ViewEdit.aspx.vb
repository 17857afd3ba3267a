''' <summary>
''' Shows a single contact in the ContactDetails list and lets the user edit it or create a new one.
''' On the first request, the "cid" request value chooses the contact and is stored in
''' Session("ContactId"), which every later event reads; zero means a new contact. Edit, cancel and
''' update each set EditItemIndex and then rebind through Bind_Contact. On update, a zero id calls
''' Contacts.Add and stores the returned id in the session, while any other id calls
''' Contacts.Update.
''' </summary>
Public Class ViewEdit
    Inherits System.Web.UI.Page

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

#End Region

    ''' <summary>
    ''' A positive id loads that contact; zero or a negative id loads the blank contact and opens
    ''' its first item for editing.
    ''' </summary>
    Private Sub Bind_Contact(ByVal ContactId As Integer)
        If (ContactId > 0) Then
            ContactDetails.DataSource = ContactManager.Contacts.GetDetails(ContactId)
        Else
            ContactDetails.DataSource = ContactManager.Contacts.GetBlankContact
            ContactDetails.EditItemIndex = 0
        End If

        ' DataBind must run after EditItemIndex is set, because the edit template is chosen during
        ' binding.
        ContactDetails.DataBind()

    End Sub

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim cid As Integer

        ' When "cid" is absent, Params returns Nothing, which VB compares as equal to "", so cid
        ' becomes 0; a non-numeric value such as "abc" makes Integer.Parse throw.
        If (Request.Params("cid") <> "") Then
            cid = Integer.Parse(Request.Params("cid"))
        Else
            cid = 0
        End If

        ' The id is stored only on the first request, so postbacks keep working on the contact
        ' chosen then.
        If Not (IsPostBack) Then
            Session("ContactId") = cid
            Bind_Contact(Session("ContactId"))
        End If

    End Sub

    Private Sub ContactDetails_EditCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataListCommandEventArgs) Handles ContactDetails.EditCommand

        ' Index 0 is used because the list binds a single contact.
        ContactDetails.EditItemIndex = 0
        Bind_Contact(Session("ContactId"))

    End Sub

    Private Sub ContactDetails_CancelCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataListCommandEventArgs) Handles ContactDetails.CancelCommand
        ' -1 leaves edit mode, so the item is rebound in its read-only template.
        ContactDetails.EditItemIndex = -1
        Bind_Contact(Session("ContactId"))
        ' Cancelling a new contact leaves nothing to show, so the user is sent to the letter list.
        If (CInt(Session("ContactId")) = 0) Then
            Response.Redirect("ContactsByLetter.aspx")
        End If

    End Sub

    Private Sub ContactDetails_UpdateCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataListCommandEventArgs) Handles ContactDetails.UpdateCommand
        Dim FName, LName, Phone, Address, City, State, Zip, Email As String

        ' The ids must match the TextBoxes in the edit template, otherwise FindControl returns
        ' Nothing and reading .Text throws.
        Dim ctlFName As TextBox = CType(e.Item.FindControl("FName"), TextBox)
        Dim ctlLName As TextBox = CType(e.Item.FindControl("LName"), TextBox)
        Dim ctlAddress As TextBox = CType(e.Item.FindControl("Address"), TextBox)
        Dim CtlCity As TextBox = CType(e.Item.FindControl("City"), TextBox)
        Dim ctlState As TextBox = CType(e.Item.FindControl("State"), TextBox)
        Dim ctlZip As TextBox = CType(e.Item.FindControl("Zip"), TextBox)
        Dim ctlPhone As TextBox = CType(e.Item.FindControl("Phone"), TextBox)
        Dim ctlEmail As TextBox = CType(e.Item.FindControl("Email"), TextBox)

        FName = ctlFName.Text
        LName = ctlLName.Text
        Address = ctlAddress.Text
        City = CtlCity.Text
        State = ctlState.Text
        Zip = ctlZip.Text
        Phone = ctlPhone.Text
        Email = ctlEmail.Text

        If (CInt(Session("ContactId")) = 0) Then
            ' The new id replaces 0 in the session, so the rebind below shows the saved record and
            ' later updates go to Contacts.Update.
            Session("ContactId") = ContactManager.Contacts.Add(LName, FName, Address, City, State, Zip, Phone, Email)
            ' This keeps the first letter of the last name, for example "S" for "Smith", or "" if
            ' the last name is empty.
            Session("Letter") = Left(LName, 1)
        Else
            ContactManager.Contacts.Update(Session("ContactId"), LName, FName, Address, City, State, Zip, Phone, Email)
        End If

        ' The rebind below reloads the row from the database, so the display shows what was saved.
        ContactDetails.EditItemIndex = -1
        Bind_Contact(Session("ContactId"))

    End Sub
End Class
