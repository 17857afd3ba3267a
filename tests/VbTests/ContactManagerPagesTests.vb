Imports System.Net
Imports System.Text.RegularExpressions
Imports ContactManager

' Drives ContactManager's pages through the web host of start-services.sh, as a browser would.
<TestFixture()> _
Public Class ContactManagerPagesTests

    ''' <summary>
    ''' Every Get and every posted form is resolved against this base.
    ''' </summary>
    Private Const SiteUrl As String = "http://localhost:8080/"

    ' One browser session: its cookie, and the last page it got and that page's address.
    Private Class Browser
        Inherits WebClient
        ''' <summary>
        ''' Each Browser has one container, so the session cookie carries from one request to the
        ''' next. That is what lets a later Get see a letter chosen by an earlier Click.
        ''' </summary>
        Private ReadOnly Cookies As New CookieContainer()
        Public Page As String
        Public Address As String

        Protected Overrides Function GetWebRequest(ByVal uri As Uri) As WebRequest
            Dim request As HttpWebRequest = CType(MyBase.GetWebRequest(uri), HttpWebRequest)
            request.CookieContainer = Cookies
            Return request
        End Function

        ''' <summary>
        ''' Records the final address after any redirect. The Cancel test checks where it landed,
        ''' and Click resolves the form's relative action against it.
        ''' </summary>
        Protected Overrides Function GetWebResponse(ByVal request As WebRequest) As WebResponse
            Dim response As WebResponse = MyBase.GetWebResponse(request)
            Address = response.ResponseUri.ToString()
            Return response
        End Function

        Public Function [Get](ByVal path As String) As String
            Page = DownloadString(SiteUrl & path)
            Return Page
        End Function

        ' Posts the page's form back as a click on the link named text, with fields filled in.
        Public Function Click(ByVal text As String, Optional ByVal fields As Dictionary(Of String, String) = Nothing) As String
            ' Rebuilds the ASP.NET postback from the last page: its hidden fields (view state and
            ' the like), then its text boxes, then the caller's changes.
            Dim form As New Specialized.NameValueCollection()
            ' The pattern needs the attributes in exactly this order; hidden inputs written any
            ' other way are silently left out of the post.
            For Each hidden As Match In Regex.Matches(Page, "<input type=""hidden"" name=""([^""]+)"" id=""[^""]*"" value=""([^""]*)""")
                form(hidden.Groups(1).Value) = WebUtility.HtmlDecode(hidden.Groups(2).Value)
            Next
            ' Two input shapes are matched: name before type with a value, or type before name
            ' with no value. Only one of groups 1 and 3 is filled, so joining them gives the name,
            ' and an absent value posts as "".
            For Each box As Match In Regex.Matches(Page, "<input name=""([^""]+)"" type=""text"" value=""([^""]*)""|<input type=""text"" name=""([^""]+)""")
                form(box.Groups(1).Value & box.Groups(3).Value) = WebUtility.HtmlDecode(box.Groups(2).Value)
            Next
            If fields IsNot Nothing Then
                For Each field As KeyValuePair(Of String, String) In fields
                    ' A key is the last part of a server control's full name, so "City" matches a
                    ' name ending in "$City". The key goes into the pattern unescaped, and no
                    ' match posts the value under an empty name.
                    form(Regex.Match(Page, "name=""([^""]*\$" & field.Key & ")""").Groups(1).Value) = field.Value
                Next
            End If
            ' The event target comes from the __doPostBack link whose text is exactly text; its
            ' quotes appear HTML-encoded as &#39;. A missing link gives an empty target.
            form("__EVENTTARGET") = Regex.Match(Page, "__doPostBack\(&#39;([^&]+)&#39;,&#39;&#39;\)"">" & text & "<").Groups(1).Value
            form("__EVENTARGUMENT") = ""
            Dim action As String = Regex.Match(Page, "<form[^>]* action=""([^""]*)""").Groups(1).Value
            ' The action attribute is HTML-encoded and relative, so it is decoded and then
            ' resolved against the current Address.
            Dim target As New Uri(New Uri(Address), WebUtility.HtmlDecode(action))
            ' The reply becomes Page, so the next Click posts back the form that this one
            ' returned.
            Page = System.Text.Encoding.UTF8.GetString(UploadValues(target, form))
            Return Page
        End Function
    End Class

    ''' <summary>
    ''' Only the last name varies, so each test can find its own contact among those of earlier
    ''' runs.
    ''' </summary>
    Private Shared Function NewContact(ByVal lastName As String) As Integer
        Return Contacts.Add(lastName, "Pat", "1 Page St", "Austin", "TX", "73301", "555-0142", "pat@example.com")
    End Function

    <Test()> _
    Public Sub TheLetterListShowsTheContactsOfA()
        ' The "A" prefix gives a name like "AQ…", which files the contact under A, the letter the
        ' start page lists.
        Dim lastName As String = "A" & ContactsTests.NewLastName()
        Dim id As Integer = NewContact(lastName)
        Dim page As String = New Browser().Get("")
        For Each letter As Char In "ABCDEFGHIJKLMNOPQRSTUVWXYZ"
            StringAssert.Contains(""">" & letter & "</a>", page)
        Next
        ' Each row links to ViewEdit.aspx by ContactId and reads "LName, FName".
        StringAssert.Contains("href=""ViewEdit.aspx?cid=" & id & """>" & lastName & ", Pat</a>", page)
        StringAssert.Contains("href=""ViewEdit.aspx"">add new</a>", page)
    End Sub

    <Test()> _
    Public Sub ChoosingALetterListsItsContactsAndTheNextVisitKeepsIt()
        Dim lastName As String = ContactsTests.NewLastName()
        NewContact(lastName)
        Dim browser As New Browser()
        ' A new session's letter page does not list the Q contact. After clicking Q it does, and
        ' the second Get still shows Q through the session cookie.
        StringAssert.DoesNotContain(lastName, browser.Get("ContactsByLetter.aspx"))
        StringAssert.Contains(lastName, browser.Click("Q"))
        StringAssert.Contains(lastName, browser.Get("ContactsByLetter.aspx"))
    End Sub

    <Test()> _
    Public Sub ViewShowsAContactAndEditThenUpdateSavesTheChanges()
        Dim lastName As String = ContactsTests.NewLastName()
        Dim id As Integer = NewContact(lastName)
        Dim browser As New Browser()
        StringAssert.Contains("<b>Pat " & lastName & "</b>", browser.Get("ViewEdit.aspx?cid=" & id))

        StringAssert.Contains("value=""Austin""", browser.Click("Edit"))
        Dim changes As New Dictionary(Of String, String)
        changes("City") = "Dallas"
        changes("Phone") = "555-0999"
        StringAssert.Contains("Dallas", browser.Click("Update", changes))
        ' Checks the stored row through Contacts, so the update is proved to reach the database
        ' and not only the rendered page.
        Dim row As Data.DataRow = Contacts.GetDetails(id).Tables(0).Rows(0)
        Assert.AreEqual("Dallas", row("City"))
        Assert.AreEqual("555-0999", row("Phone"))
        Assert.AreEqual("Pat", row("FName"))

        browser.Get("ViewEdit.aspx?cid=" & id)
        browser.Click("Edit")
        ' After Cancel the edited values are no longer in a text box, so the page has left edit
        ' mode.
        StringAssert.DoesNotContain("value=""Dallas""", browser.Click("Cancel"))
    End Sub

    <Test()> _
    Public Sub UpdateOnTheBlankContactAddsItUnderItsLetter()
        Dim lastName As String = ContactsTests.NewLastName()
        Dim browser As New Browser()
        ' With no cid the page opens the blank contact, whose Update adds a new row.
        browser.Get("ViewEdit.aspx")
        Dim fields As New Dictionary(Of String, String)
        fields("LName") = lastName
        fields("FName") = "New"
        fields("State") = "NY"
        StringAssert.Contains("<b>New " & lastName & "</b>", browser.Click("Update", fields))
        ' The postback from Edit keeps the contact just added.
        StringAssert.Contains("value=""" & lastName & """", browser.Click("Edit"))
        StringAssert.Contains(lastName & ", New", browser.Get("ContactsByLetter.aspx"))
    End Sub

    <Test()> _
    Public Sub CancelOnTheBlankContactGoesBackToTheList()
        Dim browser As New Browser()
        browser.Get("ViewEdit.aspx")
        browser.Click("Cancel")
        ' Address holds the address after the redirect, so this checks where Cancel finally led.
        StringAssert.EndsWith("/ContactsByLetter.aspx", browser.Address)
    End Sub

    <Test()> _
    Public Sub AnEmptyCidOpensTheBlankContact()
        Dim page As String = New Browser().Get("ViewEdit.aspx?cid=")
        StringAssert.Contains(">Update</a>", page)
        StringAssert.Contains("$LName", page)
    End Sub

    <Test()> _
    Public Sub WebForm1ListsTheContactsBeginningWithA()
        ' The lowercase "a" prefix relies on WebForm1 matching the first letter without regard to
        ' case.
        Dim lastName As String = "a" & ContactsTests.NewLastName()
        NewContact(lastName)
        NewContact("a" & ContactsTests.NewLastName())
        Dim page As String = New Browser().Get("WebForm1.aspx")
        StringAssert.Contains(lastName, page)
        ' The second contact is shown in its edit template.
        Assert.AreEqual(1, Regex.Matches(page, "type=""text""").Count)
        ' Contacts filed under Q must not appear on this A-only list.
        StringAssert.DoesNotContain("<td>Q", page)
    End Sub

End Class
