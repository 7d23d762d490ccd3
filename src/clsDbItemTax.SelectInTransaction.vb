' Reads rows of the ItemTax table inside a caller-supplied connection and transaction, and returns
' them as a typed table (clsDtItemTax) or a typed dataset (clsDsItemTax). Every method selects the
' same fixed list of 26 columns. The variants differ only in how the WHERE clause is formed (a
' single ID, equality on each passed parameter, or LIKE for string-valued parameters) and in
' whether caller text is appended after ORDER BY. In the parameter-driven variants, each
' parameter's name also serves as the column name, so one SqlParameter both writes its WHERE term
' and binds its value. The caller owns the connection and transaction; each call only creates and
' disposes its own command and adapter, and any failure except a thread abort is rethrown as an
' ApplicationException whose inner exception is the original.
Option Strict On
Option Explicit On

Imports System
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbItemTax

#Region " GetDataTable Methods "

    ''' <summary>
    ''' Returns the rows that match every supplied parameter by equality, sorted by strOrderBy, as a
    ''' typed table. With no parameters the WHERE clause is left out and the whole table comes back
    ''' in the requested order. strOrderBy is appended verbatim, so it must be valid ORDER BY text
    ''' such as "[Description]" or "[Code] DESC". An empty string leaves a bare ORDER BY, which the
    ''' server rejects and which surfaces as the wrapped ApplicationException. Overload resolution
    ''' picks this version when SqlParameter arguments follow the transaction, and the intID version
    ''' when an Integer does.
    ''' </summary>
    Friend Shared Function GetDataTableSort( _
     ByVal strOrderBy As String, _
     ByVal scConnection As SqlConnection, _
     ByVal stTransaction As SqlTransaction, _
     ByVal ParamArray aspParams As SqlParameter() _
    ) As clsDtItemTax

        Try
            ' Collects one "[column] = @name" term per parameter; the terms are later joined with
            ' AND, so a row is returned only if every condition holds.
            Dim lstWhere As New List(Of String)

            Dim strSQL As String = _
             "SELECT [HQID], [ID], [Description], [Options], [TaxID01], [ShowOnReceipt01], [TaxID02], [ShowOnReceipt02], " & _
             "[TaxID03], [ShowOnReceipt03], [TaxID04], [ShowOnReceipt04], [TaxID05], [ShowOnReceipt05], [TaxID06], " & _
             "[ShowOnReceipt06], [TaxID07], [ShowOnReceipt07], [TaxID08], [ShowOnReceipt08], [TaxID09], [ShowOnReceipt09], " & _
             "[TaxID10], [ShowOnReceipt10], [Code], [DBTimeStamp] FROM [ItemTax]"

            For Each spParam As SqlParameter In aspParams

                ' The leading '@' is required because the same name is used both as the SQL
                ' placeholder and, with the '@' trimmed, as the column name. The throw happens
                ' inside the Try, so the caller sees it wrapped. For example, a parameter named
                ' "Code" yields "clsDbItemTax.GetDataTable: Error retrieving data from table
                ' "ItemTax": Parameter name missing leading '@'. Parameter: Code".
                If Not spParam.ParameterName.StartsWith("@") Then _
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' Trim strips '@' from both ends, so "@TaxID01" becomes the term "[TaxID01] =
                ' @TaxID01". The name must therefore match a real ItemTax column, or the query
                ' fails when it runs.
                lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            ' Example: parameters @Code and @HQID give " WHERE [Code] = @Code AND [HQID] = @HQID";
            ' an empty parameter array adds nothing, and all rows are selected.
            If lstWhere.Count > 0 Then strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")

            ' ORDER BY has to follow the WHERE clause, which is why it is appended only after the
            ' filter text.
            strSQL &= " ORDER BY " & strOrderBy

            ' Create command
            Using cmdTemp As New SqlCommand(strSQL, scConnection, stTransaction)
                ' The timeout is in seconds; a query that runs longer raises a SqlException, which
                ' the Catch below wraps.
                cmdTemp.CommandTimeout = 15

                ' Attaches the caller's own parameter objects, so their names must be exactly the
                ' placeholders written into the WHERE text above, and their values are what the
                ' server compares against.
                cmdTemp.Parameters.AddRange(aspParams)

                ' Create data adapter, and dataset.
                Using daTemp As New SqlDataAdapter(cmdTemp)
                    Dim dtReturn As New clsDtItemTax
                    ' Fill runs the query on the caller's connection within stTransaction; when a
                    ' transaction is passed, the connection must already be open and own that
                    ' transaction. No matching rows yields an empty table rather than Nothing.
                    daTemp.Fill(dtReturn)
                    Return dtReturn
                End Using
            End Using

        Catch exc As Threading.ThreadAbortException
            ' Thread aborts are rethrown untouched so that the general handler below does not turn
            ' them into an ApplicationException.
            Throw
        Catch exc As Exception
            ' Every other failure, including the missing '@' check above, is wrapped with the
            ' original as InnerException; all the GetDataTable variants use this same message
            ' prefix.
            Throw New ApplicationException("clsDbItemTax.GetDataTable: Error retrieving data from table ""ItemTax"": " & exc.Message, exc)
        End Try

    End Function

    ''' <summary>
    ''' Works like the equality filter, except that any parameter whose Value is a String is
    ''' compared with LIKE instead of =. No sorting is applied, so row order is whatever the server
    ''' returns.
    ''' </summary>
    Friend Shared Function GetDataTableLike( _
     ByVal scConnection As SqlConnection, _
     ByVal stTransaction As SqlTransaction, _
     ByVal ParamArray aspParams As SqlParameter() _
    ) As clsDtItemTax

        Try
            Dim lstWhere As New List(Of String)

            Dim strSQL As String = _
             "SELECT [HQID], [ID], [Description], [Options], [TaxID01], [ShowOnReceipt01], [TaxID02], [ShowOnReceipt02], " & _
             "[TaxID03], [ShowOnReceipt03], [TaxID04], [ShowOnReceipt04], [TaxID05], [ShowOnReceipt05], [TaxID06], " & _
             "[ShowOnReceipt06], [TaxID07], [ShowOnReceipt07], [TaxID08], [ShowOnReceipt08], [TaxID09], [ShowOnReceipt09], " & _
             "[TaxID10], [ShowOnReceipt10], [Code], [DBTimeStamp] FROM [ItemTax]"

            For Each spParam As SqlParameter In aspParams

                If Not spParam.ParameterName.StartsWith("@") Then _
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' The choice depends on the runtime type of Value, not on the parameter's
                ' SqlDbType. A value of "%tax%" for @Description gives "[Description] LIKE
                ' @Description", while an Integer 5 for @ID gives "[ID] = @ID". No wildcards are
                ' added here, so a string without % or _ matches like an equality test.
                If TypeOf (spParam.Value) Is String Then
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    ' Non-string values, including DBNull, fall back to =; under SQL Server's
                    ' default ANSI_NULLS setting, a comparison with NULL matches no rows.
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            If lstWhere.Count > 0 Then strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")

            ' Create command
            Using cmdTemp As New SqlCommand(strSQL, scConnection, stTransaction)
                cmdTemp.CommandTimeout = 15

                cmdTemp.Parameters.AddRange(aspParams)

                ' Create data adapter, and dataset.
                Using daTemp As New SqlDataAdapter(cmdTemp)
                    Dim dtReturn As New clsDtItemTax
                    daTemp.Fill(dtReturn)
                    Return dtReturn
                End Using
            End Using

        Catch exc As Threading.ThreadAbortException
            Throw
        Catch exc As Exception
            Throw New ApplicationException("clsDbItemTax.GetDataTable: Error retrieving data from table ""ItemTax"": " & exc.Message, exc)
        End Try

    End Function

    ''' <summary>
    ''' Combines the LIKE-for-strings filter of GetDataTableLike with the verbatim ORDER BY of
    ''' GetDataTableSort; with no parameters it returns the whole table sorted.
    ''' </summary>
    Friend Shared Function GetDataTableLikeSort( _
     ByVal strOrderBy As String, _
     ByVal scConnection As SqlConnection, _
     ByVal stTransaction As SqlTransaction, _
     ByVal ParamArray aspParams As SqlParameter() _
    ) As clsDtItemTax

        Try
            Dim lstWhere As New List(Of String)

            Dim strSQL As String = _
             "SELECT [HQID], [ID], [Description], [Options], [TaxID01], [ShowOnReceipt01], [TaxID02], [ShowOnReceipt02], " & _
             "[TaxID03], [ShowOnReceipt03], [TaxID04], [ShowOnReceipt04], [TaxID05], [ShowOnReceipt05], [TaxID06], " & _
             "[ShowOnReceipt06], [TaxID07], [ShowOnReceipt07], [TaxID08], [ShowOnReceipt08], [TaxID09], [ShowOnReceipt09], " & _
             "[TaxID10], [ShowOnReceipt10], [Code], [DBTimeStamp] FROM [ItemTax]"

            For Each spParam As SqlParameter In aspParams

                If Not spParam.ParameterName.StartsWith("@") Then _
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                If TypeOf (spParam.Value) Is String Then
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            If lstWhere.Count > 0 Then strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")

            ' Example: strOrderBy "[Code]" with a single string parameter @Description gives "...
            ' WHERE [Description] LIKE @Description ORDER BY [Code]".
            strSQL &= " ORDER BY " & strOrderBy

            ' Create command
            Using cmdTemp As New SqlCommand(strSQL, scConnection, stTransaction)
                cmdTemp.CommandTimeout = 15

                cmdTemp.Parameters.AddRange(aspParams)

                ' Create data adapter, and dataset.
                Using daTemp As New SqlDataAdapter(cmdTemp)
                    Dim dtReturn As New clsDtItemTax
                    daTemp.Fill(dtReturn)
                    Return dtReturn
                End Using
            End Using

        Catch exc As Threading.ThreadAbortException
            Throw
        Catch exc As Exception
            Throw New ApplicationException("clsDbItemTax.GetDataTable: Error retrieving data from table ""ItemTax"": " & exc.Message, exc)
        End Try

    End Function

    Friend Shared Function GetDataTable( _
     ByVal scConnection As SqlConnection, _
     ByVal stTransaction As SqlTransaction, _
     ByVal intID As Integer _
    ) As clsDtItemTax

        Try
            Dim strSQL As String = _
             "SELECT [HQID], [ID], [Description], [Options], [TaxID01], [ShowOnReceipt01], [TaxID02], [ShowOnReceipt02], " & _
             "[TaxID03], [ShowOnReceipt03], [TaxID04], [ShowOnReceipt04], [TaxID05], [ShowOnReceipt05], [TaxID06], " & _
             "[ShowOnReceipt06], [TaxID07], [ShowOnReceipt07], [TaxID08], [ShowOnReceipt08], [TaxID09], [ShowOnReceipt09], " & _
             "[TaxID10], [ShowOnReceipt10], [Code], [DBTimeStamp] " & _
             "FROM [ItemTax] WHERE [ID] = @ID"

            ' Create command
            Using cmdTemp As New SqlCommand(strSQL, scConnection, stTransaction)
                cmdTemp.CommandTimeout = 15
                ' AddWithValue infers the SQL type from the Integer argument, so @ID is sent as an
                ' int.
                cmdTemp.Parameters.AddWithValue("@ID", intID)

                ' Create data adapter, and dataset.
                Using daTemp As New SqlDataAdapter(cmdTemp)

                    Dim dtReturn As New clsDtItemTax
                    daTemp.Fill(dtReturn)
                    Return dtReturn

                End Using
            End Using

        Catch exc As Threading.ThreadAbortException
            Throw
        Catch exc As Exception
            Throw New ApplicationException("clsDbItemTax.GetDataTable: Error retrieving data from table ""ItemTax"": " & exc.Message, exc)
        End Try

    End Function

    ''' <summary>
    ''' Performs the same ID lookup with caller text appended after ORDER BY; the sort only changes
    ''' anything if more than one row can share the ID.
    ''' </summary>
    Friend Shared Function GetDataTableSort( _
     ByVal strOrderBy As String, _
     ByVal scConnection As SqlConnection, _
     ByVal stTransaction As SqlTransaction, _
     ByVal intID As Integer _
    ) As clsDtItemTax

        Try
            ' Here the ORDER BY is concatenated into the literal itself, directly after the fixed
            ' WHERE [ID] = @ID.
            Dim strSQL As String = _
             "SELECT [HQID], [ID], [Description], [Options], [TaxID01], [ShowOnReceipt01], [TaxID02], [ShowOnReceipt02], " & _
             "[TaxID03], [ShowOnReceipt03], [TaxID04], [ShowOnReceipt04], [TaxID05], [ShowOnReceipt05], [TaxID06], " & _
             "[ShowOnReceipt06], [TaxID07], [ShowOnReceipt07], [TaxID08], [ShowOnReceipt08], [TaxID09], [ShowOnReceipt09], " & _
             "[TaxID10], [ShowOnReceipt10], [Code], [DBTimeStamp] " & _
             "FROM [ItemTax] WHERE [ID] = @ID" & _
             " ORDER BY " & strOrderBy

            ' Create command
            Using cmdTemp As New SqlCommand(strSQL, scConnection, stTransaction)
                cmdTemp.CommandTimeout = 15
                cmdTemp.Parameters.AddWithValue("@ID", intID)

                ' Create data adapter, and dataset.
                Using daTemp As New SqlDataAdapter(cmdTemp)
                    Dim dtReturn As New clsDtItemTax
                    daTemp.Fill(dtReturn)
                    Return dtReturn
                End Using
            End Using

        Catch exc As Threading.ThreadAbortException
            Throw
        Catch exc As Exception
            Throw New ApplicationException("clsDbItemTax.GetDataTable: Error retrieving data from table ""ItemTax"": " & exc.Message, exc)
        End Try

    End Function

#End Region

#Region " GetDataSet Methods "

    ''' <summary>
    ''' Returns every ItemTax row in a typed dataset instead of a table, with no filter or sort.
    ''' When only a connection and transaction are passed, this overload is chosen over the
    ''' ParamArray one; both issue the same unfiltered query.
    ''' </summary>
    Friend Shared Function GetDataSet( _
     ByVal scConnection As SqlConnection, _
     ByVal stTransaction As SqlTransaction _
    ) As clsDsItemTax

        Try
            Dim strSQL As String = _
             "SELECT [HQID], [ID], [Description], [Options], [TaxID01], [ShowOnReceipt01], [TaxID02], [ShowOnReceipt02], " & _
             "[TaxID03], [ShowOnReceipt03], [TaxID04], [ShowOnReceipt04], [TaxID05], [ShowOnReceipt05], [TaxID06], " & _
             "[ShowOnReceipt06], [TaxID07], [ShowOnReceipt07], [TaxID08], [ShowOnReceipt08], [TaxID09], [ShowOnReceipt09], " & _
             "[TaxID10], [ShowOnReceipt10], [Code], [DBTimeStamp] FROM [ItemTax]"

            ' Create command
            Using cmdTemp As New SqlCommand(strSQL, scConnection, stTransaction)
                cmdTemp.CommandTimeout = 15

                ' Create data adapter, and dataset.
                Using daTemp As New SqlDataAdapter(cmdTemp)

                    Dim dsReturn As New clsDsItemTax
                    ' The rows land in the dataset table named "ItemTax". If the typed dataset
                    ' defines a table of that name, that table is filled; otherwise Fill creates
                    ' one, so this name has to stay in step with clsDsItemTax.
                    daTemp.Fill(dsReturn, "ItemTax")
                    Return dsReturn

                End Using
            End Using

        Catch exc As Threading.ThreadAbortException
            Throw
        Catch exc As Exception
            ' The GetDataSet variants share this message prefix, distinct from the GetDataTable
            ' one, so the prefix tells which family failed but not which overload.
            Throw New ApplicationException("clsDbItemTax.GetDataSet: Error retrieving data from table ""ItemTax"": " & exc.Message, exc)
        End Try

    End Function

    ''' <summary>
    ''' Reads the whole table into a dataset with strOrderBy appended verbatim after ORDER BY; an
    ''' empty or malformed sort string makes the query fail and surfaces as the wrapped
    ''' ApplicationException.
    ''' </summary>
    Friend Shared Function GetDataSetSort( _
     ByVal strOrderBy As String, _
     ByVal scConnection As SqlConnection, _
     ByVal stTransaction As SqlTransaction _
    ) As clsDsItemTax

        Try
            Dim strSQL As String = _
             "SELECT [HQID], [ID], [Description], [Options], [TaxID01], [ShowOnReceipt01], [TaxID02], [ShowOnReceipt02], " & _
             "[TaxID03], [ShowOnReceipt03], [TaxID04], [ShowOnReceipt04], [TaxID05], [ShowOnReceipt05], [TaxID06], " & _
             "[ShowOnReceipt06], [TaxID07], [ShowOnReceipt07], [TaxID08], [ShowOnReceipt08], [TaxID09], [ShowOnReceipt09], " & _
             "[TaxID10], [ShowOnReceipt10], [Code], [DBTimeStamp] FROM [ItemTax]" & _
             " ORDER BY " & strOrderBy

            ' Create command
            Using cmdTemp As New SqlCommand(strSQL, scConnection, stTransaction)
                cmdTemp.CommandTimeout = 15

                ' Create data adapter, and dataset.
                Using daTemp As New SqlDataAdapter(cmdTemp)
                    Dim dsReturn As New clsDsItemTax
                    daTemp.Fill(dsReturn, "ItemTax")
                    Return dsReturn
                End Using
            End Using

        Catch exc As Threading.ThreadAbortException
            Throw
        Catch exc As Exception
            Throw New ApplicationException("clsDbItemTax.GetDataSet: Error retrieving data from table ""ItemTax"": " & exc.Message, exc)
        End Try

    End Function

    Friend Shared Function GetDataSet( _
     ByVal scConnection As SqlConnection, _
     ByVal stTransaction As SqlTransaction, _
     ByVal ParamArray aspParams As SqlParameter() _
    ) As clsDsItemTax

        Try
            Dim lstWhere As New List(Of String)

            Dim strSQL As String = _
             "SELECT [HQID], [ID], [Description], [Options], [TaxID01], [ShowOnReceipt01], [TaxID02], [ShowOnReceipt02], " & _
             "[TaxID03], [ShowOnReceipt03], [TaxID04], [ShowOnReceipt04], [TaxID05], [ShowOnReceipt05], [TaxID06], " & _
             "[ShowOnReceipt06], [TaxID07], [ShowOnReceipt07], [TaxID08], [ShowOnReceipt08], [TaxID09], [ShowOnReceipt09], " & _
             "[TaxID10], [ShowOnReceipt10], [Code], [DBTimeStamp] FROM [ItemTax]"

            For Each spParam As SqlParameter In aspParams

                If Not spParam.ParameterName.StartsWith("@") Then _
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            If lstWhere.Count > 0 Then strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")

            ' Create command
            Using cmdTemp As New SqlCommand(strSQL, scConnection, stTransaction)
                cmdTemp.CommandTimeout = 15

                cmdTemp.Parameters.AddRange(aspParams)

                ' Create data adapter, and dataset.
                Using daTemp As New SqlDataAdapter(cmdTemp)
                    Dim dsReturn As New clsDsItemTax
                    daTemp.Fill(dsReturn, "ItemTax")
                    Return dsReturn
                End Using
            End Using

        Catch exc As Threading.ThreadAbortException
            Throw
        Catch exc As Exception
            Throw New ApplicationException("clsDbItemTax.GetDataSet: Error retrieving data from table ""ItemTax"": " & exc.Message, exc)
        End Try

    End Function

    ''' <summary>
    ''' Applies the equality filter plus a verbatim ORDER BY and returns a typed dataset; the sort
    ''' text is appended after the WHERE clause so the statement keeps valid clause order.
    ''' </summary>
    Friend Shared Function GetDataSetSort( _
     ByVal strOrderBy As String, _
     ByVal scConnection As SqlConnection, _
     ByVal stTransaction As SqlTransaction, _
     ByVal ParamArray aspParams As SqlParameter() _
    ) As clsDsItemTax

        Try
            Dim lstWhere As New List(Of String)

            Dim strSQL As String = _
             "SELECT [HQID], [ID], [Description], [Options], [TaxID01], [ShowOnReceipt01], [TaxID02], [ShowOnReceipt02], " & _
             "[TaxID03], [ShowOnReceipt03], [TaxID04], [ShowOnReceipt04], [TaxID05], [ShowOnReceipt05], [TaxID06], " & _
             "[ShowOnReceipt06], [TaxID07], [ShowOnReceipt07], [TaxID08], [ShowOnReceipt08], [TaxID09], [ShowOnReceipt09], " & _
             "[TaxID10], [ShowOnReceipt10], [Code], [DBTimeStamp] FROM [ItemTax]"

            For Each spParam As SqlParameter In aspParams

                If Not spParam.ParameterName.StartsWith("@") Then _
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            If lstWhere.Count > 0 Then strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")

            strSQL &= " ORDER BY " & strOrderBy

            ' Create command
            Using cmdTemp As New SqlCommand(strSQL, scConnection, stTransaction)
                cmdTemp.CommandTimeout = 15

                cmdTemp.Parameters.AddRange(aspParams)

                ' Create data adapter, and dataset.
                Using daTemp As New SqlDataAdapter(cmdTemp)
                    Dim dsReturn As New clsDsItemTax
                    daTemp.Fill(dsReturn, "ItemTax")
                    Return dsReturn
                End Using
            End Using

        Catch exc As Threading.ThreadAbortException
            Throw
        Catch exc As Exception
            Throw New ApplicationException("clsDbItemTax.GetDataSet: Error retrieving data from table ""ItemTax"": " & exc.Message, exc)
        End Try

    End Function

    ''' <summary>
    ''' Dataset counterpart of GetDataTableLike: string-valued parameters use LIKE, all others use
    ''' =, and no ORDER BY is added.
    ''' </summary>
    Friend Shared Function GetDataSetLike( _
     ByVal scConnection As SqlConnection, _
     ByVal stTransaction As SqlTransaction, _
     ByVal ParamArray aspParams As SqlParameter() _
    ) As clsDsItemTax

        Try
            Dim lstWhere As New List(Of String)

            Dim strSQL As String = _
             "SELECT [HQID], [ID], [Description], [Options], [TaxID01], [ShowOnReceipt01], [TaxID02], [ShowOnReceipt02], " & _
             "[TaxID03], [ShowOnReceipt03], [TaxID04], [ShowOnReceipt04], [TaxID05], [ShowOnReceipt05], [TaxID06], " & _
             "[ShowOnReceipt06], [TaxID07], [ShowOnReceipt07], [TaxID08], [ShowOnReceipt08], [TaxID09], [ShowOnReceipt09], " & _
             "[TaxID10], [ShowOnReceipt10], [Code], [DBTimeStamp] FROM [ItemTax]"

            For Each spParam As SqlParameter In aspParams

                If Not spParam.ParameterName.StartsWith("@") Then _
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' Mixed filters are allowed: @Code with "A%" and @HQID with 3 give "[Code] LIKE
                ' @Code AND [HQID] = @HQID". A DBNull value is not a String, so that parameter is
                ' matched with = even in this LIKE variant.
                If TypeOf (spParam.Value) Is String Then
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            If lstWhere.Count > 0 Then strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")

            ' Create command
            Using cmdTemp As New SqlCommand(strSQL, scConnection, stTransaction)
                cmdTemp.CommandTimeout = 15

                cmdTemp.Parameters.AddRange(aspParams)

                ' Create data adapter, and dataset.
                Using daTemp As New SqlDataAdapter(cmdTemp)
                    Dim dsReturn As New clsDsItemTax
                    daTemp.Fill(dsReturn, "ItemTax")
                    Return dsReturn
                End Using
            End Using

        Catch exc As Threading.ThreadAbortException
            Throw
        Catch exc As Exception
            Throw New ApplicationException("clsDbItemTax.GetDataSet: Error retrieving data from table ""ItemTax"": " & exc.Message, exc)
        End Try

    End Function

#End Region

End Class
