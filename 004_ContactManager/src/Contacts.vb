Imports System
Imports System.Data
Imports System.Data.SqlClient

''' <summary>
''' Each shared method opens its own connection from the "contactmanager" connection string, runs
''' one stored procedure and closes the connection before returning, so no connection or state is
''' kept between calls.
''' </summary>
Public Class Contacts

    '// Get the list of contacts that begins with a given letter
    Public Shared Function List(ByVal BeginsWith As String) As DataSet

        '// 1) Create connection
        Dim myConnection As New SqlConnection(ConfigurationManager.ConnectionStrings("contactmanager").ConnectionString)
        '// 2) Create Command
        Dim myCommand As New SqlCommand("ContactsListByLetter", myConnection)
        '// 3) Set command type
        myCommand.CommandType = CommandType.StoredProcedure
        '// 4) Add parameters
        Dim paramLetter As New SqlParameter("@Letter", SqlDbType.VarChar, 1)
        ' The parameter is declared VarChar with size 1, so only the first character of BeginsWith
        ' is sent; for example "Sm" is sent as "S".
        paramLetter.Value = BeginsWith
        myCommand.Parameters.Add(paramLetter)
        '// 5) Open connection
        myConnection.Open()
        '// 6) Create DataAdapter to return records into DataSet
        Dim myDataAdapater As New SqlDataAdapter
        ' The command's connection is opened before Fill, so Fill leaves it open and the explicit
        ' Close below is what releases it.
        myDataAdapater.SelectCommand = myCommand
        '// 7) Fill in DataSet
        Dim myDataSet As New DataSet()
        ' The first result set goes into a table named "DataSet"; any further result sets from the
        ' procedure would be added as "DataSet1", "DataSet2" and so on.
        myDataAdapater.Fill(myDataSet, "DataSet")
        ' The DataSet is disconnected, so the rows stay readable after the connection closes.
        myConnection.Close()

        '// 8) Return DataSet
        Return myDataSet

    End Function


    ''' <summary>
    ''' Uses the same pattern as List, keyed by an integer id; ViewEdit calls it only when the id is
    ''' greater than zero.
    ''' </summary>
    Public Shared Function GetDetails(ByVal ContactId As Integer) As DataSet

        '// 1) Create connection
        Dim myConnection As New SqlConnection(ConfigurationManager.ConnectionStrings("contactmanager").ConnectionString)
        '// 2) Create Command
        Dim myCommand As New SqlCommand("ContactsGetDetailsById", myConnection)
        '// 3) Set command type
        myCommand.CommandType = CommandType.StoredProcedure
        '// 4) Add parameters
        Dim paramContactId As New SqlParameter("@ContactId", SqlDbType.Int, 4)
        ' The value is bound to the Int parameter @ContactId, and the procedure selects the
        ' contact by that value.
        paramContactId.Value = ContactId
        myCommand.Parameters.Add(paramContactId)
        '// 5) Open connection
        myConnection.Open()
        '// 6) Create DataAdapter to return records into DataSet
        Dim myDataAdapater As New SqlDataAdapter
        myDataAdapater.SelectCommand = myCommand
        '// 7) Fill in DataSet
        Dim myDataSet As New DataSet()
        myDataAdapater.Fill(myDataSet, "DataSet")
        myConnection.Close()
        '// 8) Return DataSet
        Return myDataSet


    End Function

    ''' <summary>
    ''' Takes no parameters and returns whatever ContactsGetBlankContact selects; ViewEdit binds
    ''' that result in edit mode so that a new contact can be entered.
    ''' </summary>
    Public Shared Function GetBlankContact() As DataSet

        '// 1) Create connection
        Dim myConnection As New SqlConnection(ConfigurationManager.ConnectionStrings("contactmanager").ConnectionString)
        '// 2) Create Command
        Dim myCommand As New SqlCommand("ContactsGetBlankContact", myConnection)
        '// 3) Set command type
        myCommand.CommandType = CommandType.StoredProcedure
        '// 4) Open connection
        myConnection.Open()
        '// 5) Create DataAdapter to return records into DataSet
        Dim myDataAdapater As New SqlDataAdapter
        myDataAdapater.SelectCommand = myCommand
        '// 6) Fill in DataSet
        Dim myDataSet As New DataSet()
        myDataAdapater.Fill(myDataSet, "DataSet")
        myConnection.Close()
        '// 7) Return DataSet
        Return myDataSet


    End Function

    Public Shared Function Add(ByVal LName As String, _
                               ByVal FName As String, _
                               ByVal Addr As String, _
                               ByVal City As String, _
                               ByVal State As String, _
                               ByVal Zip As String, _
                               ByVal Phone As String, _
                               ByVal Email As String) As Integer

        '// 1) Create connection
        Dim myConnection As New SqlConnection(ConfigurationManager.ConnectionStrings("contactmanager").ConnectionString)
        '// 2) Create Command
        Dim myCommand As New SqlCommand("ContactsAdd", myConnection)
        '// 3) Set command type
        myCommand.CommandType = CommandType.StoredProcedure
        '// 4) Add parameters
        Dim paramLName As New SqlParameter("@LName", SqlDbType.VarChar, 50)
        paramLName.Value = LName
        myCommand.Parameters.Add(paramLName)
        Dim paramFName As New SqlParameter("@FName", SqlDbType.VarChar, 50)
        paramFName.Value = FName
        myCommand.Parameters.Add(paramFName)
        ' Address allows up to 70 characters, and State allows two characters, for example "CA".
        Dim paramAddr As New SqlParameter("@Address", SqlDbType.VarChar, 70)
        paramAddr.Value = Addr
        myCommand.Parameters.Add(paramAddr)
        Dim paramCity As New SqlParameter("@City", SqlDbType.VarChar, 50)
        paramCity.Value = City
        myCommand.Parameters.Add(paramCity)
        Dim paramState As New SqlParameter("@State", SqlDbType.VarChar, 2)
        paramState.Value = State
        myCommand.Parameters.Add(paramState)
        Dim paramZip As New SqlParameter("@Zip", SqlDbType.VarChar, 10)
        paramZip.Value = Zip
        myCommand.Parameters.Add(paramZip)
        ' Stored procedure parameters are matched by name, so adding Email before Phone here,
        ' unlike their order in the signature, does not change which value goes where.
        Dim paramEmail As New SqlParameter("@Email", SqlDbType.VarChar, 50)
        paramEmail.Value = Email
        myCommand.Parameters.Add(paramEmail)
        Dim paramPhone As New SqlParameter("@Phone", SqlDbType.VarChar, 50)
        paramPhone.Value = Phone
        myCommand.Parameters.Add(paramPhone)
        Dim paramContactId As New SqlParameter("@ContactId", SqlDbType.Int, 4)
        ' As an output parameter it is sent with no value, and its Value is filled in by the
        ' server once the command has run.
        paramContactId.Direction = ParameterDirection.Output
        myCommand.Parameters.Add(paramContactId)
        '// 5) Open & execute command
        myConnection.Open()
        ' The scalar result is discarded; the call is made only so that the procedure runs and the
        ' output parameter gets set.
        myCommand.ExecuteScalar()
        myConnection.Close()

        ' If the procedure leaves @ContactId null, Value is DBNull and this conversion throws
        ' instead of returning a number.
        Return CType(paramContactId.Value, Integer)

    End Function

    ''' <summary>
    ''' Takes the same fields as Add plus the existing id, and returns nothing; the caller already
    ''' knows the id.
    ''' </summary>
    Public Shared Sub Update(ByVal ID As Integer, ByVal LName As String, _
                               ByVal FName As String, _
                               ByVal Addr As String, _
                               ByVal City As String, _
                               ByVal State As String, _
                               ByVal Zip As String, _
                               ByVal Phone As String, _
                               ByVal Email As String)

        '// 1) Create connection
        Dim myConnection As New SqlConnection(ConfigurationManager.ConnectionStrings("contactmanager").ConnectionString)
        '// 2) Create Command
        Dim myCommand As New SqlCommand("ContactsUpdate", myConnection)
        '// 3) Set command type
        myCommand.CommandType = CommandType.StoredProcedure
        '// 4) Add parameters
        Dim paramId As New SqlParameter("@ID", SqlDbType.Int, 4)
        ' @ID selects which row ContactsUpdate changes, and the remaining parameters carry the new
        ' values.
        paramId.Value = ID
        myCommand.Parameters.Add(paramId)

        Dim paramLName As New SqlParameter("@LName", SqlDbType.VarChar, 50)
        paramLName.Value = LName
        myCommand.Parameters.Add(paramLName)
        Dim paramFName As New SqlParameter("@FName", SqlDbType.VarChar, 50)
        paramFName.Value = FName
        myCommand.Parameters.Add(paramFName)
        Dim paramAddr As New SqlParameter("@Address", SqlDbType.VarChar, 70)
        paramAddr.Value = Addr
        myCommand.Parameters.Add(paramAddr)
        Dim paramCity As New SqlParameter("@City", SqlDbType.VarChar, 50)
        paramCity.Value = City
        myCommand.Parameters.Add(paramCity)
        Dim paramState As New SqlParameter("@State", SqlDbType.VarChar, 2)
        paramState.Value = State
        myCommand.Parameters.Add(paramState)
        Dim paramZip As New SqlParameter("@Zip", SqlDbType.VarChar, 10)
        paramZip.Value = Zip
        myCommand.Parameters.Add(paramZip)
        Dim paramEmail As New SqlParameter("@Email", SqlDbType.VarChar, 50)
        paramEmail.Value = Email
        myCommand.Parameters.Add(paramEmail)
        Dim paramPhone As New SqlParameter("@Phone", SqlDbType.VarChar, 50)
        paramPhone.Value = Phone
        myCommand.Parameters.Add(paramPhone)

        '// 5) Open, execute, close
        myConnection.Open()
        ' ExecuteNonQuery is used because no rows or output values are read back.
        myCommand.ExecuteNonQuery()
        myConnection.Close()


    End Sub

    ''' <summary>
    ''' Builds a one-column table of the 26 letters A to Z in order and returns it as a DataView so
    ''' that it can be used as a bound data source.
    ''' </summary>
    Public Shared Function CreateAlphabetList() As System.Collections.ICollection

        Dim Table As DataTable
        Table = New DataTable
        Table.Columns.Add(New DataColumn("Letter", GetType(String)))

        Dim Letters(25) As String
        Letters(0) = "A"
        Letters(1) = "B"
        Letters(2) = "C"
        Letters(3) = "D"
        Letters(4) = "E"
        Letters(5) = "F"
        Letters(6) = "G"
        Letters(7) = "H"
        Letters(8) = "I"
        Letters(9) = "J"
        Letters(10) = "K"
        Letters(11) = "L"
        Letters(12) = "M"
        Letters(13) = "N"
        Letters(14) = "O"
        Letters(15) = "P"
        Letters(16) = "Q"
        Letters(17) = "R"
        Letters(18) = "S"
        Letters(19) = "T"
        Letters(20) = "U"
        Letters(21) = "V"
        Letters(22) = "W"
        Letters(23) = "X"
        Letters(24) = "Y"
        Letters(25) = "Z"

        Dim i As Integer
        Dim row As DataRow

        ' LBound is 0 and UBound is 25 here, so the loop adds 26 rows, one per letter.
        For i = LBound(Letters) To UBound(Letters)
            row = Table.NewRow()
            ' Item(0) is the "Letter" column, which is the only column added above.
            row.Item(0) = Letters(i)
            Table.Rows.Add(row)
        Next i


        Dim dv As DataView
        ' The view has no sort or filter, so it lists the rows in insertion order, from "A" to
        ' "Z".
        dv = New DataView(Table)


        Return dv

    End Function


End Class
