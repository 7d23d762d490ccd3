Option Explicit On
Option Strict On

Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbShipTo

#Region "Public Methods - SELECT - Summary"

#Region "GetDataTable"

    '''-------------------------------------------------------------------------------------------
    ''' <summary>
    '''     Gets data from the ShipTo table as a DataTable. 
    ''' </summary>
    '''
    ''' <param name="strOrderBy">
    '''     Column(s) to order by.
    ''' </param>
    ''' <param name="scConnection">
    '''     SqlConnection to the database.
    ''' </param>
    ''' <param name="aspParams">
    '''     Parameters to add to the WHERE clause.
    ''' </param>
    '''
    ''' <returns>
    '''     DataTable containing the results.
    ''' </returns>
    '''-------------------------------------------------------------------------------------------
    Friend Shared Function GetDataTableSort(strOrderBy As String, scConnection As SqlConnection, ParamArray aspParams() As SqlParameter) As clsDtShipTo
        ' Any failure below is rethrown as an ApplicationException with the original as
        ' InnerException. This includes rejected ORDER BY text and a server timeout. The
        ' ThreadAbortException handler must stay ahead of the general handler, which would
        ' otherwise catch it first.
        Try
            ' Each parameter adds one entry here. The entries are joined with AND, so a row must
            ' match every parameter.
            Dim astrWhereConditions As New List(Of String)()

            ' Start with the basic SELECT.
            Dim strSql As String = "SELECT [Address], [Address2], [City], [Company], [Country], [CustomerID], [HQID], [LastUpdated], [Name], [State], [StoreID], [Zip], [ID], [DBTimeStamp], [EmailAddress], [PhoneNumber], [FaxNumber] " & _
                                   "FROM [ShipTo]"

            ' Add the WHERE clause if any parameters were included.
            For Each par As SqlParameter In aspParams
                ' The parameter name does two jobs. Trimmed of '@', it becomes the column name.
                ' Untrimmed, it is the placeholder in the statement. Without the leading '@' the
                ' placeholder would not be a valid SQL variable.
                If (Not par.ParameterName.StartsWith("@")) Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & par.ParameterName)
                End If
                ' A parameter named "@City" adds the condition "[City] = @City". Trim removes
                ' every leading and trailing '@', so "@@City" also targets [City] while its
                ' placeholder stays "@@City". Two parameters with the same name add the same
                ' condition twice and declare the variable twice, which the server rejects.
                astrWhereConditions.Add("[" & par.ParameterName.Trim("@"c) & "] = " & par.ParameterName)
            Next
            ' With no parameters the statement has no WHERE clause, and every row of ShipTo is
            ' returned. Passing Nothing explicitly as the array makes the loop above throw a
            ' NullReferenceException, which is wrapped like any other error.
            If (astrWhereConditions.Count > 0) Then
                ' For two parameters this yields " WHERE [City] = @City AND [State] = @State".
                strSql &= " WHERE " & Join(astrWhereConditions.ToArray(), " AND ")
            End If

            ' Append the ORDER BY clause.
            CheckOrderByClause(strOrderBy)
            ' ORDER BY must follow the WHERE clause, so it is appended only after all conditions
            ' are in place. An empty strOrderBy leaves a bare ORDER BY, which the server rejects
            ' as a syntax error.
            strSql &= " ORDER BY " & strOrderBy

            ' Create a SqlCommand.
            Using scmSelect As New SqlCommand(strSql, scConnection)
                ' The timeout is in seconds, half the SqlCommand default of 30. A slower query
                ' raises a SqlException, which is wrapped below. The caller's parameters go into
                ' this command's collection next. A SqlParameter can belong to only one collection
                ' at a time, so each call needs new parameter objects.
                scmSelect.CommandTimeout = 15

                ' Add any parameters used in the WHERE clause.
                scmSelect.Parameters.AddRange(aspParams)

                ' Create the DataAdapter & DataTable.
                Using sdaTableAdapter As New SqlDataAdapter(scmSelect)
                    ' Fill opens the connection if it is closed and closes it again afterwards. A
                    ' connection that was already open is left open. A query that matches nothing
                    ' returns an empty table, not Nothing.
                    Dim tblData As New clsDtShipTo()

                    ' Fill the DataTable.
                    sdaTableAdapter.Fill(tblData)

                    ' Return the DataTable.
                    Return tblData
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            ' Do not log this type of exceptions
            Throw

        Catch ex As Exception
            ' An error occured while selecting the data.
            Throw New ApplicationException("clsDbShipTo.GetDataTable: Error retrieving data from table ""ShipTo"": " & ex.Message, ex)
        End Try
    End Function

    '''-------------------------------------------------------------------------------------------
    ''' <summary>
    '''     Gets data from the ShipTo table as a DataTable. 
    ''' </summary>
    '''
    ''' <param name="scConnection">
    '''     SqlConnection to the database.
    ''' </param>
    ''' <param name="aspParams">
    '''     Parameters to add to the WHERE clause.
    ''' </param>
    '''
    ''' <returns>
    '''     DataTable containing the results.
    ''' </returns>
    '''-------------------------------------------------------------------------------------------
    Friend Shared Function GetDataTableLike(scConnection As SqlConnection, ParamArray aspParams() As SqlParameter) As clsDtShipTo
        ' This builds the WHERE clause the same way as GetDataTableSort, except that string values
        ' are compared with LIKE. There is no ORDER BY, so row order is whatever the server
        ' returns.
        Try
            Dim astrWhereConditions As New List(Of String)()

            ' Start with the basic SELECT.
            Dim strSql As String = "SELECT [Address], [Address2], [City], [Company], [Country], [CustomerID], [HQID], [LastUpdated], [Name], [State], [StoreID], [Zip], [ID], [DBTimeStamp], [EmailAddress], [PhoneNumber], [FaxNumber] " & _
                                   "FROM [ShipTo]"

            ' Add the WHERE clause if any parameters were included.
            For Each par As SqlParameter In aspParams
                If (Not par.ParameterName.StartsWith("@")) Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & par.ParameterName)
                End If
                ' Only a String value selects LIKE, and the caller supplies the wildcards. "Per%"
                ' matches every value starting with "Per". "Perth" without wildcards behaves like
                ' an equality test. A value of Nothing, DBNull or any non-string type uses "="
                ' instead.
                If (TypeOf (par.Value) Is String) Then
                    ' Use LIKE for strings.
                    astrWhereConditions.Add("[" & par.ParameterName.Trim("@"c) & "] LIKE " & par.ParameterName)
                Else
                    ' Don't use LIKE for non-strings.
                    astrWhereConditions.Add("[" & par.ParameterName.Trim("@"c) & "] = " & par.ParameterName)
                End If
            Next
            ' No parameters means no WHERE clause, so every row is returned.
            If (astrWhereConditions.Count > 0) Then
                strSql &= " WHERE " & Join(astrWhereConditions.ToArray(), " AND ")
            End If

            ' Create a SqlCommand.
            Using scmSelect As New SqlCommand(strSql, scConnection)
                ' A LIKE pattern starting with '%' can scan the whole table. Such a query still
                ' has to finish within these 15 seconds.
                scmSelect.CommandTimeout = 15

                ' Add any parameters used in the WHERE clause.
                scmSelect.Parameters.AddRange(aspParams)

                ' Create the DataAdapter & DataTable.
                Using sdaTableAdapter As New SqlDataAdapter(scmSelect)
                    ' The connection is handled as in the other overloads: opened and closed by
                    ' Fill only if it started closed.
                    Dim tblData As New clsDtShipTo()

                    ' Fill the DataTable.
                    sdaTableAdapter.Fill(tblData)

                    ' Return the DataTable.
                    Return tblData
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            ' Do not log this type of exceptions
            Throw

        Catch ex As Exception
            ' An error occured while selecting the data.
            Throw New ApplicationException("clsDbShipTo.GetDataTable: Error retrieving data from table ""ShipTo"": " & ex.Message, ex)
        End Try
    End Function

    '''-------------------------------------------------------------------------------------------
    ''' <summary>
    '''     Gets data from the ShipTo table as a DataTable. 
    ''' </summary>
    '''
    ''' <param name="strOrderBy">
    '''     Column(s) to order by.
    ''' </param>
    ''' <param name="scConnection">
    '''     SqlConnection to the database.
    ''' </param>
    ''' <param name="aspParams">
    '''     Parameters to add to the WHERE clause.
    ''' </param>
    '''
    ''' <returns>
    '''     DataTable containing the results.
    ''' </returns>
    '''-------------------------------------------------------------------------------------------
    Friend Shared Function GetDataTableLikeSort(strOrderBy As String, scConnection As SqlConnection, ParamArray aspParams() As SqlParameter) As clsDtShipTo
        ' This combines the LIKE conditions of GetDataTableLike with the ORDER BY of
        ' GetDataTableSort.
        Try
            Dim astrWhereConditions As New List(Of String)()

            ' Start with the basic SELECT.
            Dim strSql As String = "SELECT [Address], [Address2], [City], [Company], [Country], [CustomerID], [HQID], [LastUpdated], [Name], [State], [StoreID], [Zip], [ID], [DBTimeStamp], [EmailAddress], [PhoneNumber], [FaxNumber] " & _
                                   "FROM [ShipTo]"

            ' Add the WHERE clause if any parameters were included.
            For Each par As SqlParameter In aspParams
                If (Not par.ParameterName.StartsWith("@")) Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & par.ParameterName)
                End If
                ' A '%' or '_' inside a string value acts as a wildcard. A value meant literally
                ' needs those characters escaped by the caller.
                If (TypeOf (par.Value) Is String) Then
                    ' Use LIKE for strings.
                    astrWhereConditions.Add("[" & par.ParameterName.Trim("@"c) & "] LIKE " & par.ParameterName)
                Else
                    ' Don't use LIKE for non-strings.
                    astrWhereConditions.Add("[" & par.ParameterName.Trim("@"c) & "] = " & par.ParameterName)
                End If
            Next
            If (astrWhereConditions.Count > 0) Then
                strSql &= " WHERE " & Join(astrWhereConditions.ToArray(), " AND ")
            End If

            ' Append the ORDER BY clause.
            CheckOrderByClause(strOrderBy)
            ' The text passed CheckOrderByClause just above. It is appended after the WHERE clause
            ' because the statement requires that order.
            strSql &= " ORDER BY " & strOrderBy

            ' Create a SqlCommand.
            Using scmSelect As New SqlCommand(strSql, scConnection)
                scmSelect.CommandTimeout = 15

                ' Add any parameters used in the WHERE clause.
                scmSelect.Parameters.AddRange(aspParams)

                ' Create the DataAdapter & DataTable.
                Using sdaTableAdapter As New SqlDataAdapter(scmSelect)
                    Dim tblData As New clsDtShipTo()

                    ' Fill the DataTable.
                    sdaTableAdapter.Fill(tblData)

                    ' Return the DataTable.
                    Return tblData
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            ' Do not log this type of exceptions
            Throw

        Catch ex As Exception
            ' An error occured while selecting the data.
            Throw New ApplicationException("clsDbShipTo.GetDataTable: Error retrieving data from table ""ShipTo"": " & ex.Message, ex)
        End Try
    End Function
    
    '''-------------------------------------------------------------------------------------------
    ''' <summary>
    '''     Gets data from the ShipTo table as a DataTable given the parameters.
    ''' </summary>
    ''' 
    ''' <param name="scConnection">
    '''     SqlConnection to the database.
    ''' </param>
    ''' <param name="intID">
    '''     Value for the ID column.
    ''' </param>
    '''
    ''' <returns>
    '''     DataTable containing the results.
    ''' </returns>
    '''-------------------------------------------------------------------------------------------
    Friend Shared Function GetDataTable(scConnection As SqlConnection, intID As Int32) As clsDtShipTo
        ' The ID is always bound as a parameter, so this statement text never changes between
        ' calls.
        Try
            ' Build the SQL statement.
            Dim strSql As String = "SELECT [Address], [Address2], [City], [Company], [Country], [CustomerID], [HQID], [LastUpdated], [Name], [State], [StoreID], [Zip], [ID], [DBTimeStamp], [EmailAddress], [PhoneNumber], [FaxNumber] " & _
                                   "FROM [ShipTo] " & _
                                   "WHERE [ID] = @ID"

            ' Create a SqlCommand.
            Using scmSelect As New SqlCommand(strSql, scConnection)
                scmSelect.CommandTimeout = 15

                ' Add parameters.
                scmSelect.Parameters.AddWithValue("@ID", intID)

                ' Create the DataAdapter & DataTable.
                Using sdaTableAdapter As New SqlDataAdapter(scmSelect)
                    ' If no row has this ID, the returned table is empty.
                    Dim tblData As New clsDtShipTo()

                    ' Fill the DataTable.
                    sdaTableAdapter.Fill(tblData)

                    ' Return the DataTable.
                    Return tblData
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            ' Do not log this type of exceptions
            Throw

        Catch ex As Exception
            ' An error occured while selecting the data.
            Throw New ApplicationException("clsDbShipTo.GetDataTable: Error retrieving data from table ""ShipTo"": " & ex.Message, ex)
        End Try
    End Function

    '''-------------------------------------------------------------------------------------------
    ''' <summary>
    '''     Gets data from the ShipTo table as a DataTable given the parameters.
    ''' </summary>
    ''' 
    ''' <param name="strOrderBy">
    '''     Column(s) to order by.
    ''' </param>
    ''' <param name="scConnection">
    '''     SqlConnection to the database.
    ''' </param>
    ''' <param name="intID">
    '''     Value for the ID column.
    ''' </param>
    '''
    ''' <returns>
    '''     DataTable containing the results.
    ''' </returns>
    '''-------------------------------------------------------------------------------------------
    Friend Shared Function GetDataTableSort(strOrderBy As String, scConnection As SqlConnection, intID As Int32) As clsDtShipTo
        ' The ORDER BY text is checked before the statement is built, so rejected text never
        ' reaches the server.
        Try
            ' Build the SQL statement.
            CheckOrderByClause(strOrderBy)
            ' The ID filter is fixed. strOrderBy only orders the rows that carry this ID.
            Dim strSql As String = "SELECT [Address], [Address2], [City], [Company], [Country], [CustomerID], [HQID], [LastUpdated], [Name], [State], [StoreID], [Zip], [ID], [DBTimeStamp], [EmailAddress], [PhoneNumber], [FaxNumber] " & _
                                   "FROM [ShipTo] " & _
                                   "WHERE [ID] = @ID " & _
                                   "ORDER BY " & strOrderBy

            ' Create a SqlCommand.
            Using scmSelect As New SqlCommand(strSql, scConnection)
                scmSelect.CommandTimeout = 15

                ' Add parameters.
                scmSelect.Parameters.AddWithValue("@ID", intID)

                ' Create the DataAdapter & DataTable.
                Using sdaTableAdapter As New SqlDataAdapter(scmSelect)
                    Dim tblData As New clsDtShipTo()

                    ' Fill the DataTable.
                    sdaTableAdapter.Fill(tblData)

                    ' Return the DataTable.
                    Return tblData
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            ' Do not log this type of exceptions
            Throw

        Catch ex As Exception
            ' An error occured while selecting the data.
            Throw New ApplicationException("clsDbShipTo.GetDataTable: Error retrieving data from table ""ShipTo"": " & ex.Message, ex)
        End Try
    End Function

#End Region ' End of "Public Methods - SELECT - GetDataTable"

#Region "GetDataSet"

    '''-------------------------------------------------------------------------------------------
    ''' <summary>
    '''     Gets data from the ShipTo table as a DataSet. 
    ''' </summary>
    '''
    ''' <param name="scConnection">
    '''     SqlConnection to the database.
    ''' </param>
    '''
    ''' <returns>
    '''     DataSet containing the results.
    ''' </returns>
    '''-------------------------------------------------------------------------------------------
    Friend Shared Function GetDataSet(scConnection As SqlConnection) As clsDsShipTo
        ' There is no filter, so every row of ShipTo is loaded, and the result grows with the
        ' table.
        Try
            ' Create the SQL statement.
            Dim strSql As String = "SELECT [Address], [Address2], [City], [Company], [Country], [CustomerID], [HQID], [LastUpdated], [Name], [State], [StoreID], [Zip], [ID], [DBTimeStamp], [EmailAddress], [PhoneNumber], [FaxNumber] " & _
                                   "FROM [ShipTo]"

            ' Create a SqlCommand.
            Using scmSelect As New SqlCommand(strSql, scConnection)
                scmSelect.CommandTimeout = 15

                ' Create the DataAdapter & DataSet.
                Using sdaTableAdapter As New SqlDataAdapter(scmSelect)
                    ' The source table name "ShipTo" decides which table inside the data set
                    ' receives the rows. Fill adds a table of that name if the data set has none.
                    Dim dsData As New clsDsShipTo()

                    ' Fill the DataSet.
                    sdaTableAdapter.Fill(dsData, "ShipTo")

                    ' Return the DataSet.
                    Return dsData
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            ' Do not log this type of exceptions
            Throw

        Catch ex As Exception
            ' An error occured while selecting the data.
            Throw New ApplicationException("clsDbShipTo.GetDataSet: Error retrieving data from table ""ShipTo"": " & ex.Message, ex)
        End Try
    End Function

    '''-------------------------------------------------------------------------------------------
    ''' <summary>
    '''     Gets data from the ShipTo table as a DataSet. 
    ''' </summary>
    '''
    ''' <param name="strOrderBy">
    '''     Column(s) to order by.
    ''' </param>
    ''' <param name="scConnection">
    '''     SqlConnection to the database.
    ''' </param>
    '''
    ''' <returns>
    '''     DataSet containing the results.
    ''' </returns>
    '''-------------------------------------------------------------------------------------------
    Friend Shared Function GetDataSetSort(strOrderBy As String, scConnection As SqlConnection) As clsDsShipTo
        ' This is the same unfiltered load as GetDataSet, with the ORDER BY text checked first.
        Try
            ' Create the SQL statement.
            CheckOrderByClause(strOrderBy)
            Dim strSql As String = "SELECT [Address], [Address2], [City], [Company], [Country], [CustomerID], [HQID], [LastUpdated], [Name], [State], [StoreID], [Zip], [ID], [DBTimeStamp], [EmailAddress], [PhoneNumber], [FaxNumber] " & _
                                   "FROM [ShipTo] " & _
                                   "ORDER BY " & strOrderBy

            ' Create a SqlCommand.
            Using scmSelect As New SqlCommand(strSql, scConnection)
                scmSelect.CommandTimeout = 15

                ' Create the DataAdapter & DataSet.
                Using sdaTableAdapter As New SqlDataAdapter(scmSelect)
                    Dim dsData As New clsDsShipTo()

                    ' Fill the DataSet.
                    sdaTableAdapter.Fill(dsData, "ShipTo")

                    ' Return the DataSet.
                    Return dsData
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            ' Do not log this type of exceptions
            Throw

        Catch ex As Exception
            ' An error occured while selecting the data.
            Throw New ApplicationException("clsDbShipTo.GetDataSet: Error retrieving data from table ""ShipTo"": " & ex.Message, ex)
        End Try
    End Function

    '''-------------------------------------------------------------------------------------------
    ''' <summary>
    '''     Gets data from the ShipTo table as a DataSet based on the parameters. 
    ''' </summary>
    ''' <param name="scConnection">
    '''     SqlConnection to the database.
    ''' </param>
    '''
    ''' <param name="aspParams">
    '''     Parameters to add to the WHERE clause.
    ''' </param>
    '''
    ''' <returns>
    '''     DataSet containing the results.
    ''' </returns>
    '''-------------------------------------------------------------------------------------------
    Friend Shared Function GetDataSet(scConnection As SqlConnection, ParamArray aspParams() As SqlParameter) As clsDsShipTo
        ' This builds the WHERE clause the same way as GetDataTableSort, then fills a data set
        ' instead of a table, with no ORDER BY.
        Try
            Dim astrWhereConditions As New List(Of String)()

            ' Start with the basic SELECT.
            Dim strSql As String = "SELECT [Address], [Address2], [City], [Company], [Country], [CustomerID], [HQID], [LastUpdated], [Name], [State], [StoreID], [Zip], [ID], [DBTimeStamp], [EmailAddress], [PhoneNumber], [FaxNumber] " & _
                                   "FROM [ShipTo]"

            ' Add the WHERE clause if any parameters were included.
            For Each par As SqlParameter In aspParams
                If (Not par.ParameterName.StartsWith("@")) Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & par.ParameterName)
                End If
                ' A parameter "@StoreID" with value 3 adds "[StoreID] = @StoreID". The name, not
                ' the value, picks the column.
                astrWhereConditions.Add("[" & par.ParameterName.Trim("@"c) & "] = " & par.ParameterName)
            Next
            ' Without parameters this returns the same rows as the GetDataSet overload that takes
            ' only a connection.
            If (astrWhereConditions.Count > 0) Then
                strSql &= " WHERE " & Join(astrWhereConditions.ToArray(), " AND ")
            End If

            ' Create a SqlCommand.
            Using scmSelect As New SqlCommand(strSql, scConnection)
                scmSelect.CommandTimeout = 15

                ' Add any parameters used in the WHERE clause.
                scmSelect.Parameters.AddRange(aspParams)

                ' Create the DataAdapter & DataSet.
                Using sdaTableAdapter As New SqlDataAdapter(scmSelect)
                    ' The rows go into the table named "ShipTo", as in the other data set
                    ' overloads.
                    Dim dsData As New clsDsShipTo()

                    ' Fill the DataSet.
                    sdaTableAdapter.Fill(dsData, "ShipTo")

                    ' Return the DataSet.
                    Return dsData
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            ' Do not log this type of exceptions
            Throw

        Catch ex As Exception
            ' An error occured while selecting the data.
            Throw New ApplicationException("clsDbShipTo.GetDataSet: Error retrieving data from table ""ShipTo"": " & ex.Message, ex)
        End Try
    End Function

    '''-------------------------------------------------------------------------------------------
    ''' <summary>
    '''     Gets data from the ShipTo table as a DataSet based on the parameters. 
    ''' </summary>
    ''' 
    ''' <param name="strOrderBy">
    '''     Column(s) to order by.
    ''' </param>
    ''' <param name="scConnection">
    '''     SqlConnection to the database.
    ''' </param>
    '''
    ''' <param name="aspParams">
    '''     Parameters to add to the WHERE clause.
    ''' </param>
    '''
    ''' <returns>
    '''     DataSet containing the results.
    ''' </returns>
    '''-------------------------------------------------------------------------------------------
    Friend Shared Function GetDataSetSort(strOrderBy As String, scConnection As SqlConnection, ParamArray aspParams() As SqlParameter) As clsDsShipTo
        ' This combines the equality conditions of the GetDataSet parameter overload with an ORDER
        ' BY.
        Try
            Dim astrWhereConditions As New List(Of String)()

            ' Start with the basic SELECT.
            Dim strSql As String = "SELECT [Address], [Address2], [City], [Company], [Country], [CustomerID], [HQID], [LastUpdated], [Name], [State], [StoreID], [Zip], [ID], [DBTimeStamp], [EmailAddress], [PhoneNumber], [FaxNumber] " & _
                                   "FROM [ShipTo]"

            ' Add the WHERE clause if any parameters were included.
            For Each par As SqlParameter In aspParams
                If (Not par.ParameterName.StartsWith("@")) Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & par.ParameterName)
                End If
                astrWhereConditions.Add("[" & par.ParameterName.Trim("@"c) & "] = " & par.ParameterName)
            Next
            If (astrWhereConditions.Count > 0) Then
                strSql &= " WHERE " & Join(astrWhereConditions.ToArray(), " AND ")
            End If

            ' Append the ORDER BY clause.
            CheckOrderByClause(strOrderBy)
            ' The check runs after the WHERE clause is built but before the statement is sent. A
            ' rejected text stops the call before the server is contacted.
            strSql &= " ORDER BY " & strOrderBy

            ' Create a SqlCommand.
            Using scmSelect As New SqlCommand(strSql, scConnection)
                scmSelect.CommandTimeout = 15

                ' Add any parameters used in the WHERE clause.
                scmSelect.Parameters.AddRange(aspParams)

                ' Create the DataAdapter & DataSet.
                Using sdaTableAdapter As New SqlDataAdapter(scmSelect)
                    Dim dsData As New clsDsShipTo()

                    ' Fill the DataSet.
                    sdaTableAdapter.Fill(dsData, "ShipTo")

                    ' Return the DataSet.
                    Return dsData
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            ' Do not log this type of exceptions
            Throw

        Catch ex As Exception
            ' An error occured while selecting the data.
            Throw New ApplicationException("clsDbShipTo.GetDataSet: Error retrieving data from table ""ShipTo"": " & ex.Message, ex)
        End Try
    End Function

    '''-------------------------------------------------------------------------------------------
    ''' <summary>
    '''     Gets data from the ShipTo table as a DataSet based on the parameters. 
    ''' </summary>
    ''' <param name="scConnection">
    '''     SqlConnection to the database.
    ''' </param>
    '''
    ''' <param name="aspParams">
    '''     Parameters to add to the WHERE clause.
    ''' </param>
    '''
    ''' <returns>
    '''     DataSet containing the results.
    ''' </returns>
    '''-------------------------------------------------------------------------------------------
    Friend Shared Function GetDataSetLike(scConnection As SqlConnection, ParamArray aspParams() As SqlParameter) As clsDsShipTo
        ' This matches GetDataTableLike but fills a data set. String values use LIKE and all other
        ' values use "=".
        Try
            Dim astrWhereConditions As New List(Of String)()

            ' Start with the basic SELECT.
            Dim strSql As String = "SELECT [Address], [Address2], [City], [Company], [Country], [CustomerID], [HQID], [LastUpdated], [Name], [State], [StoreID], [Zip], [ID], [DBTimeStamp], [EmailAddress], [PhoneNumber], [FaxNumber] " & _
                                   "FROM [ShipTo]"

            ' Add the WHERE clause if any parameters were included.
            For Each par As SqlParameter In aspParams
                If (Not par.ParameterName.StartsWith("@")) Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & par.ParameterName)
                End If
                ' Only a String value selects LIKE, so a number passed as text, for example "3",
                ' is compared with LIKE. The same number passed as an Int32 is compared with "=".
                If (TypeOf (par.Value) Is String) Then
                    ' Use LIKE for strings.
                    astrWhereConditions.Add("[" & par.ParameterName.Trim("@"c) & "] LIKE " & par.ParameterName)
                Else
                    ' Don't use LIKE for non-strings.
                    astrWhereConditions.Add("[" & par.ParameterName.Trim("@"c) & "] = " & par.ParameterName)
                End If
            Next
            If (astrWhereConditions.Count > 0) Then
                strSql &= " WHERE " & Join(astrWhereConditions.ToArray(), " AND ")
            End If

            ' Create a SqlCommand.
            Using scmSelect As New SqlCommand(strSql, scConnection)
                scmSelect.CommandTimeout = 15

                ' Add any parameters used in the WHERE clause.
                scmSelect.Parameters.AddRange(aspParams)

                ' Create the DataAdapter & DataSet.
                Using sdaTableAdapter As New SqlDataAdapter(scmSelect)
                    Dim dsData As New clsDsShipTo()

                    ' Fill the DataSet.
                    sdaTableAdapter.Fill(dsData, "ShipTo")

                    ' Return the DataSet.
                    Return dsData
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            ' Do not log this type of exceptions
            Throw

        Catch ex As Exception
            ' An error occured while selecting the data.
            Throw New ApplicationException("clsDbShipTo.GetDataSet: Error retrieving data from table ""ShipTo"": " & ex.Message, ex)
        End Try
    End Function

    '''-------------------------------------------------------------------------------------------
    ''' <summary>
    '''     Gets data from the ShipTo table as a DataSet based on the parameters. 
    ''' </summary>
    ''' 
    ''' <param name="strOrderBy">
    '''     Column(s) to order by.
    ''' </param>
    ''' <param name="scConnection">
    '''     SqlConnection to the database.
    ''' </param>
    '''
    ''' <param name="aspParams">
    '''     Parameters to add to the WHERE clause.
    ''' </param>
    '''
    ''' <returns>
    '''     DataSet containing the results.
    ''' </returns>
    '''-------------------------------------------------------------------------------------------
    Friend Shared Function GetDataSetLikeSort(strOrderBy As String, scConnection As SqlConnection, ParamArray aspParams() As SqlParameter) As clsDsShipTo
        ' This combines the LIKE conditions of GetDataSetLike with an ORDER BY checked by
        ' CheckOrderByClause.
        Try
            Dim astrWhereConditions As New List(Of String)()

            ' Start with the basic SELECT.
            Dim strSql As String = "SELECT [Address], [Address2], [City], [Company], [Country], [CustomerID], [HQID], [LastUpdated], [Name], [State], [StoreID], [Zip], [ID], [DBTimeStamp], [EmailAddress], [PhoneNumber], [FaxNumber] " & _
                                   "FROM [ShipTo]"

            ' Add the WHERE clause if any parameters were included.
            For Each par As SqlParameter In aspParams
                If (Not par.ParameterName.StartsWith("@")) Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & par.ParameterName)
                End If
                If (TypeOf (par.Value) Is String) Then
                    ' Use LIKE for strings.
                    astrWhereConditions.Add("[" & par.ParameterName.Trim("@"c) & "] LIKE " & par.ParameterName)
                Else
                    ' Don't use LIKE for non-strings.
                    astrWhereConditions.Add("[" & par.ParameterName.Trim("@"c) & "] = " & par.ParameterName)
                End If
            Next
            If (astrWhereConditions.Count > 0) Then
                strSql &= " WHERE " & Join(astrWhereConditions.ToArray(), " AND ")
            End If

            ' Append the ORDER BY clause.
            CheckOrderByClause(strOrderBy)
            ' The ORDER BY follows the WHERE clause. An empty strOrderBy makes the server reject
            ' the statement.
            strSql &= " ORDER BY " & strOrderBy

            ' Create a SqlCommand.
            Using scmSelect As New SqlCommand(strSql, scConnection)
                scmSelect.CommandTimeout = 15

                ' Add any parameters used in the WHERE clause.
                scmSelect.Parameters.AddRange(aspParams)

                ' Create the DataAdapter & DataSet.
                Using sdaTableAdapter As New SqlDataAdapter(scmSelect)
                    Dim dsData As New clsDsShipTo()

                    ' Fill the DataSet.
                    sdaTableAdapter.Fill(dsData, "ShipTo")

                    ' Return the DataSet.
                    Return dsData
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            ' Do not log this type of exceptions
            Throw

        Catch ex As Exception
            ' An error occured while selecting the data.
            Throw New ApplicationException("clsDbShipTo.GetDataSet: Error retrieving data from table ""ShipTo"": " & ex.Message, ex)
        End Try
    End Function


    '''-------------------------------------------------------------------------------------------
    ''' <summary>
    '''     Gets data from the ShipTo table as a DataSet given the parameters.
    ''' </summary>
    '''
    ''' <param name="scConnection">
    '''     SqlConnection to the database.
    ''' </param>
    ''' <param name="intID">
    '''     Value for the ID column.
    ''' </param>
    '''
    ''' <returns>
    '''     A DataSet containing the results.
    ''' </returns>
    '''-------------------------------------------------------------------------------------------
    Friend Shared Function GetDataSet(scConnection As SqlConnection, intID As Int32) As clsDsShipTo
        ' AddWithValue below binds the Int32 as an int parameter, so the ID is never placed into
        ' the statement text.
        Try
            ' Create the SQL statement.
            Dim strSql As String = "SELECT [Address], [Address2], [City], [Company], [Country], [CustomerID], [HQID], [LastUpdated], [Name], [State], [StoreID], [Zip], [ID], [DBTimeStamp], [EmailAddress], [PhoneNumber], [FaxNumber] " & _
                                   "FROM [ShipTo] " & _
                                   "WHERE [ID] = @ID"

            ' Create a SqlCommand.
            Using scmSelect As New SqlCommand(strSql, scConnection)
                scmSelect.CommandTimeout = 15

                ' Add parameters.
                scmSelect.Parameters.AddWithValue("@ID", intID)

                ' Create the DataAdapter & DataSet.
                Using sdaTableAdapter As New SqlDataAdapter(scmSelect)
                    ' If no row has this ID, the "ShipTo" table in the returned data set is empty.
                    Dim dsData As New clsDsShipTo()

                    ' Fill the DataSet.
                    sdaTableAdapter.Fill(dsData, "ShipTo")

                    ' Return the DataSet.
                    Return dsData
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            ' Do not log this type of exceptions
            Throw

        Catch ex As Exception
            ' An error occured while selecting the data.
            Throw New ApplicationException("clsDbShipTo.GetDataSet: Error retrieving data from table ""ShipTo"": " & ex.Message, ex)

        End Try
    End Function

    '''-------------------------------------------------------------------------------------------
    ''' <summary>
    '''     Gets data from the ShipTo table as a DataSet given the parameters.
    ''' </summary>
    ''' 
    ''' <param name="strOrderBy">
    '''     Column(s) to order by.
    ''' </param>
    ''' <param name="scConnection">
    '''     SqlConnection to the database.
    ''' </param>
    ''' <param name="intID">
    '''     Value for the ID column.
    ''' </param>
    '''
    ''' <returns>
    '''     DataSet containing the results.
    ''' </returns>
    '''-------------------------------------------------------------------------------------------
    Friend Shared Function GetDataSetSort(strOrderBy As String, scConnection As SqlConnection, intID As Int32) As clsDsShipTo
        ' The ORDER BY text is checked before the statement is built, as in GetDataTableSort for a
        ' single ID.
        Try
            ' Create the SQL statement.
            CheckOrderByClause(strOrderBy)
            Dim strSql As String = "SELECT [Address], [Address2], [City], [Company], [Country], [CustomerID], [HQID], [LastUpdated], [Name], [State], [StoreID], [Zip], [ID], [DBTimeStamp], [EmailAddress], [PhoneNumber], [FaxNumber] " & _
                                   "FROM [ShipTo] " & _
                                   "WHERE [ID] = @ID " & _
                                   "ORDER BY " & strOrderBy

            ' Create a SqlCommand.
            Using scmSelect As New SqlCommand(strSql, scConnection)
                scmSelect.CommandTimeout = 15

                ' Add parameters.
                scmSelect.Parameters.AddWithValue("@ID", intID)

                ' Create the DataAdapter & DataSet.
                Using sdaTableAdapter As New SqlDataAdapter(scmSelect)
                    Dim dsData As New clsDsShipTo()

                    ' Fill the DataSet.
                    sdaTableAdapter.Fill(dsData, "ShipTo")

                    ' Return the DataSet.
                    Return dsData
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            ' Do not log this type of exceptions
            Throw

        Catch ex As Exception
            ' An error occured while selecting the data.
            Throw New ApplicationException("clsDbShipTo.GetDataSet: Error retrieving data from table ""ShipTo"": " & ex.Message, ex)

        End Try
    End Function

#End Region ' End of "Public Methods - SELECT - GetDataSet"

#End Region ' End of "Public Methods - SELECT - Summary"

    '''-------------------------------------------------------------------------------------------
    ''' <summary>
    '''     Rejects ORDER BY text that could end the statement or start a comment or literal.
    ''' </summary>
    '''-------------------------------------------------------------------------------------------
    Private Shared Sub CheckOrderByClause(strOrderBy As String)
        ' InStr returns a 1-based position, or 0 when the text is absent. It also returns 0 when
        ' strOrderBy is Nothing, so Nothing and an empty string both pass this check. Only these
        ' four sequences are rejected. Any other text, including a column name the table does not
        ' have, is appended as written and fails only when the server runs the statement.
        If InStr(strOrderBy, ";") > 0 OrElse InStr(strOrderBy, "--") > 0 OrElse InStr(strOrderBy, "/*") > 0 OrElse InStr(strOrderBy, "'") > 0 Then
            ' Every caller runs this check inside its own Try block. So this exception reaches the
            ' caller wrapped in a second ApplicationException, whose message starts with that
            ' caller's prefix.
            Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
        End If
    End Sub

End Class
