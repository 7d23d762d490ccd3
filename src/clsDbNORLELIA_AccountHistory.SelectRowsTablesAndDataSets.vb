Option Explicit On
Option Strict On

Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbNORLELIA_AccountHistory

    ''' <summary>
    ''' Returns a strongly typed data row from table "NORLELIA_AccountHistory"
    ''' by passing in parameters directly against table columns.
    ''' Parameters are passed as
    ''' (new SqlParameter(column1_name, value1), new SqlParameter(column2_name,value2)).
    ''' Returns NOTHING if row not found.
    ''' </summary>
    ''' <returns>Strongly typed data row</returns>
    Friend Shared Function GetDataRow( _
        ByVal ParamArray aspParams() As SqlParameter _
        ) As clsDrNORLELIA_AccountHistory

        ' Stays Nothing when no row matches. When several rows match, only the first is returned,
        ' and since the query has no ORDER BY, which row comes first is not defined.
        Dim drNORLELIA_AccountHistory As clsDrNORLELIA_AccountHistory = Nothing

        ' Everything that fails inside this block, including the missing '@' check below, leaves
        ' the method as an ApplicationException with the original error as InnerException, so
        ' callers catching SqlException directly will never see one.
        Try

            ' Build WHERE clause using parameters collection
            Dim lisParams As New List(Of String)

            Dim strSQL As String
            ' Fill matches these result columns to the typed table's columns by name, so a column
            ' listed here under a name the typed table lacks is added to the table as an extra
            ' column rather than filling an existing one.
            strSQL = "SELECT [ID], [CashierID], [CustomerID], [TransactionNumber], [TransactionType], [Time], [AccountNumber], [ExpiryDate], [Amount], [Gratuity], [CashBack], [Street], [Zip], [ResultCode], [AVSResultCode], [CVVResultCode], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomStatus], [Signature], [LastUpdated], [DBTimeStamp] FROM [NORLELIA_AccountHistory]"
            ' Each parameter name doubles as a column name: the '@' is trimmed off and the rest is
            ' wrapped in brackets. For example, a parameter "@CashierID" gives the condition
            ' "[CashierID] = @CashierID", so the text after '@' must spell an existing column
            ' exactly.
            For Each p As SqlParameter In aspParams

                ' Verify parameter name leads with '@'
                If Not p.ParameterName.StartsWith("@") Then _
                   Throw New ApplicationException(String.Concat("Parameter name missing leading '@'. Parameter: ", p.ParameterName))

                ' Add parameter name to list
                lisParams.Add(String.Concat("[", p.ParameterName.Trim("@"c), "] = ", p.ParameterName))
            Next

            ' Add WHERE clause containing all where parameters to SQL statement
            If lisParams.Count > 0 Then
                ' All conditions are joined with AND; there is no way to express OR. With
                ' "@CashierID" and "@TransactionType" the statement ends in " WHERE [CashierID] =
                ' @CashierID AND [TransactionType] = @TransactionType". With no parameters no
                ' WHERE is added and every row is read.
                strSQL &= String.Concat(" WHERE ", Join(lisParams.ToArray, " AND "))
            End If

            ' Initialize connection
            Using scConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)

                ' Open connection
                scConnection.Open()

                ' Initialize command
                Using scCommand As SqlCommand = New SqlCommand(strSQL, scConnection)

                    ' Set command timeout to 15 seconds
                    scCommand.CommandTimeout = 15

                    ' Add parameters
                    scCommand.Parameters.AddRange(aspParams)

                    ' Initialize DataAdapter
                    Using sdaNORLELIA_AccountHistory As New SqlDataAdapter(scCommand)

                        ' Fill data table
                        Using dtNORLELIA_AccountHistory As New clsDtNORLELIA_AccountHistory
                            ' The connection is already open, so Fill uses it as is and leaves it
                            ' open; the Using blocks still close it when Fill throws.
                            sdaNORLELIA_AccountHistory.Fill(dtNORLELIA_AccountHistory)

                            ' Return first data row in table
                            If dtNORLELIA_AccountHistory.Rows.Count > 0 _
                                Then drNORLELIA_AccountHistory = CType(dtNORLELIA_AccountHistory.Rows(0), clsDrNORLELIA_AccountHistory)

                        End Using

                    End Using

                End Using

                ' Close connection
                scConnection.Close()

            End Using
        Catch eThreadAbort As Threading.ThreadAbortException
            ' Rethrown unchanged so a thread abort keeps its own type instead of being wrapped in
            ' an ApplicationException by the handler below.
            Throw

        Catch ex As Exception
            Throw New ApplicationException(String.Concat("clsDbNORLELIA_AccountHistory.GetDataRow: Error retrieving data from table ""NORLELIA_AccountHistory"": ", ex.Message), ex)

        End Try

        Return drNORLELIA_AccountHistory

    End Function

    ''' <summary>
    ''' Returns a strongly typed data row from table "NORLELIA_AccountHistory"
    ''' by matching passed in parameters against the named columns in the "NORLELIA_AccountHistory" table.
    ''' Parameters with string values generate a "LIKE" condition.
    ''' Parameters with other values generate a "=" condition.
    ''' Returns NOTHING if row not found.
    ''' </summary>
    ''' <returns>Strongly typed data row</returns>
    Friend Shared Function GetDataRowLike( _
        ByVal ParamArray aspParams() As SqlParameter _
        ) As clsDrNORLELIA_AccountHistory

        ' Same contract as GetDataRow: Nothing when no row matches, otherwise the first of the
        ' matches, in no defined order.
        Dim drNORLELIA_AccountHistory As clsDrNORLELIA_AccountHistory = Nothing

        Try

            ' Build WHERE clause using parameters collection
            Dim lisParams As New List(Of String)

            Dim strSQL As String
            strSQL = "SELECT [ID], [CashierID], [CustomerID], [TransactionNumber], [TransactionType], [Time], [AccountNumber], [ExpiryDate], [Amount], [Gratuity], [CashBack], [Street], [Zip], [ResultCode], [AVSResultCode], [CVVResultCode], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomStatus], [Signature], [LastUpdated], [DBTimeStamp] FROM [NORLELIA_AccountHistory]"
            ' The choice between LIKE and = is made from the runtime type of each parameter's
            ' Value, not from its SqlDbType. String values become patterns, so '%' and '_' inside
            ' them act as wildcards; a Street value of "12 %" matches every street starting with
            ' "12 ". A DBNull value is not a String and gets "=", which matches no row under the
            ' default ANSI_NULLS setting.
            For Each p As SqlParameter In aspParams

                ' Verify parameter name leads with '@'
                If Not p.ParameterName.StartsWith("@") Then _
                   Throw New ApplicationException(String.Concat("Parameter name missing leading '@'. Parameter: ", p.ParameterName))

                ' Add parameter name to list
                If TypeOf p.Value Is String _
                   Then lisParams.Add(String.Concat("[", p.ParameterName.Trim("@"c), "] LIKE ", p.ParameterName)) _
                   Else lisParams.Add(String.Concat("[", p.ParameterName.Trim("@"c), "] = ", p.ParameterName))
            Next

            ' Add WHERE clause containing all where parameters to SQL statement
            If lisParams.Count > 0 Then
                strSQL &= String.Concat(" WHERE ", Join(lisParams.ToArray, " AND "))
            End If

            ' Initialize connection
            Using scConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)

                ' Open connection
                scConnection.Open()

                ' Initialize command
                Using scCommand As SqlCommand = New SqlCommand(strSQL, scConnection)

                    ' Set command timeout to 15 seconds
                    scCommand.CommandTimeout = 15

                    ' Add parameters
                    scCommand.Parameters.AddRange(aspParams)

                    ' Initialize DataAdapter
                    Using sdaNORLELIA_AccountHistory As New SqlDataAdapter(scCommand)

                        ' Fill data table
                        Using dtNORLELIA_AccountHistory As New clsDtNORLELIA_AccountHistory
                            sdaNORLELIA_AccountHistory.Fill(dtNORLELIA_AccountHistory)

                            ' Return first data row in table
                            If dtNORLELIA_AccountHistory.Rows.Count > 0 _
                                Then drNORLELIA_AccountHistory = CType(dtNORLELIA_AccountHistory.Rows(0), clsDrNORLELIA_AccountHistory)

                        End Using

                    End Using

                End Using

                ' Close connection
                scConnection.Close()

            End Using
        Catch eThreadAbort As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException(String.Concat("clsDbNORLELIA_AccountHistory.GetDataRow: Error retrieving data from table ""NORLELIA_AccountHistory"": ", ex.Message), ex)

        End Try

        Return drNORLELIA_AccountHistory

    End Function

    ''' <summary>
    ''' Returns a strongly typed DataTable from table "NORLELIA_AccountHistory"
    ''' with no WHERE clause restrictions.
    ''' Returns empty table if no rows are found.
    ''' 
    ''' The DataTable returned is STRONGLY TYPED. The returned DataTable inherits 
    ''' from System.Data.DataTable but it also provides strongly typed access to 
    ''' column values inside of each row as typed DataRow objects.
    ''' </summary>
    ''' <returns>Strongly typed data table</returns>
    Friend Shared Function GetDataTable( _
        ) As clsDtNORLELIA_AccountHistory

        ' Assigned only inside the Using blocks. Every failure path throws, so the Return below is
        ' reached only after Fill has run, and an empty result gives an empty table rather than
        ' Nothing.
        Dim dtNORLELIA_AccountHistory As clsDtNORLELIA_AccountHistory

        Try

            ' Build SQL select statement
            Dim strSQL As String
            ' The whole table is read with no filter, and the 15-second command timeout set below
            ' covers the full read; a table large enough to take longer fails with a timeout that
            ' surfaces as an ApplicationException.
            strSQL = "SELECT [ID], [CashierID], [CustomerID], [TransactionNumber], [TransactionType], [Time], [AccountNumber], [ExpiryDate], [Amount], [Gratuity], [CashBack], [Street], [Zip], [ResultCode], [AVSResultCode], [CVVResultCode], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomStatus], [Signature], [LastUpdated], [DBTimeStamp] FROM [NORLELIA_AccountHistory]"

            ' Initialize connection
            Using scConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)

                ' Open connection
                scConnection.Open()

                ' Initialize command
                Using scCommand As SqlCommand = New SqlCommand(strSQL, scConnection)

                    ' Set command timeout to 15 seconds
                    scCommand.CommandTimeout = 15

                    ' Initialize DataAdapter
                    Using sdaNORLELIA_AccountHistory As New SqlDataAdapter(scCommand)

                        ' Fill data table
                        dtNORLELIA_AccountHistory = New clsDtNORLELIA_AccountHistory
                        sdaNORLELIA_AccountHistory.Fill(dtNORLELIA_AccountHistory)

                    End Using

                End Using

                ' Close connection
                scConnection.Close()

            End Using

        Catch eThreadAbort As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException(String.Concat("clsDbNORLELIA_AccountHistory.GetDataTable: Error retrieving data from table ""NORLELIA_AccountHistory"": ", ex.Message), ex)

        End Try

        ' Return data table
        Return dtNORLELIA_AccountHistory

    End Function

    ''' <summary>
    ''' Returns a strongly typed DataTable from table "NORLELIA_AccountHistory"
    ''' with no WHERE clause restrictions, sorted by the given ORDER BY expression.
    ''' Returns empty table if no rows are found.
    ''' 
    ''' The DataTable returned is STRONGLY TYPED. The returned DataTable inherits 
    ''' from System.Data.DataTable but it also provides strongly typed access to 
    ''' column values inside of each row as typed DataRow objects.
    ''' </summary>
    ''' <returns>Strongly typed data table</returns>
    Friend Shared Function GetDataTableSort( _
        ByVal strOrderBy As String _
        ) As clsDtNORLELIA_AccountHistory

        Dim dtNORLELIA_AccountHistory As clsDtNORLELIA_AccountHistory

        Try

            ' Build SQL select statement
            Dim strSQL As String
            ' strOrderBy is pasted into the statement as written, not passed as a parameter, so it
            ' must be a complete ORDER BY list in SQL Server syntax, such as "[Time] DESC, [ID]".
            ' Nothing or an empty string leaves "ORDER BY" with nothing after it, which the server
            ' rejects, and that error arrives as an ApplicationException.
            strSQL = "SELECT [ID], [CashierID], [CustomerID], [TransactionNumber], [TransactionType], [Time], [AccountNumber], [ExpiryDate], [Amount], [Gratuity], [CashBack], [Street], [Zip], [ResultCode], [AVSResultCode], [CVVResultCode], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomStatus], [Signature], [LastUpdated], [DBTimeStamp] FROM [NORLELIA_AccountHistory] ORDER BY " & strOrderBy

            ' Initialize connection
            Using scConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)

                ' Open connection
                scConnection.Open()

                ' Initialize command
                Using scCommand As SqlCommand = New SqlCommand(strSQL, scConnection)

                    ' Set command timeout to 15 seconds
                    scCommand.CommandTimeout = 15

                    ' Initialize DataAdapter
                    Using sdaNORLELIA_AccountHistory As New SqlDataAdapter(scCommand)

                        ' Fill data table
                        dtNORLELIA_AccountHistory = New clsDtNORLELIA_AccountHistory
                        sdaNORLELIA_AccountHistory.Fill(dtNORLELIA_AccountHistory)

                    End Using

                End Using

                ' Close connection
                scConnection.Close()

            End Using

        Catch eThreadAbort As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException(String.Concat("clsDbNORLELIA_AccountHistory.GetDataTable: Error retrieving data from table ""NORLELIA_AccountHistory"": ", ex.Message), ex)

        End Try

        ' Return data table
        Return dtNORLELIA_AccountHistory

    End Function

    ''' <summary>
    ''' Returns a strongly typed DataTable from table "NORLELIA_AccountHistory"
    ''' by passing in parameters directly against table columns.
    ''' Parameters are passed as
    ''' (new SqlParameter(column1_name, value1), new SqlParameter(column2_name,value2)).
    ''' Returns empty table if no rows are found.
    ''' 
    ''' The DataTable returned is STRONGLY TYPED. The returned DataTable inherits 
    ''' from System.Data.DataTable but it also provides strongly typed access to 
    ''' column values inside of each row as typed DataRow objects.
    ''' </summary>
    ''' <returns>Strongly typed data table</returns>
    Friend Shared Function GetDataTable( _
        ByVal ParamArray aspParams() As SqlParameter _
        ) As clsDtNORLELIA_AccountHistory

        Dim dtNORLELIA_AccountHistory As clsDtNORLELIA_AccountHistory

        Try

            ' Build WHERE clause using parameters collection
            Dim lisParams As New List(Of String)

            Dim strSQL As String
            strSQL = "SELECT [ID], [CashierID], [CustomerID], [TransactionNumber], [TransactionType], [Time], [AccountNumber], [ExpiryDate], [Amount], [Gratuity], [CashBack], [Street], [Zip], [ResultCode], [AVSResultCode], [CVVResultCode], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomStatus], [Signature], [LastUpdated], [DBTimeStamp] FROM [NORLELIA_AccountHistory]"
            ' Calling GetDataTable with no arguments selects the parameterless overload instead of
            ' this one; an explicitly empty array reaches this code, adds no WHERE and reads every
            ' row. A parameter whose Value is DBNull still gets "= @name", which matches no row
            ' under the default ANSI_NULLS setting.
            For Each p As SqlParameter In aspParams

                ' Verify parameter name leads with '@'
                If Not p.ParameterName.StartsWith("@") Then _
                   Throw New ApplicationException(String.Concat("Parameter name missing leading '@'. Parameter: ", p.ParameterName))

                ' Add parameter name to list
                lisParams.Add(String.Concat("[", p.ParameterName.Trim("@"c), "] = ", p.ParameterName))
            Next

            ' Add WHERE clause containing all where parameters to SQL statement
            If lisParams.Count > 0 Then
                strSQL &= String.Concat(" WHERE ", Join(lisParams.ToArray, " AND "))
            End If

            ' Initialize connection
            Using scConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)

                ' Open connection
                scConnection.Open()

                ' Initialize command
                Using scCommand As SqlCommand = New SqlCommand(strSQL, scConnection)

                    ' Set command timeout to 15 seconds
                    scCommand.CommandTimeout = 15

                    ' Add parameters
                    scCommand.Parameters.AddRange(aspParams)

                    ' Initialize DataAdapter
                    Using sdaNORLELIA_AccountHistory As New SqlDataAdapter(scCommand)

                        ' Fill data table
                        dtNORLELIA_AccountHistory = New clsDtNORLELIA_AccountHistory
                        sdaNORLELIA_AccountHistory.Fill(dtNORLELIA_AccountHistory)

                    End Using

                End Using

                ' Close connection
                scConnection.Close()

            End Using

        Catch eThreadAbort As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException(String.Concat("clsDbNORLELIA_AccountHistory.GetDataTable: Error retrieving data from table ""NORLELIA_AccountHistory"": ", ex.Message), ex)

        End Try

        ' Return data table
        Return dtNORLELIA_AccountHistory

    End Function

    ''' <summary>
    ''' Returns a strongly typed DataTable from table "NORLELIA_AccountHistory"
    ''' by passing in parameters directly against table columns,
    ''' sorted by the given ORDER BY expression.
    ''' Parameters are passed as
    ''' (new SqlParameter(column1_name, value1), new SqlParameter(column2_name,value2)).
    ''' Returns empty table if no rows are found.
    ''' 
    ''' The DataTable returned is STRONGLY TYPED. The returned DataTable inherits 
    ''' from System.Data.DataTable but it also provides strongly typed access to 
    ''' column values inside of each row as typed DataRow objects.
    ''' </summary>
    ''' <returns>Strongly typed data table</returns>
    Friend Shared Function GetDataTableSort( _
        ByVal strOrderBy As String, _
        ByVal ParamArray aspParams() As SqlParameter _
        ) As clsDtNORLELIA_AccountHistory

        ' Calling GetDataTableSort with only strOrderBy selects the single-argument overload, not
        ' this one; the ORDER BY rules of that overload apply here as well.
        Dim dtNORLELIA_AccountHistory As clsDtNORLELIA_AccountHistory

        Try

            ' Build WHERE clause using parameters collection
            Dim lisParams As New List(Of String)

            Dim strSQL As String
            strSQL = "SELECT [ID], [CashierID], [CustomerID], [TransactionNumber], [TransactionType], [Time], [AccountNumber], [ExpiryDate], [Amount], [Gratuity], [CashBack], [Street], [Zip], [ResultCode], [AVSResultCode], [CVVResultCode], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomStatus], [Signature], [LastUpdated], [DBTimeStamp] FROM [NORLELIA_AccountHistory]"
            ' Conditions here always use "=", even for string values; use GetDataTableLikeSort for
            ' pattern matching.
            For Each p As SqlParameter In aspParams

                ' Verify parameter name leads with '@'
                If Not p.ParameterName.StartsWith("@") Then _
                   Throw New ApplicationException(String.Concat("Parameter name missing leading '@'. Parameter: ", p.ParameterName))

                ' Add parameter name to list
                lisParams.Add(String.Concat("[", p.ParameterName.Trim("@"c), "] = ", p.ParameterName))
            Next

            ' Add WHERE clause containing all where parameters to SQL statement
            If lisParams.Count > 0 Then
                ' The WHERE clause has to be appended before the ORDER BY text below, because SQL
                ' Server requires ORDER BY to come last.
                strSQL &= String.Concat(" WHERE ", Join(lisParams.ToArray, " AND "))
            End If

            ' Add ORDER BY 
            strSQL &= String.Concat(" ORDER BY ", strOrderBy)

            ' Initialize connection
            Using scConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)

                ' Open connection
                scConnection.Open()

                ' Initialize command
                Using scCommand As SqlCommand = New SqlCommand(strSQL, scConnection)

                    ' Set command timeout to 15 seconds
                    scCommand.CommandTimeout = 15

                    ' Add parameters
                    scCommand.Parameters.AddRange(aspParams)

                    ' Initialize DataAdapter
                    Using sdaNORLELIA_AccountHistory As New SqlDataAdapter(scCommand)

                        ' Fill data table
                        dtNORLELIA_AccountHistory = New clsDtNORLELIA_AccountHistory
                        sdaNORLELIA_AccountHistory.Fill(dtNORLELIA_AccountHistory)

                    End Using

                End Using

                ' Close connection
                scConnection.Close()

            End Using

        Catch eThreadAbort As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException(String.Concat("clsDbNORLELIA_AccountHistory.GetDataTable: Error retrieving data from table ""NORLELIA_AccountHistory"": ", ex.Message), ex)

        End Try

        ' Return data table
        Return dtNORLELIA_AccountHistory

    End Function

    ''' <summary>
    ''' Returns a strongly typed DataTable from table "NORLELIA_AccountHistory"
    ''' by matching passed in parameters against the named columns in the "NORLELIA_AccountHistory" table.
    ''' Parameters with string values generate a "LIKE" condition.
    ''' Parameters with other values generate a "=" condition.
    ''' Returns empty table if no rows are found.
    ''' 
    ''' The DataTable returned is STRONGLY TYPED. The returned DataTable inherits 
    ''' from System.Data.DataTable but it also provides strongly typed access to 
    ''' column values inside of each row as typed DataRow objects.
    ''' </summary>
    ''' <returns>Strongly typed data table</returns>
    Friend Shared Function GetDataTableLike( _
        ByVal ParamArray aspParams() As SqlParameter _
        ) As clsDtNORLELIA_AccountHistory

        Dim dtNORLELIA_AccountHistory As clsDtNORLELIA_AccountHistory

        Try

            ' Build WHERE clause using parameters collection
            Dim lisParams As New List(Of String)

            Dim strSQL As String
            strSQL = "SELECT [ID], [CashierID], [CustomerID], [TransactionNumber], [TransactionType], [Time], [AccountNumber], [ExpiryDate], [Amount], [Gratuity], [CashBack], [Street], [Zip], [ResultCode], [AVSResultCode], [CVVResultCode], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomStatus], [Signature], [LastUpdated], [DBTimeStamp] FROM [NORLELIA_AccountHistory]"
            ' With no parameters this reads every row, the same as the parameterless GetDataTable.
            For Each p As SqlParameter In aspParams

                ' Verify parameter name leads with '@'
                If Not p.ParameterName.StartsWith("@") Then _
                   Throw New ApplicationException(String.Concat("Parameter name missing leading '@'. Parameter: ", p.ParameterName))

                ' Add parameter name to list
                If TypeOf p.Value Is String _
                   Then lisParams.Add(String.Concat("[", p.ParameterName.Trim("@"c), "] LIKE ", p.ParameterName)) _
                   Else lisParams.Add(String.Concat("[", p.ParameterName.Trim("@"c), "] = ", p.ParameterName))
            Next

            ' Add WHERE clause containing all where parameters to SQL statement
            If lisParams.Count > 0 Then
                strSQL &= String.Concat(" WHERE ", Join(lisParams.ToArray, " AND "))
            End If

            ' Initialize connection
            Using scConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)

                ' Open connection
                scConnection.Open()

                ' Initialize command
                Using scCommand As SqlCommand = New SqlCommand(strSQL, scConnection)

                    ' Set command timeout to 15 seconds
                    scCommand.CommandTimeout = 15

                    ' Add parameters
                    scCommand.Parameters.AddRange(aspParams)

                    ' Initialize DataAdapter
                    Using sdaNORLELIA_AccountHistory As New SqlDataAdapter(scCommand)

                        ' Fill data table
                        dtNORLELIA_AccountHistory = New clsDtNORLELIA_AccountHistory
                        sdaNORLELIA_AccountHistory.Fill(dtNORLELIA_AccountHistory)

                    End Using

                End Using

                ' Close connection
                scConnection.Close()

            End Using

        Catch eThreadAbort As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException(String.Concat("clsDbNORLELIA_AccountHistory.GetDataTable: Error retrieving data from table ""NORLELIA_AccountHistory"": ", ex.Message), ex)

        End Try

        ' Return data table
        Return dtNORLELIA_AccountHistory

    End Function

    ''' <summary>
    ''' Returns a strongly typed DataTable from table "NORLELIA_AccountHistory"
    ''' by matching passed in parameters against the named columns in the "NORLELIA_AccountHistory" table,
    ''' sorted by the given ORDER BY expression.
    ''' Parameters with string values generate a "LIKE" condition.
    ''' Parameters with other values generate a "=" condition.
    ''' Returns empty table if no rows are found.
    ''' 
    ''' The DataTable returned is STRONGLY TYPED. The returned DataTable inherits 
    ''' from System.Data.DataTable but it also provides strongly typed access to 
    ''' column values inside of each row as typed DataRow objects.
    ''' </summary>
    ''' <returns>Strongly typed data table</returns>
    Friend Shared Function GetDataTableLikeSort( _
        ByVal strOrderBy As String, _
        ByVal ParamArray aspParams() As SqlParameter _
        ) As clsDtNORLELIA_AccountHistory

        Dim dtNORLELIA_AccountHistory As clsDtNORLELIA_AccountHistory

        Try

            ' Build WHERE clause using parameters collection
            Dim lisParams As New List(Of String)

            Dim strSQL As String
            strSQL = "SELECT [ID], [CashierID], [CustomerID], [TransactionNumber], [TransactionType], [Time], [AccountNumber], [ExpiryDate], [Amount], [Gratuity], [CashBack], [Street], [Zip], [ResultCode], [AVSResultCode], [CVVResultCode], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomStatus], [Signature], [LastUpdated], [DBTimeStamp] FROM [NORLELIA_AccountHistory]"
            ' Combines the LIKE and = rules of GetDataTableLike with the ORDER BY rules of
            ' GetDataTableSort; the WHERE part is built first so ORDER BY can be appended last.
            For Each p As SqlParameter In aspParams

                ' Verify parameter name leads with '@'
                If Not p.ParameterName.StartsWith("@") Then _
                   Throw New ApplicationException(String.Concat("Parameter name missing leading '@'. Parameter: ", p.ParameterName))

                ' Add parameter name to list
                If TypeOf p.Value Is String _
                   Then lisParams.Add(String.Concat("[", p.ParameterName.Trim("@"c), "] LIKE ", p.ParameterName)) _
                   Else lisParams.Add(String.Concat("[", p.ParameterName.Trim("@"c), "] = ", p.ParameterName))
            Next

            ' Add WHERE clause containing all where parameters to SQL statement
            If lisParams.Count > 0 Then
                strSQL &= String.Concat(" WHERE ", Join(lisParams.ToArray, " AND "))
            End If

            ' Add ORDER BY 
            strSQL &= String.Concat(" ORDER BY ", strOrderBy)

            ' Initialize connection
            Using scConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)

                ' Open connection
                scConnection.Open()

                ' Initialize command
                Using scCommand As SqlCommand = New SqlCommand(strSQL, scConnection)

                    ' Set command timeout to 15 seconds
                    scCommand.CommandTimeout = 15

                    ' Add parameters
                    scCommand.Parameters.AddRange(aspParams)

                    ' Initialize DataAdapter
                    Using sdaNORLELIA_AccountHistory As New SqlDataAdapter(scCommand)

                        ' Fill data table
                        dtNORLELIA_AccountHistory = New clsDtNORLELIA_AccountHistory
                        sdaNORLELIA_AccountHistory.Fill(dtNORLELIA_AccountHistory)

                    End Using

                End Using

                ' Close connection
                scConnection.Close()

            End Using

        Catch eThreadAbort As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException(String.Concat("clsDbNORLELIA_AccountHistory.GetDataTable: Error retrieving data from table ""NORLELIA_AccountHistory"": ", ex.Message), ex)

        End Try

        ' Return data table
        Return dtNORLELIA_AccountHistory

    End Function


    ''' <summary>
    ''' Returns a strongly typed DataSet from table "NORLELIA_AccountHistory"
    ''' with no WHERE clause restrictions.
    ''' The DataSet will contain a single table for table "NORLELIA_AccountHistory".
    ''' No rows added to table if no rows are found in database.
    ''' 
    ''' The DataSet returned is STRONGLY TYPED. The returned DataSet inherits 
    ''' from System.Data.DataSet.
    ''' </summary>
    ''' <returns>Strongly typed data set</returns>
    Friend Shared Function GetDataSet() As clsDsNORLELIA_AccountHistory

        Dim dsNORLELIA_AccountHistory As clsDsNORLELIA_AccountHistory

        Try

            ' Build SQL select statement
            Dim strSQL As String
            ' The data set comes back holding rows only in the table named in Fill below; on an
            ' empty result that table is present but holds no rows.
            strSQL = "SELECT [ID], [CashierID], [CustomerID], [TransactionNumber], [TransactionType], [Time], [AccountNumber], [ExpiryDate], [Amount], [Gratuity], [CashBack], [Street], [Zip], [ResultCode], [AVSResultCode], [CVVResultCode], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomStatus], [Signature], [LastUpdated], [DBTimeStamp] FROM [NORLELIA_AccountHistory]"

            ' Initialize connection
            Using scConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)

                ' Open connection
                scConnection.Open()

                ' Initialize command
                Using scCommand As SqlCommand = New SqlCommand(strSQL, scConnection)

                    ' Set command timeout to 15 seconds
                    scCommand.CommandTimeout = 15

                    ' Initialize DataAdapter
                    Using sdaNORLELIA_AccountHistory As New SqlDataAdapter(scCommand)

                        ' Fill data set
                        dsNORLELIA_AccountHistory = New clsDsNORLELIA_AccountHistory
                        ' The table name given to Fill decides which table in the data set
                        ' receives the rows. It must match the name of the data set's typed table
                        ' for the rows to land there; with a name the data set lacks, Fill adds a
                        ' new, untyped table instead.
                        sdaNORLELIA_AccountHistory.Fill(dsNORLELIA_AccountHistory, "NORLELIA_AccountHistory")

                    End Using

                End Using

                ' Close connection
                scConnection.Close()

            End Using

        Catch eThreadAbort As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException(String.Concat("clsDbNORLELIA_AccountHistory.GetDataSet: Error retrieving data from table ""NORLELIA_AccountHistory"": ", ex.Message), ex)

        End Try

        ' Return dataset
        Return dsNORLELIA_AccountHistory

    End Function

End Class
