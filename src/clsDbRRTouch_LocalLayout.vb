Partial Friend NotInheritable Class clsDbRRTouch_LocalLayout

    ' ***********************************************************************************
    ' Insert Routines
    ' ***********************************************************************************
    ' 
    Friend Shared Sub Insert(ByVal intId As Int32, ByVal strName As String, ByVal strConfiguration As String, ByVal strLocalConfiguration As String, ByVal intLayoutStyle As Int32, ByVal intMenuNumbers As Int32, ByVal dtLastUpdated As Date)

        ' purpose: inserts a record into the RRTouch_LocalLayout table
        ' arguments: the field values of the new record
        ' return: nil

        Try

            ' SQL statement
            Dim strSQL As String
            ' Id is supplied by the caller and written as given; nothing here generates or checks
            ' it.
            strSQL = "INSERT INTO [RRTouch_LocalLayout] ([Id], [Name], [Configuration], [LocalConfiguration], [LayoutStyle], [MenuNumbers], [LastUpdated]) VALUES (@Id, @Name, @Configuration, @LocalConfiguration, @LayoutStyle, @MenuNumbers, @LastUpdated)"

            ' Each call opens and disposes its own connection, so the insert commits on its own
            ' and cannot take part in a caller's transaction; use the transaction overload for
            ' that.
            Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)

                ' open the connection
                scConnection.Open()

                ' setup the command object
                Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                    ' set a timeout value for this command
                    scCommand.CommandTimeout = 15

                    ' add parameters
                    scCommand.Parameters.Add("@Id", SqlDbType.Int).Value = intId
                    ' strName is passed as is: a Nothing value leaves @Name without a value and
                    ' SqlClient reports it as a parameter that was not supplied, so callers must
                    ' pass a string (an empty one is stored as empty).
                    scCommand.Parameters.Add("@Name", SqlDbType.NVarChar).Value = strName
                    ' Nothing is turned into DBNull.Value so the column is stored as NULL; a
                    ' Nothing Value would be treated as a missing parameter and fail the command.
                    If strConfiguration Is Nothing Then
                        scCommand.Parameters.Add("@Configuration", SqlDbType.NVarChar).Value = DBNull.Value
                    Else
                        scCommand.Parameters.Add("@Configuration", SqlDbType.NVarChar).Value = strConfiguration
                    End If
                    If strLocalConfiguration Is Nothing Then
                        scCommand.Parameters.Add("@LocalConfiguration", SqlDbType.NVarChar).Value = DBNull.Value
                    Else
                        scCommand.Parameters.Add("@LocalConfiguration", SqlDbType.NVarChar).Value = strLocalConfiguration
                    End If
                    scCommand.Parameters.Add("@LayoutStyle", SqlDbType.Int).Value = intLayoutStyle
                    scCommand.Parameters.Add("@MenuNumbers", SqlDbType.Int).Value = intMenuNumbers
                    ' SQL datetime cannot hold the Date default value or anything below its lower
                    ' bound, so such a value fails with an overflow error; fractional seconds are
                    ' rounded to datetime precision.
                    scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated

                    ' execute the SQL to insert the record
                    scCommand.ExecuteNonQuery()
                End Using

                ' close the database connection
                scConnection.Close()
            End Using

        Catch thrEx As Threading.ThreadAbortException

            ' allow threading exceptions to go through
            ' as they're used to terminate threads
            Throw

        Catch ex As Exception

            ' wrap any other exception in a new application exception
            Throw New ApplicationException("clsDbRRTouch_LocalLayout.Insert: Error" & _
                " inserting record to table ""RRTouch_LocalLayout"": " & ex.Message, ex)

        End Try

    End Sub


    ' insert routine using rms connection
    Friend Shared Sub Insert(ByVal scConnection As SqlClient.SqlConnection, _
                             ByVal intId As Int32, ByVal strName As String, ByVal strConfiguration As String, ByVal strLocalConfiguration As String, ByVal intLayoutStyle As Int32, ByVal intMenuNumbers As Int32, ByVal dtLastUpdated As Date)

        ' purpose: inserts a record into the RRTouch_LocalLayout table
        ' arguments: the field values of the new record
        ' return: nil

        Try

            ' SQL statement
            Dim strSQL As String
            ' scConnection must already be open; it is neither opened nor closed here. If a
            ' transaction is pending on it, SqlClient refuses this command because no transaction
            ' is attached; use the overload taking stTransaction.
            strSQL = "INSERT INTO [RRTouch_LocalLayout] ([Id], [Name], [Configuration], [LocalConfiguration], [LayoutStyle], [MenuNumbers], [LastUpdated]) VALUES (@Id, @Name, @Configuration, @LocalConfiguration, @LayoutStyle, @MenuNumbers, @LastUpdated)"

                ' setup the command object
                Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                    ' set a timeout value for this command
                    scCommand.CommandTimeout = 15

                    ' add parameters
                    scCommand.Parameters.Add("@Id", SqlDbType.Int).Value = intId
                    scCommand.Parameters.Add("@Name", SqlDbType.NVarChar).Value = strName
                    If strConfiguration Is Nothing Then
                        scCommand.Parameters.Add("@Configuration", SqlDbType.NVarChar).Value = DBNull.Value
                    Else
                        scCommand.Parameters.Add("@Configuration", SqlDbType.NVarChar).Value = strConfiguration
                    End If
                    If strLocalConfiguration Is Nothing Then
                        scCommand.Parameters.Add("@LocalConfiguration", SqlDbType.NVarChar).Value = DBNull.Value
                    Else
                        scCommand.Parameters.Add("@LocalConfiguration", SqlDbType.NVarChar).Value = strLocalConfiguration
                    End If
                    scCommand.Parameters.Add("@LayoutStyle", SqlDbType.Int).Value = intLayoutStyle
                    scCommand.Parameters.Add("@MenuNumbers", SqlDbType.Int).Value = intMenuNumbers
                    scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated

                    ' execute the SQL to insert the record
                    scCommand.ExecuteNonQuery()
                End Using

        Catch thrEx As Threading.ThreadAbortException

            ' allow threading exceptions to go through
            ' as they're used to terminate threads
            Throw

        Catch ex As Exception

            ' wrap any other exception in a new application exception
            Throw New ApplicationException("clsDbRRTouch_LocalLayout.Insert: Error" & _
                " inserting record to table ""RRTouch_LocalLayout"": " & ex.Message, ex)

        End Try

    End Sub

    ''' <summary>
    ''' stTransaction must have been started on scConnection, otherwise SqlClient refuses to run the
    ''' command. Committing or rolling back is left to the caller.
    ''' </summary>
    Friend Shared Sub Insert(ByVal scConnection As SqlClient.SqlConnection, _
                             ByVal stTransaction As SqlClient.SqlTransaction, _
                             ByVal intId As Int32, ByVal strName As String, ByVal strConfiguration As String, ByVal strLocalConfiguration As String, ByVal intLayoutStyle As Int32, ByVal intMenuNumbers As Int32, ByVal dtLastUpdated As Date)

        ' purpose: inserts a record into the RRTouch_LocalLayout table
        ' arguments: the field values of the new record
        ' return: nil

        Try

            ' SQL statement
            Dim strSQL As String
            ' Same statement as the other inserts; it runs inside stTransaction and is undone if
            ' the caller rolls back.
            strSQL = "INSERT INTO [RRTouch_LocalLayout] ([Id], [Name], [Configuration], [LocalConfiguration], [LayoutStyle], [MenuNumbers], [LastUpdated]) VALUES (@Id, @Name, @Configuration, @LocalConfiguration, @LayoutStyle, @MenuNumbers, @LastUpdated)"

            ' setup the command object
            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                ' set a timeout value for this command
                scCommand.CommandTimeout = 15

                ' add parameters
                scCommand.Parameters.Add("@Id", SqlDbType.Int).Value = intId
                scCommand.Parameters.Add("@Name", SqlDbType.NVarChar).Value = strName
                If strConfiguration Is Nothing Then
                    scCommand.Parameters.Add("@Configuration", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@Configuration", SqlDbType.NVarChar).Value = strConfiguration
                End If
                If strLocalConfiguration Is Nothing Then
                    scCommand.Parameters.Add("@LocalConfiguration", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@LocalConfiguration", SqlDbType.NVarChar).Value = strLocalConfiguration
                End If
                scCommand.Parameters.Add("@LayoutStyle", SqlDbType.Int).Value = intLayoutStyle
                scCommand.Parameters.Add("@MenuNumbers", SqlDbType.Int).Value = intMenuNumbers
                scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated

                ' execute the SQL to insert the record
                scCommand.ExecuteNonQuery()
            End Using

        Catch thrEx As Threading.ThreadAbortException

            ' allow threading exceptions to go through
            ' as they're used to terminate threads
            Throw

        Catch ex As Exception

            ' wrap any other exception in a new application exception
            Throw New ApplicationException("clsDbRRTouch_LocalLayout.Insert: Error" & _
                " inserting record to table ""RRTouch_LocalLayout"": " & ex.Message, ex)

        End Try

    End Sub


    ' ***********************************************************************************
    ' Update Routines
    ' ***********************************************************************************
    ' 
    Friend Shared Sub Update(ByVal intId As Int32, ByVal strName As String, ByVal strConfiguration As String, ByVal strLocalConfiguration As String, ByVal intLayoutStyle As Int32, ByVal intMenuNumbers As Int32, ByVal dtLastUpdated As Date)

        ' purpose: sets the supplied field values on the record with the given Id in the
        ' RRTouch_LocalLayout table
        ' arguments: the field values to set
        ' return: nil

        Try
            ' SQL statement
            Dim strSQL As String
            ' Only the row whose Id is intId receives these values.
            strSQL = "UPDATE [RRTouch_LocalLayout] SET [Id] = @Id, [Name] = @Name, [Configuration] = @Configuration, [LocalConfiguration] = @LocalConfiguration, [LayoutStyle] = @LayoutStyle, [MenuNumbers] = @MenuNumbers, [LastUpdated] = @LastUpdated WHERE [Id] = @Id"

            Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)

                ' open the connection
                scConnection.Open()

                ' setup the command object
                Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                    ' set a timeout value for this command
                    scCommand.CommandTimeout = 15

                    ' add parameters
                    scCommand.Parameters.Add("@Id", SqlDbType.Int).Value = intId
                    scCommand.Parameters.Add("@Name", SqlDbType.NVarChar).Value = strName
                    If strConfiguration Is Nothing Then
                        scCommand.Parameters.Add("@Configuration", SqlDbType.NVarChar).Value = DBNull.Value
                    Else
                        scCommand.Parameters.Add("@Configuration", SqlDbType.NVarChar).Value = strConfiguration
                    End If
                    If strLocalConfiguration Is Nothing Then
                        scCommand.Parameters.Add("@LocalConfiguration", SqlDbType.NVarChar).Value = DBNull.Value
                    Else
                        scCommand.Parameters.Add("@LocalConfiguration", SqlDbType.NVarChar).Value = strLocalConfiguration
                    End If
                    scCommand.Parameters.Add("@LayoutStyle", SqlDbType.Int).Value = intLayoutStyle
                    scCommand.Parameters.Add("@MenuNumbers", SqlDbType.Int).Value = intMenuNumbers
                    scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated

                    ' execute the SQL to update the record
                    scCommand.ExecuteNonQuery()
                End Using

                ' close the database connection
                scConnection.Close()
            End Using

        Catch thrEx As Threading.ThreadAbortException

            ' allow threading exceptions to go through
            ' as they're used to terminate threads
            Throw

        Catch ex As Exception

            ' wrap any other exception in a new application exception
            Throw New ApplicationException("clsDbRRTouch_LocalLayout.Update: Error" & _
                " updating record in table ""RRTouch_LocalLayout"": " & ex.Message, ex)

        End Try

    End Sub

    ''' <summary>
    ''' Each parameter name, minus its leading "@", is used as a column name, so names must match
    ''' columns of this table. Values must be DBNull.Value rather than Nothing to store NULL. The
    ''' parameter objects are attached to this command, so the same instances cannot be added to
    ''' another command's parameter collection afterwards.
    ''' </summary>
    Friend Shared Sub Update(ByVal ParamArray aspParams() As SqlClient.SqlParameter)

        ' purpose: sets the fields named by the supplied parameters
        '          on the records in the table
        ' argumnets: array of SqlParameter objects
        '            must begin with "@" and match the database field names
        ' returns: nil

        Try
            ' list to store "field = value" strings
            Dim lstFieldValues As New List(Of String)

            ' work through each parameter,
            ' adding a param name comparison to the list
            For Each spParam As SqlClient.SqlParameter In aspParams
                ' ensure the parameter name begins with an "@"
                If Not spParam.ParameterName.StartsWith("@") Then
                    ' This throw is caught by the general handler below and wrapped, giving for
                    ' example "clsDbRRTouch_LocalLayout.Update: Error updating record in table
                    ' "RRTouch_LocalLayout": Parameter name missing leading '@'. Parameter: Name".
                    Throw New ApplicationException("Parameter name missing" & _
                        " leading '@'. Parameter: " & spParam.ParameterName)
                End If

                ' add the parameter name comparison to the list, stripping out the "@"
                lstFieldValues.Add("[" & spParam.ParameterName.TrimStart("@"c) & _
                    "] = " & spParam.ParameterName)
            Next

            ' construct the sql statement
            Dim strSQL As String
            ' The SET list comes from the parameters. WHERE [Id] = @Id is added only when @Id is one
            ' of them; otherwise every row gets these values. Example: "@Name" and "@LayoutStyle"
            ' give "UPDATE [RRTouch_LocalLayout] SET [Name] = @Name, [LayoutStyle] = @LayoutStyle".
            ' With no parameters the SET list is empty and the server rejects the statement, which
            ' arrives wrapped in the ApplicationException below.
            strSQL = "UPDATE [RRTouch_LocalLayout]" & _
                " SET " & String.Join(", ", lstFieldValues.ToArray) & If(lstFieldValues.Contains("[Id] = @Id"), " WHERE [Id] = @Id", "")

            ' The name loop has already run, so a badly named parameter fails before any
            ' connection is opened.
            Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)

                ' open the connection
                scConnection.Open()

                ' setup the command object
                Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                    ' set timeout
                    scCommand.CommandTimeout = 15

                    ' add parameters
                    scCommand.Parameters.AddRange(aspParams)

                    ' execute the SQL
                    scCommand.ExecuteNonQuery()
                End Using

                ' close the database connection
                scConnection.Close()
            End Using

        Catch thrEx As Threading.ThreadAbortException

            ' allow threading exceptions to go through
            ' as they're used to terminate threads
            Throw

        Catch ex As Exception

            ' wrap any other exception in a new application exception
            Throw New ApplicationException("clsDbRRTouch_LocalLayout.Update: Error" & _
                " updating record in table ""RRTouch_LocalLayout"": " & ex.Message, ex)

        End Try

    End Sub

    ' update using rms connection
    Friend Shared Sub Update(ByVal scConnection As SqlClient.SqlConnection, _
        ByVal intId As Int32, ByVal strName As String, ByVal strConfiguration As String, ByVal strLocalConfiguration As String, ByVal intLayoutStyle As Int32, ByVal intMenuNumbers As Int32, ByVal dtLastUpdated As Date)

        ' purpose: sets the supplied field values on the record with the given Id in the
        ' RRTouch_LocalLayout table
        ' arguments: the field values to set
        ' return: nil

        Try
            ' SQL statement
            Dim strSQL As String
            ' Same statement as the own-connection version: only the row whose Id is intId is
            ' overwritten.
            strSQL = "UPDATE [RRTouch_LocalLayout] SET [Id] = @Id, [Name] = @Name, [Configuration] = @Configuration, [LocalConfiguration] = @LocalConfiguration, [LayoutStyle] = @LayoutStyle, [MenuNumbers] = @MenuNumbers, [LastUpdated] = @LastUpdated WHERE [Id] = @Id"


                ' setup the command object
                Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                    ' set a timeout value for this command
                    scCommand.CommandTimeout = 15

                    ' add parameters
                    scCommand.Parameters.Add("@Id", SqlDbType.Int).Value = intId
                    scCommand.Parameters.Add("@Name", SqlDbType.NVarChar).Value = strName
                    If strConfiguration Is Nothing Then
                        scCommand.Parameters.Add("@Configuration", SqlDbType.NVarChar).Value = DBNull.Value
                    Else
                        scCommand.Parameters.Add("@Configuration", SqlDbType.NVarChar).Value = strConfiguration
                    End If
                    If strLocalConfiguration Is Nothing Then
                        scCommand.Parameters.Add("@LocalConfiguration", SqlDbType.NVarChar).Value = DBNull.Value
                    Else
                        scCommand.Parameters.Add("@LocalConfiguration", SqlDbType.NVarChar).Value = strLocalConfiguration
                    End If
                    scCommand.Parameters.Add("@LayoutStyle", SqlDbType.Int).Value = intLayoutStyle
                    scCommand.Parameters.Add("@MenuNumbers", SqlDbType.Int).Value = intMenuNumbers
                    scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated

                    ' execute the SQL to update the record
                    scCommand.ExecuteNonQuery()
                End Using
 
        Catch thrEx As Threading.ThreadAbortException

            ' allow threading exceptions to go through
            ' as they're used to terminate threads
            Throw

        Catch ex As Exception

            ' wrap any other exception in a new application exception
            Throw New ApplicationException("clsDbRRTouch_LocalLayout.Update: Error" & _
                " updating record in table ""RRTouch_LocalLayout"": " & ex.Message, ex)

        End Try

    End Sub

    ''' <summary>
    ''' scConnection must already be open and is left open; the parameter rules are the same as for
    ''' the own-connection version, and the same pending-transaction restriction applies as for the
    ''' other connection-only overloads.
    ''' </summary>
    Friend Shared Sub Update(ByVal scConnection As SqlClient.SqlConnection, _
        ByVal ParamArray aspParams() As SqlClient.SqlParameter)


        ' The ThreadAbortException handler must stay ahead of the general handler; swapping them
        ' would wrap thread aborts in ApplicationException.
        Try
            ' list to store "field = value" strings
            Dim lstFieldValues As New List(Of String)

            ' work through each parameter,
            ' adding a param name comparison to the list
            For Each spParam As SqlClient.SqlParameter In aspParams
                ' ensure the parameter name begins with an "@"
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing" & _
                        " leading '@'. Parameter: " & spParam.ParameterName)
                End If

                ' add the parameter name comparison to the list, stripping out the "@"
                lstFieldValues.Add("[" & spParam.ParameterName.TrimStart("@"c) & _
                    "] = " & spParam.ParameterName)
            Next

            ' construct the sql statement
            Dim strSQL As String
            ' Built exactly as in the own-connection version; column names are taken from the
            ' parameter names, so each name after "@" must be a real column of this table or the
            ' server rejects the statement.
            strSQL = "UPDATE [RRTouch_LocalLayout]" & _
                " SET " & String.Join(", ", lstFieldValues.ToArray) & If(lstFieldValues.Contains("[Id] = @Id"), " WHERE [Id] = @Id", "")

                ' setup the command object
                Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                    ' set timeout
                    scCommand.CommandTimeout = 15

                    ' add parameters
                    scCommand.Parameters.AddRange(aspParams)

                    ' execute the SQL
                    scCommand.ExecuteNonQuery()
                End Using

         Catch thrEx As Threading.ThreadAbortException

            ' allow threading exceptions to go through
            ' as they're used to terminate threads
            Throw

        Catch ex As Exception

            ' wrap any other exception in a new application exception
            Throw New ApplicationException("clsDbRRTouch_LocalLayout.Update: Error" & _
                " updating record in table ""RRTouch_LocalLayout"": " & ex.Message, ex)

        End Try

    End Sub

    ' update using transaction
    Friend Shared Sub Update(ByVal scConnection As SqlClient.SqlConnection, _
                             ByVal stTransaction As SqlClient.SqlTransaction, _
                             ByVal intId As Int32, ByVal strName As String, ByVal strConfiguration As String, ByVal strLocalConfiguration As String, ByVal intLayoutStyle As Int32, ByVal intMenuNumbers As Int32, ByVal dtLastUpdated As Date)

        ' purpose: sets the supplied field values on the record with the given Id in the
        ' RRTouch_LocalLayout table
        ' arguments: the field values to set
        ' return: nil

        Try
            ' SQL statement
            Dim strSQL As String
            ' Same statement again; only the row whose Id is intId is changed, and the change
            ' is kept or discarded with the caller's transaction.
            strSQL = "UPDATE [RRTouch_LocalLayout] SET [Id] = @Id, [Name] = @Name, [Configuration] = @Configuration, [LocalConfiguration] = @LocalConfiguration, [LayoutStyle] = @LayoutStyle, [MenuNumbers] = @MenuNumbers, [LastUpdated] = @LastUpdated WHERE [Id] = @Id"

                ' setup the command object
                Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                    ' set a timeout value for this command
                    scCommand.CommandTimeout = 15

                    ' add parameters
                    scCommand.Parameters.Add("@Id", SqlDbType.Int).Value = intId
                    scCommand.Parameters.Add("@Name", SqlDbType.NVarChar).Value = strName
                    If strConfiguration Is Nothing Then
                        scCommand.Parameters.Add("@Configuration", SqlDbType.NVarChar).Value = DBNull.Value
                    Else
                        scCommand.Parameters.Add("@Configuration", SqlDbType.NVarChar).Value = strConfiguration
                    End If
                    If strLocalConfiguration Is Nothing Then
                        scCommand.Parameters.Add("@LocalConfiguration", SqlDbType.NVarChar).Value = DBNull.Value
                    Else
                        scCommand.Parameters.Add("@LocalConfiguration", SqlDbType.NVarChar).Value = strLocalConfiguration
                    End If
                    scCommand.Parameters.Add("@LayoutStyle", SqlDbType.Int).Value = intLayoutStyle
                    scCommand.Parameters.Add("@MenuNumbers", SqlDbType.Int).Value = intMenuNumbers
                    scCommand.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated

                    ' execute the SQL to update the record
                    scCommand.ExecuteNonQuery()
                End Using

        Catch thrEx As Threading.ThreadAbortException

            ' allow threading exceptions to go through
            ' as they're used to terminate threads
            Throw

        Catch ex As Exception

            ' wrap any other exception in a new application exception
            Throw New ApplicationException("clsDbRRTouch_LocalLayout.Update: Error" & _
                " updating record in table ""RRTouch_LocalLayout"": " & ex.Message, ex)

        End Try

    End Sub

    ''' <summary>
    ''' stTransaction must belong to scConnection; the parameter rules are the same as for the
    ''' own-connection version.
    ''' </summary>
    Friend Shared Sub Update(ByVal scConnection As SqlClient.SqlConnection, _
                             ByVal stTransaction As SqlClient.SqlTransaction, _
                             ByVal ParamArray aspParams() As SqlClient.SqlParameter)

        ' purpose: sets the fields named by the supplied parameters
        '          on the records in the table
        ' argumnets: array of SqlParameter objects
        '            must begin with "@" and match the database field names
        ' returns: nil

        Try
            ' list to store "field = value" strings
            Dim lstFieldValues As New List(Of String)

            ' work through each parameter,
            ' adding a param name comparison to the list
            For Each spParam As SqlClient.SqlParameter In aspParams
                ' ensure the parameter name begins with an "@"
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing" & _
                        " leading '@'. Parameter: " & spParam.ParameterName)
                End If

                ' add the parameter name comparison to the list, stripping out the "@"
                lstFieldValues.Add("[" & spParam.ParameterName.TrimStart("@"c) & _
                    "] = " & spParam.ParameterName)
            Next

            ' construct the sql statement
            Dim strSQL As String
            ' Same construction; the statement runs inside stTransaction, so committing or rolling
            ' back the change stays with the caller.
            strSQL = "UPDATE [RRTouch_LocalLayout]" & _
                " SET " & String.Join(", ", lstFieldValues.ToArray) & If(lstFieldValues.Contains("[Id] = @Id"), " WHERE [Id] = @Id", "")

                ' setup the command object
                Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                    ' set timeout
                    scCommand.CommandTimeout = 15

                    ' add parameters
                    scCommand.Parameters.AddRange(aspParams)

                    ' execute the SQL
                    scCommand.ExecuteNonQuery()
                End Using

        Catch thrEx As Threading.ThreadAbortException

            ' allow threading exceptions to go through
            ' as they're used to terminate threads
            Throw

        Catch ex As Exception

            ' wrap any other exception in a new application exception
            Throw New ApplicationException("clsDbRRTouch_LocalLayout.Update: Error" & _
                " updating record in table ""RRTouch_LocalLayout"": " & ex.Message, ex)

        End Try

    End Sub


    ' ***********************************************************************************
    ' GetDataRow Routines
    ' ***********************************************************************************
    ' 
    Friend Shared Overloads Function GetDataRow() As clsDrRRTouch_LocalLayout

        ' Stays Nothing when the table is empty, so callers must check for Nothing before using
        ' the result.
        Dim rtnRow As clsDrRRTouch_LocalLayout = Nothing

        Try
            ' sql statement to retrieve the data
            Dim strSQL As String
            ' Without WHERE or ORDER BY, row 0 is whichever row the server returns first; any
            ' further rows are read and then dropped.
            strSQL = "SELECT [Id], [Name], [Configuration], [LocalConfiguration], [LayoutStyle], [MenuNumbers], [LastUpdated], [DBTimeStamp] FROM [RRTouch_LocalLayout]"

            Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)

                ' open the database connection
                scConnection.Open()

                ' setup the command object
                Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                    ' set a timeout value for this command
                    scCommand.CommandTimeout = 15

                    ' fill the data adapter with the records
                    ' (equivalent to executing the SQL Query)
                    Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)

                        ' create a new DataTable object
                        Using dtTable As New clsDtRRTouch_LocalLayout

                            ' fill the DataTable with data
                            sdaAdapter.Fill(dtTable)

                            ' The cast relies on clsDtRRTouch_LocalLayout creating rows of type
                            ' clsDrRRTouch_LocalLayout; any other row type would make DirectCast
                            ' throw, and that error would arrive wrapped below.
                            If dtTable.Rows.Count > 0 Then
                                ' create a new RRTouch_LocalLayout object
                                rtnRow = DirectCast(dtTable.Rows(0), clsDrRRTouch_LocalLayout)
                            End If

                        End Using
                    End Using
                End Using

                ' close the database connection
                scConnection.Close()
            End Using

            Return rtnRow

        Catch thrEx As Threading.ThreadAbortException

            ' allow threading exceptions to go through
            ' as they're used to terminate threads
            Throw

        Catch ex As Exception

            ' wrap any other exception in a new application exception
            Throw New ApplicationException("clsDbRRTouch_LocalLayout.GetDataRow:" & _
                " Error retrieving data from table ""RRTouch_LocalLayout""" & _
                ": " & ex.Message, ex)

        End Try

    End Function

    ''' <summary>
    ''' Returns the first row matching all the parameters, or Nothing when none match; with no
    ''' parameters no WHERE is added and it behaves like the unfiltered version.
    ''' </summary>
    Friend Shared Overloads Function GetDataRow(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDrRRTouch_LocalLayout

        Dim rtnRow As clsDrRRTouch_LocalLayout = Nothing

        Try
            ' list to store "field=@field" strings
            Dim lstFieldParamCompare As New List(Of String)

            ' sql statement to retrieve the data
            Dim strSQL As String
            ' Same column list as the unfiltered version; DBTimeStamp is read here but appears in
            ' no INSERT or UPDATE column list in this class.
            strSQL = "SELECT [Id], [Name], [Configuration], [LocalConfiguration], [LayoutStyle], [MenuNumbers], [LastUpdated], [DBTimeStamp] FROM [RRTouch_LocalLayout]"

            ' work through each parameter,
            ' adding a param name comparison to the list
            For Each spParam As SqlClient.SqlParameter In aspParams
                ' ensure the parameter name begins with an "@"
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing" & _
                        " leading '@'. Parameter: " & spParam.ParameterName)
                End If

                ' add the parameter name comparison to the list, stripping out the "@"
                lstFieldParamCompare.Add("[" & spParam.ParameterName.Trim("@"c) & _
                    "] = " & spParam.ParameterName)
            Next

            ' add a where clause if necessary
            If lstFieldParamCompare.Count > 0 Then
                ' Comparisons are joined with AND, so a row must match every parameter. Example:
                ' "@Id" and "@Name" give " WHERE [Id] = @Id AND [Name] = @Name". A parameter whose
                ' Value is DBNull.Value is compared with "=", which never matches NULL columns
                ' under default SQL Server settings. Unlike the Update routines, the column name
                ' here comes from Trim, which removes "@" from both ends of the name.
                strSQL &= " WHERE " & Join(lstFieldParamCompare.ToArray, " AND ")
            End If

            Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)

                ' open the database connection
                scConnection.Open()

                ' setup the command object
                Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                    ' set a timeout value for this command
                    scCommand.CommandTimeout = 15

                    ' add the parameters
                    scCommand.Parameters.AddRange(aspParams)

                    ' fill the data adapter with the records
                    ' (equivalent to executing the SQL Query)
                    Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)

                        ' create a new DataTable object
                        Using dtTable As New clsDtRRTouch_LocalLayout

                            ' fill the DataTable with data
                            sdaAdapter.Fill(dtTable)

                            ' process the data into strongly-typed objects
                            If dtTable.Rows.Count > 0 Then
                                ' create a new RRTouch_LocalLayout object
                                rtnRow = DirectCast(dtTable.Rows(0), clsDrRRTouch_LocalLayout)
                            End If

                        End Using
                    End Using
                End Using

                ' close the database connection
                scConnection.Close()
            End Using

            ' Nothing here means no row matched the supplied parameters.
            Return rtnRow

        Catch thrEx As Threading.ThreadAbortException

            ' allow threading exceptions to go through
            ' as they're used to terminate threads
            Throw

        Catch ex As Exception

            ' wrap any other exception in a new application exception
            Throw New ApplicationException("clsDbRRTouch_LocalLayout.GetDataRow:" & _
                " Error retrieving data from table ""RRTouch_LocalLayout""" & _
                ": " & ex.Message, ex)

        End Try

    End Function




End Class
