Public Class ContactsByLetter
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


    Private Sub BindContacts(ByVal Letter As String)

        Contacts.DataSource = ContactManager.Contacts.List(Letter)
        Me.DataBind()

    End Sub

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        '// Bind the letter list
        LetterList.DataSource = ContactManager.Contacts.CreateAlphabetList
        If Not (IsPostBack) Then  'only on first load

            If Not (Session("Letter") = "") Then
                BindContacts(CType(Session("Letter"), String))
            Else
                BindContacts("A")
            End If
            Me.DataBind()

        End If
    End Sub

    Private Sub LetterList_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles LetterList.SelectedIndexChanged

        BindContacts(LetterList.DataKeys(LetterList.SelectedIndex))
        Session("Letter") = LetterList.DataKeys(LetterList.SelectedIndex)

    End Sub
End Class
