Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbPayment

#Region " GetDataRow "

    ''' <summary>Retrieve a record from the table "Payment".</summary>
    ''' <param name="aspParams">Array of SqlParameter objects containing field/value pairs to use as the record selection criteria.</param>
    ''' <returns>If a record is found, returns a clsDrPayment object containing the first selected record.  
    '''   Returns null if zero records are found matching supplied criteria.</returns>
    Friend Shared Function GetDataRow(ByVal ParamArray aspParams() As SqlParameter) As clsDrPayment
        Dim drTableRow As clsDrPayment = Nothing

        Try
            Dim strSelect As String
            Dim lstWhere As New System.Collections.Generic.List(Of String)

            ' Fill matches these columns to clsDtPayment by name. By default, a name the typed
            ' table lacks is added as an extra column instead of raising an error.
            strSelect = "SELECT [ID], [BatchNumber], [CashierID], [StoreID], [CustomerID], [Time], [Amount], [Comment], [DBTimeStamp] FROM [Payment]"

            For Each objParam As SqlParameter In aspParams
                ' This check runs inside the Try, so its exception reaches the caller wrapped by
                ' the catch below, with the message prefixed twice.
                If Not objParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " + objParam.ParameterName)
                End If
                ' The column name is the parameter name with its '@' trimmed from both ends, so
                ' "@StoreID" yields "[StoreID] = @StoreID". Several criteria are joined with AND.
                ' A DBNull value matches no row, because "= NULL" is never true under the default
                ' ANSI_NULLS setting.
                lstWhere.Add("[" + objParam.ParameterName.Trim("@"c) + "] = " + objParam.ParameterName)
            Next

            ' With no parameters there is no WHERE clause, and the first row of the whole table is
            ' returned. Without ORDER BY, SQL Server decides which row comes first.
            If lstWhere.Count > 0 Then
                strSelect += " WHERE " + Join(lstWhere.ToArray, " AND ")
            End If

            Using sqlConn As New SqlConnection(Settings.RmsConnectionString)
                sqlConn.Open()
                Using cmdDb As New SqlCommand(strSelect, sqlConn)
                    ' The timeout is in seconds. A query that runs longer makes Fill throw, and
                    ' that error is wrapped below.
                    cmdDb.CommandTimeout = 15
                    ' This attaches the caller's own SqlParameter objects to this command. ADO.NET
                    ' rejects a parameter already held by another command's collection, so the
                    ' same instances cannot be passed to a second call.
                    cmdDb.Parameters.AddRange(aspParams)
                    Using daDb As New SqlDataAdapter(cmdDb)
                        Using dt As New clsDtPayment
                            daDb.Fill(dt)
                            If dt.Rows.Count > 0 Then
                                ' Only the first row is kept, and any further matching rows are
                                ' dropped.
                                drTableRow = dt.Rows(0)
                            End If
                        End Using
                    End Using
                End Using
                sqlConn.Close()
            End Using

        Catch ex1 As System.Threading.ThreadAbortException
            ' Rethrown as is, so a thread abort keeps its own type and is not wrapped in an
            ' ApplicationException below.
            Throw
        Catch ex As Exception
            ' All other failures are wrapped with the original kept as InnerException. These
            ' include the parameter-name check, connection errors and timeouts.
            Throw New ApplicationException("clsDbPayment.GetDataRow: Error retrieving data from table ""Payment"": " + ex.Message, ex)
        End Try

        Return drTableRow
    End Function

    ''' <summary>Retrieve a record from the table "Payment".</summary>
    ''' <param name="aspParams">Array of SqlParameter objects containing field/value pairs to use as the record selection criteria.
    ''' The selection criteria is defined so that if a supplied value is a string, a LIKE operation will be executed
    ''' (otherwise non-string fields will be tested for exact equality).  Used just like SQL LIKE syntax, you can use '%'
    ''' as a wildcard at the beginning or end of the string for 'starts with', 'ends with', or 'is contained within' type 
    ''' filters.</param>
    ''' <returns>If a record is found, returns a clsDrPayment object containing the first selected record.  
    '''   Returns null if zero records are found matching supplied criteria.</returns>
    Friend Shared Function GetDataRowLike(ByVal ParamArray aspParams() As SqlParameter) As clsDrPayment
        Dim drTableRow As clsDrPayment = Nothing

        Try
            Dim strSelect As String
            Dim lstWhere As New System.Collections.Generic.List(Of String)

            strSelect = "SELECT [ID], [BatchNumber], [CashierID], [StoreID], [CustomerID], [Time], [Amount], [Comment], [DBTimeStamp] FROM [Payment]"

            For Each objParam As SqlParameter In aspParams
                If Not objParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " + objParam.ParameterName)
                End If
                ' Only a String value gets LIKE, and every other type, DBNull included, gets "=".
                ' Besides '%', LIKE also treats '_' and '[...]' as wildcards, so a string holding
                ' them can match more than one value.
                If TypeOf objParam.Value Is String Then
                    lstWhere.Add("[" + objParam.ParameterName.Trim("@"c) + "] LIKE " + objParam.ParameterName)
                Else
                    lstWhere.Add("[" + objParam.ParameterName.Trim("@"c) + "] = " + objParam.ParameterName)
                End If
            Next

            If lstWhere.Count > 0 Then
                strSelect += " WHERE " + Join(lstWhere.ToArray, " AND ")
            End If

            Using sqlConn As New SqlConnection(Settings.RmsConnectionString)
                sqlConn.Open()
                Using cmdDb As New SqlCommand(strSelect, sqlConn)
                    cmdDb.CommandTimeout = 15
                    cmdDb.Parameters.AddRange(aspParams)
                    Using daDb As New SqlDataAdapter(cmdDb)
                        Using dt As New clsDtPayment
                            daDb.Fill(dt)
                            If dt.Rows.Count > 0 Then
                                drTableRow = dt.Rows(0)
                            End If
                        End Using
                    End Using
                End Using
                sqlConn.Close()
            End Using

        Catch ex1 As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' This message names GetDataRow, as the equality overload's does, so a logged error
            ' reads the same from either method.
            Throw New ApplicationException("clsDbPayment.GetDataRow: Error retrieving data from table ""Payment"": " + ex.Message, ex)
        End Try

        Return drTableRow
    End Function

    ''' <summary>Retrieve a record from the table "Payment" using the primary key.</summary>
    ''' <param name="intID">An int value to use as the record selection criteria, as the primary key.</param>
    ''' <returns>If a record is found, returns a clsDrPayment object containing the selected record.  
    '''   Returns null if no matching record is found.</returns>
    Friend Shared Function GetDataRow(ByVal intID As Int32) As clsDrPayment
        Dim drTableRow As clsDrPayment = Nothing

        Try
            Dim strSelect As String

            strSelect = "SELECT [ID], [BatchNumber], [CashierID], [StoreID], [CustomerID], [Time], [Amount], [Comment], [DBTimeStamp] FROM [Payment] WHERE [ID] = @ID"

            Using sqlConn As New SqlConnection(Settings.RmsConnectionString)
                sqlConn.Open()
                Using cmdDb As New SqlCommand(strSelect, sqlConn)
                    cmdDb.CommandTimeout = 15
                    ' AddWithValue infers the SQL type from the Int32 argument, so the comparison
                    ' is an integer match.
                    cmdDb.Parameters.AddWithValue("@ID", intID)
                    Using daDb As New SqlDataAdapter(cmdDb)
                        Using dt As New clsDtPayment
                            daDb.Fill(dt)
                            If dt.Rows.Count > 0 Then
                                drTableRow = dt.Rows(0)
                            End If
                        End Using
                    End Using
                End Using
                sqlConn.Close()
            End Using

        Catch ex1 As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPayment.GetDataRow: Error retrieving data from table ""Payment"": " + ex.Message, ex)
        End Try

        Return drTableRow
    End Function

#End Region

#Region " GetDataTable "

    ''' <summary>Retrives all records from table "Payment".</summary>
    ''' <returns>Returns a clsDtPayment object containing all records from table "Payment".</returns>
    Friend Shared Function GetDataTable() As clsDtPayment
        ' Every failure throws, so callers always receive a table, empty when the table has no
        ' rows. The caller owns it and should dispose it.
        Dim dt As clsDtPayment = Nothing

        Try
            Dim strSelect As String

            strSelect = "SELECT [ID], [BatchNumber], [CashierID], [StoreID], [CustomerID], [Time], [Amount], [Comment], [DBTimeStamp] FROM [Payment]"

            Using sqlConn As New SqlConnection(Settings.RmsConnectionString)
                sqlConn.Open()
                Using cmdDb As New SqlCommand(strSelect, sqlConn)
                    cmdDb.CommandTimeout = 15
                    Using daDb As New SqlDataAdapter(cmdDb)
                        dt = New clsDtPayment
                        daDb.Fill(dt)
                    End Using
                End Using
                sqlConn.Close()
            End Using

        Catch ex1 As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPayment.GetDataTable: Error retrieving data from table ""Payment"": " + ex.Message, ex)
        End Try

        Return dt
    End Function

    ''' <summary>Retrives all records from table "Payment", ordered by user defined order clause.</summary>
    ''' <param name="strOrderBy">Defines the ORDER BY clause for the select statement.  The "ORDER BY" text is not included in strOrderBy.</param>
    ''' <returns>Returns a clsDtPayment object containing all records from table "Payment" in the desired order.</returns>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String) As clsDtPayment
        Dim dt As clsDtPayment = Nothing

        Try
            Dim strSelect As String

            ' CheckOrderBy runs before connecting, so a rejected clause fails without a database
            ' round trip.
            strSelect = "SELECT [ID], [BatchNumber], [CashierID], [StoreID], [CustomerID], [Time], [Amount], [Comment], [DBTimeStamp] FROM [Payment] ORDER BY " + CheckOrderBy(strOrderBy)

            Using sqlConn As New SqlConnection(Settings.RmsConnectionString)
                sqlConn.Open()
                Using cmdDb As New SqlCommand(strSelect, sqlConn)
                    cmdDb.CommandTimeout = 15
                    Using daDb As New SqlDataAdapter(cmdDb)
                        dt = New clsDtPayment
                        daDb.Fill(dt)
                    End Using
                End Using
                sqlConn.Close()
            End Using

        Catch ex1 As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' This message names GetDataTable rather than GetDataTableSort.
            Throw New ApplicationException("clsDbPayment.GetDataTable: Error retrieving data from table ""Payment"": " + ex.Message, ex)
        End Try

        Return dt
    End Function

    ''' <summary>Retrieves a set of records from the "Payment" table matching defined record selection criteria.</summary>
    ''' <param name="aspParams">Array of SqlParameter objects containing field/value pairs to use as the record selection criteria.</param>
    ''' <returns>Returns a clsDtPayment object containing the selected records from table "Payment".</returns>
    Friend Shared Function GetDataTable(ByVal ParamArray aspParams() As SqlParameter) As clsDtPayment
        ' With no parameters there is no WHERE clause and every row is returned. An empty result
        ' is an empty table, never Nothing.
        Dim dt As clsDtPayment = Nothing

        Try
            Dim strSelect As String
            Dim lstWhere As New System.Collections.Generic.List(Of String)

            strSelect = "SELECT [ID], [BatchNumber], [CashierID], [StoreID], [CustomerID], [Time], [Amount], [Comment], [DBTimeStamp] FROM [Payment]"

            For Each objParam As SqlParameter In aspParams
                If Not objParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " + objParam.ParameterName)
                End If
                lstWhere.Add("[" + objParam.ParameterName.Trim("@"c) + "] = " + objParam.ParameterName)
            Next

            If lstWhere.Count > 0 Then
                strSelect += " WHERE " + Join(lstWhere.ToArray, " AND ")
            End If

            Using sqlConn As New SqlConnection(Settings.RmsConnectionString)
                sqlConn.Open()
                Using cmdDb As New SqlCommand(strSelect, sqlConn)
                    cmdDb.CommandTimeout = 15
                    cmdDb.Parameters.AddRange(aspParams)
                    Using daDb As New SqlDataAdapter(cmdDb)
                        dt = New clsDtPayment
                        daDb.Fill(dt)
                    End Using
                End Using
                sqlConn.Close()
            End Using

        Catch ex1 As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPayment.GetDataTable: Error retrieving data from table ""Payment"": " + ex.Message, ex)
        End Try

        Return dt
    End Function

    ''' <summary>Retrieves a set of records from the "Payment" table matching defined record selection criteria, in user defined order.</summary>
    ''' <param name="strOrderBy">Defines the ORDER BY clause for the select statement.  The "ORDER BY" text is not included in strOrderBy.</param>
    ''' <param name="aspParams">Array of SqlParameter objects containing field/value pairs to use as the record selection criteria.</param>
    ''' <returns>Returns a clsDtPayment object containing the selected records from table "Payment" in the desired order.</returns>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDtPayment
        Dim dt As clsDtPayment = Nothing

        Try
            Dim strSelect As String
            Dim lstWhere As New System.Collections.Generic.List(Of String)

            strSelect = "SELECT [ID], [BatchNumber], [CashierID], [StoreID], [CustomerID], [Time], [Amount], [Comment], [DBTimeStamp] FROM [Payment]"

            For Each objParam As SqlParameter In aspParams
                If Not objParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " + objParam.ParameterName)
                End If
                lstWhere.Add("[" + objParam.ParameterName.Trim("@"c) + "] = " + objParam.ParameterName)
            Next

            If lstWhere.Count > 0 Then
                strSelect += " WHERE " + Join(lstWhere.ToArray, " AND ")
            End If

            ' ORDER BY must follow WHERE in SQL, so it is appended only after the criteria.
            strSelect += " ORDER BY " + CheckOrderBy(strOrderBy)

            Using sqlConn As New SqlConnection(Settings.RmsConnectionString)
                sqlConn.Open()
                Using cmdDb As New SqlCommand(strSelect, sqlConn)
                    cmdDb.CommandTimeout = 15
                    cmdDb.Parameters.AddRange(aspParams)
                    Using daDb As New SqlDataAdapter(cmdDb)
                        dt = New clsDtPayment
                        daDb.Fill(dt)
                    End Using
                End Using
                sqlConn.Close()
            End Using

        Catch ex1 As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPayment.GetDataTable: Error retrieving data from table ""Payment"": " + ex.Message, ex)
        End Try

        Return dt
    End Function

    ''' <summary>Retrieves a set of records from the "Payment" table matching defined record selection criteria.</summary>
    ''' <param name="aspParams">Array of SqlParameter objects containing field/value pairs to use as the record selection criteria.
    ''' The selection criteria is defined so that if a supplied value is a string, a LIKE operation will be executed
    ''' (otherwise non-string fields will be tested for exact equality), as if the criteria is defined by a LIKE clause. Used just like 
    ''' SQL LIKE syntax, you can use '%' as a wildcard at the beginning or end of the string for 'starts with', 'ends with', or 'is contained
    ''' within' type filters.</param>
    ''' <returns>Returns a clsDtPayment object containing the selected records from table "Payment".</returns>
    Friend Shared Function GetDataTableLike(ByVal ParamArray aspParams() As SqlParameter) As clsDtPayment
        Dim dt As clsDtPayment = Nothing

        Try
            Dim strSelect As String
            Dim lstWhere As New System.Collections.Generic.List(Of String)

            strSelect = "SELECT [ID], [BatchNumber], [CashierID], [StoreID], [CustomerID], [Time], [Amount], [Comment], [DBTimeStamp] FROM [Payment]"

            For Each objParam As SqlParameter In aspParams
                If Not objParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " + objParam.ParameterName)
                End If
                ' Same rule as the single-row version: String values use LIKE, all other values
                ' use "=".
                If TypeOf objParam.Value Is String Then
                    lstWhere.Add("[" + objParam.ParameterName.Trim("@"c) + "] LIKE " + objParam.ParameterName)
                Else
                    lstWhere.Add("[" + objParam.ParameterName.Trim("@"c) + "] = " + objParam.ParameterName)
                End If
            Next

            If lstWhere.Count > 0 Then
                strSelect += " WHERE " + Join(lstWhere.ToArray, " AND ")
            End If

            Using sqlConn As New SqlConnection(Settings.RmsConnectionString)
                sqlConn.Open()
                Using cmdDb As New SqlCommand(strSelect, sqlConn)
                    cmdDb.CommandTimeout = 15
                    cmdDb.Parameters.AddRange(aspParams)
                    Using daDb As New SqlDataAdapter(cmdDb)
                        dt = New clsDtPayment
                        daDb.Fill(dt)
                    End Using
                End Using
                sqlConn.Close()
            End Using

        Catch ex1 As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPayment.GetDataTable: Error retrieving data from table ""Payment"": " + ex.Message, ex)
        End Try

        Return dt
    End Function

    ''' <summary>Retrieves a set of records from the "Payment" table matching defined record selection criteria, in user defined order.</summary>
    ''' <param name="strOrderBy">Defines the ORDER BY clause for the select statement.  The "ORDER BY" text is not included in strOrderBy.</param>
    ''' <param name="aspParams">Array of SqlParameter objects containing field/value pairs to use as the record selection criteria.
    ''' The selection criteria is defined so that if a supplied value is a string, a LIKE operation will be executed
    ''' (otherwise non-string fields will be tested for exact equality), as if the criteria is defined by a LIKE clause. Used just like 
    ''' SQL LIKE syntax, you can use '%' as a wildcard at the beginning or end of the string for 'starts with', 'ends with', or 'is contained
    ''' within' type filters.</param>
    ''' <returns>Returns a clsDtPayment object containing the selected records from table "Payment" in the desired order.</returns>
    Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDtPayment
        Dim dt As clsDtPayment = Nothing

        Try
            Dim strSelect As String
            Dim lstWhere As New System.Collections.Generic.List(Of String)

            strSelect = "SELECT [ID], [BatchNumber], [CashierID], [StoreID], [CustomerID], [Time], [Amount], [Comment], [DBTimeStamp] FROM [Payment]"

            For Each objParam As SqlParameter In aspParams
                If Not objParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " + objParam.ParameterName)
                End If
                ' Same rule as the single-row version: String values use LIKE, all other values
                ' use "=".
                If TypeOf objParam.Value Is String Then
                    lstWhere.Add("[" + objParam.ParameterName.Trim("@"c) + "] LIKE " + objParam.ParameterName)
                Else
                    lstWhere.Add("[" + objParam.ParameterName.Trim("@"c) + "] = " + objParam.ParameterName)
                End If
            Next

            If lstWhere.Count > 0 Then
                strSelect += " WHERE " + Join(lstWhere.ToArray, " AND ")
            End If

            ' ORDER BY must follow WHERE in SQL, so it is appended after the LIKE and equality
            ' criteria.
            strSelect += " ORDER BY " + CheckOrderBy(strOrderBy)

            Using sqlConn As New SqlConnection(Settings.RmsConnectionString)
                sqlConn.Open()
                Using cmdDb As New SqlCommand(strSelect, sqlConn)
                    cmdDb.CommandTimeout = 15
                    cmdDb.Parameters.AddRange(aspParams)
                    Using daDb As New SqlDataAdapter(cmdDb)
                        dt = New clsDtPayment
                        daDb.Fill(dt)
                    End Using
                End Using
                sqlConn.Close()
            End Using

        Catch ex1 As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPayment.GetDataTable: Error retrieving data from table ""Payment"": " + ex.Message, ex)
        End Try

        Return dt
    End Function

    ''' <summary>Retrieves the records from the "Payment" table matching the primary key.</summary>
    ''' <param name="intID">An int value to use as the record selection criteria, as the primary key.</param>
    ''' <returns>Returns a clsDtPayment object containing the selected records from table "Payment".</returns>
    Friend Shared Function GetDataTable(ByVal intID As Int32) As clsDtPayment
        Dim dt As clsDtPayment = Nothing

        Try
            Dim strSelect As String

            strSelect = "SELECT [ID], [BatchNumber], [CashierID], [StoreID], [CustomerID], [Time], [Amount], [Comment], [DBTimeStamp] FROM [Payment] WHERE [ID] = @ID"

            Using sqlConn As New SqlConnection(Settings.RmsConnectionString)
                sqlConn.Open()
                Using cmdDb As New SqlCommand(strSelect, sqlConn)
                    cmdDb.CommandTimeout = 15
                    cmdDb.Parameters.AddWithValue("@ID", intID)
                    Using daDb As New SqlDataAdapter(cmdDb)
                        dt = New clsDtPayment
                        daDb.Fill(dt)
                    End Using
                End Using
                sqlConn.Close()
            End Using

        Catch ex1 As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPayment.GetDataTable: Error retrieving data from table ""Payment"": " + ex.Message, ex)
        End Try

        Return dt
    End Function

    ''' <summary>
    ''' Orders the rows whose ID equals intID. Returns an empty table when none match. The clause is
    ''' checked the same way as in the other sort methods.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal intID As Int32) As clsDtPayment
        Dim dt As clsDtPayment = Nothing

        Try
            Dim strSelect As String

            strSelect = "SELECT [ID], [BatchNumber], [CashierID], [StoreID], [CustomerID], [Time], [Amount], [Comment], [DBTimeStamp] FROM [Payment] WHERE [ID] = @ID ORDER BY " + CheckOrderBy(strOrderBy)

            Using sqlConn As New SqlConnection(Settings.RmsConnectionString)
                sqlConn.Open()
                Using cmdDb As New SqlCommand(strSelect, sqlConn)
                    cmdDb.CommandTimeout = 15
                    cmdDb.Parameters.AddWithValue("@ID", intID)
                    Using daDb As New SqlDataAdapter(cmdDb)
                        dt = New clsDtPayment
                        daDb.Fill(dt)
                    End Using
                End Using
                sqlConn.Close()
            End Using

        Catch ex1 As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPayment.GetDataTable: Error retrieving data from table ""Payment"": " + ex.Message, ex)
        End Try

        Return dt
    End Function

#End Region

#Region " FillDataSet "

    ''' <summary>Returns a DataSet filled with the contents of the Payment table.</summary>
    Friend Shared Function GetDataSet() As clsDsPayment
        Dim ds As clsDsPayment = Nothing

        Try
            Dim strSelect As String

            ' This column list must stay in step with the one in CheckOrderBy and the other
            ' queries, so that every method fills the same shape.
            strSelect = "SELECT [ID], [BatchNumber], [CashierID], [StoreID], [CustomerID], [Time], [Amount], [Comment], [DBTimeStamp] FROM [Payment]"

            Using sqlConn As New SqlConnection(Settings.RmsConnectionString)
                sqlConn.Open()
                Using cmdDb As New SqlCommand(strSelect, sqlConn)
                    cmdDb.CommandTimeout = 15
                    Using daDb As New SqlDataAdapter(cmdDb)
                        ds = New clsDsPayment
                        ' Filling by name loads the DataSet table called "Payment". If
                        ' clsDsPayment has no table of that name, the adapter adds one.
                        daDb.Fill(ds, "Payment")
                    End Using
                End Using
                sqlConn.Close()
            End Using

        Catch ex1 As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPayment.GetDataSet: Error retrieving data from table ""Payment"": " + ex.Message, ex)
        End Try

        Return ds
    End Function

#End Region

#Region " Helpers "

    ''' <summary>Checks that an ORDER BY clause only names columns of the Payment table, each optionally followed by ASC or DESC.</summary>
    Private Shared Function CheckOrderBy(ByVal strOrderBy As String) As String
        ' Must list the same columns as the SELECT statements. The clause is returned unchanged,
        ' so only text that passed every check below reaches the SQL. For example, "Time DESC,
        ' [ID]" passes. "ID," (an empty part), "Amount DESC DESC" (three words) and "[]" all fail.
        ' An empty clause also fails, because it splits into one part with no words.
        Dim astrColumns() As String = {"ID", "BatchNumber", "CashierID", "StoreID", "CustomerID", "Time", "Amount", "Comment", "DBTimeStamp"}

        For Each strPart As String In Split(strOrderBy, ",")
            ' Only spaces and tabs separate words. A newline or any other character stays inside a
            ' word, so that word then fails the column or direction check.
            Dim astrWords() As String = strPart.Split(New Char() {" "c, ControlChars.Tab}, StringSplitOptions.RemoveEmptyEntries)
            If astrWords.Length < 1 OrElse astrWords.Length > 2 Then
                Throw New ApplicationException("Invalid ORDER BY clause: " + strOrderBy)
            End If

            Dim strColumn As String = astrWords(0)
            ' Strips one pair of square brackets. "[]" is too short to strip and then fails the
            ' column check.
            If strColumn.Length > 2 AndAlso strColumn.StartsWith("[") AndAlso strColumn.EndsWith("]") Then
                strColumn = strColumn.Substring(1, strColumn.Length - 2)
            End If
            ' Matching ignores case, so "amount desc" passes and is sent as typed.
            If Not astrColumns.Contains(strColumn, StringComparer.OrdinalIgnoreCase) Then
                Throw New ApplicationException("Invalid ORDER BY clause: " + strOrderBy)
            End If

            If astrWords.Length = 2 AndAlso Not (String.Equals(astrWords(1), "ASC", StringComparison.OrdinalIgnoreCase) OrElse String.Equals(astrWords(1), "DESC", StringComparison.OrdinalIgnoreCase)) Then
                Throw New ApplicationException("Invalid ORDER BY clause: " + strOrderBy)
            End If
        Next

        Return strOrderBy
    End Function

#End Region

End Class
