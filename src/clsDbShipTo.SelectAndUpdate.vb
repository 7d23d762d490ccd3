' Reads and writes rows of the ShipTo table through ADO.NET SqlClient, using parameterized text
' commands. The Update overloads run an UPDATE keyed on ID over a connection that the caller
' supplies and keeps open, and some of them also take a transaction. Each Update either sets all
' fifteen data columns or sets only the columns named by the SqlParameter objects passed in. The
' GetDataRow, GetDataRowLike, GetDataTable and GetDataTableSort functions each open their own
' connection from Settings.RmsConnectionString, fill a new clsDtShipTo through a SqlDataAdapter,
' and return either the whole table or its first row as clsDrShipTo. The ParamArray overloads take
' each column name from a parameter's name, so a parameter named "@City" filters or sets the City
' column. Every method rethrows ThreadAbortException unchanged and wraps any other failure in an
' ApplicationException that names the method and keeps the original error as InnerException.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbShipTo


#Region "Subs"

#Region "Update"


    ''' <summary>
    ''' Updates records in table "ShipTo".
    ''' </summary>
    ''' <param name="scConnection"></param>
    ''' <param name="strAddress"></param>
    ''' <param name="strAddress2"></param>
    ''' <param name="strCity"></param>
    ''' <param name="strCompany"></param>
    ''' <param name="strCountry"></param>
    ''' <param name="intCustomerID"></param>
    ''' <param name="intHQID"></param>
    ''' <param name="dtLastUpdated"></param>
    ''' <param name="strName"></param>
    ''' <param name="strState"></param>
    ''' <param name="intStoreID"></param>
    ''' <param name="strZip"></param>
    ''' <param name="intID"></param>
    ''' <param name="strEmailAddress"></param>
    ''' <param name="strPhoneNumber"></param>
    ''' <param name="strFaxNumber"></param>
    ''' <remarks>Generated from procedure template - Update</remarks>
    Friend Shared Sub Update( _
                ByVal scConnection As System.Data.SqlClient.SqlConnection, _
                ByVal strAddress As System.String, _
                ByVal strAddress2 As System.String, _
                ByVal strCity As System.String, _
                ByVal strCompany As System.String, _
                ByVal strCountry As System.String, _
                ByVal intCustomerID As System.Int32, _
                ByVal intHQID As System.Int32, _
                ByVal dtLastUpdated As System.DateTime, _
                ByVal strName As System.String, _
                ByVal strState As System.String, _
                ByVal intStoreID As System.Int32, _
                ByVal strZip As System.String, _
                ByVal intID As System.Int32, _
                ByVal strEmailAddress As System.String, _
                ByVal strPhoneNumber As System.String, _
                ByVal strFaxNumber As System.String _
            )

        ' The caller owns scConnection, which must already be open, since ExecuteNonQuery needs an
        ' open connection and this method neither opens nor closes it.
        Try

            ' Sets the fifteen data columns in one statement. ID is only the key, and DBTimeStamp,
            ' which the selects read, is never written here. Every listed column is overwritten,
            ' so a caller changing one field must pass the current values of all the others, for
            ' example taken from a row read with GetDataRow(intID).
            Dim strSql As String = "" _
                & "UPDATE [ShipTo] SET" _
                & " [Address] = @Address" _
                & ", [Address2] = @Address2" _
                & ", [City] = @City" _
                & ", [Company] = @Company" _
                & ", [Country] = @Country" _
                & ", [CustomerID] = @CustomerID" _
                & ", [HQID] = @HQID" _
                & ", [LastUpdated] = @LastUpdated" _
                & ", [Name] = @Name" _
                & ", [State] = @State" _
                & ", [StoreID] = @StoreID" _
                & ", [Zip] = @Zip" _
                & ", [EmailAddress] = @EmailAddress" _
                & ", [PhoneNumber] = @PhoneNumber" _
                & ", [FaxNumber] = @FaxNumber" _
                & " WHERE [ID] = @ID" _
                & ""

            ' The Using disposes the command but not the connection, so the caller can run further
            ' commands on it afterwards.
            Using scmCommand As New SqlClient.SqlCommand(strSql, scConnection)
                ' Fifteen seconds, half of SqlCommand's default of 30. A statement still running
                ' at that point fails with a timeout SqlException, which the outer Catch wraps.
                scmCommand.CommandTimeout = 15

                ' Add Parameters
                scmCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                ' @ID is added first, although the SQL names it last. SqlClient binds parameters
                ' by name, so their order here does not matter. NVarChar is given no size, so
                ' SqlClient infers the length from each string.
                scmCommand.Parameters.Add("@Address", SqlDbType.NVarChar).Value = strAddress
                ' SqlClient does not send a parameter whose Value is Nothing; only DBNull.Value
                ' becomes SQL NULL. A string argument of Nothing therefore makes the command fail
                ' for a missing parameter rather than clear the column.
                scmCommand.Parameters.Add("@Address2", SqlDbType.NVarChar).Value = strAddress2
                scmCommand.Parameters.Add("@City", SqlDbType.NVarChar).Value = strCity
                scmCommand.Parameters.Add("@Company", SqlDbType.NVarChar).Value = strCompany
                scmCommand.Parameters.Add("@Country", SqlDbType.NVarChar).Value = strCountry
                ' Int32 values are sent as they are, so zero is stored as zero and never as NULL.
                scmCommand.Parameters.Add("@CustomerID", SqlDbType.Int).Value = intCustomerID
                scmCommand.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                ' SqlDbType.DateTime covers only 1 January 1753 through 31 December 9999. An unset
                ' dtLastUpdated equal to DateTime.MinValue (year 1) therefore raises an overflow
                ' error. The value is stored as given and is not replaced by the server's clock.
                scmCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
                scmCommand.Parameters.Add("@Name", SqlDbType.NVarChar).Value = strName
                scmCommand.Parameters.Add("@State", SqlDbType.NVarChar).Value = strState
                scmCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                scmCommand.Parameters.Add("@Zip", SqlDbType.NVarChar).Value = strZip
                scmCommand.Parameters.Add("@EmailAddress", SqlDbType.NVarChar).Value = strEmailAddress
                scmCommand.Parameters.Add("@PhoneNumber", SqlDbType.NVarChar).Value = strPhoneNumber
                scmCommand.Parameters.Add("@FaxNumber", SqlDbType.NVarChar).Value = strFaxNumber
                ' The affected-row count is discarded. An intID that matches no row ends quietly
                ' with nothing changed, and every row carrying that ID would be updated.
                scmCommand.ExecuteNonQuery()
            End Using

        Catch saExc As System.Threading.ThreadAbortException
            ' A thread abort is rethrown as itself rather than wrapped in the ApplicationException
            ' below, and the bare Throw keeps its stack trace.
            Throw

        Catch excError As Exception
            ' Any other failure becomes an ApplicationException whose message starts with the
            ' method name and whose InnerException holds the original error. Examples are an
            ' InvalidOperationException for a connection that is not open, or a SqlException from
            ' the server.
            Throw New ApplicationException("clsDbShipTo.Update: Error updating record in table ""ShipTo"": " & excError.Message, excError)

        End Try

    End Sub


    ''' <summary>
    ''' Updates records in table "ShipTo". Accepts a param array of parameters.
    ''' </summary>
    ''' <param name="scConnection"></param>
    ''' <param name="intID"></param>
    ''' <param name="aspParams"></param>
    ''' <remarks>Generated from procedure template - Update</remarks>
    Friend Shared Sub Update(ByVal scConnection As System.Data.SqlClient.SqlConnection, ByVal intID As System.Int32, ByVal ParamArray aspParams As System.Data.SqlClient.SqlParameter())

        ' Collects one "[Column] = @Column" assignment per parameter; these form the SET list.
        Dim aslFields As New List(Of String)

        Try

            ' Callers must pass at least one parameter, because the SET list is built only from
            ' aspParams. None may be named "@ID", because @ID is added separately below for the
            ' WHERE clause.
            For Each oParameter As SqlClient.SqlParameter In aspParams
                ' Names without the prefix are rejected, because the column name is found by
                ' stripping the '@' and the full name must match the placeholder written into the
                ' SQL.
                If oParameter.ParameterName.StartsWith("@") = False Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & oParameter.ParameterName)
                End If
                ' For example, parameters "@City" and "@Zip" give "[City] = @City" and "[Zip] =
                ' @Zip". TrimStart removes only leading '@' characters. The name is pasted into
                ' the SQL text, so it must be a real ShipTo column; only the values travel as
                ' parameters.
                aslFields.Add("[" & oParameter.ParameterName.TrimStart(New Char() {"@"c}) & "] = " & oParameter.ParameterName)
            Next

            ' With the example above, the statement becomes "UPDATE [ShipTo] SET [City] = @City,
            ' [Zip] = @Zip WHERE [ID] = @ID". Columns that were not passed keep their stored
            ' values.
            Dim strSql As String = "" _
                    & "UPDATE [ShipTo] SET " _
                    & String.Join(", ", aslFields.ToArray) _
                    & " WHERE [ID] = @ID" _
                    & ""

            ' Runs on the caller's connection, which must be open, and leaves it open afterwards.
            Using scmCommand As New SqlClient.SqlCommand(strSql, scConnection)
                scmCommand.CommandTimeout = 15

                ' Add Parameters
                scmCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                ' Each value goes with the type the caller gave its SqlParameter. A SqlParameter
                ' can sit in only one SqlParameterCollection at a time, so the same objects cannot
                ' be added to another command while this one holds them.
                scmCommand.Parameters.AddRange(aspParams)
                ' The row count is ignored, so an ID that matches no row changes nothing and
                ' raises no error.
                scmCommand.ExecuteNonQuery()
            End Using

        Catch saExc As System.Threading.ThreadAbortException
            ' Thread aborts pass through unwrapped, as in the other overloads.
            Throw

        Catch excError As Exception
            ' Errors here include the missing-'@' ApplicationException thrown above; it is wrapped
            ' again with the method name in front.
            Throw New ApplicationException("clsDbShipTo.Update: Error updating record in table ""ShipTo"": " & excError.Message, excError)

        End Try

    End Sub


    ''' <summary>
    ''' Updates records in table "ShipTo" inside a transaction.
    ''' </summary>
    ''' <param name="scConnection"></param>
    ''' <param name="stTransaction"></param>
    ''' <param name="strAddress"></param>
    ''' <param name="strAddress2"></param>
    ''' <param name="strCity"></param>
    ''' <param name="strCompany"></param>
    ''' <param name="strCountry"></param>
    ''' <param name="intCustomerID"></param>
    ''' <param name="intHQID"></param>
    ''' <param name="dtLastUpdated"></param>
    ''' <param name="strName"></param>
    ''' <param name="strState"></param>
    ''' <param name="intStoreID"></param>
    ''' <param name="strZip"></param>
    ''' <param name="intID"></param>
    ''' <param name="strEmailAddress"></param>
    ''' <param name="strPhoneNumber"></param>
    ''' <param name="strFaxNumber"></param>
    ''' <remarks>Generated from procedure template - UpdateTransaction</remarks>
    Friend Shared Sub Update( _
                ByVal scConnection As System.Data.SqlClient.SqlConnection, _
                ByVal stTransaction As System.Data.SqlClient.SqlTransaction, _
                ByVal strAddress As System.String, _
                ByVal strAddress2 As System.String, _
                ByVal strCity As System.String, _
                ByVal strCompany As System.String, _
                ByVal strCountry As System.String, _
                ByVal intCustomerID As System.Int32, _
                ByVal intHQID As System.Int32, _
                ByVal dtLastUpdated As System.DateTime, _
                ByVal strName As System.String, _
                ByVal strState As System.String, _
                ByVal intStoreID As System.Int32, _
                ByVal strZip As System.String, _
                ByVal intID As System.Int32, _
                ByVal strEmailAddress As System.String, _
                ByVal strPhoneNumber As System.String, _
                ByVal strFaxNumber As System.String _
            )

        ' Same statement and parameters as the overload without a transaction; the only difference
        ' is that the command enlists in stTransaction.
        Try

            Dim strSql As String = "" _
                & "UPDATE [ShipTo] SET" _
                & " [Address] = @Address" _
                & ", [Address2] = @Address2" _
                & ", [City] = @City" _
                & ", [Company] = @Company" _
                & ", [Country] = @Country" _
                & ", [CustomerID] = @CustomerID" _
                & ", [HQID] = @HQID" _
                & ", [LastUpdated] = @LastUpdated" _
                & ", [Name] = @Name" _
                & ", [State] = @State" _
                & ", [StoreID] = @StoreID" _
                & ", [Zip] = @Zip" _
                & ", [EmailAddress] = @EmailAddress" _
                & ", [PhoneNumber] = @PhoneNumber" _
                & ", [FaxNumber] = @FaxNumber" _
                & " WHERE [ID] = @ID" _
                & ""

            ' SqlClient requires a command on a connection with a pending local transaction to
            ' carry that transaction, and stTransaction must belong to scConnection. The change
            ' stays uncommitted until the caller commits, and it is undone if the caller rolls
            ' back.
            Using scmCommand As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
                ' Same fifteen-second limit; a timeout surfaces as a wrapped exception while the
                ' transaction is still open.
                scmCommand.CommandTimeout = 15

                ' Add Parameters
                scmCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                ' A Nothing string fails the command here as well, because only DBNull.Value is
                ' sent as NULL.
                scmCommand.Parameters.Add("@Address", SqlDbType.NVarChar).Value = strAddress
                scmCommand.Parameters.Add("@Address2", SqlDbType.NVarChar).Value = strAddress2
                scmCommand.Parameters.Add("@City", SqlDbType.NVarChar).Value = strCity
                scmCommand.Parameters.Add("@Company", SqlDbType.NVarChar).Value = strCompany
                scmCommand.Parameters.Add("@Country", SqlDbType.NVarChar).Value = strCountry
                scmCommand.Parameters.Add("@CustomerID", SqlDbType.Int).Value = intCustomerID
                scmCommand.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                ' The same DateTime range of 1753 through 9999 applies, so DateTime.MinValue fails
                ' inside the transaction.
                scmCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
                scmCommand.Parameters.Add("@Name", SqlDbType.NVarChar).Value = strName
                scmCommand.Parameters.Add("@State", SqlDbType.NVarChar).Value = strState
                scmCommand.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                scmCommand.Parameters.Add("@Zip", SqlDbType.NVarChar).Value = strZip
                scmCommand.Parameters.Add("@EmailAddress", SqlDbType.NVarChar).Value = strEmailAddress
                scmCommand.Parameters.Add("@PhoneNumber", SqlDbType.NVarChar).Value = strPhoneNumber
                scmCommand.Parameters.Add("@FaxNumber", SqlDbType.NVarChar).Value = strFaxNumber
                ' If this fails, the exception is wrapped and rethrown without touching
                ' stTransaction, so committing or rolling back is left to the caller.
                scmCommand.ExecuteNonQuery()
            End Using

        Catch saExc As System.Threading.ThreadAbortException
            ' Thread aborts are rethrown unchanged.
            Throw

        Catch excError As Exception
            ' The wrapped message matches the other Update overloads, so the message alone does
            ' not show whether a transaction was involved.
            Throw New ApplicationException("clsDbShipTo.Update: Error updating record in table ""ShipTo"": " & excError.Message, excError)

        End Try

    End Sub


    ''' <summary>
    ''' Updates records in table "ShipTo" inside a transaction. Accepts a param array of parameters.
    ''' </summary>
    ''' <param name="scConnection"></param>
    ''' <param name="stTransaction"></param>
    ''' <param name="intID"></param>
    ''' <param name="aspParams"></param>
    ''' <remarks>Generated from procedure template - UpdateTransaction</remarks>
    Friend Shared Sub Update(ByVal scConnection As System.Data.SqlClient.SqlConnection, ByVal stTransaction As System.Data.SqlClient.SqlTransaction, ByVal intID As System.Int32, ByVal ParamArray aspParams As System.Data.SqlClient.SqlParameter())

        ' Holds the SET assignments built from the parameter names.
        Dim aslFields As New List(Of String)

        Try

            ' At least one parameter is needed, and none may be named "@ID", since @ID is added
            ' below for the key.
            For Each oParameter As SqlClient.SqlParameter In aspParams
                If oParameter.ParameterName.StartsWith("@") = False Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & oParameter.ParameterName)
                End If
                ' For example, "@Country" gives "[Country] = @Country"; the name is pasted into
                ' the SQL text, so it must name a real ShipTo column.
                aslFields.Add("[" & oParameter.ParameterName.TrimStart(New Char() {"@"c}) & "] = " & oParameter.ParameterName)
            Next

            ' For example, with "@Country" and "@State" the statement becomes "UPDATE [ShipTo] SET
            ' [Country] = @Country, [State] = @State WHERE [ID] = @ID".
            Dim strSql As String = "" _
                    & "UPDATE [ShipTo] SET " _
                    & String.Join(", ", aslFields.ToArray) _
                    & " WHERE [ID] = @ID" _
                    & ""

            ' Enlists in the caller's transaction, which must belong to scConnection; nothing is
            ' committed here.
            Using scmCommand As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
                scmCommand.CommandTimeout = 15

                ' Add Parameters
                scmCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                ' The caller's own SqlParameter objects join this command's collection, so they
                ' cannot be added to another command while this one holds them.
                scmCommand.Parameters.AddRange(aspParams)
                ' The row count is ignored; an unmatched ID changes nothing inside the transaction
                ' and raises no error.
                scmCommand.ExecuteNonQuery()
            End Using

        Catch saExc As System.Threading.ThreadAbortException
            ' Thread aborts pass through unwrapped.
            Throw

        Catch excError As Exception
            ' Any other failure, including a missing '@', is wrapped; the transaction is left for
            ' the caller to roll back.
            Throw New ApplicationException("clsDbShipTo.Update: Error updating record in table ""ShipTo"": " & excError.Message, excError)

        End Try

    End Sub

#End Region


#End Region

#Region "Functions"

#Region "GetDataRow"

    ''' <summary>
    ''' Returns a clsDrShipTo object filled with the first row taken from the database. If the table
    '''     holds no rows, then this function returns Nothing.
    ''' </summary>
    ''' <returns>clsDrShipTo</returns>
    ''' <remarks>Generated from procedure template - GetDataRow</remarks>
    Friend Shared Function GetDataRow() As clsDrShipTo

        ' Stays Nothing unless the query yields a row; this is how an empty table is reported to
        ' the caller.
        Dim drData As clsDrShipTo = Nothing

        Try

            ' Selects seventeen columns: the fifteen that Update writes, plus ID and DBTimeStamp.
            ' There is no WHERE clause and no ORDER BY.
            Dim strSql As String = "" _
                    & "SELECT" _
                    & " [Address]" _
                    & ", [Address2]" _
                    & ", [City]" _
                    & ", [Company]" _
                    & ", [Country]" _
                    & ", [CustomerID]" _
                    & ", [HQID]" _
                    & ", [LastUpdated]" _
                    & ", [Name]" _
                    & ", [State]" _
                    & ", [StoreID]" _
                    & ", [Zip]" _
                    & ", [ID]" _
                    & ", [DBTimeStamp]" _
                    & ", [EmailAddress]" _
                    & ", [PhoneNumber]" _
                    & ", [FaxNumber]" _
                    & "" _
                    & " FROM [ShipTo]" _
                    & ""

            ' Opens a private connection from Settings.RmsConnectionString for this one query. The
            ' Using closes and disposes it even if Fill throws.
            Using scConn As New SqlConnection(Settings.RmsConnectionString)
                scConn.Open()
                Using scmCommand As New SqlClient.SqlCommand(strSql, scConn)
                    scmCommand.CommandTimeout = 15
                    ' Fill runs the command and adds one row to dtTable per result row. The
                    ' connection is already open, so Fill leaves it open.
                    Using daAdapter As New SqlDataAdapter(scmCommand)
                        Using dtTable As New clsDtShipTo
                            daAdapter.Fill(dtTable)
                            ' Without ORDER BY, SQL Server returns rows in no guaranteed order, so
                            ' the "first row" is whichever row the server sends first.
                            If dtTable.Rows.Count > 0 Then
                                ' The cast depends on clsDtShipTo creating its rows as
                                ' clsDrShipTo. Only row 0 is kept; any other rows are dropped.
                                drData = DirectCast(dtTable.Rows(0), clsDrShipTo)
                            End If
                        End Using
                    End Using
                End Using
                ' Closes the connection explicitly before the Using disposes it; disposal alone
                ' would also close it.
                scConn.Close()
            End Using

        Catch saExc As System.Threading.ThreadAbortException
            ' Thread aborts are rethrown without wrapping.
            Throw

        Catch excError As Exception
            ' Connection, timeout and SQL errors all surface as one ApplicationException, with the
            ' original error as InnerException.
            Throw New ApplicationException("clsDbShipTo.GetDataRow: Error retrieving data from table ""ShipTo"": " & excError.Message, excError)

        End Try

        ' Returns Nothing when the table was empty.
        Return drData

    End Function

    ''' <summary>
    ''' Returns a clsDrShipTo object filled with the data taken from the database. If no rows match
    '''     the criteria, then this function returns Nothing.
    ''' </summary>
    ''' <param name="intID"></param>
    ''' <returns>clsDrShipTo</returns>
    ''' <remarks>Generated from procedure template - GetDataRow</remarks>
    Friend Shared Function GetDataRow(ByVal intID As System.Int32) As clsDrShipTo

        ' Remains Nothing when no row has this ID.
        Dim drData As clsDrShipTo = Nothing

        Try

            ' Same seventeen columns as the parameterless overload, filtered to a single ID.
            Dim strSql As String = "" _
                    & "SELECT" _
                    & " [Address]" _
                    & ", [Address2]" _
                    & ", [City]" _
                    & ", [Company]" _
                    & ", [Country]" _
                    & ", [CustomerID]" _
                    & ", [HQID]" _
                    & ", [LastUpdated]" _
                    & ", [Name]" _
                    & ", [State]" _
                    & ", [StoreID]" _
                    & ", [Zip]" _
                    & ", [ID]" _
                    & ", [DBTimeStamp]" _
                    & ", [EmailAddress]" _
                    & ", [PhoneNumber]" _
                    & ", [FaxNumber]" _
                    & "" _
                    & " FROM [ShipTo] WHERE [ID] = @ID" _
                    & ""

            Using scConn As New SqlConnection(Settings.RmsConnectionString)
                scConn.Open()
                Using scmCommand As New SqlClient.SqlCommand(strSql, scConn)
                    scmCommand.CommandTimeout = 15
                    ' AddWithValue infers SqlDbType.Int from the Int32 argument.
                    scmCommand.Parameters.AddWithValue("@ID", intID)
                    Using daAdapter As New SqlDataAdapter(scmCommand)
                        Using dtTable As New clsDtShipTo
                            daAdapter.Fill(dtTable)
                            ' Zero rows means no ShipTo has this ID, and Nothing is returned. If
                            ' several rows shared the ID, only the first would be returned.
                            If dtTable.Rows.Count > 0 Then
                                drData = DirectCast(dtTable.Rows(0), clsDrShipTo)
                            End If
                        End Using
                    End Using
                End Using
                ' Explicit close; the Using would also close the connection on error.
                scConn.Close()
            End Using

        Catch saExc As System.Threading.ThreadAbortException
            ' Thread aborts pass through unchanged.
            Throw

        Catch excError As Exception
            ' Failures are wrapped with the method name GetDataRow.
            Throw New ApplicationException("clsDbShipTo.GetDataRow: Error retrieving data from table ""ShipTo"": " & excError.Message, excError)

        End Try

        ' Either the matching row or Nothing.
        Return drData

    End Function

#End Region


#Region "GetDataRow"


    ''' <summary>
    ''' This overload accepts a param array of parameters.
    ''' </summary>
    ''' <param name="aspParams"></param>
    ''' <returns>clsDrShipTo</returns>
    ''' <remarks>Generated from procedure template - GetDataRow
    '''     This overload accepts a param array of parameters.</remarks>
    Friend Shared Function GetDataRow(ByVal ParamArray aspParams As SqlClient.SqlParameter()) As clsDrShipTo

        ' Nothing is returned when no row meets every condition.
        Dim drData As clsDrShipTo = Nothing

        Try

            ' One equality condition per parameter, joined later with AND.
            Dim aslWhere As New List(Of String)

            ' The same column list as the other overloads. The WHERE clause, if any, is appended
            ' after the loop.
            Dim strSql As String = "" _
                    & "SELECT" _
                    & " [Address]" _
                    & ", [Address2]" _
                    & ", [City]" _
                    & ", [Company]" _
                    & ", [Country]" _
                    & ", [CustomerID]" _
                    & ", [HQID]" _
                    & ", [LastUpdated]" _
                    & ", [Name]" _
                    & ", [State]" _
                    & ", [StoreID]" _
                    & ", [Zip]" _
                    & ", [ID]" _
                    & ", [DBTimeStamp]" _
                    & ", [EmailAddress]" _
                    & ", [PhoneNumber]" _
                    & ", [FaxNumber]" _
                    & "" _
                    & " FROM [ShipTo]" _
                    & ""

            ' Each parameter name becomes both the column name and the placeholder for its value.
            For Each oParameter As SqlClient.SqlParameter In aspParams
                ' The '@' is required, because the placeholder in the SQL must match the
                ' parameter's name.
                If oParameter.ParameterName.StartsWith("@") = False Then
                    ' Thrown inside the Try, so it reaches the caller wrapped in a second
                    ' ApplicationException.
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & oParameter.ParameterName)
                End If
                ' Trim strips '@' from both ends of the name, whereas Update strips it only from
                ' the start. "@State" gives "[State] = @State". The name goes into the SQL text,
                ' so it must be a ShipTo column.
                aslWhere.Add("[" & oParameter.ParameterName.Trim(New Char() {"@"c}) & "] = " & oParameter.ParameterName)
            Next

            ' With no parameters there is no WHERE clause, and the call behaves like GetDataRow(),
            ' returning the first row of the whole table.
            If aslWhere.Count > 0 Then
                ' Conditions are combined with AND, so a row must match all of them. For example,
                ' "@City" and "@State" give " WHERE [City] = @City AND [State] = @State". A Value
                ' of DBNull compares with "=", which under SQL Server's default ANSI_NULLS setting
                ' matches no row.
                strSql &= " WHERE " & Join(aslWhere.ToArray, " AND ")
            End If

            ' A separate connection per call, opened here and closed by the Using.
            Using scConn As New SqlConnection(Settings.RmsConnectionString)
                scConn.Open()
                Using scmCommand As New SqlClient.SqlCommand(strSql, scConn)
                    scmCommand.CommandTimeout = 15
                    ' The caller's parameters supply the values. They join this command's
                    ' collection, so they cannot be added to another command while this one holds
                    ' them.
                    scmCommand.Parameters.AddRange(aspParams)
                    Using daAdapter As New SqlDataAdapter(scmCommand)
                        Using dtTable As New clsDtShipTo
                            daAdapter.Fill(dtTable)
                            ' Only the first matching row is used, in whatever order the server
                            ' returns rows.
                            If dtTable.Rows.Count > 0 Then
                                ' Relies on clsDtShipTo producing clsDrShipTo rows.
                                drData = DirectCast(dtTable.Rows(0), clsDrShipTo)
                            End If
                        End Using
                    End Using
                End Using
                ' Explicit close before disposal.
                scConn.Close()
            End Using

        Catch saExc As System.Threading.ThreadAbortException
            ' Thread aborts are not wrapped.
            Throw

        Catch excError As Exception
            ' A missing '@' also ends up here, wrapped with this message in front.
            Throw New ApplicationException("clsDbShipTo.GetDataRow: Error retrieving data from table ""ShipTo"": " & excError.Message, excError)

        End Try

        ' The first matching row, or Nothing.
        Return drData

    End Function

    ''' <summary>
    ''' This GetDataRowLike overload allows the criteria values to contain SQL wild-cards.
    ''' </summary>
    ''' <param name="aspParams">Field parameters.</param>
    ''' <returns></returns>
    Friend Shared Function GetDataRowLike(ByVal ParamArray aspParams As SqlClient.SqlParameter()) As clsDrShipTo

        ' Nothing unless at least one row meets every condition.
        Dim drData As clsDrShipTo = Nothing

        Try

            ' Conditions are collected per parameter and joined with AND.
            Dim aslWhere As New List(Of String)

            ' The same seventeen columns as the other selects.
            Dim strSql As String = "" _
                    & "SELECT" _
                    & " [Address]" _
                    & ", [Address2]" _
                    & ", [City]" _
                    & ", [Company]" _
                    & ", [Country]" _
                    & ", [CustomerID]" _
                    & ", [HQID]" _
                    & ", [LastUpdated]" _
                    & ", [Name]" _
                    & ", [State]" _
                    & ", [StoreID]" _
                    & ", [Zip]" _
                    & ", [ID]" _
                    & ", [DBTimeStamp]" _
                    & ", [EmailAddress]" _
                    & ", [PhoneNumber]" _
                    & ", [FaxNumber]" _
                    & "" _
                    & " FROM [ShipTo]" _
                    & ""

            ' At least one parameter is needed to filter; without any, the whole table is read and
            ' its first row returned.
            For Each oParameter As SqlClient.SqlParameter In aspParams
                ' The name must start with '@' so that it can serve as both the column name and
                ' the placeholder.
                If oParameter.ParameterName.StartsWith("@") = False Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & oParameter.ParameterName)
                End If
                ' The operator is chosen by the runtime type of Value. A String value gets LIKE,
                ' so "%" and "_" act as wildcards. For example, "@Name" with "Sm%" gives "[Name]
                ' LIKE @Name" and matches "Smith" and "Smythe". A string with no wildcard behaves
                ' much like equality.
                If TypeOf oParameter.Value Is String Then
                    aslWhere.Add("[" & oParameter.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & oParameter.ParameterName)
                Else
                    ' Numbers, dates, Nothing and DBNull.Value are not String, so they use "=".
                    ' For example, "@StoreID" with 5 gives "[StoreID] = @StoreID".
                    aslWhere.Add("[" & oParameter.ParameterName.Trim(New Char() {"@"c}) & "] = " & oParameter.ParameterName)
                End If
            Next

            ' With no parameters there is no WHERE clause.
            If aslWhere.Count > 0 Then
                strSql &= " WHERE " & Join(aslWhere.ToArray, " AND ")
            End If

            ' Opens a private connection for this query alone.
            Using scConn As New SqlConnection(Settings.RmsConnectionString)
                scConn.Open()
                Using scmCommand As New SqlClient.SqlCommand(strSql, scConn)
                    scmCommand.CommandTimeout = 15
                    ' Wildcards are sent as part of the parameter's value, not pasted into the SQL
                    ' text.
                    scmCommand.Parameters.AddRange(aspParams)
                    Using daAdapter As New SqlDataAdapter(scmCommand)
                        Using dtTable As New clsDtShipTo
                            daAdapter.Fill(dtTable)
                            ' With wildcards, several rows may match; only the first one the
                            ' server returns is kept.
                            If dtTable.Rows.Count > 0 Then
                                drData = DirectCast(dtTable.Rows(0), clsDrShipTo)
                            End If
                        End Using
                    End Using
                End Using
                ' Explicit close before disposal.
                scConn.Close()
            End Using

        Catch saExc As System.Threading.ThreadAbortException
            ' Thread aborts are rethrown unchanged.
            Throw

        Catch excError As Exception
            ' The message names GetDataRow rather than GetDataRowLike, so failures here appear
            ' under that name.
            Throw New ApplicationException("clsDbShipTo.GetDataRow: Error retrieving data from table ""ShipTo"": " & excError.Message, excError)

        End Try

        ' Either the first matching row or Nothing.
        Return drData

    End Function

#End Region

#Region "GetDataTable"

    ''' <summary>
    ''' Returns a clsDtShipTo datatable filled with the data taken from the database. If no rows
    '''     match the criteria, then this function returns an table containing no records.
    ''' </summary>
    ''' <returns>clsDtShipTo</returns>
    ''' <remarks>Generated from procedure template - GetDataTable</remarks>
    Friend Shared Function GetDataTable() As clsDtShipTo

        ' Assigned only inside the Using. If anything fails first, the Catch throws, so Return is
        ' reached only with a filled table.
        Dim dtTable As clsDtShipTo

        Try

            ' Reads every row of ShipTo with the seventeen columns and no ORDER BY, so row order
            ' is not guaranteed.
            Dim strSql As String = "" _
                    & "SELECT" _
                    & " [Address]" _
                    & ", [Address2]" _
                    & ", [City]" _
                    & ", [Company]" _
                    & ", [Country]" _
                    & ", [CustomerID]" _
                    & ", [HQID]" _
                    & ", [LastUpdated]" _
                    & ", [Name]" _
                    & ", [State]" _
                    & ", [StoreID]" _
                    & ", [Zip]" _
                    & ", [ID]" _
                    & ", [DBTimeStamp]" _
                    & ", [EmailAddress]" _
                    & ", [PhoneNumber]" _
                    & ", [FaxNumber]" _
                    & "" _
                    & " FROM [ShipTo]" _
                    & ""
            ' Opens a private connection per call; the Using closes it even on error.
            Using scConn As New SqlConnection(Settings.RmsConnectionString)
                scConn.Open()
                Using scmCommand As New SqlClient.SqlCommand(strSql, scConn)
                    scmCommand.CommandTimeout = 15
                    Using daAdapter As New SqlDataAdapter(scmCommand)
                        ' A fresh table is created on each call. It is not disposed here, because
                        ' it is handed to the caller.
                        dtTable = New clsDtShipTo
                        ' An empty ShipTo yields an empty table, never Nothing.
                        daAdapter.Fill(dtTable)
                    End Using
                End Using
                ' Explicit close before the connection's disposal.
                scConn.Close()
            End Using

        Catch saExc As System.Threading.ThreadAbortException
            ' Thread aborts are not wrapped.
            Throw

        Catch excError As Exception
            ' Failures carry the GetDataTable name and keep the original error as InnerException.
            Throw New ApplicationException("clsDbShipTo.GetDataTable: Error retrieving data from table ""ShipTo"": " & excError.Message, excError)

        End Try

        ' Always a table, possibly with zero rows.
        Return dtTable

    End Function


    ''' <summary>
    ''' This overload accepts an "Order By" clause.
    ''' </summary>
    ''' <param name="strOrderBy">A comma delimited list of fields to order by.</param>
    ''' <returns>clsDtShipTo</returns>
    ''' <remarks>Generated from procedure template - GetDataTable
    '''     This overload accepts an "Order By" clause.</remarks>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As System.String) As clsDtShipTo

        ' Set only after the ORDER BY check passes and the connection opens.
        Dim dtTable As clsDtShipTo

        Try

            ' Only plain field names, optionally followed by ASC or DESC, may be used to sort
            If Not System.Text.RegularExpressions.Regex.IsMatch(strOrderBy, "^\s*\[?\w+\]?(\s+(ASC|DESC))?(\s*,\s*\[?\w+\]?(\s+(ASC|DESC))?)*\s*$", System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then
                ' Accepts one or more comma-separated names made of word characters, each
                ' optionally in brackets and followed by ASC or DESC in any case. "Name DESC,
                ' [City]" passes; "LEN(Name)", "Name;" and an empty string fail. The throw is
                ' caught below, so the caller sees "clsDbShipTo.GetDataTable: Error retrieving
                ' data from table "ShipTo": Invalid ORDER BY clause: ...". A Nothing strOrderBy
                ' makes IsMatch throw ArgumentNullException, which is wrapped the same way.
                Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
            End If

            ' strOrderBy is pasted into the SQL text rather than sent as a parameter, because SQL
            ' Server cannot bind column names as parameters; the check above limits it to names
            ' and directions. A name that is not a ShipTo column passes the check but fails at the
            ' server.
            Dim strSql As String = "" _
                    & "SELECT" _
                    & " [Address]" _
                    & ", [Address2]" _
                    & ", [City]" _
                    & ", [Company]" _
                    & ", [Country]" _
                    & ", [CustomerID]" _
                    & ", [HQID]" _
                    & ", [LastUpdated]" _
                    & ", [Name]" _
                    & ", [State]" _
                    & ", [StoreID]" _
                    & ", [Zip]" _
                    & ", [ID]" _
                    & ", [DBTimeStamp]" _
                    & ", [EmailAddress]" _
                    & ", [PhoneNumber]" _
                    & ", [FaxNumber]" _
                    & "" _
                    & " FROM [ShipTo]" _
                    & " ORDER BY " & strOrderBy _
                    & ""
            ' Opens a private connection for the sorted query.
            Using scConn As New SqlConnection(Settings.RmsConnectionString)
                scConn.Open()
                Using scmCommand As New SqlClient.SqlCommand(strSql, scConn)
                    scmCommand.CommandTimeout = 15
                    Using daAdapter As New SqlDataAdapter(scmCommand)
                        dtTable = New clsDtShipTo
                        ' Rows arrive in the requested order and keep that order in the table.
                        daAdapter.Fill(dtTable)
                    End Using
                End Using
                ' Explicit close before disposal.
                scConn.Close()
            End Using

        Catch saExc As System.Threading.ThreadAbortException
            ' Thread aborts are rethrown unchanged.
            Throw

        Catch excError As Exception
            ' The message names GetDataTable rather than GetDataTableSort.
            Throw New ApplicationException("clsDbShipTo.GetDataTable: Error retrieving data from table ""ShipTo"": " & excError.Message, excError)

        End Try

        ' The sorted table, empty if ShipTo has no rows.
        Return dtTable

    End Function


    ''' <summary>
    ''' This overload accepts a param array of parameters.
    ''' </summary>
    ''' <param name="aspParams"></param>
    ''' <returns>clsDtShipTo</returns>
    ''' <remarks>Generated from procedure template - GetDataTable
    '''     This overload accepts a param array of parameters.</remarks>
    Friend Shared Function GetDataTable(ByVal ParamArray aspParams As SqlClient.SqlParameter()) As clsDtShipTo

        ' Assigned only inside the Using; Return is reached only after Fill succeeds.
        Dim dtTable As clsDtShipTo

        Try

            ' One equality condition per parameter.
            Dim aslWhere As New List(Of String)

            Dim strSql As String = "" _
                    & "SELECT" _
                    & " [Address]" _
                    & ", [Address2]" _
                    & ", [City]" _
                    & ", [Company]" _
                    & ", [Country]" _
                    & ", [CustomerID]" _
                    & ", [HQID]" _
                    & ", [LastUpdated]" _
                    & ", [Name]" _
                    & ", [State]" _
                    & ", [StoreID]" _
                    & ", [Zip]" _
                    & ", [ID]" _
                    & ", [DBTimeStamp]" _
                    & ", [EmailAddress]" _
                    & ", [PhoneNumber]" _
                    & ", [FaxNumber]" _
                    & "" _
                    & " FROM [ShipTo]" _
                    & ""

            ' Each parameter name must begin with '@'; it supplies both the column and the
            ' placeholder.
            For Each oParameter As SqlClient.SqlParameter In aspParams
                If oParameter.ParameterName.StartsWith("@") = False Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & oParameter.ParameterName)
                End If
                ' "@CustomerID" gives "[CustomerID] = @CustomerID". Trim removes '@' from both
                ' ends of the name.
                aslWhere.Add("[" & oParameter.ParameterName.Trim(New Char() {"@"c}) & "] = " & oParameter.ParameterName)
            Next

            ' With no parameters there is no WHERE clause, and the result equals GetDataTable().
            If aslWhere.Count > 0 Then
                ' Conditions are joined with AND, so every condition must hold. A DBNull value
                ' compares with "=" and, under SQL Server's default ANSI_NULLS setting, matches no
                ' row.
                strSql &= " WHERE " & Join(aslWhere.ToArray, " AND ")
            End If

            Using scConn As New SqlConnection(Settings.RmsConnectionString)
                scConn.Open()
                Using scmCommand As New SqlClient.SqlCommand(strSql, scConn)
                    scmCommand.CommandTimeout = 15
                    ' The caller's parameter objects become this command's parameters and supply
                    ' the values.
                    scmCommand.Parameters.AddRange(aspParams)
                    Using daAdapter As New SqlDataAdapter(scmCommand)
                        ' A fresh table per call, returned to the caller undisposed.
                        dtTable = New clsDtShipTo
                        ' Every matching row is loaded; if none match, the table is empty rather
                        ' than Nothing.
                        daAdapter.Fill(dtTable)
                    End Using
                End Using
                ' Explicit close before the Using disposes the connection.
                scConn.Close()
            End Using

        Catch saExc As System.Threading.ThreadAbortException
            ' Thread aborts pass through unwrapped.
            Throw

        Catch excError As Exception
            ' A missing '@' and database errors alike arrive wrapped under the GetDataTable name.
            Throw New ApplicationException("clsDbShipTo.GetDataTable: Error retrieving data from table ""ShipTo"": " & excError.Message, excError)

        End Try

        ' All rows that meet every condition, in no guaranteed order.
        Return dtTable

    End Function


#End Region


#End Region

End Class
