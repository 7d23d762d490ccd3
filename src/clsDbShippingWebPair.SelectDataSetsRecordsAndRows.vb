Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbShippingWebPair

    ''' <summary>
    ''' Returns every row of ShippingWebPair, sorted by strOrderBy. strOrderBy is appended to the
    ''' SQL verbatim, so it must be a complete ORDER BY expression such as "[CarrierID], [Variable]
    ''' DESC". An empty string leaves a bare ORDER BY, and the resulting syntax error comes back
    ''' wrapped in an ApplicationException.
    ''' </summary>
    Friend Shared Function GetDataSetSort( _
        ByVal strOrderBy As String, _
        ByVal scConnection As SqlConnection _
    ) As clsDsShippingWebPair

        ' Fill opens the connection if it is closed and closes it again afterwards. A connection
        ' that is already open is left open, so callers may pass either.
        Try

            ' Return the requested data
            Dim strSelect As String = "SELECT [ID], [CarrierID], [Variable], [Value], [LastUpdated], [DBTimeStamp], [URL], [Direction] FROM [ShippingWebPair] ORDER BY " & strOrderBy

            ' Initialise the command object
            Using scCommand As New SqlCommand(strSelect, scConnection)

                ' Set the command timeout
                scCommand.CommandTimeout = 15

                ' Initialise the data adapter with this command object
                Using sdaAdapter As New SqlDataAdapter(scCommand)

                    ' Get details of the shipping web pair
                    Dim dsShippingWebPair As New clsDsShippingWebPair()

                    ' Fill the dataset (and associated tables)
                    sdaAdapter.Fill(dsShippingWebPair, "ShippingWebPair")
                    ' Return the dataset
                    Return dsShippingWebPair

                End Using

            End Using

        Catch excError As Threading.ThreadAbortException

            ' Caught first so a thread abort keeps its own type instead of being wrapped in the
            ' ApplicationException below.
            Throw

        Catch excError As Exception

            ' Error retrieving data from database, throw
            Throw New ApplicationException( _
                "clsDbShippingWebPair.GetDataSet: Error retrieving data from table " & _
                """ShippingWebPair""" & ": " & _
                excError.Message, _
                excError _
            )

        End Try

    End Function

    ''' <summary>
    ''' Returns every row whose columns equal the given parameters, combined with AND. With no
    ''' parameters there is no WHERE clause and the whole table is returned.
    ''' </summary>
    Friend Shared Function GetDataSet( _
        ByVal scConnection As SqlConnection, _
        ByVal ParamArray aspParams() As SqlParameter _
    ) As clsDsShippingWebPair

        Try

            ' Collects one "[Column] = @Column" criterion per parameter; they are joined with "
            ' AND " below.
            Dim aList As New List(Of String)

            ' Return the requested data
            Dim strSelect As String = "SELECT [ID], [CarrierID], [Variable], [Value], [LastUpdated], [DBTimeStamp], [URL], [Direction] FROM [ShippingWebPair]"
            ' Add the parameters
            For Each spParameter In aspParams

                ' The column name is derived from the parameter name, so each parameter must be
                ' named after a real column. For example, "@CarrierID" yields "[CarrierID] =
                ' @CarrierID". A misspelt name fails in SQL Server as an invalid column, not here.
                If Not spParameter.ParameterName.StartsWith("@") Then
                    ' This is raised inside the Try, so the caller receives it wrapped again by
                    ' the general handler below.
                    Throw New ApplicationException( _
                        "Parameter name missing leading '@'. Parameter: " & spParameter.ParameterName _
                    )
                End If

                ' Add criteria to string
                aList.Add("[" & spParameter.ParameterName.Trim("@") & "] = " & spParameter.ParameterName)
            Next

            ' Are there any specified criteria?
            If aList.Count > 0 Then
                ' Yes, append them all to the select statement
                strSelect += " WHERE " & Join(aList.ToArray, " AND ")
            End If

            ' Initialise the command object
            Using scCommand As New SqlCommand(strSelect, scConnection)

                ' Set the command timeout
                scCommand.CommandTimeout = 15
                ' Add the parameters
                scCommand.Parameters.AddRange(aspParams)

                ' Initialise the data adapter with this command object
                Using sdaAdapter As New SqlDataAdapter(scCommand)

                    ' Get details of the shipping web pair
                    Dim dsShippingWebPair As New clsDsShippingWebPair()

                    ' Fill the dataset (and associated tables)
                    sdaAdapter.Fill(dsShippingWebPair, "ShippingWebPair")
                    ' Return the dataset
                    Return dsShippingWebPair

                End Using

            End Using

        Catch excError As Threading.ThreadAbortException

            ' Caught first so a thread abort is not turned into an ApplicationException.
            Throw

        Catch excError As Exception

            ' Error retrieving data from database, throw
            Throw New ApplicationException( _
                "clsDbShippingWebPair.GetDataSet: Error retrieving data from table " & _
                """ShippingWebPair""" & ": " & _
                excError.Message, _
                excError _
            )

        End Try

    End Function

    ''' <summary>
    ''' Equality filter as in GetDataSet, followed by ORDER BY strOrderBy. strOrderBy is inserted
    ''' verbatim and must be a valid sort expression.
    ''' </summary>
    Friend Shared Function GetDataSetSort( _
        ByVal strOrderBy As String, _
        ByVal scConnection As SqlConnection, _
        ByVal ParamArray aspParams() As SqlParameter _
    ) As clsDsShippingWebPair

        ' The parameter objects are added to the command below. A SqlParameter already held by
        ' another command's collection raises an error when added, so callers should pass new
        ' instances on each call.
        Try

            ' Criteria are built in the order the parameters are passed; the order does not change
            ' the result, because all are joined with AND.
            Dim aList As New List(Of String)

            ' Return the requested data
            Dim strSelect As String = "SELECT [ID], [CarrierID], [Variable], [Value], [LastUpdated], [DBTimeStamp], [URL], [Direction] FROM [ShippingWebPair]"
            ' Add the parameters
            For Each spParameter In aspParams

                ' Trim("@") strips "@" from both ends of the name. The column is taken from what
                ' remains, so the name must otherwise match the column exactly.
                If Not spParameter.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                        "Parameter name missing leading '@'. Parameter: " & spParameter.ParameterName _
                    )
                End If

                ' Add criteria to string
                aList.Add("[" & spParameter.ParameterName.Trim("@") & "] = " & spParameter.ParameterName)
            Next

            ' Are there any specified criteria?
            If aList.Count > 0 Then
                ' Yes, append them all to the select statement
                strSelect += " WHERE " & Join(aList.ToArray, " AND ")
            End If

            ' Append the order by clause
            strSelect += " ORDER BY " & strOrderBy

            ' Initialise the command object
            Using scCommand As New SqlCommand(strSelect, scConnection)

                ' Set the command timeout
                scCommand.CommandTimeout = 15
                ' Add the parameters
                scCommand.Parameters.AddRange(aspParams)

                ' Initialise the data adapter with this command object
                Using sdaAdapter As New SqlDataAdapter(scCommand)

                    ' Get details of the shipping web pair
                    Dim dsShippingWebPair As New clsDsShippingWebPair()

                    ' Fill the dataset (and associated tables)
                    sdaAdapter.Fill(dsShippingWebPair, "ShippingWebPair")
                    ' Return the dataset
                    Return dsShippingWebPair

                End Using

            End Using

        Catch excError As Threading.ThreadAbortException

            Throw

        Catch excError As Exception

            ' Error retrieving data from database, throw
            Throw New ApplicationException( _
                "clsDbShippingWebPair.GetDataSet: Error retrieving data from table " & _
                """ShippingWebPair""" & ": " & _
                excError.Message, _
                excError _
            )

        End Try

    End Function

    ''' <summary>
    ''' Pattern filter. Parameters holding String values are compared with LIKE, and all other
    ''' values with "=". The caller supplies any wildcards ("%", "_") inside the value. A string
    ''' without wildcards therefore behaves as an equality test.
    ''' </summary>
    Friend Shared Function GetDataSetLike( _
        ByVal scConnection As SqlConnection, _
        ByVal ParamArray aspParams() As SqlParameter _
    ) As clsDsShippingWebPair

        Try

            ' Mixed criteria are still joined with AND. For example, @Variable = "ship%" and
            ' @CarrierID = 3 gives "[Variable] LIKE @Variable AND [CarrierID] = @CarrierID".
            Dim aList As New List(Of String)

            ' Return the requested data
            Dim strSelect As String = "SELECT [ID], [CarrierID], [Variable], [Value], [LastUpdated], [DBTimeStamp], [URL], [Direction] FROM [ShippingWebPair]"
            ' Add the parameters
            For Each spParameter In aspParams

                If Not spParameter.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                        "Parameter name missing leading '@'. Parameter: " & spParameter.ParameterName _
                    )
                End If

                ' Add criteria to string
                If TypeOf spParameter.Value Is String Then
                    ' The choice depends on the runtime type of Value, not on the parameter's
                    ' SqlDbType. A numeric value passed as a string is matched with LIKE.
                    aList.Add("[" & spParameter.ParameterName.Trim("@") & "] LIKE " & spParameter.ParameterName)
                Else
                    ' A Value of Nothing or DBNull lands here, and "= NULL" matches no rows under
                    ' default ANSI_NULLS settings.
                    aList.Add("[" & spParameter.ParameterName.Trim("@") & "] = " & spParameter.ParameterName)
                End If
            Next

            ' Are there any specified criteria?
            If aList.Count > 0 Then
                ' Yes, append them all to the select statement
                strSelect += " WHERE " & Join(aList.ToArray, " AND ")
            End If

            ' Initialise the command object
            Using scCommand As New SqlCommand(strSelect, scConnection)

                ' Set the command timeout
                scCommand.CommandTimeout = 15
                ' Add the parameters
                scCommand.Parameters.AddRange(aspParams)

                ' Initialise the data adapter with this command object
                Using sdaAdapter As New SqlDataAdapter(scCommand)

                    ' Get details of the shipping web pair
                    Dim dsShippingWebPair As New clsDsShippingWebPair()

                    ' Fill the dataset (and associated tables)
                    sdaAdapter.Fill(dsShippingWebPair, "ShippingWebPair")
                    ' Return the dataset
                    Return dsShippingWebPair

                End Using

            End Using

        Catch excError As Threading.ThreadAbortException

            Throw

        Catch excError As Exception

            ' Error retrieving data from database, throw
            Throw New ApplicationException( _
                "clsDbShippingWebPair.GetDataSet: Error retrieving data from table " & _
                """ShippingWebPair""" & ": " & _
                excError.Message, _
                excError _
            )

        End Try

    End Function

    ''' <summary>
    ''' Same LIKE/equality filtering as GetDataSetLike, then sorted by strOrderBy, which is appended
    ''' verbatim after the WHERE clause.
    ''' </summary>
    Friend Shared Function GetDataSetLikeSort( _
        ByVal strOrderBy As String, _
        ByVal scConnection As SqlConnection, _
        ByVal ParamArray aspParams() As SqlParameter _
    ) As clsDsShippingWebPair

        ' The timeout below is fifteen seconds. A query that runs longer raises a SqlException,
        ' which the handler wraps.
        Try

            Dim aList As New List(Of String)

            ' Return the requested data
            Dim strSelect As String = "SELECT [ID], [CarrierID], [Variable], [Value], [LastUpdated], [DBTimeStamp], [URL], [Direction] FROM [ShippingWebPair]"
            ' Add the parameters
            For Each spParameter In aspParams

                If Not spParameter.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                        "Parameter name missing leading '@'. Parameter: " & spParameter.ParameterName _
                    )
                End If

                ' Add criteria to string
                If TypeOf spParameter.Value Is String Then
                    ' Only String values get LIKE; the parameter name still supplies both the
                    ' column and the placeholder.
                    aList.Add("[" & spParameter.ParameterName.Trim("@") & "] LIKE " & spParameter.ParameterName)
                Else
                    aList.Add("[" & spParameter.ParameterName.Trim("@") & "] = " & spParameter.ParameterName)
                End If
            Next

            ' Are there any specified criteria?
            If aList.Count > 0 Then
                ' Yes, append them all to the select statement
                strSelect += " WHERE " & Join(aList.ToArray, " AND ")
            End If

            ' Append the order by clause
            strSelect += " ORDER BY " & strOrderBy

            ' Initialise the command object
            Using scCommand As New SqlCommand(strSelect, scConnection)

                ' Set the command timeout
                scCommand.CommandTimeout = 15
                ' Add the parameters
                scCommand.Parameters.AddRange(aspParams)

                ' Initialise the data adapter with this command object
                Using sdaAdapter As New SqlDataAdapter(scCommand)

                    ' Get details of the shipping web pair
                    Dim dsShippingWebPair As New clsDsShippingWebPair()

                    ' Fill the dataset (and associated tables)
                    sdaAdapter.Fill(dsShippingWebPair, "ShippingWebPair")
                    ' Return the dataset
                    Return dsShippingWebPair

                End Using

            End Using

        Catch excError As Threading.ThreadAbortException

            Throw

        Catch excError As Exception

            ' Error retrieving data from database, throw
            Throw New ApplicationException( _
                "clsDbShippingWebPair.GetDataSet: Error retrieving data from table " & _
                """ShippingWebPair""" & ": " & _
                excError.Message, _
                excError _
            )

        End Try

    End Function

    ''' <summary>
    ''' Returns the rows whose ID equals intID in a full dataset. An unmatched ID gives an empty
    ''' table, not Nothing.
    ''' </summary>
    Friend Shared Function GetDataSet( _
        ByVal scConnection As SqlConnection, _
        ByVal intID As Integer _
    ) As clsDsShippingWebPair

        ' intID is sent as a typed parameter, so no text is built from the value itself.
        Try

            ' Return the requested data
            Dim strSelect As String = "SELECT [ID], [CarrierID], [Variable], [Value], [LastUpdated], [DBTimeStamp], [URL], [Direction] FROM [ShippingWebPair] WHERE [ID] = @ID"

            ' Initialise the command object
            Using scCommand As New SqlCommand(strSelect, scConnection)

                ' Set the command timeout
                scCommand.CommandTimeout = 15
                ' Add the parameters
                scCommand.Parameters.AddWithValue("@ID", intID)

                ' Initialise the data adapter with this command object
                Using sdaAdapter As New SqlDataAdapter(scCommand)

                    ' Get details of the shipping web pair
                    Dim dsShippingWebPair As New clsDsShippingWebPair()

                    ' Fill the dataset (and associated tables)
                    sdaAdapter.Fill(dsShippingWebPair, "ShippingWebPair")
                    ' Return the dataset
                    Return dsShippingWebPair

                End Using

            End Using

        Catch excError As Threading.ThreadAbortException

            Throw

        Catch excError As Exception

            ' Error retrieving data from database, throw
            Throw New ApplicationException( _
                "clsDbShippingWebPair.GetDataSet: Error retrieving data from table " & _
                """ShippingWebPair""" & ": " & _
                excError.Message, _
                excError _
            )

        End Try

    End Function

    Friend Shared Function GetDataSetSort( _
        ByVal strOrderBy As String, _
        ByVal scConnection As SqlConnection, _
        ByVal intID As Integer _
    ) As clsDsShippingWebPair

        Try

            ' Return the requested data
            Dim strSelect As String = "SELECT [ID], [CarrierID], [Variable], [Value], [LastUpdated], [DBTimeStamp], [URL], [Direction] FROM [ShippingWebPair] WHERE [ID] = @ID ORDER BY " & strOrderBy

            ' Initialise the command object
            Using scCommand As New SqlCommand(strSelect, scConnection)

                ' Set the command timeout
                scCommand.CommandTimeout = 15
                ' Add the parameters
                scCommand.Parameters.AddWithValue("@ID", intID)

                ' Initialise the data adapter with this command object
                Using sdaAdapter As New SqlDataAdapter(scCommand)

                    ' Get details of the shipping web pair
                    Dim dsShippingWebPair As New clsDsShippingWebPair()

                    ' Fill the dataset (and associated tables)
                    sdaAdapter.Fill(dsShippingWebPair, "ShippingWebPair")
                    ' Return the dataset
                    Return dsShippingWebPair

                End Using

            End Using

        Catch excError As Threading.ThreadAbortException

            Throw

        Catch excError As Exception

            ' Error retrieving data from database, throw
            Throw New ApplicationException( _
                "clsDbShippingWebPair.GetDataSet: Error retrieving data from table " & _
                """ShippingWebPair""" & ": " & _
                excError.Message, _
                excError _
            )

        End Try

    End Function

    ''' <summary>
    ''' Despite the name, this fills and returns a whole dataset rather than a single row. The
    ''' caller reads the row from the ShippingWebPair table, which may be empty.
    ''' </summary>
    Friend Shared Function GetRecord( _
        ByVal scConnection As SqlConnection, _
        ByVal intID As Integer _
    ) As clsDsShippingWebPair

        Try

            ' Return the requested data
            Dim strSelect As String = "SELECT [ID], [CarrierID], [Variable], [Value], [LastUpdated], [DBTimeStamp], [URL], [Direction] FROM [ShippingWebPair] WHERE [ID] = @ID"

            ' Initialise the command object
            Using scCommand As New SqlCommand(strSelect, scConnection)

                ' Set the command timeout
                scCommand.CommandTimeout = 15
                ' Add the parameters
                scCommand.Parameters.AddWithValue("@ID", intID)

                ' Initialise the data adapter with this command object
                Using sdaAdapter As New SqlDataAdapter(scCommand)

                    ' Get details of the shipping web pair
                    Dim dsShippingWebPair As New clsDsShippingWebPair()

                    ' Fill the dataset (and associated tables)
                    sdaAdapter.Fill(dsShippingWebPair, "ShippingWebPair")
                    ' Return the dataset
                    Return dsShippingWebPair

                End Using

            End Using

        Catch excError As Threading.ThreadAbortException

            Throw

        Catch excError As Exception

            ' Error retrieving data from database, throw
            Throw New ApplicationException( _
                "clsDbShippingWebPair.GetRecord: Error retrieving data from table " & _
                """ShippingWebPair""" & ": " & _
                excError.Message, _
                excError _
            )

        End Try

    End Function

    ''' <summary>
    ''' Equality filter returning a dataset; every matching row is included, not just the first.
    ''' </summary>
    Friend Shared Function GetRecord( _
        ByVal scConnection As SqlConnection, _
        ByVal ParamArray aspParams() As SqlParameter _
    ) As clsDsShippingWebPair

        Try

            ' An empty parameter list returns the entire table.
            Dim aList As New List(Of String)

            ' Return the requested data
            Dim strSelect As String = "SELECT [ID], [CarrierID], [Variable], [Value], [LastUpdated], [DBTimeStamp], [URL], [Direction] FROM [ShippingWebPair]"
            ' Add the parameters
            For Each spParameter In aspParams

                If Not spParameter.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                        "Parameter name missing leading '@'. Parameter: " & spParameter.ParameterName _
                    )
                End If

                ' Add criteria to string
                aList.Add("[" & spParameter.ParameterName.Trim("@") & "] = " & spParameter.ParameterName)
            Next

            ' Are there any specified criteria?
            If aList.Count > 0 Then
                ' Yes, append them all to the select statement
                strSelect += " WHERE " & Join(aList.ToArray, " AND ")
            End If

            ' Initialise the command object
            Using scCommand As New SqlCommand(strSelect, scConnection)

                ' Set the command timeout
                scCommand.CommandTimeout = 15
                ' Add the parameters
                scCommand.Parameters.AddRange(aspParams)

                ' Initialise the data adapter with this command object
                Using sdaAdapter As New SqlDataAdapter(scCommand)

                    ' Get details of the shipping web pair
                    Dim dsShippingWebPair As New clsDsShippingWebPair()

                    ' Fill the dataset (and associated tables)
                    sdaAdapter.Fill(dsShippingWebPair, "ShippingWebPair")
                    ' Return the dataset
                    Return dsShippingWebPair

                End Using

            End Using

        Catch excError As Threading.ThreadAbortException

            Throw

        Catch excError As Exception

            ' Error retrieving data from database, throw
            Throw New ApplicationException( _
                "clsDbShippingWebPair.GetRecord: Error retrieving data from table " & _
                """ShippingWebPair""" & ": " & _
                excError.Message, _
                excError _
            )

        End Try

    End Function

    ''' <summary>
    ''' LIKE for String values and "=" for everything else, as in GetDataSetLike. All matches are
    ''' returned in the dataset.
    ''' </summary>
    Friend Shared Function GetRecordLike( _
        ByVal scConnection As SqlConnection, _
        ByVal ParamArray aspParams() As SqlParameter _
    ) As clsDsShippingWebPair

        Try

            Dim aList As New List(Of String)

            ' Return the requested data
            Dim strSelect As String = "SELECT [ID], [CarrierID], [Variable], [Value], [LastUpdated], [DBTimeStamp], [URL], [Direction] FROM [ShippingWebPair]"
            ' Add the parameters
            For Each spParameter In aspParams

                If Not spParameter.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                        "Parameter name missing leading '@'. Parameter: " & spParameter.ParameterName _
                    )
                End If

                ' Add criteria to string
                If TypeOf spParameter.Value Is String Then
                    aList.Add("[" & spParameter.ParameterName.Trim("@") & "] LIKE " & spParameter.ParameterName)
                Else
                    aList.Add("[" & spParameter.ParameterName.Trim("@") & "] = " & spParameter.ParameterName)
                End If
            Next

            ' Are there any specified criteria?
            If aList.Count > 0 Then
                ' Yes, append them all to the select statement
                strSelect += " WHERE " & Join(aList.ToArray, " AND ")
            End If

            ' Initialise the command object
            Using scCommand As New SqlCommand(strSelect, scConnection)

                ' Set the command timeout
                scCommand.CommandTimeout = 15
                ' Add the parameters
                scCommand.Parameters.AddRange(aspParams)

                ' Initialise the data adapter with this command object
                Using sdaAdapter As New SqlDataAdapter(scCommand)

                    ' Get details of the shipping web pair
                    Dim dsShippingWebPair As New clsDsShippingWebPair()

                    ' Fill the dataset (and associated tables)
                    sdaAdapter.Fill(dsShippingWebPair, "ShippingWebPair")
                    ' Return the dataset
                    Return dsShippingWebPair

                End Using

            End Using

        Catch excError As Threading.ThreadAbortException

            Throw

        Catch excError As Exception

            ' Error retrieving data from database, throw
            Throw New ApplicationException( _
                "clsDbShippingWebPair.GetRecord: Error retrieving data from table " & _
                """ShippingWebPair""" & ": " & _
                excError.Message, _
                excError _
            )

        End Try

    End Function

    ''' <summary>
    ''' Returns the first row of the unfiltered table, or Nothing if it is empty. There is no ORDER
    ''' BY, so SQL Server does not guarantee which row comes first.
    ''' </summary>
    Friend Shared Function GetDataRow( _
        ByVal scConnection As SqlConnection, _
        ByVal stTransaction As SqlTransaction _
    ) As clsDbShippingWebPair.clsDrShippingWebPair

        ' Starts as Nothing so that an empty result returns Nothing, not an exception.
        Dim drShippingWebPair As clsDbShippingWebPair.clsDrShippingWebPair = Nothing

        ' The command is enlisted in stTransaction. When scConnection has an open local
        ' transaction, ADO.NET requires it here, and it must belong to scConnection. Pass Nothing
        ' when there is none.
        Try

            ' Return the requested data
            Dim strSelect As String = "SELECT [ID], [CarrierID], [Variable], [Value], [LastUpdated], [DBTimeStamp], [URL], [Direction] FROM [ShippingWebPair]"

            ' Initialise the command object
            Using scCommand As New SqlCommand(strSelect, scConnection, stTransaction)

                ' Set the command timeout
                scCommand.CommandTimeout = 15

                ' Initialise the data adapter with this command object
                Using sdaAdapter As New SqlDataAdapter(scCommand)

                    ' Get details of the shipping web pair
                    Using ShippingWebPair As New clsDbShippingWebPair.clsDtShippingWebPair()

                        ' Fill the data table
                        sdaAdapter.Fill(ShippingWebPair)
                        ' Test whether the record was found
                        If ShippingWebPair.Rows.Count > 0 Then
                            ' Bingo! Get a reference
                            drShippingWebPair = ShippingWebPair.Rows(0)
                        End If

                    End Using

                End Using

            End Using

        Catch excError As Threading.ThreadAbortException

            Throw

        Catch excError As Exception

            ' Error retrieving data from database, throw
            Throw New ApplicationException( _
                "clsDbShippingWebPair.GetDataRow: Error retrieving data from table " & _
                """ShippingWebPair""" & ": " & _
                excError.Message, _
                excError _
            )

        End Try

        ' Reached only when no exception was thrown; Nothing means no row was found.
        Return drShippingWebPair

    End Function

    ''' <summary>
    ''' Equality filter run inside stTransaction; returns the first matching row or Nothing. Several
    ''' matches still yield only Rows(0).
    ''' </summary>
    Friend Shared Function GetDataRow( _
        ByVal scConnection As SqlConnection, _
        ByVal stTransaction As SqlTransaction, _
        ByVal ParamArray aspParams() As SqlParameter _
    ) As clsDbShippingWebPair.clsDrShippingWebPair

        Dim drShippingWebPair As clsDbShippingWebPair.clsDrShippingWebPair = Nothing

        Try

            ' Criteria use "=" only. There is no LIKE handling in the row lookups.
            Dim aList As New List(Of String)

            ' Return the requested data
            Dim strSelect As String = "SELECT [ID], [CarrierID], [Variable], [Value], [LastUpdated], [DBTimeStamp], [URL], [Direction] FROM [ShippingWebPair]"
            ' Add the parameters
            For Each spParameter In aspParams

                ' Validated before any SQL is built, so a badly named parameter never reaches the
                ' server.
                If Not spParameter.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                        "Parameter name missing leading '@'. Parameter: " & spParameter.ParameterName _
                    )
                End If

                ' Add criteria to string
                aList.Add("[" & spParameter.ParameterName.Trim("@") & "] = " & spParameter.ParameterName)
            Next

            ' Are there any specified criteria?
            If aList.Count > 0 Then
                ' Yes, append them all to the select statement
                strSelect += " WHERE " & Join(aList.ToArray, " AND ")
            End If

            ' Initialise the command object
            Using scCommand As New SqlCommand(strSelect, scConnection, stTransaction)

                ' Set the command timeout
                scCommand.CommandTimeout = 15
                ' Add the parameters
                scCommand.Parameters.AddRange(aspParams)

                ' Initialise the data adapter with this command object
                Using sdaAdapter As New SqlDataAdapter(scCommand)

                    ' Get details of the shipping web pair
                    Using ShippingWebPair As New clsDbShippingWebPair.clsDtShippingWebPair()

                        ' Fill the data table
                        sdaAdapter.Fill(ShippingWebPair)
                        ' Test whether the record was found
                        If ShippingWebPair.Rows.Count > 0 Then
                            ' Bingo! Get a reference
                            drShippingWebPair = ShippingWebPair.Rows(0)
                        End If

                    End Using

                End Using

            End Using

        Catch excError As Threading.ThreadAbortException

            Throw

        Catch excError As Exception

            ' Error retrieving data from database, throw
            Throw New ApplicationException( _
                "clsDbShippingWebPair.GetDataRow: Error retrieving data from table " & _
                """ShippingWebPair""" & ": " & _
                excError.Message, _
                excError _
            )

        End Try

        ' Nothing if the filter matched no rows.
        Return drShippingWebPair

    End Function

End Class
