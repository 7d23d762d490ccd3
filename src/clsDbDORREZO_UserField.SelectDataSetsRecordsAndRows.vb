Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbDORREZO_UserField

#Region "    ' //  *** Retrieval Methods ***"

    ''' <summary>
    ''' Returns every DORREZO_UserField row whose columns equal all the given parameters, sorted by
    ''' strOrderBy. strOrderBy is appended as is, so it must be a valid column list such as "[Name]
    ''' DESC". An empty string leaves a bare ORDER BY and the query fails. With no parameters the
    ''' whole table is returned.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDsDORREZO_UserField

        ' A misnamed parameter throws inside this Try, so the caller gets it wrapped in the
        ' ApplicationException below, with the original as InnerException.
        Try

            ' //  The return value
            Dim dsDORREZO_UserField As clsDsDORREZO_UserField
            Dim alstrWhere As New List(Of String)

            ' //  The select command
            Dim strSelectCmd As String = _
                "SELECT [Number], [Name], [FType], [Length], [Format], [Format1], [Format2], [ListValues] " & _
                "FROM [DORREZO_UserField]"

            ' //  Build the WHERE clause
            For Each parmX As SqlParameter In aspParams
                ' //  The parameter must be named with a leading "@", which is removed for the field name
                If Not parmX.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & parmX.ParameterName)
                ' Each parameter name doubles as the column name, and Trim strips "@" from both
                ' ends: "@FType" yields "[FType] = @FType". A name that is not a column of
                ' DORREZO_UserField is only rejected by the server when the query runs.
                alstrWhere.Add("[" & parmX.ParameterName.Trim("@"c) & "] = " & parmX.ParameterName)
            Next

            ' Conditions are joined with AND: "@Name" and "@FType" give "WHERE [Name] = @Name AND
            ' [FType] = @FType". Leaving out the WHERE on an empty list is what lets a call with
            ' no parameters return all rows.
            If (alstrWhere.Count > 0) Then strSelectCmd &= " WHERE " & String.Join(" AND ", alstrWhere.ToArray)

            ' //  Add the ORDER BY clause
            strSelectCmd = strSelectCmd & " ORDER BY " & strOrderBy

            ' //  Connect to the database and create the DataAdapter and Dataset
            Using cnConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                cnConnection.Open()

                ' //  Build the command
                Using cmDb As New SqlCommand(strSelectCmd, cnConnection)
                    ' Fifteen seconds rather than the ADO.NET default of 30. A slow query surfaces
                    ' as a wrapped timeout error.
                    cmDb.CommandTimeout = 15

                    ' A SqlParameter can sit in only one parameter collection at a time, and
                    ' adding one already held elsewhere throws ArgumentException. Callers should
                    ' pass new parameter objects on each call.
                    cmDb.Parameters.AddRange(aspParams)

                    ' //  Build and fill the DataAdapter and DataSet
                    Using daDb As New SqlDataAdapter(cmDb)
                        dsDORREZO_UserField = New clsDsDORREZO_UserField
                        ' The table name must match the typed dataset's table. Without it Fill
                        ' would create a separate table named "Table", and the typed table would
                        ' stay empty.
                        daDb.Fill(dsDORREZO_UserField, "DORREZO_UserField")
                    End Using

                End Using

                ' //  Close database connection
                cnConnection.Close()
            End Using

            Return dsDORREZO_UserField

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            ' //  Throw an error
            Throw New ApplicationException("clsDbDORREZO_UserField.GetDataSet: Error retrieving data from table ""DORREZO_UserField"": " & ex.Message, ex)

        End Try

    End Function

    ''' <summary>
    ''' Same filtering as GetDataSetSort, except that String values are matched with LIKE, so the
    ''' caller supplies the wildcards: "Cust%" matches every value starting with "Cust". There is no
    ''' ORDER BY, so row order is not fixed.
    ''' </summary>
    Friend Shared Overloads Function GetDataSetLike(ByVal ParamArray aspParams() As SqlParameter) As clsDsDORREZO_UserField

        Try

            ' //  The return value
            Dim dsDORREZO_UserField As clsDsDORREZO_UserField
            Dim alstrWhere As New List(Of String)

            ' //  The select command
            Dim strSelectCmd As String = _
                "SELECT [Number], [Name], [FType], [Length], [Format], [Format1], [Format2], [ListValues] " & _
                "FROM [DORREZO_UserField]"

            ' //  Build the WHERE clause
            For Each parmX As SqlParameter In aspParams
                ' //  The parameter must be named with a leading "@", which is removed for the field name
                If Not parmX.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & parmX.ParameterName)
                ' The test is on the runtime type of Value. An Integer for @Number still compares
                ' by equality. In a String value, %, _ and [ act as pattern characters, while a
                ' string with none of them matches much like equality.
                If TypeOf parmX.Value Is String Then
                    alstrWhere.Add("[" & parmX.ParameterName.Trim("@"c) & "] LIKE " & parmX.ParameterName)
                Else
                    alstrWhere.Add("[" & parmX.ParameterName.Trim("@"c) & "] = " & parmX.ParameterName)
                End If
            Next

            If (alstrWhere.Count > 0) Then strSelectCmd &= " WHERE " & String.Join(" AND ", alstrWhere.ToArray)

            ' //  Connect to the database and create the DataAdapter and Dataset
            Using cnConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                cnConnection.Open()

                ' //  Build the command
                Using cmDb As New SqlCommand(strSelectCmd, cnConnection)
                    cmDb.CommandTimeout = 15

                    cmDb.Parameters.AddRange(aspParams)

                    ' //  Build and fill the DataAdapter and DataSet
                    Using daDb As New SqlDataAdapter(cmDb)
                        dsDORREZO_UserField = New clsDsDORREZO_UserField
                        daDb.Fill(dsDORREZO_UserField, "DORREZO_UserField")
                    End Using

                End Using

                ' //  Close database connection
                cnConnection.Close()
            End Using

            Return dsDORREZO_UserField

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            ' //  Throw an error
            Throw New ApplicationException("clsDbDORREZO_UserField.GetDataSet: Error retrieving data from table ""DORREZO_UserField"": " & ex.Message, ex)

        End Try

    End Function

    ''' <summary>
    ''' Combines the LIKE filtering of GetDataSetLike with the verbatim ORDER BY of GetDataSetSort.
    ''' The same rules apply to strOrderBy and to parameter names.
    ''' </summary>
    Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDsDORREZO_UserField

        Try

            ' //  The return value
            Dim dsDORREZO_UserField As clsDsDORREZO_UserField
            Dim alstrWhere As New List(Of String)

            ' //  The select command
            Dim strSelectCmd As String = _
                "SELECT [Number], [Name], [FType], [Length], [Format], [Format1], [Format2], [ListValues] " & _
                "FROM [DORREZO_UserField]"

            ' //  Build the WHERE clause
            For Each parmX As SqlParameter In aspParams
                ' //  The parameter must be named with a leading "@", which is removed for the field name
                If Not parmX.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & parmX.ParameterName)
                If TypeOf parmX.Value Is String Then
                    alstrWhere.Add("[" & parmX.ParameterName.Trim("@"c) & "] LIKE " & parmX.ParameterName)
                Else
                    alstrWhere.Add("[" & parmX.ParameterName.Trim("@"c) & "] = " & parmX.ParameterName)
                End If
            Next

            If (alstrWhere.Count > 0) Then strSelectCmd &= " WHERE " & String.Join(" AND ", alstrWhere.ToArray)

            ' //  Add the ORDER BY clause
            strSelectCmd = strSelectCmd & " ORDER BY " & strOrderBy

            ' //  Connect to the database and create the DataAdapter and Dataset
            Using cnConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                cnConnection.Open()

                ' //  Build the command
                Using cmDb As New SqlCommand(strSelectCmd, cnConnection)
                    cmDb.CommandTimeout = 15

                    cmDb.Parameters.AddRange(aspParams)

                    ' //  Build and fill the DataAdapter and DataSet
                    Using daDb As New SqlDataAdapter(cmDb)
                        dsDORREZO_UserField = New clsDsDORREZO_UserField
                        daDb.Fill(dsDORREZO_UserField, "DORREZO_UserField")
                    End Using

                End Using

                ' //  Close database connection
                cnConnection.Close()
            End Using

            Return dsDORREZO_UserField

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            ' //  Throw an error
            Throw New ApplicationException("clsDbDORREZO_UserField.GetDataSet: Error retrieving data from table ""DORREZO_UserField"": " & ex.Message, ex)

        End Try

    End Function

    ''' <summary>
    ''' Loads the rows whose Number equals intNumber on a connection opened and closed within this
    ''' call. No match gives a dataset with an empty DORREZO_UserField table, not Nothing.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal intNumber As Integer) As clsDsDORREZO_UserField

        Try

            ' //  The return value
            Dim dsDORREZO_UserField As clsDsDORREZO_UserField

            ' //  The select command
            Dim strSelectCmd As String = _
                "SELECT [Number], [Name], [FType], [Length], [Format], [Format1], [Format2], [ListValues] " & _
                "FROM [DORREZO_UserField] " & _
                "WHERE [Number] = @Number"

            ' //  Connect to the database and create the DataAdapter and Dataset
            Using cnConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                cnConnection.Open()

                ' //  Build the command
                Using cmDb As New SqlCommand(strSelectCmd, cnConnection)
                    cmDb.CommandTimeout = 15

                    ' AddWithValue infers SqlDbType.Int from the Integer argument, matching the
                    ' @Number placeholder in the query.
                    cmDb.Parameters.AddWithValue("@Number", intNumber)

                    ' //  Build and fill the DataAdapter and DataSet
                    Using daDb As New SqlDataAdapter(cmDb)
                        dsDORREZO_UserField = New clsDsDORREZO_UserField
                        daDb.Fill(dsDORREZO_UserField, "DORREZO_UserField")
                    End Using

                End Using

                ' //  Close database connection
                cnConnection.Close()
            End Using

            Return dsDORREZO_UserField

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            ' //  Throw an error
            Throw New ApplicationException("clsDbDORREZO_UserField.GetDataSet: Error retrieving data from table ""DORREZO_UserField"": " & ex.Message, ex)

        End Try

    End Function

    ''' <summary>
    ''' Filters on a single Number and appends strOrderBy as is. The same rules as the ParamArray
    ''' overload apply: a non-empty, valid column list is required.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal intNumber As Integer) As clsDsDORREZO_UserField

        Try

            ' //  The return value
            Dim dsDORREZO_UserField As clsDsDORREZO_UserField

            ' //  The select command
            Dim strSelectCmd As String = _
                "SELECT [Number], [Name], [FType], [Length], [Format], [Format1], [Format2], [ListValues] " & _
                "FROM [DORREZO_UserField] " & _
                "WHERE [Number] = @Number" & _
                " ORDER BY " & strOrderBy

            ' //  Connect to the database and create the DataAdapter and Dataset
            Using cnConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                cnConnection.Open()

                ' //  Build the command
                Using cmDb As New SqlCommand(strSelectCmd, cnConnection)
                    cmDb.CommandTimeout = 15

                    cmDb.Parameters.AddWithValue("@Number", intNumber)

                    ' //  Build and fill the DataAdapter and DataSet
                    Using daDb As New SqlDataAdapter(cmDb)
                        dsDORREZO_UserField = New clsDsDORREZO_UserField
                        daDb.Fill(dsDORREZO_UserField, "DORREZO_UserField")
                    End Using

                End Using

                ' //  Close database connection
                cnConnection.Close()
            End Using

            Return dsDORREZO_UserField

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            ' //  Throw an error
            Throw New ApplicationException("clsDbDORREZO_UserField.GetDataSet: Error retrieving data from table ""DORREZO_UserField"": " & ex.Message, ex)

        End Try

    End Function


    ''' <summary>
    ''' Runs the same query as GetDataSet(Integer). Only the prefix of the error message differs.
    ''' </summary>
    Friend Shared Function GetRecord(ByVal intNumber As Integer) As clsDsDORREZO_UserField

        Try

            ' //  The return value
            Dim dsDORREZO_UserField As clsDsDORREZO_UserField

            ' //  The select command
            Dim strSelectCmd As String = _
                "SELECT [Number], [Name], [FType], [Length], [Format], [Format1], [Format2], [ListValues] " & _
                "FROM [DORREZO_UserField] " & _
                "WHERE [Number] = @Number"

            ' //  Connect to the database and create the DataAdapter and Dataset
            Using cnConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                cnConnection.Open()

                ' //  Build the command
                Using cmDb As New SqlCommand(strSelectCmd, cnConnection)
                    cmDb.CommandTimeout = 15

                    cmDb.Parameters.AddWithValue("@Number", intNumber)

                    ' //  Build and fill the DataAdapter and DataSet
                    Using daDb As New SqlDataAdapter(cmDb)
                        dsDORREZO_UserField = New clsDsDORREZO_UserField
                        daDb.Fill(dsDORREZO_UserField, "DORREZO_UserField")
                    End Using

                End Using

                ' //  Close database connection
                cnConnection.Close()
            End Using

            Return dsDORREZO_UserField

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            ' //  Throw an error
            Throw New ApplicationException("clsDbDORREZO_UserField.GetRecord: Error retrieving data from table ""DORREZO_UserField"": " & ex.Message, ex)

        End Try

    End Function
    ''' <summary>
    ''' Equality filter as in GetDataSetSort, without ordering. Every matching row is loaded, and
    ''' nothing here limits the result to one record.
    ''' </summary>
    Friend Shared Function GetRecord(ByVal ParamArray aspParams() As SqlParameter) As clsDsDORREZO_UserField

        Try

            ' //  The return value
            Dim dsDORREZO_UserField As clsDsDORREZO_UserField
            Dim alstrWhere As New List(Of String)

            ' //  The select command
            Dim strSelectCmd As String = _
                "SELECT [Number], [Name], [FType], [Length], [Format], [Format1], [Format2], [ListValues] " & _
                "FROM [DORREZO_UserField]"

            ' //  Build the WHERE clause
            For Each parmX As SqlParameter In aspParams
                ' //  The parameter must be named with a leading "@", which is removed for the field name
                If Not parmX.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & parmX.ParameterName)
                alstrWhere.Add("[" & parmX.ParameterName.Trim("@"c) & "] = " & parmX.ParameterName)
            Next

            If (alstrWhere.Count > 0) Then strSelectCmd &= " WHERE " & String.Join(" AND ", alstrWhere.ToArray)

            ' //  Connect to the database and create the DataAdapter and Dataset
            Using cnConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                cnConnection.Open()

                ' //  Build the command
                Using cmDb As New SqlCommand(strSelectCmd, cnConnection)
                    cmDb.CommandTimeout = 15

                    cmDb.Parameters.AddRange(aspParams)

                    ' //  Build and fill the DataAdapter and DataSet
                    Using daDb As New SqlDataAdapter(cmDb)
                        dsDORREZO_UserField = New clsDsDORREZO_UserField
                        daDb.Fill(dsDORREZO_UserField, "DORREZO_UserField")
                    End Using

                End Using

                ' //  Close database connection
                cnConnection.Close()
            End Using

            Return dsDORREZO_UserField

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            ' //  Throw an error
            Throw New ApplicationException("clsDbDORREZO_UserField.GetRecord: Error retrieving data from table ""DORREZO_UserField"": " & ex.Message, ex)

        End Try

    End Function

    ''' <summary>
    ''' LIKE filter as in GetDataSetLike. Every matching row is loaded into the returned dataset.
    ''' </summary>
    Friend Shared Function GetRecordLike(ByVal ParamArray aspParams() As SqlParameter) As clsDsDORREZO_UserField

        Try

            ' //  The return value
            Dim dsDORREZO_UserField As clsDsDORREZO_UserField
            Dim alstrWhere As New List(Of String)

            ' //  The select command
            Dim strSelectCmd As String = _
                "SELECT [Number], [Name], [FType], [Length], [Format], [Format1], [Format2], [ListValues] " & _
                "FROM [DORREZO_UserField]"

            ' //  Build the WHERE clause
            For Each parmX As SqlParameter In aspParams
                ' //  The parameter must be named with a leading "@", which is removed for the field name
                If Not parmX.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & parmX.ParameterName)
                If TypeOf parmX.Value Is String Then
                    alstrWhere.Add("[" & parmX.ParameterName.Trim("@"c) & "] LIKE " & parmX.ParameterName)
                Else
                    alstrWhere.Add("[" & parmX.ParameterName.Trim("@"c) & "] = " & parmX.ParameterName)
                End If
            Next

            If (alstrWhere.Count > 0) Then strSelectCmd &= " WHERE " & String.Join(" AND ", alstrWhere.ToArray)

            ' //  Connect to the database and create the DataAdapter and Dataset
            Using cnConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                cnConnection.Open()

                ' //  Build the command
                Using cmDb As New SqlCommand(strSelectCmd, cnConnection)
                    cmDb.CommandTimeout = 15

                    cmDb.Parameters.AddRange(aspParams)

                    ' //  Build and fill the DataAdapter and DataSet
                    Using daDb As New SqlDataAdapter(cmDb)
                        dsDORREZO_UserField = New clsDsDORREZO_UserField
                        daDb.Fill(dsDORREZO_UserField, "DORREZO_UserField")
                    End Using

                End Using

                ' //  Close database connection
                cnConnection.Close()
            End Using

            Return dsDORREZO_UserField

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            ' //  Throw an error
            Throw New ApplicationException("clsDbDORREZO_UserField.GetRecord: Error retrieving data from table ""DORREZO_UserField"": " & ex.Message, ex)

        End Try

    End Function

    ''' <summary>
    ''' Uses the caller's connection and leaves its ownership with the caller. Fill opens a closed
    ''' connection for the call and closes it again, and leaves an already open one open. Returns
    ''' the first row of the whole table, or Nothing when the table is empty. With no ORDER BY,
    ''' which row comes first is up to the server.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection) As clsDbDORREZO_UserField.clsDrDORREZO_UserField

        Dim drDORREZO_UserField As clsDbDORREZO_UserField.clsDrDORREZO_UserField = Nothing

        Try

            ' //  The select command
            Dim strSelectCmd As String = _
                "SELECT [Number], [Name], [FType], [Length], [Format], [Format1], [Format2], [ListValues] " & _
                "FROM [DORREZO_UserField]"

            ' //  Build the command
            Using cmDb As New SqlCommand(strSelectCmd, scConnection)
                cmDb.CommandTimeout = 15

                ' //  Build and fill the DataAdapter
                Using daDb As New SqlDataAdapter(cmDb)

                    ' //  Load the row
                    Using dtDORREZO_UserField As New clsDtDORREZO_UserField
                        daDb.Fill(dtDORREZO_UserField)
                        ' Only the first row is kept. Nothing is returned when no row matches, so
                        ' callers must test for Nothing before reading fields.
                        If (dtDORREZO_UserField.Rows.Count > 0) Then drDORREZO_UserField = dtDORREZO_UserField.Rows(0)
                    End Using
                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            ' //  Throw an error
            Throw New ApplicationException("clsDbDORREZO_UserField.GetDataRow: Error retrieving data from table ""DORREZO_UserField"": " & ex.Message, ex)
        End Try

        Return drDORREZO_UserField

    End Function


    ''' <summary>
    ''' Equality filter built from the parameter names, as in GetDataSetSort, run on the caller's
    ''' connection. Returns the first match or Nothing. There is no ORDER BY, so with several
    ''' matches the one returned is not fixed.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDbDORREZO_UserField.clsDrDORREZO_UserField

        Dim drDORREZO_UserField As clsDbDORREZO_UserField.clsDrDORREZO_UserField = Nothing

        Try

            ' //  The select command
            Dim strSelectCmd As String = _
                "SELECT [Number], [Name], [FType], [Length], [Format], [Format1], [Format2], [ListValues] " & _
                "FROM [DORREZO_UserField]"

            Dim alstrWhere As New List(Of String)

            ' //  The WHERE clause
            For Each parmX As SqlParameter In aspParams
                ' //  The parameter must be named with a leading "@", which is removed for the field name
                If Not parmX.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & parmX.ParameterName)
                alstrWhere.Add("[" & parmX.ParameterName.Trim("@"c) & "] = " & parmX.ParameterName)
            Next

            If (alstrWhere.Count > 0) Then strSelectCmd &= " WHERE " & String.Join(" AND ", alstrWhere.ToArray)

            ' //  Build the command
            Using cmDb As New SqlCommand(strSelectCmd, scConnection)
                cmDb.CommandTimeout = 15
                ' Added only after the WHERE loop has checked every name, so a parameter without
                ' "@" throws before the command touches the connection.
                cmDb.Parameters.AddRange(aspParams)

                ' //  Build and fill the DataAdapter
                Using daDb As New SqlDataAdapter(cmDb)

                    ' //  Load the row
                    Using dtDORREZO_UserField As New clsDtDORREZO_UserField
                        daDb.Fill(dtDORREZO_UserField)
                        If (dtDORREZO_UserField.Rows.Count > 0) Then drDORREZO_UserField = dtDORREZO_UserField.Rows(0)
                    End Using
                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            ' //  Throw an error
            Throw New ApplicationException("clsDbDORREZO_UserField.GetDataRow: Error retrieving data from table ""DORREZO_UserField"": " & ex.Message, ex)
        End Try

        Return drDORREZO_UserField

    End Function

    ''' <summary>
    ''' LIKE filter as in GetDataSetLike, run on the caller's connection. Returns the first match or
    ''' Nothing. Wildcards can match several rows, and with no ORDER BY the one returned is not
    ''' fixed.
    ''' </summary>
    Friend Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDbDORREZO_UserField.clsDrDORREZO_UserField

        Dim drDORREZO_UserField As clsDbDORREZO_UserField.clsDrDORREZO_UserField = Nothing

        Try

            ' //  The select command
            Dim strSelectCmd As String = _
                "SELECT [Number], [Name], [FType], [Length], [Format], [Format1], [Format2], [ListValues] " & _
                "FROM [DORREZO_UserField]"

            Dim alstrWhere As New List(Of String)

            ' //  The WHERE clause
            For Each parmX As SqlParameter In aspParams
                ' //  The parameter must be named with a leading "@", which is removed for the field name
                If Not parmX.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & parmX.ParameterName)
                If TypeOf parmX.Value Is String Then
                    alstrWhere.Add("[" & parmX.ParameterName.Trim("@"c) & "] LIKE " & parmX.ParameterName)
                Else
                    alstrWhere.Add("[" & parmX.ParameterName.Trim("@"c) & "] = " & parmX.ParameterName)
                End If
            Next

            If (alstrWhere.Count > 0) Then strSelectCmd &= " WHERE " & String.Join(" AND ", alstrWhere.ToArray)

            ' //  Build the command
            Using cmDb As New SqlCommand(strSelectCmd, scConnection)
                cmDb.CommandTimeout = 15
                cmDb.Parameters.AddRange(aspParams)

                ' //  Build and fill the DataAdapter
                Using daDb As New SqlDataAdapter(cmDb)

                    ' //  Load the row
                    Using dtDORREZO_UserField As New clsDtDORREZO_UserField
                        daDb.Fill(dtDORREZO_UserField)
                        If (dtDORREZO_UserField.Rows.Count > 0) Then drDORREZO_UserField = dtDORREZO_UserField.Rows(0)
                    End Using
                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            ' //  Throw an error
            Throw New ApplicationException("clsDbDORREZO_UserField.GetDataRow: Error retrieving data from table ""DORREZO_UserField"": " & ex.Message, ex)
        End Try

        Return drDORREZO_UserField

    End Function

    ''' <summary>
    ''' Looks up one field by Number on the caller's connection. Returns Nothing when that Number
    ''' has no row.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal intNumber As Integer) As clsDbDORREZO_UserField.clsDrDORREZO_UserField

        Dim drDORREZO_UserField As clsDbDORREZO_UserField.clsDrDORREZO_UserField = Nothing

        Try

            ' //  The select command
            Dim strSelectCmd As String = _
                "SELECT [Number], [Name], [FType], [Length], [Format], [Format1], [Format2], [ListValues] " & _
                "FROM [DORREZO_UserField] " & _
                "WHERE [Number] = @Number"

            ' //  Build the command
            Using cmDb As New SqlCommand(strSelectCmd, scConnection)
                cmDb.CommandTimeout = 15
                cmDb.Parameters.AddWithValue("@Number", intNumber)

                ' //  Build and fill the DataAdapter
                Using daDb As New SqlDataAdapter(cmDb)

                    ' //  Load the row
                    Using dtDORREZO_UserField As New clsDtDORREZO_UserField
                        daDb.Fill(dtDORREZO_UserField)
                        If (dtDORREZO_UserField.Rows.Count > 0) Then drDORREZO_UserField = dtDORREZO_UserField.Rows(0)
                    End Using
                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            ' //  Throw an error
            Throw New ApplicationException("clsDbDORREZO_UserField.GetDataRow: Error retrieving data from table ""DORREZO_UserField"": " & ex.Message, ex)
        End Try

        Return drDORREZO_UserField

    End Function

#End Region

End Class
