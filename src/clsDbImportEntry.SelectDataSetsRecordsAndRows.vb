Option Strict On
Option Explicit On

Imports System.Data.SqlClient
Imports System.Text.RegularExpressions


Partial Friend NotInheritable Class clsDbImportEntry

    ''' <summary>Checks that an ORDER BY clause only names columns of ImportEntry with an optional sort direction.</summary>
    Private Shared Sub ValidateOrderBy(strOrderBy As String)
        ' One allowed ORDER BY item: an ImportEntry column, with or without brackets or an
        ' "ImportEntry." prefix, and optionally ASC or DESC. Case is ignored. For example
        ' "ImportID DESC, [ID]" passes, but a column outside this list or any other text does not.
        Dim strColumn As String = "(\[?ImportEntry\]?\.)?\[?(ID|ImportID|ItemID|Previous|New|Field|AdditionalInfo|DBTimeStamp)\]?(\s+(ASC|DESC))?"
        ' The pattern is anchored at both ends and needs at least one column, so Nothing, an empty
        ' string or a blank string is rejected. This check is all that stands between the caller's
        ' text and the SQL, because ORDER BY text cannot be sent as a parameter.
        If strOrderBy Is Nothing OrElse Not Regex.IsMatch(strOrderBy, "^\s*" & strColumn & "(\s*,\s*" & strColumn & ")*\s*$", RegexOptions.IgnoreCase) Then
            ' Callers call this inside their Try, so the caller receives it wrapped in a second
            ' ApplicationException, with this one as InnerException.
            Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
        End If
    End Sub


    ''' <summary>Returns a strongly typed DataSet.</summary>
    ''' <returns>clsDsImportEntry: Strongly typed DataSet</returns>
    Friend Shared Function GetDataSetSort(strOrderBy As String) As clsDsImportEntry

        'initialize return value to nothing
        Dim ds As clsDsImportEntry = Nothing

        ' Every failure in this block, including a rejected ORDER BY, leaves through the catches
        ' below. Callers get either a filled data set or an exception.
        Try

            ' This is checked before the SQL text is built, so a rejected clause never opens a
            ' connection.
            ValidateOrderBy(strOrderBy)

            'build sql command
            Dim strSql As String = _
                  "SELECT [ID], [ImportID], [ItemID], [Previous], [New], [Field], [AdditionalInfo], [DBTimeStamp] " & _
                  "FROM [ImportEntry] " & _
                  "ORDER BY " & strOrderBy

            'instantiate and open connection in Using block so it gets closed and disposed
            Using cn As New SqlConnection(Settings.RmsConnectionString)

                cn.Open()

                'instantiate command object in Using block so it gets disposed
                Using cmd As New SqlCommand(strSql, cn)
                    ' Fifteen seconds, half the SqlCommand default of 30. A timeout surfaces as a
                    ' SqlException and is wrapped below.
                    cmd.CommandTimeout = 15

                    'instantiate adapter in Using block so it gets disposed
                    Using da As New SqlDataAdapter(cmd)

                        '********************************************************************************
                        ' USES clsDsImportEntry.xsd TO CREATE SCHEMA
                        '********************************************************************************
                        ds = New clsDsImportEntry

                        'fill dataset
                        da.Fill(ds, "ImportEntry")
                    End Using
                End Using
                cn.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            ' Rethrown unchanged so that the general catch below does not turn a thread abort into
            ' an ApplicationException.
            Throw
        Catch ex As Exception
            ' Any other failure is rewrapped with the table name: a connection error, a timeout,
            ' an unknown column or a rejected ORDER BY. The original stays as InnerException.
            Throw New ApplicationException("clsDbImportEntry.GetDataSet: Error retrieving data from table ""ImportEntry"": " & ex.Message, ex)
        End Try

        ' This is never Nothing. ds is assigned before Fill and every failure throws, so when no
        ' rows match the caller gets an empty ImportEntry table.
        Return ds

    End Function


    ''' <summary>Returns a strongly typed DataSet.</summary>
    ''' <returns>clsDsImportEntry: Strongly typed DataSet</returns>
    Friend Shared Function GetDataSet(ParamArray aspParams() As SqlParameter) As clsDsImportEntry

        'initialize return value to nothing
        Dim ds As clsDsImportEntry = Nothing

        Try

            ' There is one condition per parameter, joined with AND. With no parameters there is
            ' no WHERE clause and the whole table is read.
            Dim alWhere As New List(Of String)

            'build sql command
            Dim strSql As String = _
                  "SELECT [ID], [ImportID], [ItemID], [Previous], [New], [Field], [AdditionalInfo], [DBTimeStamp] " & _
                  "FROM [ImportEntry]"

            'add where clauses based on parameters passed in
            For Each spParam As SqlParameter In aspParams
                ' The leading "@" makes SQL Server treat the name as a variable, and the column
                ' name is derived from it.
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' The column is the parameter name without its "@", so "@ItemID" gives "[ItemID] =
                ' @ItemID". A name that is not an ImportEntry column fails at execution as an
                ' invalid column. A DBNull value matches no rows, because "= NULL" is never true
                ' under the default ANSI_NULLS setting. These same parameter objects are then
                ' added to the command, and a SqlParameter can belong to only one command's
                ' collection at a time.
                alWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            'add where clauses to sql command
            If alWhere.Count > 0 Then
                strSql &= " WHERE " & Join(alWhere.ToArray, " AND ")
            End If

            'instantiate and open connection in Using block so it gets closed and disposed
            Using cn As New SqlConnection(Settings.RmsConnectionString)

                cn.Open()

                'instantiate command object in Using block so it gets disposed
                Using cmd As New SqlCommand(strSql, cn)
                    cmd.CommandTimeout = 15

                    'add parameters
                    cmd.Parameters.AddRange(aspParams)

                    'instantiate adapter in Using block so it gets disposed
                    Using da As New SqlDataAdapter(cmd)

                        '********************************************************************************
                        ' USES clsDsImportEntry.xsd TO CREATE SCHEMA
                        '********************************************************************************
                        ds = New clsDsImportEntry

                        'fill dataset
                        da.Fill(ds, "ImportEntry")
                    End Using
                End Using
                cn.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbImportEntry.GetDataSet: Error retrieving data from table ""ImportEntry"": " & ex.Message, ex)
        End Try

        ' As in the other overloads, no matching rows gives an empty table, not Nothing.
        Return ds

    End Function


    ''' <summary>Returns a strongly typed DataSet.</summary>
    ''' <returns>clsDsImportEntry: Strongly typed DataSet</returns>
    Friend Shared Function GetDataSetSort(strOrderBy As String, ParamArray aspParams() As SqlParameter) As clsDsImportEntry

        'initialize return value to nothing
        Dim ds As clsDsImportEntry = Nothing

        Try

            Dim alWhere As New List(Of String)

            'build sql command
            Dim strSql As String = _
                  "SELECT [ID], [ImportID], [ItemID], [Previous], [New], [Field], [AdditionalInfo], [DBTimeStamp] " & _
                  "FROM [ImportEntry]"

            'add where clauses based on parameters passed in
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' This follows the same rules as GetDataSet(ParamArray): the name without "@" must
                ' be an ImportEntry column.
                alWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            'add where clauses to sql command
            If alWhere.Count > 0 Then
                ' WHERE has to come before ORDER BY in the SQL text, so the sort clause is
                ' validated and appended only after the filter.
                strSql &= " WHERE " & Join(alWhere.ToArray, " AND ")
            End If
            'add order by to sql command
            ValidateOrderBy(strOrderBy)
            ' strOrderBy is appended as text and is reached only after ValidateOrderBy has
            ' accepted it.
            strSql &= " ORDER BY " & strOrderBy

            'instantiate and open connection in Using block so it gets closed and disposed
            Using cn As New SqlConnection(Settings.RmsConnectionString)

                cn.Open()

                'instantiate command object in Using block so it gets disposed
                Using cmd As New SqlCommand(strSql, cn)
                    cmd.CommandTimeout = 15

                    'add parameters
                    cmd.Parameters.AddRange(aspParams)

                    'instantiate adapter in Using block so it gets disposed
                    Using da As New SqlDataAdapter(cmd)

                        '********************************************************************************
                        ' USES clsDsImportEntry.xsd TO CREATE SCHEMA
                        '********************************************************************************
                        ds = New clsDsImportEntry

                        'fill dataset
                        da.Fill(ds, "ImportEntry")
                    End Using
                End Using
                cn.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbImportEntry.GetDataSet: Error retrieving data from table ""ImportEntry"": " & ex.Message, ex)
        End Try

        Return ds

    End Function


    ''' <summary>Returns a strongly typed DataSet.</summary>
    ''' <returns>clsDsImportEntry: Strongly typed DataSet</returns>
    ''' <remarks>This method uses LIKE operator for string parameters.</remarks>
    Friend Shared Function GetDataSetLike(ParamArray aspParams() As SqlParameter) As clsDsImportEntry

        'initialize return value to nothing
        Dim ds As clsDsImportEntry = Nothing

        Try

            Dim alWhere As New List(Of String)

            'build sql command
            Dim strSql As String = _
                  "SELECT [ID], [ImportID], [ItemID], [Previous], [New], [Field], [AdditionalInfo], [DBTimeStamp] " & _
                  "FROM [ImportEntry]"

            'add where clauses based on parameters passed in
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                'if parameter is string type then use LIKE
                If TypeOf spParam.Value Is String Then
                    ' The test is on the runtime type of Value, not on SqlDbType. A string value
                    ' is treated as a pattern, so the caller supplies the wildcards: "@Field" =
                    ' "Price%" matches "Price" and "PriceLevel". Without a wildcard it matches the
                    ' exact text. A literal "%" or "_" in the value still acts as a wildcard.
                    alWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    ' Values that are not strings, including numbers and DBNull, still use
                    ' equality.
                    alWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            'add where clauses to sql command
            If alWhere.Count > 0 Then
                strSql &= " WHERE " & Join(alWhere.ToArray, " AND ")
            End If

            'instantiate and open connection in Using block so it gets closed and disposed
            Using cn As New SqlConnection(Settings.RmsConnectionString)

                cn.Open()

                'instantiate command object in Using block so it gets disposed
                Using cmd As New SqlCommand(strSql, cn)
                    cmd.CommandTimeout = 15

                    'add parameters
                    cmd.Parameters.AddRange(aspParams)

                    'instantiate adapter in Using block so it gets disposed
                    Using da As New SqlDataAdapter(cmd)

                        '********************************************************************************
                        ' USES clsDsImportEntry.xsd TO CREATE SCHEMA
                        '********************************************************************************
                        ds = New clsDsImportEntry

                        'fill dataset
                        da.Fill(ds, "ImportEntry")
                    End Using
                End Using
                cn.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbImportEntry.GetDataSet: Error retrieving data from table ""ImportEntry"": " & ex.Message, ex)
        End Try

        Return ds

    End Function

    ''' <summary>Returns a strongly typed DataSet.</summary>
    ''' <returns>clsDsImportEntry: Strongly typed DataSet</returns>
    ''' <remarks>This method uses LIKE operator for string parameters.</remarks>
    Friend Shared Function GetDataSetLikeSort(strOrderBy As String, ParamArray aspParams() As SqlParameter) As clsDsImportEntry

        'initialize return value to nothing
        Dim ds As clsDsImportEntry = Nothing

        Try

            Dim alWhere As New List(Of String)

            'build sql command
            Dim strSql As String = _
                  "SELECT [ID], [ImportID], [ItemID], [Previous], [New], [Field], [AdditionalInfo], [DBTimeStamp] " & _
                  "FROM [ImportEntry]"

            'add where clauses based on parameters passed in
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                'if parameter is string type then use LIKE
                If TypeOf spParam.Value Is String Then
                    ' This follows the same rule as GetDataSetLike: string values are LIKE
                    ' patterns and anything else is compared with "=".
                    alWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    alWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            'add where clauses to sql command
            If alWhere.Count > 0 Then
                strSql &= " WHERE " & Join(alWhere.ToArray, " AND ")
            End If
            ValidateOrderBy(strOrderBy)
            ' This is appended after WHERE and only once ValidateOrderBy has accepted it.
            strSql &= " ORDER BY " & strOrderBy

            'instantiate and open connection in Using block so it gets closed and disposed
            Using cn As New SqlConnection(Settings.RmsConnectionString)

                cn.Open()

                'instantiate command object in Using block so it gets disposed
                Using cmd As New SqlCommand(strSql, cn)
                    cmd.CommandTimeout = 15

                    'add parameters
                    cmd.Parameters.AddRange(aspParams)

                    'instantiate adapter in Using block so it gets disposed
                    Using da As New SqlDataAdapter(cmd)

                        '********************************************************************************
                        ' USES clsDsImportEntry.xsd TO CREATE SCHEMA
                        '********************************************************************************
                        ds = New clsDsImportEntry

                        'fill dataset
                        da.Fill(ds, "ImportEntry")
                    End Using
                End Using
                cn.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbImportEntry.GetDataSet: Error retrieving data from table ""ImportEntry"": " & ex.Message, ex)
        End Try

        Return ds

    End Function


    ''' <summary>Returns a strongly typed DataSet.</summary>
    ''' <returns>clsDsImportEntry: Strongly typed DataSet</returns>
    Friend Shared Function GetDataSet(intID As Integer) As clsDsImportEntry

        'initialize return value to nothing
        Dim ds As clsDsImportEntry = Nothing

        Try

            'build sql command
            Dim strSql As String = _
                  "SELECT [ID], [ImportID], [ItemID], [Previous], [New], [Field], [AdditionalInfo], [DBTimeStamp] " & _
                  "FROM [ImportEntry] " & _
                  "WHERE [ID] = @ID"

            'instantiate and open connection in Using block so it gets closed and disposed
            Using cn As New SqlConnection(Settings.RmsConnectionString)

                cn.Open()

                'instantiate command object in Using block so it gets disposed
                Using cmd As New SqlCommand(strSql, cn)
                    cmd.CommandTimeout = 15

                    'bind parameters
                    cmd.Parameters.AddWithValue("@ID", intID)

                    'instantiate adapter in Using block so it gets disposed
                    Using da As New SqlDataAdapter(cmd)

                        '********************************************************************************
                        ' USES clsDsImportEntry.xsd TO CREATE SCHEMA
                        '********************************************************************************
                        ds = New clsDsImportEntry

                        'fill dataset
                        da.Fill(ds, "ImportEntry")
                    End Using
                End Using
                cn.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbImportEntry.GetDataSet: Error retrieving data from table ""ImportEntry"": " & ex.Message, ex)
        End Try

        Return ds

    End Function


    ''' <summary>Returns a strongly typed DataSet.</summary>
    ''' <returns>clsDsImportEntry: Strongly typed DataSet</returns>
    Friend Shared Function GetDataSetSort(strOrderBy As String, intID As Integer) As clsDsImportEntry

        'initialize return value to nothing
        Dim ds As clsDsImportEntry = Nothing

        Try

            ' The ORDER BY text is still validated, even though the ID filter is fixed.
            ValidateOrderBy(strOrderBy)

            'build sql command
            Dim strSql As String = _
                  "SELECT [ID], [ImportID], [ItemID], [Previous], [New], [Field], [AdditionalInfo], [DBTimeStamp] " & _
                  "FROM [ImportEntry] " & _
                  "WHERE [ID] = @ID " & _
                  "ORDER BY " & strOrderBy

            'instantiate and open connection in Using block so it gets closed and disposed
            Using cn As New SqlConnection(Settings.RmsConnectionString)

                cn.Open()

                'instantiate command object in Using block so it gets disposed
                Using cmd As New SqlCommand(strSql, cn)
                    cmd.CommandTimeout = 15

                    'bind parameters
                    cmd.Parameters.AddWithValue("@ID", intID)

                    'instantiate adapter in Using block so it gets disposed
                    Using da As New SqlDataAdapter(cmd)

                        '********************************************************************************
                        ' USES clsDsImportEntry.xsd TO CREATE SCHEMA
                        '********************************************************************************
                        ds = New clsDsImportEntry

                        'fill dataset
                        da.Fill(ds, "ImportEntry")
                    End Using
                End Using
                cn.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbImportEntry.GetDataSet: Error retrieving data from table ""ImportEntry"": " & ex.Message, ex)
        End Try

        Return ds

    End Function


    ''' <summary>Returns a strongly typed DataSet.</summary>
    ''' <returns>clsDsImportEntry: Strongly typed DataSet</returns>
    Friend Shared Function GetRecord(intID As Integer) As clsDsImportEntry

        'initialize return value to nothing
        Dim ds As clsDsImportEntry = Nothing

        Try

            'build sql command
            Dim strSql As String = _
                  "SELECT [ID], [ImportID], [ItemID], [Previous], [New], [Field], [AdditionalInfo], [DBTimeStamp] " & _
                  "FROM [ImportEntry] " & _
                  "WHERE [ID] = @ID"

            'instantiate and open connection in Using block so it gets closed and disposed
            Using cn As New SqlConnection(Settings.RmsConnectionString)

                cn.Open()

                'instantiate command object in Using block so it gets disposed
                Using cmd As New SqlCommand(strSql, cn)
                    cmd.CommandTimeout = 15

                    'bind parameters
                    cmd.Parameters.AddWithValue("@ID", intID)

                    'instantiate adapter in Using block so it gets disposed
                    Using da As New SqlDataAdapter(cmd)

                        '********************************************************************************
                        ' USES clsDsImportEntry.xsd TO CREATE SCHEMA
                        '********************************************************************************
                        ds = New clsDsImportEntry

                        'fill dataset
                        da.Fill(ds, "ImportEntry")
                    End Using
                End Using
                cn.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' This overload runs the same query as GetDataSet(intID) and returns the same result;
            ' only this error message differs.
            Throw New ApplicationException("clsDbImportEntry.GetRecord: Error retrieving data from table ""ImportEntry"": " & ex.Message, ex)
        End Try

        Return ds

    End Function


    ''' <summary>Returns a strongly typed DataSet.</summary>
    ''' <returns>clsDsImportEntry: Strongly typed DataSet</returns>
    Friend Shared Function GetRecord(ParamArray aspParams() As SqlParameter) As clsDsImportEntry

        'initialize return value to nothing
        Dim ds As clsDsImportEntry = Nothing

        Try

            Dim alWhere As New List(Of String)

            'build sql command
            Dim strSql As String = _
                  "SELECT [ID], [ImportID], [ItemID], [Previous], [New], [Field], [AdditionalInfo], [DBTimeStamp] " & _
                  "FROM [ImportEntry]"

            'add where clauses based on parameters passed in
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' This follows the same rules as GetDataSet(ParamArray).
                alWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            'add where clauses to sql command
            If alWhere.Count > 0 Then
                strSql &= " WHERE " & Join(alWhere.ToArray, " AND ")
            End If

            'instantiate and open connection in Using block so it gets closed and disposed
            Using cn As New SqlConnection(Settings.RmsConnectionString)

                cn.Open()

                'instantiate command object in Using block so it gets disposed
                Using cmd As New SqlCommand(strSql, cn)
                    cmd.CommandTimeout = 15

                    'add parameters
                    cmd.Parameters.AddRange(aspParams)

                    'instantiate adapter in Using block so it gets disposed
                    Using da As New SqlDataAdapter(cmd)

                        '********************************************************************************
                        ' USES clsDsImportEntry.xsd TO CREATE SCHEMA
                        '********************************************************************************
                        ds = New clsDsImportEntry

                        'fill dataset
                        da.Fill(ds, "ImportEntry")
                    End Using
                End Using
                cn.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbImportEntry.GetRecord: Error retrieving data from table ""ImportEntry"": " & ex.Message, ex)
        End Try

        Return ds

    End Function


    ''' <summary>Returns a strongly typed DataSet.</summary>
    ''' <returns>clsDsImportEntry: Strongly typed DataSet</returns>
    ''' <remarks>This method uses LIKE operator for string parameters.</remarks>
    Friend Shared Function GetRecordLike(ParamArray aspParams() As SqlParameter) As clsDsImportEntry

        'initialize return value to nothing
        Dim ds As clsDsImportEntry = Nothing

        Try

            Dim alWhere As New List(Of String)

            'build sql command
            Dim strSql As String = _
                  "SELECT [ID], [ImportID], [ItemID], [Previous], [New], [Field], [AdditionalInfo], [DBTimeStamp] " & _
                  "FROM [ImportEntry]"

            'add where clauses based on parameters passed in
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                'if parameter is string type then use LIKE
                If TypeOf spParam.Value Is String Then
                    ' A string value is a LIKE pattern supplied by the caller, wildcards included.
                    ' Other values are compared with "=".
                    alWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    alWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            'add where clauses to sql command
            If alWhere.Count > 0 Then
                strSql &= " WHERE " & Join(alWhere.ToArray, " AND ")
            End If

            'instantiate and open connection in Using block so it gets closed and disposed
            Using cn As New SqlConnection(Settings.RmsConnectionString)

                cn.Open()

                'instantiate command object in Using block so it gets disposed
                Using cmd As New SqlCommand(strSql, cn)
                    cmd.CommandTimeout = 15

                    'add parameters
                    cmd.Parameters.AddRange(aspParams)

                    'instantiate adapter in Using block so it gets disposed
                    Using da As New SqlDataAdapter(cmd)

                        '********************************************************************************
                        ' USES clsDsImportEntry.xsd TO CREATE SCHEMA
                        '********************************************************************************
                        ds = New clsDsImportEntry

                        'fill dataset
                        da.Fill(ds, "ImportEntry")
                    End Using
                End Using
                cn.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbImportEntry.GetRecord: Error retrieving data from table ""ImportEntry"": " & ex.Message, ex)
        End Try

        Return ds

    End Function


    ''' <summary>
    ''' Returns a ImportEntry DataRow.
    ''' Use this function instead of GetRecord() when you want a single row and wish to avoid the need to cast.
    ''' Note that using GetRecord() will return a strongly typed DataSet and so its row must be cast.
    ''' </summary>
    ''' <returns>clsDrImportEntry: Single ImportEntry record as a data row</returns>
    ''' <remarks>
    ''' If more than one row is returned then the first row is pulled.
    ''' Returns Nothing if there are no rows.
    ''' </remarks>
    Friend Shared Function GetDataRow(scConnection As SqlConnection) As clsDbImportEntry.clsDrImportEntry

        'initialize return value to nothing
        Dim drReturn As clsDbImportEntry.clsDrImportEntry = Nothing

        ' The caller owns scConnection: it is neither opened, closed nor disposed here.
        ' SqlDataAdapter.Fill opens a closed connection and closes it again afterwards, and it
        ' leaves an already open connection open.
        Try

            'build sql command
            Dim strSql As String = _
                  "SELECT [ID], [ImportID], [ItemID], [Previous], [New], [Field], [AdditionalInfo], [DBTimeStamp] " & _
                  "FROM [ImportEntry]"

            'instantiate command object in Using block so it gets disposed
            Using cmd As New SqlCommand(strSql, scConnection)
                cmd.CommandTimeout = 15

                'instantiate adapter in Using block so it gets disposed
                Using da As New SqlDataAdapter(cmd)

                    '********************************************************************************
                    ' USES clsDsImportEntry.xsd TO CREATE SCHEMA
                    '********************************************************************************
                    Using dt As New clsDbImportEntry.clsDtImportEntry

                        'fill datatable
                        da.Fill(dt)
                        'if row exists then pull it
                        If dt.Rows.Count > 0 Then
                            ' The query has no WHERE or ORDER BY, so every row is read, and SQL
                            ' Server does not define which row comes first. The cast needs
                            ' clsDtImportEntry to create clsDrImportEntry rows; otherwise the
                            ' InvalidCastException is wrapped below.
                            drReturn = CType(dt.Rows(0), clsDbImportEntry.clsDrImportEntry)
                        End If
                    End Using
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbImportEntry.GetDataRow: Error retrieving data from table ""ImportEntry"": " & ex.Message, ex)
        End Try

        ' Unlike the data set methods, an empty table is reported as Nothing rather than as an
        ' empty result.
        Return drReturn

    End Function


    ''' <summary>
    ''' Returns a ImportEntry DataRow.
    ''' Use this function instead of GetRecord() when you want a single row and wish to avoid the need to cast.
    ''' Note that using GetRecord() will return a strongly typed DataSet and so its row must be cast.
    ''' </summary>
    ''' <returns>clsDrImportEntry: Single ImportEntry record as a data row</returns>
    ''' <remarks>
    ''' If more than one row is returned then the first row is pulled.
    ''' Returns Nothing if there are no rows.
    ''' </remarks>
    Friend Shared Function GetDataRow(scConnection As SqlConnection, ParamArray aspParams() As SqlParameter) As clsDbImportEntry.clsDrImportEntry

        'initialize return value to nothing
        Dim drReturn As clsDbImportEntry.clsDrImportEntry = Nothing

        ' As in the overload above, the connection belongs to the caller and is left in the state
        ' it was passed in.
        Try

            Dim alWhere As New List(Of String)

            'build sql command
            Dim strSql As String = _
                  "SELECT [ID], [ImportID], [ItemID], [Previous], [New], [Field], [AdditionalInfo], [DBTimeStamp] " & _
                  "FROM [ImportEntry]"

            'add where clauses based on parameters passed in
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' This follows the same rules as GetDataSet(ParamArray).
                alWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            'add where clauses to sql command
            If alWhere.Count > 0 Then
                strSql &= " WHERE " & Join(alWhere.ToArray, " AND ")
            End If

            'instantiate command object in Using block so it gets disposed
            Using cmd As New SqlCommand(strSql, scConnection)
                cmd.CommandTimeout = 15

                'add parameters
                cmd.Parameters.AddRange(aspParams)

                'instantiate adapter in Using block so it gets disposed
                Using da As New SqlDataAdapter(cmd)

                    '********************************************************************************
                    ' USES clsDsImportEntry.xsd TO CREATE SCHEMA
                    '********************************************************************************
                    Using dt As New clsDbImportEntry.clsDtImportEntry

                        'fill datatable
                        da.Fill(dt)
                        'if row exists then pull it
                        If dt.Rows.Count > 0 Then
                            ' When several rows match, only the first is kept. Without ORDER BY,
                            ' which row that is is not defined.
                            drReturn = CType(dt.Rows(0), clsDbImportEntry.clsDrImportEntry)
                        End If
                    End Using
                End Using
                cmd.Parameters.Clear()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbImportEntry.GetDataRow: Error retrieving data from table ""ImportEntry"": " & ex.Message, ex)
        End Try

        ' Nothing when no row matches the parameters.
        Return drReturn

    End Function

End Class
