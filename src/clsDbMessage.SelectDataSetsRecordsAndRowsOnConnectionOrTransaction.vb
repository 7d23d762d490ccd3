Option Strict On
Option Explicit On
Option Infer Off

Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Collections.Generic

Partial Friend NotInheritable Class clsDbMessage

#Region "Fill DataSet Methods"


    ''' <summary>
    ''' Fill a clsDsMessage instance with Message table records that match the specified criteria.
    ''' </summary>
    ''' <param name="scConnection">Connection, within scope, to use to load data.</param>
    ''' <param name="aspParams">Zero or more parameters containing column name/search value pairs.</param>
    ''' <exception cref="System.ApplicationException"></exception>
    ''' <remarks>
    ''' <para>
    ''' Loads a clsDsMessage instance with Message table rows loaded from the database. Rows are selected from Message Table in 
    ''' the database by building a query with a WHERE clause that tests for equality each field in combination with an AND.
    ''' The given connection must be valid and within scope. The calling procedure is responsible for cleanup of the 
    ''' connection. This procedure is a good choice when the calling procedure is managing a transaction.
    ''' </para>
    ''' <para>
    ''' Example 1:
    ''' Fill a clsDsMessage with rows in database matching a given Cashier First Name. Pass the clsDsMessage to other procedures.
    ''' </para>
    ''' <code>
    '''    Private Sub EditCasherFirstName(ByVal strCurrentFName as String, ByVal strNewFirstName as String)
    '''        Dim scConnection as SqlConnection
    '''        Dim dsMessage as clsDsMessage
    '''
    '''        Try
    '''        
    '''            scConnection = New SqlConnection(My.Settings.ConnectString)
    '''            scConnection.Open
    '''           
    '''            dsMessage = clsDbMessage.GetDataSet(scConnection, New SQLParameter("@FirstName", strCurrentFName))
    ''' 
    '''            EditCashiers(dsMessage)
    '''            
    '''        Catch Ex as Exception
    '''            ErrHandler.WriteError(Ex)
    '''        End Try
    '''    End Sub
    ''' </code>
    ''' 
    ''' <para>
    ''' Example 2:
    ''' Example is the same as Example 1, but filter on 2 fields (first and last name) to demonstrate the AND connection.
    ''' </para> 
    ''' <code>
    '''    Private Sub EditCasherName(ByVal strLast As String, ByVal strFirst as String,
    '''                                               ByVal strNewLastName as String, ByVal strNewFirstName as String)
    '''        Dim scConnection as SqlConnection
    '''        Dim dsMessage as clsDsMessage
    '''
    '''        Try
    '''        
    '''            scConnection = New SqlConnection(My.Settings.ConnectString)
    '''            scConnection.Open
    '''           
    '''            dsMessage = clsDbMessage.GetDataSet(scConnection, New SQLParameter("@LastName", strLast), New SQLParameter("@FirstName", strFirst))
    ''' 
    '''            EditCashiers(dsMessage)
    '''            
    '''        Catch Ex as Exception
    '''            ErrHandler.WriteError(Ex)
    '''        End Try
    '''    End Sub
    ''' </code>
    ''' </remarks>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams As SqlParameter()) As clsDsMessage
        Try
            Dim lstSql As New List(Of String)

            Dim strSql As String = _
            "SELECT [ID], [FromCashierID], [ToCashierID], [Title], [Text], [DateSent], [DateRead], [Deleted], [DBTimeStamp], [StoreID] FROM [Message]"

            For Each spParam As SqlParameter In aspParams
                ' Without this check a name such as "ID" would give "[ID] = ID", which compares
                ' the column with itself instead of binding the value.
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' The column name is the parameter name with '@' trimmed from both ends, so New
                ' SqlParameter("@FirstName", x) gives "[FirstName] = @FirstName". Each parameter
                ' name must therefore equal a Message column name, or the server rejects the
                ' query.
                lstSql.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
            Next

            ' With no parameters there is no WHERE clause and every Message row is loaded. Two
            ' parameters give "WHERE [LastName] = @LastName AND [FirstName] = @FirstName", in the
            ' order they were passed.
            If lstSql.Count > 0 Then strSql &= " WHERE " & Join(lstSql.ToArray, " AND ")

            ' No transaction is set on this command, so it cannot run on a connection with a
            ' pending local transaction. The GetDataRow overloads take one for that case.
            Using scCommand As New SqlCommand(strSql, scConnection)
                ' Fifteen seconds, half the SqlCommand default of 30. A slower query raises a
                ' timeout SqlException, which the handler below wraps.
                scCommand.CommandTimeout = 15
                ' The same SqlParameter objects named in the WHERE text are attached here. A
                ' SqlParameter can belong to only one parameter collection, so callers pass new
                ' parameter objects rather than ones already added to another command.
                scCommand.Parameters.AddRange(aspParams)

                Using sdAdapter As New SqlDataAdapter(scCommand)
                    Dim dsMessage As New clsDsMessage
                    ' Fill opens the connection if it is closed and closes it again afterwards. An
                    ' open connection is left open, so the caller owns it either way. The name
                    ' "Message" selects the dataset table that receives the rows, and Fill adds a
                    ' new table for a name the dataset lacks.
                    sdAdapter.Fill(dsMessage, "Message")
                    Return dsMessage
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            ' Kept out of the general handler below, so a thread abort reaches the caller as
            ' ThreadAbortException rather than wrapped in an ApplicationException.
            Throw
        Catch Ex As Exception
            ' Every other failure is rethrown as ApplicationException with the original in
            ' InnerException, so callers need to catch only that type. Examples are a closed or
            ' broken connection, a timeout and an unknown column name.
            Throw New ApplicationException("clsDbMessage.GetDataSet: Error retrieving data from table ""Message"": " & Ex.Message, Ex)
        End Try

    End Function


    ''' <summary>
    ''' Fill a clsDsMessage instance with Message table records that match the specified criteria.
    ''' </summary>
    ''' <param name="scConnection">Connection, within scope, to use to load data.</param>
    ''' <param name="aspParams">Zero or more parameters containing column name/search value pairs.</param>
    ''' <param name="strOrderBy">The fields to sort the returned records by ("username, date_time")</param>
    ''' <exception cref="System.ApplicationException"></exception>
    ''' <remarks>
    ''' <para>
    ''' Loads a clsDsMessage instance with Message table rows loaded from the database. Rows are selected from Message Table in 
    ''' the database by building a query with a WHERE clause that tests for equality each field in combination with an AND.
    ''' The given connection must be valid and within scope. The calling procedure is responsible for cleanup of the 
    ''' connection. This procedure is a good choice when the calling procedure is managing a transaction.
    ''' </para>
    ''' <para>
    ''' Example 1:
    ''' Fill a clsDsMessage with rows in database matching a given Cashier First Name. Pass the clsDsMessage to other procedures.
    ''' </para>
    ''' <code>
    '''    Private Sub EditCasherFirstName(ByVal strCurrentFName as String, ByVal strNewFirstName as String)
    '''        Dim scConnection as SqlConnection
    '''        Dim dsMessage as clsDsMessage
    '''
    '''        Try
    '''        
    '''            scConnection = New SqlConnection(My.Settings.ConnectString)
    '''            scConnection.Open
    '''           
    '''            dsMessage = clsDbMessage.GetDataSetSort("[LastName]", scConnection, New SQLParameter("@FirstName", strCurrentFName))
    ''' 
    '''            EditCashiers(dsMessage)
    '''            
    '''        Catch Ex as Exception
    '''            ErrHandler.WriteError(Ex)
    '''        End Try
    '''    End Sub
    ''' </code>
    ''' 
    ''' <para>
    ''' Example 2:
    ''' Example is the same as Example 1, but filter on 2 fields (first and last name) to demonstrate the AND connection.
    ''' </para> 
    ''' <code>
    '''    Private Sub EditCasherName(ByVal strLast As String, ByVal strFirst as String,
    '''                                               ByVal strNewLastName as String, ByVal strNewFirstName as String)
    '''        Dim scConnection as SqlConnection
    '''        Dim dsMessage as clsDsMessage
    '''
    '''        Try
    '''        
    '''            scConnection = New SqlConnection(My.Settings.ConnectString)
    '''            scConnection.Open
    '''           
    '''            dsMessage = clsDbMessage.GetDataSet(scConnection, New SQLParameter("@LastName", strLast), New SQLParameter("@FirstName", strFirst))
    ''' 
    '''            EditCashiers(dsMessage)
    '''            
    '''        Catch Ex as Exception
    '''            ErrHandler.WriteError(Ex)
    '''        End Try
    '''    End Sub
    ''' </code>
    ''' </remarks>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams As SqlParameter()) As clsDsMessage
        Try
            Dim lstSql As New List(Of String)

            Dim strSql As String = _
            "SELECT [ID], [FromCashierID], [ToCashierID], [Title], [Text], [DateSent], [DateRead], [Deleted], [DBTimeStamp], [StoreID] FROM [Message]"

            For Each spParam As SqlParameter In aspParams
                ' Same name check as in GetDataSet. A name without '@' would make the column
                ' compare with itself.
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' Column name taken from the parameter name, as in GetDataSet.
                lstSql.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
            Next

            If lstSql.Count > 0 Then strSql &= " WHERE " & Join(lstSql.ToArray, " AND ")
            ' strOrderBy is appended verbatim after any WHERE clause, so it must be a complete
            ' sort list such as "[DateSent] DESC, [ID]". An empty or Nothing value leaves a bare
            ' ORDER BY, which fails on the server and comes back as ApplicationException.
            strSql &= " ORDER BY " & strOrderBy

            Using scCommand As New SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15
                ' Parameters attached here as well, so the same one-collection rule applies.
                scCommand.Parameters.AddRange(aspParams)

                Using sdAdapter As New SqlDataAdapter(scCommand)
                    Dim dsMessage As New clsDsMessage
                    sdAdapter.Fill(dsMessage, "Message")
                    Return dsMessage
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch Ex As Exception
            Throw New ApplicationException("clsDbMessage.GetDataSet: Error retrieving data from table ""Message"": " & Ex.Message, Ex)
        End Try

    End Function


    ''' <summary>
    ''' Fill a clsDsMessage instance with Message table records that match the specified criteria.
    ''' </summary>
    ''' <param name="scConnection">Connection, within scope, to use to load data.</param>
    ''' <param name="aspParams">Zero or more parameters containing column name/search value pairs.</param>
    ''' <exception cref="System.ApplicationException"></exception>
    ''' <remarks>
    ''' <para>
    ''' Loads a clsDsMessage instance with Message table rows loaded from the database. Rows are selected from Message Table in 
    ''' the database by building a query with a WHERE clause that tests for equality on eahc field for numeric fields and "like" for strings 
    ''' and other text fields in combination with an AND. The given connection must be valid and within scope. 
    ''' The calling procedure is responsible for cleanup of the connection. 
    ''' This procedure is a good choice when the calling procedure is managing a transaction.
    ''' </para>
    ''' <para>
    ''' Example:
    ''' Fill a clsDsMessage with rows in database matching a given Cashier First Name. Pass the clsDsMessage to other procedures.
    ''' </para>
    ''' <code>
    '''    Private Sub EditCasherFirstName(ByVal strCurrentFName as String, ByVal strNewFirstName as String)
    '''        Dim scConnection as SqlConnection
    '''        Dim dsMessage as clsDsMessage
    '''
    '''        Try
    '''        
    '''            scConnection = New SqlConnection(My.Settings.ConnectString)
    '''            scConnection.Open
    '''           
    '''            dsMessage = clsDbMessage.GetDataSetLike(scConnection, New SQLParameter("@FirstName", strCurrentFName))
    ''' 
    '''            EditCashiers(dsMessage)
    '''            
    '''        Catch Ex as Exception
    '''            ErrHandler.WriteError(Ex)
    '''        End Try
    '''    End Sub
    ''' </code>
    ''' </remarks>
    Friend Shared Function GetDataSetLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams As SqlParameter()) As clsDsMessage
        Try
            Dim lstSql As New List(Of String)

            Dim strSql As String = _
            "SELECT [ID], [FromCashierID], [ToCashierID], [Title], [Text], [DateSent], [DateRead], [Deleted], [DBTimeStamp], [StoreID] FROM [Message]"

            For Each spParam As SqlParameter In aspParams
                ' Same name check as the equality overloads.
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' Only a String value gets LIKE. Integers, dates, booleans and DBNull fall to "=".
                ' The caller supplies the wildcards, so "@Title" with "Re%" matches titles
                ' starting with "Re". A value without % or _ acts as an exact match, and a literal
                ' % or _ in the value still acts as a wildcard.
                If TypeOf spParam.Value Is String Then
                    lstSql.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & spParam.ParameterName)
                Else
                    lstSql.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
                End If
            Next

            ' An empty ParamArray loads every row. Otherwise the clauses are joined with AND.
            If lstSql.Count > 0 Then strSql &= " WHERE " & Join(lstSql.ToArray, " AND ")

            Using scCommand As New SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15
                ' Attached after the text is built. Each parameter name appears once in the WHERE
                ' clause.
                scCommand.Parameters.AddRange(aspParams)

                Using sdAdapter As New SqlDataAdapter(scCommand)
                    Dim dsMessage As New clsDsMessage
                    sdAdapter.Fill(dsMessage, "Message")
                    Return dsMessage
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch Ex As Exception
            Throw New ApplicationException("clsDbMessage.GetDataSet: Error retrieving data from table ""Message"": " & Ex.Message, Ex)
        End Try

    End Function


    ''' <summary>
    ''' Fill a clsDsMessage instance with Message table records that match the specified criteria.
    ''' </summary>
    ''' <param name="scConnection">Connection, within scope, to use to load data.</param>
    ''' <param name="aspParams">Zero or more parameters containing column name/search value pairs.</param>
    ''' <param name="strOrderBy">The fields to sort the returned records by ("username, date_time")</param>
    ''' <exception cref="System.ApplicationException"></exception>
    ''' <remarks>
    ''' <para>
    ''' Loads a clsDsMessage instance with Message table rows loaded from the database. Rows are selected from Message Table in 
    ''' the database by building a query with a WHERE clause that tests for equality on eahc field for numeric fields and "like" for strings 
    ''' and other text fields in combination with an AND. The given connection must be valid and within scope. 
    ''' The calling procedure is responsible for cleanup of the connection. 
    ''' This procedure is a good choice when the calling procedure is managing a transaction.
    ''' </para>
    ''' <para>
    ''' Example:
    ''' Fill a clsDsMessage with rows in database matching a given Cashier First Name. Pass the clsDsMessage to other procedures.
    ''' </para>
    ''' <code>
    '''    Private Sub EditCasherFirstName(ByVal strCurrentFName as String, ByVal strNewFirstName as String)
    '''        Dim scConnection as SqlConnection
    '''        Dim dsMessage as clsDsMessage
    '''
    '''        Try
    '''        
    '''            scConnection = New SqlConnection(My.Settings.ConnectString)
    '''            scConnection.Open
    '''           
    '''            dsMessage = clsDbMessage.GetDataSetLike(scConnection, New SQLParameter("@FirstName", strCurrentFName))
    ''' 
    '''            EditCashiers(dsMessage)
    '''            
    '''        Catch Ex as Exception
    '''            ErrHandler.WriteError(Ex)
    '''        End Try
    '''    End Sub
    ''' </code>
    ''' </remarks>
    Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams As SqlParameter()) As clsDsMessage
        Try
            Dim lstSql As New List(Of String)

            Dim strSql As String = _
            "SELECT [ID], [FromCashierID], [ToCashierID], [Title], [Text], [DateSent], [DateRead], [Deleted], [DBTimeStamp], [StoreID] FROM [Message]"

            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' Same split as GetDataSetLike: String values use LIKE with caller-supplied
                ' wildcards, all other values use "=".
                If TypeOf spParam.Value Is String Then
                    lstSql.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & spParam.ParameterName)
                Else
                    lstSql.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
                End If
            Next

            If lstSql.Count > 0 Then strSql &= " WHERE " & Join(lstSql.ToArray, " AND ")
            ' Appended after the WHERE clause so the sort applies to the filtered rows. An empty
            ' strOrderBy leaves a bare ORDER BY, which fails.
            strSql &= " ORDER BY " & strOrderBy

            Using scCommand As New SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)

                Using sdAdapter As New SqlDataAdapter(scCommand)
                    Dim dsMessage As New clsDsMessage
                    sdAdapter.Fill(dsMessage, "Message")
                    Return dsMessage
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch Ex As Exception
            Throw New ApplicationException("clsDbMessage.GetDataSet: Error retrieving data from table ""Message"": " & Ex.Message, Ex)
        End Try

    End Function

#End Region

    ''' <summary>
    ''' Fill a clsDsMessage instance with Message table records that match the specified criteria.;
    ''' </summary>
    ''' <param name="scConnection">Connection, within scope, to use to load data.</param>
    ''' <param name="intID">Value to match in column Message.ID.</param>
    ''' <exception cref="System.ApplicationException"></exception>
    ''' <remarks>
    ''' <para>
    ''' Loads a clsDsMessage instance with Message table rows loaded from the database. Rows are selected from Message Table in 
    ''' the database by building a query with a WHERE clause that tests for equality each field in combination with an AND.
    ''' The given connection must be valid and within scope. The calling procedure is responsible for cleanup of the 
    ''' connection. This procedure is a good choice when the calling procedure is managing a transaction.
    ''' </para>
    ''' <para>
    ''' Example 1:
    ''' Fill a clsDsMessage with rows in database matching a given Cashier First Name. Pass the clsDsMessage to other procedures.
    ''' </para>
    ''' <code>
    '''    Private Sub EditCasherFirstName(ByVal strCurrentFName as String, ByVal strNewFirstName as String)
    '''        Dim scConnection as SqlConnection
    '''        Dim dsMessage as clsDsMessage
    '''
    '''        Try
    '''        
    '''            scConnection = New SqlConnection(My.Settings.ConnectString)
    '''            scConnection.Open
    '''           
    '''            dsMessage = clsDbMessage.GetDataSet(scConnection, New SQLParameter("@FirstName", strCurrentFName))
    ''' 
    '''            EditCashiers(dsMessage)
    '''            
    '''        Catch Ex as Exception
    '''            ErrHandler.WriteError(Ex)
    '''        End Try
    '''    End Sub
    ''' </code>
    ''' 
    ''' <para>
    ''' Example 2:
    ''' Example is the same as Example 1, but filter on 2 fields (first and last name) to demonstrate the AND connection.
    ''' </para> 
    ''' <code>
    '''    Private Sub EditCasherName(ByVal strLast As String, ByVal strFirst as String,
    '''                                               ByVal strNewLastName as String, ByVal strNewFirstName as String)
    '''        Dim scConnection as SqlConnection
    '''        Dim dsMessage as clsDsMessage
    '''
    '''        Try
    '''        
    '''            scConnection = New SqlConnection(My.Settings.ConnectString)
    '''            scConnection.Open
    '''           
    '''            dsMessage = clsDbMessage.GetDataSet(scConnection, New SQLParameter("@LastName", strLast), New SQLParameter("@FirstName", strFirst))
    ''' 
    '''            EditCashiers(dsMessage)
    '''            
    '''        Catch Ex as Exception
    '''            ErrHandler.WriteError(Ex)
    '''        End Try
    '''    End Sub
    ''' </code>
    ''' </remarks>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, _
                                        ByVal intID As Integer) As clsDsMessage
        Try
            ' A call that passes an Integer binds to this overload, not to the ParamArray one. The
            ' ID is bound as an int parameter, and an unmatched ID gives an empty result rather
            ' than an error.
            Dim strSql As String = _
            "SELECT [ID], [FromCashierID], [ToCashierID], [Title], [Text], [DateSent], [DateRead], [Deleted], [DBTimeStamp], [StoreID] FROM [Message] WHERE [ID] = @ID"

            Using scCommand As New SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15
                ' AddWithValue infers SqlDbType.Int from the Integer argument, matching an integer
                ' ID column without conversion on the server.
                scCommand.Parameters.AddWithValue("@ID", intID)

                Using sdAdapter As New SqlDataAdapter(scCommand)
                    Dim dsMessage As New clsDsMessage
                    sdAdapter.Fill(dsMessage, "Message")
                    Return dsMessage
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch Ex As Exception
            Throw New ApplicationException("clsDbMessage.GetDataSet: Error retrieving data from table ""Message"": " & Ex.Message, Ex)
        End Try

    End Function


    ''' <summary>
    ''' Fill a clsDsMessage instance with Message table records that match the specified criteria.;
    ''' </summary>
    ''' <param name="scConnection">Connection, within scope, to use to load data.</param>
    ''' <param name="intID">Value to match in column Message.ID.</param>
    ''' <param name="strOrderBy">SQL-expression for order-by, must be validated by calling-method!</param>
    ''' <exception cref="System.ApplicationException"></exception>
    ''' <remarks>
    ''' <para>
    ''' Loads a clsDsMessage instance with Message table rows loaded from the database. Rows are selected from Message Table in 
    ''' the database by building a query with a WHERE clause that tests for equality each field in combination with an AND.
    ''' The given connection must be valid and within scope. The calling procedure is responsible for cleanup of the 
    ''' connection. This procedure is a good choice when the calling procedure is managing a transaction.
    ''' </para>
    ''' <para>
    ''' Example 1:
    ''' Fill a clsDsMessage with rows in database matching a given Cashier First Name. Pass the clsDsMessage to other procedures.
    ''' </para>
    ''' <code>
    '''    Private Sub EditCasherFirstName(ByVal strCurrentFName as String, ByVal strNewFirstName as String)
    '''        Dim scConnection as SqlConnection
    '''        Dim dsMessage as clsDsMessage
    '''
    '''        Try
    '''        
    '''            scConnection = New SqlConnection(My.Settings.ConnectString)
    '''            scConnection.Open
    '''           
    '''            dsMessage = clsDbMessage.GetDataSetSort("[LastName]", scConnection, New SQLParameter("@FirstName", strCurrentFName))
    ''' 
    '''            EditCashiers(dsMessage)
    '''            
    '''        Catch Ex as Exception
    '''            ErrHandler.WriteError(Ex)
    '''        End Try
    '''    End Sub
    ''' </code>
    ''' 
    ''' <para>
    ''' Example 2:
    ''' Example is the same as Example 1, but filter on 2 fields (first and last name) to demonstrate the AND connection.
    ''' </para> 
    ''' <code>
    '''    Private Sub EditCasherName(ByVal strLast As String, ByVal strFirst as String,
    '''                                               ByVal strNewLastName as String, ByVal strNewFirstName as String)
    '''        Dim scConnection as SqlConnection
    '''        Dim dsMessage as clsDsMessage
    '''
    '''        Try
    '''        
    '''            scConnection = New SqlConnection(My.Settings.ConnectString)
    '''            scConnection.Open
    '''           
    '''            dsMessage = clsDbMessage.GetDataSet(scConnection, New SQLParameter("@LastName", strLast), New SQLParameter("@FirstName", strFirst))
    ''' 
    '''            EditCashiers(dsMessage)
    '''            
    '''        Catch Ex as Exception
    '''            ErrHandler.WriteError(Ex)
    '''        End Try
    '''    End Sub
    ''' </code>
    ''' </remarks>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, _
                                        ByVal intID As Integer) As clsDsMessage
        Try
            ' strOrderBy follows the fixed WHERE clause verbatim, under the same rule as the
            ' parameter overload. An empty value leaves a bare ORDER BY, which fails.
            Dim strSql As String = _
            "SELECT [ID], [FromCashierID], [ToCashierID], [Title], [Text], [DateSent], [DateRead], [Deleted], [DBTimeStamp], [StoreID] FROM [Message] WHERE [ID] = @ID" _
            & " ORDER BY " & strOrderBy

            Using scCommand As New SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15
                ' Bound the same way as in GetDataSet by ID.
                scCommand.Parameters.AddWithValue("@ID", intID)

                Using sdAdapter As New SqlDataAdapter(scCommand)
                    Dim dsMessage As New clsDsMessage
                    sdAdapter.Fill(dsMessage, "Message")
                    Return dsMessage
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch Ex As Exception
            Throw New ApplicationException("clsDbMessage.GetDataSet: Error retrieving data from table ""Message"": " & Ex.Message, Ex)
        End Try

    End Function

    ''' <summary>
    ''' Fill a clsDsMessage instance with the Message table record that has the given ID.
    ''' </summary>
    ''' <param name="scConnection">Connection, within scope, to use to load Message data.</param>
    ''' <param name="intID">Value to match in column Message.ID.</param>
    ''' <exception cref="System.ApplicationException">Thrown when the data cannot be retrieved from the database.</exception>
    ''' <remarks>
    ''' <para>
    ''' Loads a clsDsMessage instance with the Message table row selected from the database by its primary key.
    ''' The given connection must be valid and within scope. The calling procedure is responsible for cleanup of the 
    ''' connection. This procedure is a good choice when the calling procedure is managing a transaction.
    ''' </para>
    ''' <para>
    ''' Example:
    ''' Load a clsDsMessage with one record from the database.
    ''' Pass primary key to find and return only on record, pass the clsDsMessage to other procedures.
    ''' </para>
    ''' <code>
    '''    Private sub EditCashier(id as Integer)
    '''        Dim scConnection as SqlConnection
    '''        Dim dsMessage as clsDsMessage
    '''
    '''        Try
    '''        
    '''        scConnection = New SqlConnection(My.Settings.ConnectString)
    '''        scConnection.Open
    '''        dsMessage = clsDbMessage.GetRecord(scConnection, id)
    ''' 
    '''        EditCashiers(dsMessage)
    '''        
    '''        Catch Ex as Exception
    '''            ErrHandler.WriteError(Ex)
    '''        End Try
    '''    End Sub
    ''' </code>
    ''' </remarks>
    Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDsMessage
        Try
            ' Same query and result as GetDataSet(scConnection, intID). An unmatched ID gives an
            ' empty result, not an error.
            Dim strSql As String = _
            "SELECT [ID], [FromCashierID], [ToCashierID], [Title], [Text], [DateSent], [DateRead], [Deleted], [DBTimeStamp], [StoreID] FROM [Message] WHERE [ID] = @ID"

            Using scCommand As New SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15
                ' The Integer argument makes this an int parameter, as in the GetDataSet overload.
                scCommand.Parameters.AddWithValue("@ID", intID)

                Using sdAdapter As New SqlDataAdapter(scCommand)
                    Dim dsMessage As New clsDsMessage
                    sdAdapter.Fill(dsMessage, "Message")
                    Return dsMessage
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch Ex As Exception
            Throw New ApplicationException("clsDbMessage.GetRecord: Error retrieving data from table ""Message"": " & Ex.Message, Ex)
        End Try

    End Function


    ''' <summary>
    ''' Fill a clsDsMessage instance with Message table records that match the specified criteria.;
    ''' </summary>
    ''' <param name="scConnection">Connection, within scope, to use to load data.</param>
    ''' <param name="aspParams">Zero or more parameters containing column name/search value pairs.</param>
    ''' <exception cref="System.ApplicationException"></exception>
    ''' <remarks>
    ''' <para>
    ''' Loads a clsDsMessage instance with Message table rows loaded from the database. Rows are selected from Message Table in 
    ''' the database by building a query with a WHERE clause that tests for equality each field in combination with an AND.
    ''' The given connection must be valid and within scope. The calling procedure is responsible for cleanup of the 
    ''' connection. This procedure is a good choice when the calling procedure is managing a transaction.
    ''' </para>
    ''' <para>
    ''' Example 1:
    ''' Fill a clsDsMessage with rows in database matching a given Cashier First Name. Pass the clsDsMessage to other procedures.
    ''' </para>
    ''' <code>
    '''    Private Sub EditCasherFirstName(ByVal strCurrentFName as String, ByVal strNewFirstName as String)
    '''        Dim scConnection as SqlConnection
    '''        Dim dsMessage as clsDsMessage
    '''
    '''        Try
    '''        
    '''            scConnection = New SqlConnection(My.Settings.ConnectString)
    '''            scConnection.Open
    '''           
    '''            dsMessage = clsDbMessage.GetRecord(scConnection, New SQLParameter("@FirstName", strCurrentFName))
    ''' 
    '''            EditCashiers(dsMessage)
    '''            
    '''        Catch Ex as Exception
    '''            ErrHandler.WriteError(Ex)
    '''        End Try
    '''    End Sub
    ''' </code>
    ''' 
    ''' <para>
    ''' Example 2:
    ''' Example is the same as Example 1, but filter on 2 fields (first and last name) to demonstrate the AND connection.
    ''' </para> 
    ''' <code>
    '''    Private Sub EditCasherName(ByVal strLast As String, ByVal strFirst as String,
    '''                                               ByVal strNewLastName as String, ByVal strNewFirstName as String)
    '''        Dim scConnection as SqlConnection
    '''        Dim dsMessage as clsDsMessage
    '''
    '''        Try
    '''        
    '''            scConnection = New SqlConnection(My.Settings.ConnectString)
    '''            scConnection.Open
    '''           
    '''            dsMessage = clsDbMessage.GetRecord(scConnection, New SQLParameter("@LastName", strLast), New SQLParameter("@FirstName", strFirst))
    ''' 
    '''            EditCashiers(dsMessage)
    '''            
    '''        Catch Ex as Exception
    '''            ErrHandler.WriteError(Ex)
    '''        End Try
    '''    End Sub
    ''' </code>
    ''' </remarks>
    Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams As SqlParameter()) As clsDsMessage
        Try
            Dim lstSql As New List(Of String)

            Dim strSql As String = _
            "SELECT [ID], [FromCashierID], [ToCashierID], [Title], [Text], [DateSent], [DateRead], [Deleted], [DBTimeStamp], [StoreID] FROM [Message]"

            For Each spParam As SqlParameter In aspParams
                ' Same name check as GetDataSet. Without it the clause would compare a column with
                ' itself.
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                lstSql.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
            Next

            ' Unlike the ID overload, no parameters means no filter, so all rows come back, not
            ' one.
            If lstSql.Count > 0 Then strSql &= " WHERE " & Join(lstSql.ToArray, " AND ")

            Using scCommand As New SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15
                ' Same one-collection rule for the passed parameters as in GetDataSet.
                scCommand.Parameters.AddRange(aspParams)

                Using sdAdapter As New SqlDataAdapter(scCommand)
                    Dim dsMessage As New clsDsMessage
                    sdAdapter.Fill(dsMessage, "Message")
                    Return dsMessage
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch Ex As Exception
            Throw New ApplicationException("clsDbMessage.GetRecord: Error retrieving data from table ""Message"": " & Ex.Message, Ex)
        End Try

    End Function

    ''' <summary>
    ''' Fill a clsDsMessage instance with Message table records that match the specified criteria.;
    ''' </summary>
    ''' <param name="scConnection">Connection, within scope, to use to load data.</param>
    ''' <param name="aspParams">Zero or more parameters containing column name/search value pairs.</param>
    ''' <exception cref="System.ApplicationException"></exception>
    ''' <remarks>
    ''' <para>
    ''' Loads a clsDsMessage instance with Message table rows loaded from the database. Rows are selected from Message Table in 
    ''' the database by building a query with a WHERE clause that tests for equality on eahc field for numeric fields and "like" for strings 
    ''' and other text fields in combination with an AND. The given connection must be valid and within scope. 
    ''' The calling procedure is responsible for cleanup of the connection. 
    ''' This procedure is a good choice when the calling procedure is managing a transaction.
    ''' </para>
    ''' <para>
    ''' Example:
    ''' Fill a clsDsMessage with rows in database matching a given Cashier First Name. Pass the clsDsMessage to other procedures.
    ''' </para>
    ''' <code>
    '''    Private Sub EditCasherFirstName(ByVal strCurrentFName as String, ByVal strNewFirstName as String)
    '''        Dim scConnection as SqlConnection
    '''        Dim dsMessage as clsDsMessage
    '''
    '''        Try
    '''        
    '''            scConnection = New SqlConnection(My.Settings.ConnectString)
    '''            scConnection.Open
    '''           
    '''            dsMessage = clsDbMessage.GetRecordLike(scConnection, New SQLParameter("@FirstName", strCurrentFName))
    ''' 
    '''            EditCashiers(dsMessage)
    '''            
    '''        Catch Ex as Exception
    '''            ErrHandler.WriteError(Ex)
    '''        End Try
    '''    End Sub
    ''' </code>
    ''' </remarks>
    Friend Shared Function GetRecordLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams As SqlParameter()) As clsDsMessage
        Try
            Dim lstSql As New List(Of String)

            Dim strSql As String = _
            "SELECT [ID], [FromCashierID], [ToCashierID], [Title], [Text], [DateSent], [DateRead], [Deleted], [DBTimeStamp], [StoreID] FROM [Message]"

            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' Only String values use LIKE, so a numeric ID passed here still matches exactly.
                If TypeOf spParam.Value Is String Then
                    lstSql.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & spParam.ParameterName)
                Else
                    lstSql.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
                End If
            Next

            ' An empty ParamArray loads every row.
            If lstSql.Count > 0 Then strSql &= " WHERE " & Join(lstSql.ToArray, " AND ")

            Using scCommand As New SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)

                Using sdAdapter As New SqlDataAdapter(scCommand)
                    Dim dsMessage As New clsDsMessage
                    sdAdapter.Fill(dsMessage, "Message")
                    Return dsMessage
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch Ex As Exception
            Throw New ApplicationException("clsDbMessage.GetRecord: Error retrieving data from table ""Message"": " & Ex.Message, Ex)
        End Try

    End Function

    ''' <summary>
    ''' Return the first Message table row, or Nothing when the table is empty.
    ''' </summary>
    ''' <param name="scConnection">Connection, within scope, to use to load data.</param>
    ''' <param name="stTransaction">Transaction, within scope, connection owner.</param>
    ''' <exception cref="System.ApplicationException"></exception>
    ''' <remarks></remarks>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDrMessage
        ' Declared outside the Try so it can be returned after the handler. It stays Nothing when
        ' no row is read.
        Dim drMessage As clsDrMessage = Nothing
        Try
            ' No WHERE clause, so the whole Message table is read to return one row.
            Dim strSql As String = _
            "SELECT [ID], [FromCashierID], [ToCashierID], [Title], [Text], [DateSent], [DateRead], [Deleted], [DBTimeStamp], [StoreID] FROM [Message]"

            ' The transaction must belong to scConnection and still be active, or SqlClient
            ' refuses to run the command. Nothing is accepted when the connection has no pending
            ' transaction.
            Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
                scCommand.CommandTimeout = 15

                Using sdAdapter As New SqlDataAdapter(scCommand)
                    ' Disposing the table at End Using does not clear its rows, so the returned
                    ' row still holds its values.
                    Using dtMessage As New clsDtMessage
                        ' Without a table name Fill loads straight into the typed table. Every
                        ' matching row is read even though only the first is kept.
                        sdAdapter.Fill(dtMessage)
                        ' With no ORDER BY the server decides which row comes first, so when
                        ' several rows match, the row returned is not fixed. The cast relies on
                        ' clsDtMessage creating its rows as clsDrMessage. A failed cast is wrapped
                        ' below like any other error.
                        If dtMessage.Rows.Count > 0 Then drMessage = CType(dtMessage.Rows(0), clsDrMessage)
                    End Using
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch Ex As Exception
            Throw New ApplicationException("clsDbMessage.GetDataRow: Error retrieving data from table ""Message"": " & Ex.Message, Ex)
        End Try
        ' Nothing when the table had no rows.
        Return drMessage
    End Function


    ''' <summary>
    ''' Return the first Message table row that matches the given criteria, or Nothing when none matches.
    ''' </summary>
    ''' <param name="scConnection">Connection, within scope, to use to load data.</param>
    ''' <param name="stTransaction">Transaction, within scope, connection owner.</param>
    ''' <param name="aspParams">Zero or more parameters containing column name/search value pairs.</param>
    ''' <exception cref="System.ApplicationException"></exception>
    ''' <remarks></remarks>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams As SqlParameter()) As clsDrMessage
        Dim drMessage As clsDrMessage = Nothing
        Try
            Dim lstSql As New List(Of String)

            Dim strSql As String = _
            "SELECT [ID], [FromCashierID], [ToCashierID], [Title], [Text], [DateSent], [DateRead], [Deleted], [DBTimeStamp], [StoreID] FROM [Message]"

            For Each spParam As SqlParameter In aspParams
                ' Same name check as GetDataSet.
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' Column name taken from the parameter name, as in GetDataSet.
                lstSql.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
            Next

            If lstSql.Count > 0 Then strSql &= " WHERE " & Join(lstSql.ToArray, " AND ")

            Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                ' Parameters join a command that carries stTransaction, so the lookup sees rows
                ' the transaction has written but not yet committed.
                scCommand.Parameters.AddRange(aspParams)

                Using sdAdapter As New SqlDataAdapter(scCommand)
                    Using dtMessage As New clsDtMessage
                        sdAdapter.Fill(dtMessage)
                        ' Several matching rows still yield one. Without an ORDER BY, which row
                        ' comes first is up to the server.
                        If dtMessage.Rows.Count > 0 Then drMessage = CType(dtMessage.Rows(0), clsDrMessage)
                    End Using
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch Ex As Exception
            Throw New ApplicationException("clsDbMessage.GetDataRow: Error retrieving data from table ""Message"": " & Ex.Message, Ex)
        End Try
        ' Nothing when no row matched.
        Return drMessage
    End Function


    ''' <summary>
    ''' Return the first Message table row that matches the given criteria ("like" for strings), or Nothing when none matches.
    ''' </summary>
    ''' <param name="scConnection">Connection, within scope, to use to load data.</param>
    ''' <param name="stTransaction">Transaction, within scope, connection owner.</param>
    ''' <param name="aspParams">Zero or more parameters containing column name/search value pairs.</param>
    ''' <exception cref="System.ApplicationException"></exception>
    ''' <remarks></remarks>
    Friend Overloads Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams As SqlParameter()) As clsDrMessage
        Dim drMessage As clsDrMessage = Nothing
        Try
            Dim lstSql As New List(Of String)

            Dim strSql As String = _
            "SELECT [ID], [FromCashierID], [ToCashierID], [Title], [Text], [DateSent], [DateRead], [Deleted], [DBTimeStamp], [StoreID] FROM [Message]"

            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' String values use LIKE with caller-supplied wildcards. Every other type uses
                ' "=".
                If TypeOf spParam.Value Is String Then
                    lstSql.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & spParam.ParameterName)
                Else
                    lstSql.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
                End If
            Next

            If lstSql.Count > 0 Then strSql &= " WHERE " & Join(lstSql.ToArray, " AND ")

            Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)

                Using sdAdapter As New SqlDataAdapter(scCommand)
                    Using dtMessage As New clsDtMessage
                        sdAdapter.Fill(dtMessage)
                        ' The first of possibly many LIKE matches, in whatever order the server
                        ' returns them.
                        If dtMessage.Rows.Count > 0 Then drMessage = CType(dtMessage.Rows(0), clsDrMessage)
                    End Using
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch Ex As Exception
            Throw New ApplicationException("clsDbMessage.GetDataRow: Error retrieving data from table ""Message"": " & Ex.Message, Ex)
        End Try
        ' Nothing when no row matched.
        Return drMessage
    End Function

End Class
