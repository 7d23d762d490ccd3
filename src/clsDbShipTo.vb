' Writes ShipTo rows through parameterized SQL, in overloads that differ by who owns the
' connection and whether the caller supplies the ID. The first pair opens and closes its own
' connection from Settings.RmsConnectionString, the next pair runs on a connection the caller has
' already opened, and the third pair also enlists in the caller's transaction. Each Insert
' Function leaves ID to the database and reads it back with SELECT @@Identity on the same
' connection, while each Insert Sub writes a caller-chosen ID and returns nothing. Update either
' rewrites every column or only the columns named by the given parameters, matching the row by ID.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbShipTo
    ''' <summary>
    ''' Opens a private connection, inserts one row without an ID, then asks the same connection for
    ''' the identity the insert produced and returns it. The connection is released when the method
    ''' ends, so the returned ID is the only link to the new row.
    ''' </summary>
    Friend Shared Function Insert(ByVal strAddress As String, ByVal strAddress2 As String, ByVal strCity As String, ByVal strCompany As String, ByVal strCountry As String, ByVal intCustomerID As Integer, ByVal intHQID As Integer, ByVal dtLastUpdated As Date, ByVal strName As String, ByVal strState As String, ByVal intStoreID As Integer, ByVal strZip As String, ByVal strEmailAddress As String, ByVal strPhoneNumber As String, ByVal strFaxNumber As String) As Integer
        Try
            ' ID is absent from the column list, so the database assigns it and it has to be read
            ' back afterwards.
            Dim strSQL As String = "INSERT INTO [ShipTo] ([Address], [Address2], [City], [Company], [Country], [CustomerID], [HQID], [LastUpdated], [Name], [State], [StoreID], [Zip], [EmailAddress], [PhoneNumber], [FaxNumber]) VALUES (@Address, @Address2, @City, @Company, @Country, @CustomerID, @HQID, @LastUpdated, @Name, @State, @StoreID, @Zip, @EmailAddress, @PhoneNumber, @FaxNumber)"
            ' The connection lives only for this call; both the insert and the identity query must
            ' run inside this one Using block to share a session.
            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cm As New SqlCommand(strSQL, cn)
                    ' Each command waits at most 15 seconds; a timeout is raised as an exception
                    ' and wrapped like any other failure below.
                    cm.CommandTimeout = 15
                    ' NVarChar parameters are added without a size, so SqlClient takes the length
                    ' from the value. A string argument of Nothing leaves the parameter without a
                    ' value and the server reports it as not supplied, so callers pass empty
                    ' strings rather than Nothing.
                    cm.Parameters.Add("@Address", SqlDbType.NVarChar).Value = strAddress
                    cm.Parameters.Add("@Address2", SqlDbType.NVarChar).Value = strAddress2
                    cm.Parameters.Add("@City", SqlDbType.NVarChar).Value = strCity
                    cm.Parameters.Add("@Company", SqlDbType.NVarChar).Value = strCompany
                    cm.Parameters.Add("@Country", SqlDbType.NVarChar).Value = strCountry
                    cm.Parameters.Add("@CustomerID", SqlDbType.Int).Value = intCustomerID
                    cm.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                    ' SQL datetime cannot hold an uninitialized Date (Date.MinValue), so such a
                    ' value fails here and comes back as the wrapped ApplicationException.
                    cm.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
                    cm.Parameters.Add("@Name", SqlDbType.NVarChar).Value = strName
                    cm.Parameters.Add("@State", SqlDbType.NVarChar).Value = strState
                    cm.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                    cm.Parameters.Add("@Zip", SqlDbType.NVarChar).Value = strZip
                    cm.Parameters.Add("@EmailAddress", SqlDbType.NVarChar).Value = strEmailAddress
                    cm.Parameters.Add("@PhoneNumber", SqlDbType.NVarChar).Value = strPhoneNumber
                    cm.Parameters.Add("@FaxNumber", SqlDbType.NVarChar).Value = strFaxNumber
                    cm.ExecuteNonQuery()
                End Using
                ' @@Identity is per session, so it only reports this insert because it runs on the
                ' same open connection, right after the insert and before anything else uses the
                ' connection.
                Using cm As New SqlCommand("SELECT @@Identity", cn)
                    cm.CommandTimeout = 15
                    ' @@Identity comes back as a numeric value and CInt narrows it to Integer; a
                    ' DBNull result or a value above Integer.MaxValue makes CInt throw, which the
                    ' outer Catch wraps. Assigning to Insert sets the return value.
                    Insert = CInt(cm.ExecuteScalar)
                End Using
                ' The Using block still closes the connection if an exception skips this line.
                cn.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            ' Listed before the general Catch because VB takes the first matching clause; a thread
            ' abort passes up unchanged rather than being wrapped.
            Throw
        Catch ex As Exception
            ' Every other failure, including SQL errors and cast errors from the identity read,
            ' becomes an ApplicationException whose message names the method and table and whose
            ' inner exception keeps the original.
            Throw New ApplicationException("clsDbShipTo.Insert: Error inserting record to table ""ShipTo"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Same private-connection insert but with an ID chosen by the caller, so nothing is read back;
    ''' whatever constraints the table puts on ID decide what happens when the value already exists.
    ''' </summary>
    Friend Shared Sub Insert(ByVal strAddress As String, ByVal strAddress2 As String, ByVal strCity As String, ByVal strCompany As String, ByVal strCountry As String, ByVal intCustomerID As Integer, ByVal intHQID As Integer, ByVal dtLastUpdated As Date, ByVal strName As String, ByVal strState As String, ByVal intStoreID As Integer, ByVal strZip As String, ByVal intID As Integer, ByVal strEmailAddress As String, ByVal strPhoneNumber As String, ByVal strFaxNumber As String)
        Try
            Dim strSQL As String = "INSERT INTO [ShipTo] ([Address], [Address2], [City], [Company], [Country], [CustomerID], [HQID], [LastUpdated], [Name], [State], [StoreID], [Zip], [ID], [EmailAddress], [PhoneNumber], [FaxNumber]) VALUES (@Address, @Address2, @City, @Company, @Country, @CustomerID, @HQID, @LastUpdated, @Name, @State, @StoreID, @Zip, @ID, @EmailAddress, @PhoneNumber, @FaxNumber)"
            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cm As New SqlCommand(strSQL, cn)
                    cm.CommandTimeout = 15
                    cm.Parameters.Add("@Address", SqlDbType.NVarChar).Value = strAddress
                    cm.Parameters.Add("@Address2", SqlDbType.NVarChar).Value = strAddress2
                    cm.Parameters.Add("@City", SqlDbType.NVarChar).Value = strCity
                    cm.Parameters.Add("@Company", SqlDbType.NVarChar).Value = strCompany
                    cm.Parameters.Add("@Country", SqlDbType.NVarChar).Value = strCountry
                    cm.Parameters.Add("@CustomerID", SqlDbType.Int).Value = intCustomerID
                    cm.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                    cm.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
                    cm.Parameters.Add("@Name", SqlDbType.NVarChar).Value = strName
                    cm.Parameters.Add("@State", SqlDbType.NVarChar).Value = strState
                    cm.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                    cm.Parameters.Add("@Zip", SqlDbType.NVarChar).Value = strZip
                    ' @ID is placed in the same position as [ID] in the column list, though
                    ' SqlClient binds parameters by name, not order.
                    cm.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    cm.Parameters.Add("@EmailAddress", SqlDbType.NVarChar).Value = strEmailAddress
                    cm.Parameters.Add("@PhoneNumber", SqlDbType.NVarChar).Value = strPhoneNumber
                    cm.Parameters.Add("@FaxNumber", SqlDbType.NVarChar).Value = strFaxNumber
                    cm.ExecuteNonQuery()
                End Using
                cn.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbShipTo.Insert: Error inserting record to table ""ShipTo"": " & ex.Message, ex)
        End Try
    End Sub

    Friend Shared Function Insert(ByVal scConnection As SqlConnection, ByVal strAddress As String, ByVal strAddress2 As String, ByVal strCity As String, ByVal strCompany As String, ByVal strCountry As String, ByVal intCustomerID As Integer, ByVal intHQID As Integer, ByVal dtLastUpdated As Date, ByVal strName As String, ByVal strState As String, ByVal intStoreID As Integer, ByVal strZip As String, ByVal strEmailAddress As String, ByVal strPhoneNumber As String, ByVal strFaxNumber As String) As Integer
        Try
            Dim strSQL As String = "INSERT INTO [ShipTo] ([Address], [Address2], [City], [Company], [Country], [CustomerID], [HQID], [LastUpdated], [Name], [State], [StoreID], [Zip], [EmailAddress], [PhoneNumber], [FaxNumber]) VALUES (@Address, @Address2, @City, @Company, @Country, @CustomerID, @HQID, @LastUpdated, @Name, @State, @StoreID, @Zip, @EmailAddress, @PhoneNumber, @FaxNumber)"
            ' No transaction is set on the command, and SqlClient rejects a command without one on
            ' a connection that has a pending local transaction; use the transaction overload in
            ' that case.
            Using cm As New SqlCommand(strSQL, scConnection)
                cm.CommandTimeout = 15
                cm.Parameters.Add("@Address", SqlDbType.NVarChar).Value = strAddress
                cm.Parameters.Add("@Address2", SqlDbType.NVarChar).Value = strAddress2
                cm.Parameters.Add("@City", SqlDbType.NVarChar).Value = strCity
                cm.Parameters.Add("@Company", SqlDbType.NVarChar).Value = strCompany
                cm.Parameters.Add("@Country", SqlDbType.NVarChar).Value = strCountry
                cm.Parameters.Add("@CustomerID", SqlDbType.Int).Value = intCustomerID
                cm.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                cm.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
                cm.Parameters.Add("@Name", SqlDbType.NVarChar).Value = strName
                cm.Parameters.Add("@State", SqlDbType.NVarChar).Value = strState
                cm.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                cm.Parameters.Add("@Zip", SqlDbType.NVarChar).Value = strZip
                cm.Parameters.Add("@EmailAddress", SqlDbType.NVarChar).Value = strEmailAddress
                cm.Parameters.Add("@PhoneNumber", SqlDbType.NVarChar).Value = strPhoneNumber
                cm.Parameters.Add("@FaxNumber", SqlDbType.NVarChar).Value = strFaxNumber
                cm.ExecuteNonQuery()
            End Using
            ' Works only because scConnection is the session that just ran the insert; the caller
            ' must not interleave other inserts on it between the two commands.
            Using cm As New SqlCommand("SELECT @@Identity", scConnection)
                cm.CommandTimeout = 15
                Insert = CInt(cm.ExecuteScalar)
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbShipTo.Insert: Error inserting record to table ""ShipTo"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Caller-owned, already-open connection with a caller-supplied ID; the connection stays open
    ''' for the caller to reuse or close.
    ''' </summary>
    Friend Shared Sub Insert(ByVal scConnection As SqlConnection, ByVal strAddress As String, ByVal strAddress2 As String, ByVal strCity As String, ByVal strCompany As String, ByVal strCountry As String, ByVal intCustomerID As Integer, ByVal intHQID As Integer, ByVal dtLastUpdated As Date, ByVal strName As String, ByVal strState As String, ByVal intStoreID As Integer, ByVal strZip As String, ByVal intID As Integer, ByVal strEmailAddress As String, ByVal strPhoneNumber As String, ByVal strFaxNumber As String)
        Try
            Dim strSQL As String = "INSERT INTO [ShipTo] ([Address], [Address2], [City], [Company], [Country], [CustomerID], [HQID], [LastUpdated], [Name], [State], [StoreID], [Zip], [ID], [EmailAddress], [PhoneNumber], [FaxNumber]) VALUES (@Address, @Address2, @City, @Company, @Country, @CustomerID, @HQID, @LastUpdated, @Name, @State, @StoreID, @Zip, @ID, @EmailAddress, @PhoneNumber, @FaxNumber)"
            Using cm As New SqlCommand(strSQL, scConnection)
                cm.CommandTimeout = 15
                cm.Parameters.Add("@Address", SqlDbType.NVarChar).Value = strAddress
                cm.Parameters.Add("@Address2", SqlDbType.NVarChar).Value = strAddress2
                cm.Parameters.Add("@City", SqlDbType.NVarChar).Value = strCity
                cm.Parameters.Add("@Company", SqlDbType.NVarChar).Value = strCompany
                cm.Parameters.Add("@Country", SqlDbType.NVarChar).Value = strCountry
                cm.Parameters.Add("@CustomerID", SqlDbType.Int).Value = intCustomerID
                cm.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                cm.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
                cm.Parameters.Add("@Name", SqlDbType.NVarChar).Value = strName
                cm.Parameters.Add("@State", SqlDbType.NVarChar).Value = strState
                cm.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                cm.Parameters.Add("@Zip", SqlDbType.NVarChar).Value = strZip
                cm.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                cm.Parameters.Add("@EmailAddress", SqlDbType.NVarChar).Value = strEmailAddress
                cm.Parameters.Add("@PhoneNumber", SqlDbType.NVarChar).Value = strPhoneNumber
                cm.Parameters.Add("@FaxNumber", SqlDbType.NVarChar).Value = strFaxNumber
                cm.ExecuteNonQuery()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbShipTo.Insert: Error inserting record to table ""ShipTo"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Inserts inside the caller's transaction on the caller's connection and returns the new ID;
    ''' commit or rollback stays with the caller, so a rolled-back transaction leaves the returned
    ''' ID pointing at no row.
    ''' </summary>
    Friend Shared Function Insert(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal strAddress As String, ByVal strAddress2 As String, ByVal strCity As String, ByVal strCompany As String, ByVal strCountry As String, ByVal intCustomerID As Integer, ByVal intHQID As Integer, ByVal dtLastUpdated As Date, ByVal strName As String, ByVal strState As String, ByVal intStoreID As Integer, ByVal strZip As String, ByVal strEmailAddress As String, ByVal strPhoneNumber As String, ByVal strFaxNumber As String) As Integer
        Try
            Dim strSQL As String = "INSERT INTO [ShipTo] ([Address], [Address2], [City], [Company], [Country], [CustomerID], [HQID], [LastUpdated], [Name], [State], [StoreID], [Zip], [EmailAddress], [PhoneNumber], [FaxNumber]) VALUES (@Address, @Address2, @City, @Company, @Country, @CustomerID, @HQID, @LastUpdated, @Name, @State, @StoreID, @Zip, @EmailAddress, @PhoneNumber, @FaxNumber)"
            ' stTransaction must belong to scConnection; SqlClient refuses the command otherwise.
            Using cm As New SqlCommand(strSQL, scConnection, stTransaction)
                cm.CommandTimeout = 15
                cm.Parameters.Add("@Address", SqlDbType.NVarChar).Value = strAddress
                cm.Parameters.Add("@Address2", SqlDbType.NVarChar).Value = strAddress2
                cm.Parameters.Add("@City", SqlDbType.NVarChar).Value = strCity
                cm.Parameters.Add("@Company", SqlDbType.NVarChar).Value = strCompany
                cm.Parameters.Add("@Country", SqlDbType.NVarChar).Value = strCountry
                cm.Parameters.Add("@CustomerID", SqlDbType.Int).Value = intCustomerID
                cm.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                cm.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
                cm.Parameters.Add("@Name", SqlDbType.NVarChar).Value = strName
                cm.Parameters.Add("@State", SqlDbType.NVarChar).Value = strState
                cm.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                cm.Parameters.Add("@Zip", SqlDbType.NVarChar).Value = strZip
                cm.Parameters.Add("@EmailAddress", SqlDbType.NVarChar).Value = strEmailAddress
                cm.Parameters.Add("@PhoneNumber", SqlDbType.NVarChar).Value = strPhoneNumber
                cm.Parameters.Add("@FaxNumber", SqlDbType.NVarChar).Value = strFaxNumber
                cm.ExecuteNonQuery()
            End Using
            ' The identity query is enlisted in the same transaction as the insert, as SqlClient
            ' requires for every command on a connection with a pending transaction.
            Using cm As New SqlCommand("SELECT @@Identity", scConnection, stTransaction)
                cm.CommandTimeout = 15
                Insert = CInt(cm.ExecuteScalar)
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbShipTo.Insert: Error inserting record to table ""ShipTo"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Transactional insert with a caller-supplied ID; nothing is returned and committing is left
    ''' to the caller.
    ''' </summary>
    Friend Shared Sub Insert(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal strAddress As String, ByVal strAddress2 As String, ByVal strCity As String, ByVal strCompany As String, ByVal strCountry As String, ByVal intCustomerID As Integer, ByVal intHQID As Integer, ByVal dtLastUpdated As Date, ByVal strName As String, ByVal strState As String, ByVal intStoreID As Integer, ByVal strZip As String, ByVal intID As Integer, ByVal strEmailAddress As String, ByVal strPhoneNumber As String, ByVal strFaxNumber As String)
        Try
            Dim strSQL As String = "INSERT INTO [ShipTo] ([Address], [Address2], [City], [Company], [Country], [CustomerID], [HQID], [LastUpdated], [Name], [State], [StoreID], [Zip], [ID], [EmailAddress], [PhoneNumber], [FaxNumber]) VALUES (@Address, @Address2, @City, @Company, @Country, @CustomerID, @HQID, @LastUpdated, @Name, @State, @StoreID, @Zip, @ID, @EmailAddress, @PhoneNumber, @FaxNumber)"
            Using cm As New SqlCommand(strSQL, scConnection, stTransaction)
                cm.CommandTimeout = 15
                cm.Parameters.Add("@Address", SqlDbType.NVarChar).Value = strAddress
                cm.Parameters.Add("@Address2", SqlDbType.NVarChar).Value = strAddress2
                cm.Parameters.Add("@City", SqlDbType.NVarChar).Value = strCity
                cm.Parameters.Add("@Company", SqlDbType.NVarChar).Value = strCompany
                cm.Parameters.Add("@Country", SqlDbType.NVarChar).Value = strCountry
                cm.Parameters.Add("@CustomerID", SqlDbType.Int).Value = intCustomerID
                cm.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                cm.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
                cm.Parameters.Add("@Name", SqlDbType.NVarChar).Value = strName
                cm.Parameters.Add("@State", SqlDbType.NVarChar).Value = strState
                cm.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                cm.Parameters.Add("@Zip", SqlDbType.NVarChar).Value = strZip
                cm.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                cm.Parameters.Add("@EmailAddress", SqlDbType.NVarChar).Value = strEmailAddress
                cm.Parameters.Add("@PhoneNumber", SqlDbType.NVarChar).Value = strPhoneNumber
                cm.Parameters.Add("@FaxNumber", SqlDbType.NVarChar).Value = strFaxNumber
                cm.ExecuteNonQuery()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbShipTo.Insert: Error inserting record to table ""ShipTo"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Overwrites every column of the row whose ID equals intID on a private connection, so callers
    ''' must pass current values for fields they do not intend to change.
    ''' </summary>
    Friend Shared Sub Update(ByVal strAddress As String, ByVal strAddress2 As String, ByVal strCity As String, ByVal strCompany As String, ByVal strCountry As String, ByVal intCustomerID As Integer, ByVal intHQID As Integer, ByVal dtLastUpdated As Date, ByVal strName As String, ByVal strState As String, ByVal intStoreID As Integer, ByVal strZip As String, ByVal intID As Integer, ByVal strEmailAddress As String, ByVal strPhoneNumber As String, ByVal strFaxNumber As String)
        Try
            Dim strSQL As String = "UPDATE [ShipTo] SET [Address] = @Address, [Address2] = @Address2, [City] = @City, [Company] = @Company, [Country] = @Country, [CustomerID] = @CustomerID, [HQID] = @HQID, [LastUpdated] = @LastUpdated, [Name] = @Name, [State] = @State, [StoreID] = @StoreID, [Zip] = @Zip, [EmailAddress] = @EmailAddress, [PhoneNumber] = @PhoneNumber, [FaxNumber] = @FaxNumber WHERE [ID] = @ID"
            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cm As New SqlCommand(strSQL, cn)
                    cm.CommandTimeout = 15
                    ' @ID is added first though it appears last in the SQL; named binding makes
                    ' the order irrelevant.
                    cm.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    cm.Parameters.Add("@Address", SqlDbType.NVarChar).Value = strAddress
                    cm.Parameters.Add("@Address2", SqlDbType.NVarChar).Value = strAddress2
                    cm.Parameters.Add("@City", SqlDbType.NVarChar).Value = strCity
                    cm.Parameters.Add("@Company", SqlDbType.NVarChar).Value = strCompany
                    cm.Parameters.Add("@Country", SqlDbType.NVarChar).Value = strCountry
                    cm.Parameters.Add("@CustomerID", SqlDbType.Int).Value = intCustomerID
                    cm.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                    cm.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
                    cm.Parameters.Add("@Name", SqlDbType.NVarChar).Value = strName
                    cm.Parameters.Add("@State", SqlDbType.NVarChar).Value = strState
                    cm.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                    cm.Parameters.Add("@Zip", SqlDbType.NVarChar).Value = strZip
                    cm.Parameters.Add("@EmailAddress", SqlDbType.NVarChar).Value = strEmailAddress
                    cm.Parameters.Add("@PhoneNumber", SqlDbType.NVarChar).Value = strPhoneNumber
                    cm.Parameters.Add("@FaxNumber", SqlDbType.NVarChar).Value = strFaxNumber
                    ' The affected-row count is discarded, so an intID that matches no row updates
                    ' nothing and raises no error.
                    cm.ExecuteNonQuery()
                End Using
                cn.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbShipTo.Update: Error updating record in table ""ShipTo"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Updates only the columns named by aspParams on the row with ID intID; each parameter's name,
    ''' minus the leading '@', is used as the column name, so names must match ShipTo columns
    ''' exactly.
    ''' </summary>
    Friend Shared Sub Update(ByVal intID As Integer, ByVal ParamArray aspParams() As SqlParameter)
        Dim lstList As New List(Of String)
        Try
            For Each spParam As SqlParameter In aspParams
                ' This throw is inside the Try, so it is caught below and rewrapped, giving a
                ' message such as "clsDbShipTo.Update: Error updating record in table "ShipTo":
                ' Parameter name missing leading '@'. Parameter: City".
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' For parameters "@City" and "@Zip" the list becomes "[City] = @City" and "[Zip] =
                ' @Zip".
                lstList.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
            Next

            ' Continuing that example this yields "UPDATE [ShipTo] SET [City] = @City, [Zip] =
            ' @Zip WHERE [ID] = @ID". With no parameters the SET clause is empty and the server
            ' rejects the statement, surfacing as the wrapped exception.
            Dim strSQL As String = "UPDATE [ShipTo] SET " & String.Join(", ", lstList.ToArray) & " WHERE [ID] = @ID"
            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cm As New SqlCommand(strSQL, cn)
                    cm.CommandTimeout = 15
                    ' The method adds its own @ID for the WHERE clause, so a caller parameter
                    ' named "@ID" would declare the same name twice and fail; ID cannot be changed
                    ' through this overload.
                    cm.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    ' The caller's SqlParameter objects are attached directly, keeping whatever
                    ' type, size and value the caller gave them.
                    cm.Parameters.AddRange(aspParams)
                    cm.ExecuteNonQuery()
                End Using
                cn.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' Same wrapping as the other methods; the inner exception keeps the SQL or validation
            ' error.
            Throw New ApplicationException("clsDbShipTo.Update: Error updating record in table ""ShipTo"": " & ex.Message, ex)
        End Try
    End Sub

End Class
