Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbTender

    ''' <summary>
    ''' Returns a data set containing all records of the Tender table
    ''' that match the specified criteria.
    ''' </summary>
    ''' <param name="scConnection">
    ''' The SqlConnection associated with the data set.
    ''' </param>
    ''' <param name="aspParams">
    ''' The parameters that are used to filter the records selected.
    ''' </param>
    ''' <returns>
    ''' Returns a data set containing all records of the table
    ''' that match the specified criteria.
    ''' </returns>
    Friend Shared Function GetDataSetLike( _
        ByVal scConnection As SqlConnection, _
        ByVal ParamArray aspParams() As SqlParameter) _
        As clsDsTender

        Try
            Dim asWhere As New List(Of String)
            ' The column list must stay in step with the clsDsTender schema. A column added here
            ' but not in the typed table is added to it by Fill as an untyped column.
            Dim strSQL As String = _
                "SELECT [HQID], [PreventOverTendering], [VerificationType], [VerifyViaEDC], [ID], [Description], [AdditionalDetailType], [PrinterValidation], [ValidationLine1], [ValidationLine2], [ValidationLine3], [GLAccount], [ScanCode], [RoundToValue], [Code], [MaximumAmount], [DBTimeStamp], [DoNotPopCashDrawer], [CurrencyID], [DisplayOrder], [ValidationMask], [SignatureRequired], [AllowMultipleEntries], [DebitSurcharge], [SupportCashBack], [CashBackLimit], [CashBackFee], [Inactive] " & _
                "FROM [Tender]"
            ' Each parameter name, with its '@' trimmed, is used as the column name, so "@Code"
            ' filters [Code]; a name that isn't a Tender column only fails when SQL Server runs
            ' the query.
            For Each spParam As SqlParameter In aspParams
                With spParam
                    ' This throw is inside the Try, so the caller gets it wrapped by the generic
                    ' handler below, with the prefix added to the message.
                    If Not .ParameterName.StartsWith("@"c) Then _
                        Throw New ApplicationException( _
                        "Parameter name missing leading '@'. " & _
                        "Parameter: " & .ParameterName)
                    ' String values compare with LIKE, so % and _ in the value act as wildcards:
                    ' "CASH%" matches every code that starts with CASH. Every other value type,
                    ' including DBNull, compares with =.
                    If TypeOf .Value Is String Then
                        asWhere.Add("[" & .ParameterName.Trim("@"c) & "] LIKE " & .ParameterName)
                    Else
                        asWhere.Add("[" & .ParameterName.Trim("@"c) & "] = " & .ParameterName)
                    End If
                End With 'spParam
            Next 'spParam
            ' With no parameters, aspParams is an empty array, no WHERE clause is added, and every
            ' Tender row is returned. Two or more conditions are joined with AND, so each one
            ' narrows the result.
            If asWhere.Count > 0 Then strSQL &= " WHERE " & Join(asWhere.ToArray, " AND ")

            Using cmdSelect As New SqlCommand(strSQL, scConnection)
                ' Fifteen seconds, half the 30-second default. A timeout raises a SqlException,
                ' which the generic handler wraps.
                cmdSelect.CommandTimeout = 15
                ' The same parameter objects are attached to this command. A SqlParameter can
                ' belong to only one parameter collection, so callers pass new instances on each
                ' call.
                cmdSelect.Parameters.AddRange(aspParams)
                Using daTender As New SqlDataAdapter(cmdSelect)
                    Dim dsTender As New clsDsTender
                    ' The table name must match the typed table in clsDsTender. With any other
                    ' name, Fill adds a new untyped table, and the typed table stays empty.
                    daTender.Fill(dsTender, "Tender")
                    Return dsTender
                End Using 'daTender
            End Using 'cmdSelect

        Catch ex As Threading.ThreadAbortException
            ' This handler comes before the generic one, so a thread abort keeps its own type and
            ' is not wrapped as an ApplicationException.
            Throw
        Catch ex As Exception
            ' The prefix reads GetDataSet for this method too, so log text alone does not show
            ' which query method failed. The original exception is kept as InnerException.
            Throw New ApplicationException( _
                "clsDbTender.GetDataSet: Error retrieving data from table " & _
                """Tender"": " & ex.Message, ex)
        End Try

    End Function 'GetDataSetLike

    ''' <summary>
    ''' Returns a data set containing all records of the Tender table
    ''' that match the specified criteria.
    ''' </summary>
    ''' <param name="strOrderBy">
    ''' A string expression containing database field names, separated by commas,
    ''' used to sort the records before they are returned.
    ''' </param>
    ''' <param name="scConnection">
    ''' The SqlConnection associated with the data set.
    ''' </param>
    ''' <param name="aspParams">
    ''' The parameters that are used to filter the records selected.
    ''' </param>
    ''' <returns>
    ''' Returns a data set containing all records of the table
    ''' that match the specified criteria.
    ''' </returns>
    Friend Shared Function GetDataSetLikeSort( _
        ByVal strOrderBy As String, _
        ByVal scConnection As SqlConnection, _
        ByVal ParamArray aspParams() As SqlParameter) _
        As clsDsTender

        Try
            Dim asWhere As New List(Of String)
            Dim strSQL As String = _
                "SELECT [HQID], [PreventOverTendering], [VerificationType], [VerifyViaEDC], [ID], [Description], [AdditionalDetailType], [PrinterValidation], [ValidationLine1], [ValidationLine2], [ValidationLine3], [GLAccount], [ScanCode], [RoundToValue], [Code], [MaximumAmount], [DBTimeStamp], [DoNotPopCashDrawer], [CurrencyID], [DisplayOrder], [ValidationMask], [SignatureRequired], [AllowMultipleEntries], [DebitSurcharge], [SupportCashBack], [CashBackLimit], [CashBackFee], [Inactive] " & _
                "FROM [Tender]"
            For Each spParam As SqlParameter In aspParams
                With spParam
                    If Not .ParameterName.StartsWith("@"c) Then _
                        Throw New ApplicationException( _
                        "Parameter name missing leading '@'. " & _
                        "Parameter: " & .ParameterName)
                    ' The same rule as GetDataSetLike: strings match by LIKE and other values by
                    ' =.
                    If TypeOf .Value Is String Then
                        asWhere.Add("[" & .ParameterName.Trim("@"c) & "] LIKE " & .ParameterName)
                    Else
                        asWhere.Add("[" & .ParameterName.Trim("@"c) & "] = " & .ParameterName)
                    End If
                End With 'spParam
            Next 'spParam
            If asWhere.Count > 0 Then strSQL &= " WHERE " & Join(asWhere.ToArray, " AND ")
            ' strOrderBy is appended as written and not bracketed, so it must be a valid ORDER BY
            ' list such as "[DisplayOrder], [Code]". An empty or Nothing value leaves a bare ORDER
            ' BY, which fails as a syntax error and is wrapped below.
            strSQL &= " ORDER BY " & strOrderBy

            Using cmdSelect As New SqlCommand(strSQL, scConnection)
                cmdSelect.CommandTimeout = 15
                cmdSelect.Parameters.AddRange(aspParams)
                Using daTender As New SqlDataAdapter(cmdSelect)
                    Dim dsTender As New clsDsTender
                    daTender.Fill(dsTender, "Tender")
                    Return dsTender
                End Using 'daTender
            End Using 'cmdSelect

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
                "clsDbTender.GetDataSet: Error retrieving data from table " & _
                """Tender"": " & ex.Message, ex)
        End Try

    End Function 'GetDataSetLikeSort

    ''' <summary>
    ''' Returns a data set used to edit a specific record
    ''' in the Tender table.
    ''' </summary>
    ''' <param name="scConnection">
    ''' The SqlConnection associated with the data set.
    ''' </param>
    ''' <param name="intID">
    ''' The existing ID of the record.
    ''' </param>
    ''' <returns>
    ''' Returns a data set used to edit a specific record
    ''' in the Tender table.
    ''' </returns>
    Friend Shared Function GetDataSet( _
        ByVal scConnection As SqlConnection, _
        ByVal intID As Integer) _
    As clsDsTender

        Try

            ' Same query as GetRecord(scConnection, intID). An unknown ID gives an empty Tender
            ' table, not an error.
            Dim strSQL As String = _
                "SELECT [HQID], [PreventOverTendering], [VerificationType], [VerifyViaEDC], [ID], [Description], [AdditionalDetailType], [PrinterValidation], [ValidationLine1], [ValidationLine2], [ValidationLine3], [GLAccount], [ScanCode], [RoundToValue], [Code], [MaximumAmount], [DBTimeStamp], [DoNotPopCashDrawer], [CurrencyID], [DisplayOrder], [ValidationMask], [SignatureRequired], [AllowMultipleEntries], [DebitSurcharge], [SupportCashBack], [CashBackLimit], [CashBackFee], [Inactive] " & _
                "FROM [Tender] " & _
                "WHERE [ID] = @ID"

            Using cmdSelect As New SqlCommand(strSQL, scConnection)
                cmdSelect.CommandTimeout = 15
                ' AddWithValue infers the SQL type from the Integer, so @ID is sent as int.
                cmdSelect.Parameters.AddWithValue( _
                    "@ID", intID)

                Using daTender As New SqlDataAdapter(cmdSelect)
                    Dim dsTender As New clsDsTender

                    ' Fill opens the connection if it is closed and closes it again afterwards. A
                    ' connection that is already open is left open.
                    daTender.Fill( _
                        dsTender, _
                        "Tender")
                    Return dsTender
                End Using 'daTender
            End Using 'cmdSelect

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
                "clsDbTender.GetDataSet: Error retrieving data from table " & _
                """Tender"": " & ex.Message, ex)
        End Try

    End Function 'GetDataSet

    ''' <summary>
    ''' Returns a data set used to edit a specific record
    ''' in the Tender table.
    ''' </summary>
    ''' <param name="scConnection">
    ''' The SqlConnection associated with the data set.
    ''' </param>
    ''' <param name="strOrderBy">
    ''' A string expression containing database field names, separated by commas,
    ''' used to sort the records before they are returned.
    ''' </param>
    ''' <param name="intID">
    ''' The existing ID of the record.
    ''' </param>
    ''' <returns>
    ''' Returns a data set used to edit a specific record
    ''' in the Tender table.
    ''' </returns>
    Friend Shared Function GetDataSetSort( _
        ByVal strOrderBy As String, _
        ByVal scConnection As SqlConnection, _
        ByVal intID As Integer) _
    As clsDsTender

        Try

            ' The ORDER BY only matters if more than one row shares this ID. strOrderBy follows
            ' the same rules as in GetDataSetLikeSort.
            Dim strSQL As String = _
                "SELECT [HQID], [PreventOverTendering], [VerificationType], [VerifyViaEDC], [ID], [Description], [AdditionalDetailType], [PrinterValidation], [ValidationLine1], [ValidationLine2], [ValidationLine3], [GLAccount], [ScanCode], [RoundToValue], [Code], [MaximumAmount], [DBTimeStamp], [DoNotPopCashDrawer], [CurrencyID], [DisplayOrder], [ValidationMask], [SignatureRequired], [AllowMultipleEntries], [DebitSurcharge], [SupportCashBack], [CashBackLimit], [CashBackFee], [Inactive] " & _
                "FROM [Tender] " & _
                "WHERE [ID] = @ID" & _
                " ORDER BY " & strOrderBy

            Using cmdSelect As New SqlCommand(strSQL, scConnection)
                cmdSelect.CommandTimeout = 15
                cmdSelect.Parameters.AddWithValue( _
                    "@ID", intID)

                Using daTender As New SqlDataAdapter(cmdSelect)
                    Dim dsTender As New clsDsTender

                    daTender.Fill( _
                        dsTender, _
                        "Tender")
                    Return dsTender
                End Using 'daTender
            End Using 'cmdSelect

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
                "clsDbTender.GetDataSet: Error retrieving data from table " & _
                """Tender"": " & ex.Message, ex)
        End Try

    End Function 'GetDataSetSort

    ''' <summary>
    ''' Returns a data set used to edit a specific record
    ''' in the Tender table.
    ''' </summary>
    ''' <param name="scConnection">
    ''' The SqlConnection associated with the data set.
    ''' </param>
    ''' <param name="intID">
    ''' The existing ID of the record.
    ''' </param>
    ''' <returns>
    ''' Returns a data set used to edit a specific record
    ''' in the Tender table.
    ''' </returns>
    Friend Shared Function GetRecord( _
        ByVal scConnection As SqlConnection, _
        ByVal intID As Integer) _
    As clsDsTender

        Try

            ' The same query as GetDataSet(scConnection, intID). An unknown ID gives an empty
            ' table.
            Dim strSQL As String = _
                "SELECT [HQID], [PreventOverTendering], [VerificationType], [VerifyViaEDC], [ID], [Description], [AdditionalDetailType], [PrinterValidation], [ValidationLine1], [ValidationLine2], [ValidationLine3], [GLAccount], [ScanCode], [RoundToValue], [Code], [MaximumAmount], [DBTimeStamp], [DoNotPopCashDrawer], [CurrencyID], [DisplayOrder], [ValidationMask], [SignatureRequired], [AllowMultipleEntries], [DebitSurcharge], [SupportCashBack], [CashBackLimit], [CashBackFee], [Inactive] " & _
                "FROM [Tender] " & _
                "WHERE [ID] = @ID"

            Using cmdSelect As New SqlCommand(strSQL, scConnection)
                cmdSelect.CommandTimeout = 15
                cmdSelect.Parameters.AddWithValue( _
                    "@ID", intID)
                Using daTender As New SqlDataAdapter(cmdSelect)
                    Dim dsTender As New clsDsTender

                    daTender.Fill( _
                        dsTender, _
                        "Tender")
                    Return dsTender
                End Using 'daTender
            End Using 'cmdSelect

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
                "clsDbTender.GetRecord: Error retrieving data from table " & _
                """Tender"": " & ex.Message, ex)
        End Try

    End Function 'GetRecord

    ''' <summary>
    ''' Returns a data set used to edit a specific record
    ''' in the Tender table.
    ''' </summary>
    ''' <param name="scConnection">
    ''' The SqlConnection associated with the data set.
    ''' </param>
    ''' <param name="aspParams">
    ''' The parameters that are used to filter the records selected.
    ''' </param>
    ''' <returns>
    ''' Returns a data set used to edit a specific record
    ''' in the Tender table.
    ''' </returns>
    Friend Shared Function GetRecord( _
        ByVal scConnection As SqlConnection, _
        ByVal ParamArray aspParams() As SqlParameter) _
        As clsDsTender

        Try
            Dim asWhere As New List(Of String)
            Dim strSQL As String = _
                "SELECT [HQID], [PreventOverTendering], [VerificationType], [VerifyViaEDC], [ID], [Description], [AdditionalDetailType], [PrinterValidation], [ValidationLine1], [ValidationLine2], [ValidationLine3], [GLAccount], [ScanCode], [RoundToValue], [Code], [MaximumAmount], [DBTimeStamp], [DoNotPopCashDrawer], [CurrencyID], [DisplayOrder], [ValidationMask], [SignatureRequired], [AllowMultipleEntries], [DebitSurcharge], [SupportCashBack], [CashBackLimit], [CashBackFee], [Inactive] " & _
                "FROM [Tender]"
            For Each spParam As SqlParameter In aspParams
                With spParam
                    If Not .ParameterName.StartsWith("@"c) Then _
                        Throw New ApplicationException( _
                        "Parameter name missing leading '@'. " & _
                        "Parameter: " & .ParameterName)
                    ' Unlike GetRecordLike, every value here, strings included, compares with =,
                    ' so % and _ match only themselves.
                    asWhere.Add("[" & .ParameterName.Trim("@"c) & "] = " & .ParameterName)
                End With 'spParam
            Next 'spParam
            ' With no parameters, every Tender row is returned.
            If asWhere.Count > 0 Then strSQL &= " WHERE " & Join(asWhere.ToArray, " AND ")

            Using cmdSelect As New SqlCommand(strSQL, scConnection)
                cmdSelect.CommandTimeout = 15
                ' These are the caller's parameter objects, so they cannot be reused in another
                ' command after this call.
                cmdSelect.Parameters.AddRange(aspParams)
                Using daTender As New SqlDataAdapter(cmdSelect)
                    Dim dsTender As New clsDsTender
                    daTender.Fill(dsTender, "Tender")
                    Return dsTender
                End Using 'daTender
            End Using 'cmdSelect

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
                "clsDbTender.GetRecord: Error retrieving data from table " & _
                """Tender"": " & ex.Message, ex)
        End Try

    End Function 'GetRecord

    ''' <summary>
    ''' Returns a data set used to edit a specific record
    ''' in the Tender table.
    ''' </summary>
    ''' <param name="scConnection">
    ''' The SqlConnection associated with the data set.
    ''' </param>
    ''' <param name="aspParams">
    ''' The parameters that are used to filter the records selected.
    ''' </param>
    ''' <returns>
    ''' Returns a data set used to edit a specific record
    ''' in the Tender table.
    ''' </returns>
    Friend Shared Function GetRecordLike( _
        ByVal scConnection As SqlConnection, _
        ByVal ParamArray aspParams() As SqlParameter) _
        As clsDsTender

        Try
            Dim asWhere As New List(Of String)
            Dim strSQL As String = _
                "SELECT [HQID], [PreventOverTendering], [VerificationType], [VerifyViaEDC], [ID], [Description], [AdditionalDetailType], [PrinterValidation], [ValidationLine1], [ValidationLine2], [ValidationLine3], [GLAccount], [ScanCode], [RoundToValue], [Code], [MaximumAmount], [DBTimeStamp], [DoNotPopCashDrawer], [CurrencyID], [DisplayOrder], [ValidationMask], [SignatureRequired], [AllowMultipleEntries], [DebitSurcharge], [SupportCashBack], [CashBackLimit], [CashBackFee], [Inactive] " & _
                "FROM [Tender]"
            For Each spParam As SqlParameter In aspParams
                With spParam
                    If Not .ParameterName.StartsWith("@"c) Then _
                        Throw New ApplicationException( _
                        "Parameter name missing leading '@'. " & _
                        "Parameter: " & .ParameterName)
                    ' String values use LIKE, as in GetDataSetLike. Despite the method's name,
                    ' every matching row is returned, not just one.
                    If TypeOf .Value Is String Then
                        asWhere.Add("[" & .ParameterName.Trim("@"c) & "] LIKE " & .ParameterName)
                    Else
                        asWhere.Add("[" & .ParameterName.Trim("@"c) & "] = " & .ParameterName)
                    End If
                End With 'spParam
            Next 'spParam
            If asWhere.Count > 0 Then strSQL &= " WHERE " & Join(asWhere.ToArray, " AND ")

            Using cmdSelect As New SqlCommand(strSQL, scConnection)
                cmdSelect.CommandTimeout = 15
                cmdSelect.Parameters.AddRange(aspParams)
                Using daTender As New SqlDataAdapter(cmdSelect)
                    Dim dsTender As New clsDsTender
                    daTender.Fill(dsTender, "Tender")
                    Return dsTender
                End Using 'daTender
            End Using 'cmdSelect

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' The prefix reads GetRecord for this method too.
            Throw New ApplicationException( _
                "clsDbTender.GetRecord: Error retrieving data from table " & _
                """Tender"": " & ex.Message, ex)
        End Try

    End Function 'GetRecordLike

    ''' <summary>
    ''' Returns the one and only data row
    ''' from the Tender table.
    ''' </summary>
    ''' <param name="scConnection">
    ''' The SqlConnection associated with the data set.
    ''' </param>
    ''' <param name="stTransaction">
    ''' The SqlTransaction associated with the operation.
    ''' </param>
    ''' <returns>
    ''' Returns the one and only data row
    ''' from the Tender table.
    ''' </returns>
    ''' <remarks>
    ''' The table must contain only one row
    ''' </remarks>
    Friend Shared Function GetDataRow( _
        ByVal scConnection As SqlConnection, _
        ByVal stTransaction As SqlTransaction) _
    As clsDrTender

        ' This Nothing is the result whenever the query returns no rows, because the Return below
        ' runs only when a row exists.
        GetDataRow = Nothing

        Try

            Dim strSQL As String = _
                "SELECT [HQID], [PreventOverTendering], [VerificationType], [VerifyViaEDC], [ID], [Description], [AdditionalDetailType], [PrinterValidation], [ValidationLine1], [ValidationLine2], [ValidationLine3], [GLAccount], [ScanCode], [RoundToValue], [Code], [MaximumAmount], [DBTimeStamp], [DoNotPopCashDrawer], [CurrencyID], [DisplayOrder], [ValidationMask], [SignatureRequired], [AllowMultipleEntries], [DebitSurcharge], [SupportCashBack], [CashBackLimit], [CashBackFee], [Inactive] " & _
                "FROM [Tender]"

            ' The transaction is passed because a command on a connection with an open local
            ' transaction must be enlisted in it, or it throws InvalidOperationException.
            ' stTransaction must belong to scConnection.
            Using cmdSelect As New SqlCommand(strSQL, scConnection, stTransaction)
                cmdSelect.CommandTimeout = 15

                Using daTender As New SqlDataAdapter(cmdSelect)
                    Using dtTender As New clsDtTender

                        ' The typed table is filled directly, so the rows returned are created by
                        ' clsDtTender.
                        daTender.Fill(dtTender)
                        ' With no WHERE and no ORDER BY, SQL Server does not define which row
                        ' comes first. This is only predictable while the table holds a single
                        ' row. The cast requires clsDtTender to create its rows as clsDrTender.
                        If dtTender.Rows.Count > 0 Then _
                            Return CType(dtTender.Rows(0), clsDrTender)

                    End Using 'dtTender
                End Using 'daTender
            End Using 'cmdSelect

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
                "clsDbTender.GetDataRow: Error retrieving data from table " & _
                """Tender"": " & ex.Message, ex)
        End Try

    End Function 'GetDataRow

    ''' <summary>
    ''' Returns the first data row
    ''' from the Tender table that matches the specified criteria.
    ''' </summary>
    ''' <param name="scConnection">
    ''' The SqlConnection associated with the data set.
    ''' </param>
    ''' <param name="stTransaction">
    ''' The SqlTransaction associated with the operation.
    ''' </param>
    ''' <param name="aspParams">
    ''' The parameters that are used to filter the records selected.
    ''' </param>
    ''' <returns>
    ''' Returns the first matching data row
    ''' from the Tender table.
    ''' </returns>
    Friend Shared Function GetDataRow( _
        ByVal scConnection As SqlConnection, _
        ByVal stTransaction As SqlTransaction, _
        ByVal ParamArray aspParams() As SqlParameter) _
    As clsDrTender

        ' Stays Nothing when no row matches.
        GetDataRow = Nothing

        Try
            Dim asWhere As New List(Of String)
            Dim strSQL As String = _
                "SELECT [HQID], [PreventOverTendering], [VerificationType], [VerifyViaEDC], [ID], [Description], [AdditionalDetailType], [PrinterValidation], [ValidationLine1], [ValidationLine2], [ValidationLine3], [GLAccount], [ScanCode], [RoundToValue], [Code], [MaximumAmount], [DBTimeStamp], [DoNotPopCashDrawer], [CurrencyID], [DisplayOrder], [ValidationMask], [SignatureRequired], [AllowMultipleEntries], [DebitSurcharge], [SupportCashBack], [CashBackLimit], [CashBackFee], [Inactive] " & _
                "FROM [Tender]"
            For Each spParam As SqlParameter In aspParams
                With spParam
                    If Not .ParameterName.StartsWith("@"c) Then _
                        Throw New ApplicationException( _
                        "Parameter name missing leading '@'. " & _
                        "Parameter: " & .ParameterName)
                    ' Strings compare with = here. For pattern matching, use GetDataRowLike
                    ' instead.
                    asWhere.Add("[" & .ParameterName.Trim("@"c) & "] = " & .ParameterName)
                End With 'spParam
            Next 'spParam
            If asWhere.Count > 0 Then strSQL &= " WHERE " & Join(asWhere.ToArray, " AND ")

            ' Pass Nothing for stTransaction only when the connection has no open transaction.
            Using cmdSelect As New SqlCommand(strSQL, scConnection, stTransaction)
                cmdSelect.CommandTimeout = 15
                cmdSelect.Parameters.AddRange(aspParams)

                Using daTender As New SqlDataAdapter(cmdSelect)
                    Using dtTender As New clsDtTender

                        daTender.Fill(dtTender)
                        ' The whole result is loaded, but only its first row is returned. Without
                        ' ORDER BY, which row comes first among several matches is not defined.
                        If dtTender.Rows.Count > 0 Then _
                            Return CType(dtTender.Rows(0), clsDrTender)

                    End Using 'dtTender
                End Using 'daTender
            End Using 'cmdSelect

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
                "clsDbTender.GetDataRow: Error retrieving data from table " & _
                """Tender"": " & ex.Message, ex)
        End Try

    End Function 'GetDataRow

    ''' <summary>
    ''' Returns the first data row
    ''' from the Tender table that matches the specified criteria.
    ''' </summary>
    ''' <param name="scConnection">
    ''' The SqlConnection associated with the data set.
    ''' </param>
    ''' <param name="stTransaction">
    ''' The SqlTransaction associated with the operation.
    ''' </param>
    ''' <param name="aspParams">
    ''' The parameters that are used to filter the records selected.
    ''' </param>
    ''' <returns>
    ''' Returns the first matching data row
    ''' from the Tender table.
    ''' </returns>
    Friend Shared Function GetDataRowLike( _
        ByVal scConnection As SqlConnection, _
        ByVal stTransaction As SqlTransaction, _
        ByVal ParamArray aspParams() As SqlParameter) _
    As clsDrTender

        ' Stays Nothing when no row matches.
        GetDataRowLike = Nothing

        Try
            Dim asWhere As New List(Of String)
            Dim strSQL As String = _
                "SELECT [HQID], [PreventOverTendering], [VerificationType], [VerifyViaEDC], [ID], [Description], [AdditionalDetailType], [PrinterValidation], [ValidationLine1], [ValidationLine2], [ValidationLine3], [GLAccount], [ScanCode], [RoundToValue], [Code], [MaximumAmount], [DBTimeStamp], [DoNotPopCashDrawer], [CurrencyID], [DisplayOrder], [ValidationMask], [SignatureRequired], [AllowMultipleEntries], [DebitSurcharge], [SupportCashBack], [CashBackLimit], [CashBackFee], [Inactive] " & _
                "FROM [Tender]"
            For Each spParam As SqlParameter In aspParams
                With spParam
                    If Not .ParameterName.StartsWith("@"c) Then _
                        Throw New ApplicationException( _
                        "Parameter name missing leading '@'. " & _
                        "Parameter: " & .ParameterName)
                    ' String values match by LIKE, as in GetDataSetLike.
                    If TypeOf .Value Is String Then
                        asWhere.Add("[" & .ParameterName.Trim("@"c) & "] LIKE " & .ParameterName)
                    Else
                        asWhere.Add("[" & .ParameterName.Trim("@"c) & "] = " & .ParameterName)
                    End If
                End With 'spParam
            Next 'spParam
            If asWhere.Count > 0 Then strSQL &= " WHERE " & Join(asWhere.ToArray, " AND ")

            Using cmdSelect As New SqlCommand(strSQL, scConnection, stTransaction)
                cmdSelect.CommandTimeout = 15
                cmdSelect.Parameters.AddRange(aspParams)

                Using daTender As New SqlDataAdapter(cmdSelect)
                    Using dtTender As New clsDtTender

                        daTender.Fill(dtTender)
                        ' Several matches give a row that SQL Server picks in no defined order.
                        If dtTender.Rows.Count > 0 Then _
                            Return CType(dtTender.Rows(0), clsDrTender)

                    End Using 'dtTender
                End Using 'daTender
            End Using 'cmdSelect

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' The prefix reads GetDataRow, not GetDataRowLike.
            Throw New ApplicationException( _
                "clsDbTender.GetDataRow: Error retrieving data from table " & _
                """Tender"": " & ex.Message, ex)
        End Try

    End Function 'GetDataRowLike

    ''' <summary>
    ''' Returns a data row
    ''' from the Tender table.
    ''' </summary>
    ''' <param name="scConnection">
    ''' The SqlConnection associated with the data set.
    ''' </param>
    ''' <param name="stTransaction">
    ''' The SqlTransaction associated with the operation.
    ''' </param>
    ''' <param name="intID">
    ''' The existing ID of the record.
    ''' </param>
    ''' <returns>
    ''' Returns the data row with the specified ID
    ''' from the Tender table.
    ''' </returns>
    Friend Shared Function GetDataRow( _
        ByVal scConnection As SqlConnection, _
        ByVal stTransaction As SqlTransaction, _
        ByVal intID As Integer) _
    As clsDrTender

        ' Stays Nothing when no row has this ID.
        GetDataRow = Nothing

        Try

            Dim strSQL As String = _
                "SELECT [HQID], [PreventOverTendering], [VerificationType], [VerifyViaEDC], [ID], [Description], [AdditionalDetailType], [PrinterValidation], [ValidationLine1], [ValidationLine2], [ValidationLine3], [GLAccount], [ScanCode], [RoundToValue], [Code], [MaximumAmount], [DBTimeStamp], [DoNotPopCashDrawer], [CurrencyID], [DisplayOrder], [ValidationMask], [SignatureRequired], [AllowMultipleEntries], [DebitSurcharge], [SupportCashBack], [CashBackLimit], [CashBackFee], [Inactive] " & _
                "FROM [Tender] " & _
                "WHERE [ID] = @ID"

            Using cmdSelect As New SqlCommand(strSQL, scConnection, stTransaction)
                cmdSelect.CommandTimeout = 15
                cmdSelect.Parameters.AddWithValue( _
                    "@ID", intID)

                Using daTender As New SqlDataAdapter(cmdSelect)
                    Using dtTender As New clsDtTender

                        daTender.Fill(dtTender)
                        ' If more than one row shares the ID, only the first returned row is used.
                        If dtTender.Rows.Count > 0 Then _
                            Return CType(dtTender.Rows(0), clsDrTender)

                    End Using 'dtTender
                End Using 'daTender
            End Using 'cmdSelect

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
                "clsDbTender.GetDataRow: Error retrieving data from table " & _
                """Tender"": " & ex.Message, ex)
        End Try

    End Function 'GetDataRow

End Class 'clsDbTender
