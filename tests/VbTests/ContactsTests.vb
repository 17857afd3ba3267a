Imports System.Data
Imports System.Data.SqlClient
Imports ContactManager

' Needs the SQL Server stand-in and MariaDB of start-services.sh.
<TestFixture()> _
Public Class ContactsTests

    ' A last name under the letter Q that no earlier run has used.
    Friend Shared Function NewLastName() As String
        ' The 32-character "N" form of a GUID is cut to 12 hex digits. Every name falls under Q,
        ' yet runs do not collide.
        Return "Q" & Guid.NewGuid().ToString("N").Substring(0, 12)
    End Function

    ''' <summary>
    ''' Reads ContactId from the first table of the set; CInt throws if a row holds DBNull there.
    ''' </summary>
    Private Shared Function Ids(ByVal data As DataSet) As List(Of Integer)
        Dim result As New List(Of Integer)
        For Each row As DataRow In data.Tables(0).Rows
            result.Add(CInt(row("ContactId")))
        Next
        Return result
    End Function

    <Test()> _
    Public Sub CreateAlphabetListGivesTheLettersAToZInOrder()
        Dim letters As New System.Text.StringBuilder()
        ' Iterating the list yields DataRowView items, one per letter, in the order the list gives
        ' them.
        For Each row As DataRowView In Contacts.CreateAlphabetList()
            letters.Append(row("Letter"))
        Next
        Assert.AreEqual("ABCDEFGHIJKLMNOPQRSTUVWXYZ", letters.ToString())
    End Sub

    <Test()> _
    Public Sub AddReturnsTheNewIdAndListGivesTheContactsOfOneLetter()
        Dim first As Integer = Contacts.Add(NewLastName(), "Ann", "1 Main St", "Springfield", "IL", "62701", "555-0100", "ann@example.com")
        Dim second As Integer = Contacts.Add(NewLastName(), "Bob", "2 Main St", "Springfield", "IL", "62701", "555-0101", "bob@example.com")
        ' "Z" plus a Q name files this contact under Z, so it must be left out of the Q list.
        Dim other As Integer = Contacts.Add("Z" & NewLastName(), "Zed", "3 Main St", "Springfield", "IL", "62701", "555-0102", "zed@example.com")
        ' New ids are expected to grow with the order of insertion.
        Assert.Greater(second, first)

        Dim listed As DataSet = Contacts.List("Q")
        Assert.Contains(first, Ids(listed))
        Assert.Contains(second, Ids(listed))
        Assert.IsFalse(Ids(listed).Contains(other))
        For Each row As DataRow In listed.Tables(0).Rows
            ' Every listed row, not only the ones just added, must start with the requested
            ' letter.
            StringAssert.StartsWith("Q", CStr(row("LName")))
        Next
    End Sub

    <Test()> _
    Public Sub GetDetailsAndUpdate()
        Dim lastName As String = NewLastName()
        Dim id As Integer = Contacts.Add(lastName, "Cy", "4 Oak Ave", "Salem", "OR", "97301", "555-0103", "cy@example.com")
        Dim row As DataRow = Contacts.GetDetails(id).Tables(0).Rows(0)
        ' The arrays are compared element by element, so the column order here must match the
        ' expected values.
        Assert.AreEqual(New Object() {id, lastName, "Cy", "4 Oak Ave", "Salem", "OR", "97301", "555-0103", "cy@example.com"}, _
            New Object() {row("ContactId"), row("LName"), row("FName"), row("Address"), row("City"), row("State"), row("Zip"), row("Phone"), row("Email")})

        ' LName and State are passed unchanged, so only the six changed fields are checked after
        ' the update.
        Contacts.Update(id, lastName, "Cyrus", "5 Elm Rd", "Eugene", "OR", "97401", "555-0199", "cyrus@example.com")
        row = Contacts.GetDetails(id).Tables(0).Rows(0)
        Assert.AreEqual(New Object() {"Cyrus", "5 Elm Rd", "Eugene", "97401", "555-0199", "cyrus@example.com"}, _
            New Object() {row("FName"), row("Address"), row("City"), row("Zip"), row("Phone"), row("Email")})
    End Sub

    <Test()> _
    Public Sub GetBlankContactIsOneRowOfEmptyValues()
        Dim table As DataTable = Contacts.GetBlankContact().Tables(0)
        Assert.AreEqual(1, table.Rows.Count)
        Assert.AreEqual("", table.Rows(0)("LName"))
        Assert.AreEqual("", table.Rows(0)("Email"))
    End Sub

    <Test()> _
    Public Sub ACallTheDatabaseRejectsReachesTheCallerAsSqlException()
        ' The database refuses a Nothing last name. The test requires that SqlException to reach
        ' the caller and not be caught inside Add.
        Assert.Throws(Of SqlException)(Sub() Contacts.Add(Nothing, "No", "Last", "Name", "XX", "0", "0", "none"))
    End Sub

End Class
