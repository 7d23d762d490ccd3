' Reads rows of the Tender table from SQL Server and returns them as a clsDsTender data set, a
' clsDtTender table or a single clsDrTender row. Every query selects the same fixed column list.
' The queries differ only in how they filter: by an integer ID, or by caller-supplied
' SqlParameters whose names, less the '@', name the columns and are joined with AND. The Like
' variants match string values with LIKE instead of '='. The data-set methods open and dispose
' their own connection from Settings.RmsConnectionString, while the row and table methods run on a
' connection the caller passes in. Failures other than a thread abort are rethrown as an
' ApplicationException that keeps the original as InnerException.
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions
Partial Friend NotInheritable Class clsDbTender

#Region "Public Shared Functions"

	''' --------------------------------------------------------------------------------
	''' <summary>
	'''     Gets records from the Tender table.
	''' </summary>
	''' <param name="strOrderBy">the column name(s) to order the data by</param>
	''' <param name="aspParams">
	'''     zero or more SqlParameter objects which refer to columns in the Tender table,
	'''     to be used in the Where clause
	''' </param>
	''' <returns>A clsDsTender containing the records retreived from the database.</returns>
	''' <remarks>
	'''     Retrieves records from the Tender table that match the Where clause determined by the supplied parameters
	''' </remarks>
	''' --------------------------------------------------------------------------------
	''' 
	Friend Shared Function GetDataSetLikeSort( _
	 ByVal strOrderBy As String, _
	 ByVal ParamArray aspParams() As SqlParameter) As clsDsTender

		' Everything below runs inside this Try, including the ApplicationExceptions thrown for a
		' bad parameter name or bad sort text. Callers therefore receive those nested as the
		' InnerException of the wrapper raised in the final Catch, with their message appended to
		' the wrapper's own.
		Try
			' Collects one condition per parameter. They are later joined with AND, so a row is
			' returned only when every supplied condition holds.
			Dim ConditionClauses As New List(Of String)

			' This column list is the same in every query of this class, so clsDsTender,
			' clsDtTender and clsDrTender always receive the same columns, whichever method filled
			' them.
			Dim strSQL As String = "SELECT [HQID], [PreventOverTendering], [VerificationType], [VerifyViaEDC], [ID], [Description], [AdditionalDetailType], [PrinterValidation], [ValidationLine1], [ValidationLine2], [ValidationLine3], [GLAccount], [ScanCode], [RoundToValue], [Code], [MaximumAmount], [DBTimeStamp], [DoNotPopCashDrawer], [CurrencyID], [DisplayOrder], [ValidationMask], [SignatureRequired], [AllowMultipleEntries], [DebitSurcharge], [SupportCashBack], [CashBackLimit], [CashBackFee], [Inactive] FROM [Tender]"

			' Each parameter's name does two jobs: '@Description' becomes the bracketed column
			' [Description] and also stays the placeholder. The name must therefore match a Tender
			' column, or SQL Server rejects the query when it executes.
			For Each sprmParam In aspParams

				' Names without the leading '@' are refused here, before any SQL is sent, rather
				' than producing a clause whose placeholder SQL Server cannot bind.
				If Not sprmParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sprmParam.ParameterName)
                End If

                ' String values are matched with LIKE, so '%' and '_' inside the value act as
                ' wildcards. For example, 'Cash%' on @Description gives [Description] LIKE
                ' @Description and matches both 'Cash' and 'Cash Back'. Any other value type,
                ' including Nothing, gets an equality test.
                If TypeOf (sprmParam.Value) Is String Then
                    ' Trim removes every '@' from both ends of the name, leaving the bare column
                    ' name inside the brackets.
                    ConditionClauses.Add("[" & sprmParam.ParameterName.Trim("@"c) & "] LIKE " & sprmParam.ParameterName)
                Else
                    ConditionClauses.Add("[" & sprmParam.ParameterName.Trim("@"c) & "] = " & sprmParam.ParameterName)
                End If

            Next

            ' With no parameters the WHERE clause is left out and the whole table is read. Two
            ' parameters, @Description holding a String and @Inactive holding a Boolean, give '
            ' WHERE [Description] LIKE @Description AND [Inactive] = @Inactive'.
            If ConditionClauses.Count > 0 Then
                strSQL &= " WHERE " & Join(ConditionClauses.ToArray(), " AND ")
            End If

            ' The sort text goes into the SQL unparameterised, so it is limited to word
            ' characters, whitespace, square brackets, commas and periods. "[DisplayOrder],
            ' Description DESC" passes, while text containing a quote, semicolon, dash or
            ' parenthesis is refused. An empty string also passes and leaves the ORDER BY out.
            If strOrderBy IsNot Nothing AndAlso Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then
                Throw New ApplicationException("Invalid sort order: " & strOrderBy)
            End If

            ' Nothing and whitespace-only text both skip the ORDER BY. Any other text has already
            ' passed the pattern above and is appended as written, after the WHERE clause.
            If strOrderBy IsNot Nothing AndAlso strOrderBy.Trim().Length > 0 Then
                strSQL &= " ORDER BY " & strOrderBy
            End If

            ' This method owns its connection. When the Return below leaves the nested Using
            ' blocks, they dispose the adapter, the command and then the connection, in that
            ' order.
            Using scRmsConnection As New SqlConnection(Settings.RmsConnectionString)

                scRmsConnection.Open()

                Using scmdTender As New SqlCommand(strSQL, scRmsConnection)
                    ' CommandTimeout is measured in seconds. A query running longer than 15
                    ' seconds fails and surfaces through the Catch below as a wrapped exception.
                    scmdTender.CommandTimeout = 15
                    ' The caller's SqlParameter objects are attached as they are and supply the
                    ' values for the placeholders written into the WHERE clause. Placeholders and
                    ' parameter names come from the same strings, so each placeholder has a
                    ' matching parameter.
                    scmdTender.Parameters.AddRange(aspParams)

                    Using sdaTender As New SqlDataAdapter(scmdTender)
                        Dim dstTender As New clsDsTender()
                        ' Fill loads the result into the data set's table named Tender. A query
                        ' that matches nothing leaves that table empty; it does not make the
                        ' method return Nothing.
                        sdaTender.Fill(dstTender, "Tender")

                        ' The data set is not inside any Using, so it stays usable after the
                        ' method returns and belongs to the caller.
                        Return dstTender

                    End Using

                End Using

                scRmsConnection.Close()

            End Using

        Catch ex As Threading.ThreadAbortException
            ' ThreadAbortException is caught separately and rethrown unchanged, so a thread abort
            ' is not wrapped by the general handler below.
            Throw
        Catch ex As Exception
            ' Every other failure is wrapped here with the original kept as InnerException. That
            ' covers connection errors, SQL errors from bad column names and the validation throws
            ' above.
            Throw New ApplicationException("clsDbTender.GetDataSet: Error retrieving data from table ""Tender"": " & ex.Message, ex)
        End Try

    End Function

	''' --------------------------------------------------------------------------------
	''' <summary>
	'''     Gets records from the Tender table.
	''' </summary>
	''' <param name="intID">
	'''     value of ID, a key column
	''' </param>
	''' <returns>A clsDsTender containing the records retreived from the database.</returns>
	''' <remarks>
	'''     Retrieves records from the Tender table that contain the specified value of ID
	''' </remarks>
	''' --------------------------------------------------------------------------------
	''' 
	Friend Shared Function GetDataSet(ByVal intID As Integer) As clsDsTender

		' The ID reaches SQL Server as the @ID parameter; it is not concatenated into the query
		' text.
		Try
			Dim strSQL As String = "SELECT [HQID], [PreventOverTendering], [VerificationType], [VerifyViaEDC], [ID], [Description], [AdditionalDetailType], [PrinterValidation], [ValidationLine1], [ValidationLine2], [ValidationLine3], [GLAccount], [ScanCode], [RoundToValue], [Code], [MaximumAmount], [DBTimeStamp], [DoNotPopCashDrawer], [CurrencyID], [DisplayOrder], [ValidationMask], [SignatureRequired], [AllowMultipleEntries], [DebitSurcharge], [SupportCashBack], [CashBackLimit], [CashBackFee], [Inactive] FROM [Tender] WHERE [ID] = @ID"

			Using scRmsConnection As New SqlConnection(Settings.RmsConnectionString)

				scRmsConnection.Open()

				Using scmdTender As New SqlCommand(strSQL, scRmsConnection)
					scmdTender.CommandTimeout = 15

					' AddWithValue infers the parameter type from the Integer argument, so @ID is
					' sent as an int.
					scmdTender.Parameters.AddWithValue("@ID", intID)

					Using sdaTender As New SqlDataAdapter(scmdTender)
						Dim dstTender As New clsDsTender()
						' An ID with no matching row gives an empty Tender table, not Nothing.
						sdaTender.Fill(dstTender, "Tender")

						Return dstTender

					End Using

				End Using

				' The connection is also disposed by its Using when the Return above leaves the
				' block.
				scRmsConnection.Close()

			End Using

		Catch ex As Threading.ThreadAbortException
			Throw
		Catch ex As Exception
			Throw New ApplicationException("clsDbTender.GetDataSet: Error retrieving data from table ""Tender"": " & ex.Message, ex)
		End Try

    End Function

    ''' --------------------------------------------------------------------------------
    ''' <summary>
    '''     Gets records from the Tender table.
    ''' </summary>
    ''' <param name="intID">
    '''     value of ID, a key column
    ''' </param>
    ''' <returns>A clsDsTender containing the records retreived from the database.</returns>
    ''' <remarks>
    '''     Retrieves records from the Tender table that contain the specified value of ID
    ''' </remarks>
    ''' --------------------------------------------------------------------------------
    ''' 
    Friend Shared Function GetDataSetSort( _
     ByVal strOrderBy As String, _
     ByVal intID As Integer) As clsDsTender

        Try
            ' The sort text is checked first, against the same pattern as GetDataSetLikeSort. Text
            ' that fails raises an ApplicationException, which the Catch below then wraps like any
            ' other error.
            If strOrderBy IsNot Nothing AndAlso Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then
                Throw New ApplicationException("Invalid sort order: " & strOrderBy)
            End If

            Dim strSQL As String = "SELECT [HQID], [PreventOverTendering], [VerificationType], [VerifyViaEDC], [ID], [Description], [AdditionalDetailType], [PrinterValidation], [ValidationLine1], [ValidationLine2], [ValidationLine3], [GLAccount], [ScanCode], [RoundToValue], [Code], [MaximumAmount], [DBTimeStamp], [DoNotPopCashDrawer], [CurrencyID], [DisplayOrder], [ValidationMask], [SignatureRequired], [AllowMultipleEntries], [DebitSurcharge], [SupportCashBack], [CashBackLimit], [CashBackFee], [Inactive] FROM [Tender] WHERE [ID] = @ID"
            ' ORDER BY follows the fixed ID filter. For example, 'Description DESC' produces '...
            ' WHERE [ID] = @ID ORDER BY Description DESC'.
            If strOrderBy IsNot Nothing AndAlso strOrderBy.Trim().Length > 0 Then
                strSQL &= " ORDER BY " & strOrderBy
            End If

            Using scRmsConnection As New SqlConnection(Settings.RmsConnectionString)

                scRmsConnection.Open()

                Using scmdTender As New SqlCommand(strSQL, scRmsConnection)
                    scmdTender.CommandTimeout = 15

                    ' The ID is bound as a parameter, so only the validated sort text is ever
                    ' concatenated into this query.
                    scmdTender.Parameters.AddWithValue("@ID", intID)

                    Using sdaTender As New SqlDataAdapter(scmdTender)
                        Dim dstTender As New clsDsTender()
                        sdaTender.Fill(dstTender, "Tender")

                        Return dstTender

                    End Using

                End Using

                scRmsConnection.Close()

            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTender.GetDataSet: Error retrieving data from table ""Tender"": " & ex.Message, ex)
        End Try

    End Function

    ''' --------------------------------------------------------------------------------
    ''' <summary>
    '''     Gets records from the Tender table.
    ''' </summary>
    ''' <param name="intID">
    '''     value of ID, a key column
    ''' </param>
    ''' <returns>A clsDsTender containing the records retreived from the database.</returns>
    ''' <remarks>
    '''     Retrieves records from the Tender table that contain the specified value of ID
    ''' </remarks>
    ''' --------------------------------------------------------------------------------
    ''' 
    Friend Shared Function GetRecord(ByVal intID As Integer) As clsDsTender

        Try
            ' Runs the same ID query as GetDataSet(Integer) and likewise returns a whole data set
            ' rather than one row.
            Dim strSQL As String = "SELECT [HQID], [PreventOverTendering], [VerificationType], [VerifyViaEDC], [ID], [Description], [AdditionalDetailType], [PrinterValidation], [ValidationLine1], [ValidationLine2], [ValidationLine3], [GLAccount], [ScanCode], [RoundToValue], [Code], [MaximumAmount], [DBTimeStamp], [DoNotPopCashDrawer], [CurrencyID], [DisplayOrder], [ValidationMask], [SignatureRequired], [AllowMultipleEntries], [DebitSurcharge], [SupportCashBack], [CashBackLimit], [CashBackFee], [Inactive] FROM [Tender] WHERE [ID] = @ID"

            Using scRmsConnection As New SqlConnection(Settings.RmsConnectionString)

                scRmsConnection.Open()

                Using scmdTender As New SqlCommand(strSQL, scRmsConnection)
                    scmdTender.CommandTimeout = 15

                    ' The parameter name must equal the @ID placeholder in the query text above.
                    scmdTender.Parameters.AddWithValue("@ID", intID)

                    Using sdaTender As New SqlDataAdapter(scmdTender)
                        Dim dstTender As New clsDsTender()
                        sdaTender.Fill(dstTender, "Tender")

                        Return dstTender

                    End Using

                End Using

                scRmsConnection.Close()

            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTender.GetRecord: Error retrieving data from table ""Tender"": " & ex.Message, ex)
        End Try

    End Function

    ''' --------------------------------------------------------------------------------
    ''' <summary>
    '''     Gets records from the Tender table.
    ''' </summary>
    ''' <param name="aspParams">
    '''     zero or more SqlParameter objects which refer to columns in the Tender table,
    '''     to be used in the Where clause
    ''' </param>
    ''' <returns>A clsDsTender containing the records retreived from the database.</returns>
    ''' <remarks>
    '''     Retrieves records from the Tender table that match the Where clause determined by the supplied parameters
    ''' </remarks>
    ''' --------------------------------------------------------------------------------
    ''' 
    Friend Shared Function GetRecord(ByVal ParamArray aspParams() As SqlParameter) As clsDsTender

        Try
			' Unlike GetRecordLike, this overload compares every parameter with '=', including
			' String values, so '%' in a value is not treated as a wildcard.
			Dim ConditionClauses As New List(Of String)
            Dim strSQL As String = "SELECT [HQID], [PreventOverTendering], [VerificationType], [VerifyViaEDC], [ID], [Description], [AdditionalDetailType], [PrinterValidation], [ValidationLine1], [ValidationLine2], [ValidationLine3], [GLAccount], [ScanCode], [RoundToValue], [Code], [MaximumAmount], [DBTimeStamp], [DoNotPopCashDrawer], [CurrencyID], [DisplayOrder], [ValidationMask], [SignatureRequired], [AllowMultipleEntries], [DebitSurcharge], [SupportCashBack], [CashBackLimit], [CashBackFee], [Inactive] FROM [Tender]"

            ' Calling GetRecord() with no arguments binds to this overload, not to
            ' GetRecord(Integer), and returns every row of the table.
            For Each sprmParam In aspParams

                If Not sprmParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sprmParam.ParameterName)
                End If

                ' For example, '@Code' holding 'CA' yields [Code] = @Code.
                ConditionClauses.Add("[" & sprmParam.ParameterName.Trim("@"c) & "] = " & sprmParam.ParameterName)

            Next

            If ConditionClauses.Count > 0 Then
                strSQL &= " WHERE " & Join(ConditionClauses.ToArray(), " AND ")
            End If

			Using scRmsConnection As New SqlConnection(Settings.RmsConnectionString)

				scRmsConnection.Open()

				Using scmdTender As New SqlCommand(strSQL, scRmsConnection)
					scmdTender.CommandTimeout = 15

					' The same parameter objects fill the placeholders, so the value the caller
					' set is the one compared.
					scmdTender.Parameters.AddRange(aspParams)

					Using sdaTender As New SqlDataAdapter(scmdTender)
						Dim dstTender As New clsDsTender()
						sdaTender.Fill(dstTender, "Tender")

						Return dstTender

					End Using

				End Using

				scRmsConnection.Close()

			End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTender.GetRecord: Error retrieving data from table ""Tender"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Builds the same LIKE-or-equals WHERE clause as GetDataSetLikeSort but adds no ORDER BY, so
    ''' rows come back in whatever order SQL Server produces.
    ''' </summary>
    Friend Shared Function GetRecordLike(ByVal ParamArray aspParams() As SqlParameter) As clsDsTender

        Try
            Dim ConditionClauses As New List(Of String)
            Dim strSQL As String = "SELECT [HQID], [PreventOverTendering], [VerificationType], [VerifyViaEDC], [ID], [Description], [AdditionalDetailType], [PrinterValidation], [ValidationLine1], [ValidationLine2], [ValidationLine3], [GLAccount], [ScanCode], [RoundToValue], [Code], [MaximumAmount], [DBTimeStamp], [DoNotPopCashDrawer], [CurrencyID], [DisplayOrder], [ValidationMask], [SignatureRequired], [AllowMultipleEntries], [DebitSurcharge], [SupportCashBack], [CashBackLimit], [CashBackFee], [Inactive] FROM [Tender]"

            For Each sprmParam In aspParams

                If Not sprmParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sprmParam.ParameterName)
                End If

                ' As elsewhere, String values use LIKE, so the caller is responsible for placing
                ' any '%' or '_' wildcards in the value.
                If TypeOf (sprmParam.Value) Is String Then
                    ConditionClauses.Add("[" & sprmParam.ParameterName.Trim("@"c) & "] LIKE " & sprmParam.ParameterName)
                Else
                    ConditionClauses.Add("[" & sprmParam.ParameterName.Trim("@"c) & "] = " & sprmParam.ParameterName)
                End If

            Next

            If ConditionClauses.Count > 0 Then
                strSQL &= " WHERE " & Join(ConditionClauses.ToArray(), " AND ")
            End If

            Using scRmsConnection As New SqlConnection(Settings.RmsConnectionString)

                scRmsConnection.Open()

                Using scmdTender As New SqlCommand(strSQL, scRmsConnection)
                    scmdTender.CommandTimeout = 15

                    ' The parameter objects come from the caller and carry the values used by both
                    ' LIKE and '=' clauses.
                    scmdTender.Parameters.AddRange(aspParams)

                    Using sdaTender As New SqlDataAdapter(scmdTender)
                        Dim dstTender As New clsDsTender()
                        sdaTender.Fill(dstTender, "Tender")

                        Return dstTender

                    End Using

                End Using

                scRmsConnection.Close()

            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTender.GetRecord: Error retrieving data from table ""Tender"": " & ex.Message, ex)
        End Try

    End Function

#End Region

#Region "Public Shared Functions"

    ''' --------------------------------------------------------------------------------
    ''' <summary>
    '''     Gets a data row containing values from an existing row in the Tender table.
    ''' </summary>
    ''' <returns>A clsDrTender object containing values from a row of the Tender table, or Nothing.</returns>
    ''' <remarks>
    '''     Retrieves a row from the Tender table.
    ''' </remarks>
    ''' --------------------------------------------------------------------------------
    ''' 
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection) As clsDbTender.clsDrTender

        ' Stays Nothing unless the query returns at least one row, so callers must check the
        ' result for Nothing.
        Dim drReturnValue As clsDbTender.clsDrTender = Nothing

        Try
            ' There is no WHERE and no ORDER BY, so the row returned is simply the first one SQL
            ' Server sends back from the whole table.
            Dim strSQL As String = "SELECT [HQID], [PreventOverTendering], [VerificationType], [VerifyViaEDC], [ID], [Description], [AdditionalDetailType], [PrinterValidation], [ValidationLine1], [ValidationLine2], [ValidationLine3], [GLAccount], [ScanCode], [RoundToValue], [Code], [MaximumAmount], [DBTimeStamp], [DoNotPopCashDrawer], [CurrencyID], [DisplayOrder], [ValidationMask], [SignatureRequired], [AllowMultipleEntries], [DebitSurcharge], [SupportCashBack], [CashBackLimit], [CashBackFee], [Inactive] FROM [Tender]"

            ' The caller owns scConnection, and this method neither opens nor disposes it.
            ' SqlDataAdapter.Fill opens a closed connection for the call and closes it again, and
            ' leaves an already open one open.
            Using scmdTender As New SqlCommand(strSQL, scConnection)
                scmdTender.CommandTimeout = 15

                Using sdaTender As New SqlDataAdapter(scmdTender)
                    ' The temporary table is disposed when this Using ends; only the chosen row is
                    ' handed back.
                    Using dtTender As New clsDtTender()
                        sdaTender.Fill(dtTender)

                        ' Only the first row is kept; any further rows are discarded.
                        If dtTender.Rows.Count > 0 Then
                            ' The DirectCast expects clsDtTender to build its rows as clsDrTender;
                            ' a different row type would raise InvalidCastException, which the
                            ' Catch below wraps.
                            drReturnValue = DirectCast(dtTender.Rows(0), clsDbTender.clsDrTender)

                        End If

                    End Using
                End Using

            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTender.GetDataRow: " & _
             "Error retrieving data from table ""Tender"": " & ex.Message, ex)
        End Try

        ' Reached both when a row was found and when none was; in the second case Nothing is
        ' returned.
        Return drReturnValue

    End Function

    ''' --------------------------------------------------------------------------------
    ''' <summary>
    '''     Gets a data row containing values from an existing row in the Tender table.
    ''' </summary>
    ''' <param name="aspParams">
    '''     zero or more SqlParameter objects which refer to columns in the Tender table,
    '''     to be used in the Where clause
    ''' </param>
    ''' <returns>A clsDrTender object containing values from a row of the Tender table, or Nothing.</returns>
    ''' <remarks>
    '''     Retrieves a row from the Tender table that matches the Where clause determined by the supplied parameters
    ''' </remarks>
    ''' --------------------------------------------------------------------------------
    ''' 
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDbTender.clsDrTender

        Dim drReturnValue As clsDbTender.clsDrTender = Nothing

        Try
            ' Clause building matches GetRecord(ParamArray): each parameter becomes an equality
            ' test, and the tests are joined with AND.
            Dim ConditionClauses As New List(Of String)
            Dim strSQL As String = "SELECT [HQID], [PreventOverTendering], [VerificationType], [VerifyViaEDC], [ID], [Description], [AdditionalDetailType], [PrinterValidation], [ValidationLine1], [ValidationLine2], [ValidationLine3], [GLAccount], [ScanCode], [RoundToValue], [Code], [MaximumAmount], [DBTimeStamp], [DoNotPopCashDrawer], [CurrencyID], [DisplayOrder], [ValidationMask], [SignatureRequired], [AllowMultipleEntries], [DebitSurcharge], [SupportCashBack], [CashBackLimit], [CashBackFee], [Inactive] FROM [Tender]"

            For Each sprmParam In aspParams

                If Not sprmParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sprmParam.ParameterName)
                End If

                ' For example, '@ID' holding 7 and '@Inactive' holding False give ' WHERE [ID] =
                ' @ID AND [Inactive] = @Inactive'.
                ConditionClauses.Add("[" & sprmParam.ParameterName.Trim("@"c) & "] = " & sprmParam.ParameterName)

            Next

            ' Passing no parameters drops the WHERE clause, which behaves like
            ' GetDataRow(scConnection).
            If ConditionClauses.Count > 0 Then
                strSQL &= " WHERE " & Join(ConditionClauses.ToArray(), " AND ")
            End If

            Using scmdTender As New SqlCommand(strSQL, scConnection)
                scmdTender.CommandTimeout = 15

                ' The caller's parameter objects supply the values for the placeholders built
                ' above.
                scmdTender.Parameters.AddRange(aspParams)

                Using sdaTender As New SqlDataAdapter(scmdTender)
                    Using dtTender As New clsDtTender()
                        sdaTender.Fill(dtTender)

                        ' Several rows may match. With no ORDER BY, SQL Server decides which one
                        ' comes first and is therefore returned.
                        If dtTender.Rows.Count > 0 Then
                            drReturnValue = DirectCast(dtTender.Rows(0), clsDbTender.clsDrTender)

                        End If

                    End Using
                End Using

            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTender.GetDataRow: " & _
             "Error retrieving data from table ""Tender"": " & ex.Message, ex)
        End Try

        Return drReturnValue

    End Function

    Friend Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDbTender.clsDrTender

        Dim drReturnValue As clsDbTender.clsDrTender = Nothing

        Try
            Dim ConditionClauses As New List(Of String)
            Dim strSQL As String = "SELECT [HQID], [PreventOverTendering], [VerificationType], [VerifyViaEDC], [ID], [Description], [AdditionalDetailType], [PrinterValidation], [ValidationLine1], [ValidationLine2], [ValidationLine3], [GLAccount], [ScanCode], [RoundToValue], [Code], [MaximumAmount], [DBTimeStamp], [DoNotPopCashDrawer], [CurrencyID], [DisplayOrder], [ValidationMask], [SignatureRequired], [AllowMultipleEntries], [DebitSurcharge], [SupportCashBack], [CashBackLimit], [CashBackFee], [Inactive] FROM [Tender]"

            For Each sprmParam In aspParams

                If Not sprmParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sprmParam.ParameterName)
                End If

                ' Non-String values, such as an Integer for @CurrencyID, still use '='.
                If TypeOf (sprmParam.Value) Is String Then
                    ConditionClauses.Add("[" & sprmParam.ParameterName.Trim("@"c) & "] LIKE " & sprmParam.ParameterName)
                Else
                    ConditionClauses.Add("[" & sprmParam.ParameterName.Trim("@"c) & "] = " & sprmParam.ParameterName)
                End If

            Next

            If ConditionClauses.Count > 0 Then
                strSQL &= " WHERE " & Join(ConditionClauses.ToArray(), " AND ")
            End If

            Using scmdTender As New SqlCommand(strSQL, scConnection)
                scmdTender.CommandTimeout = 15

                scmdTender.Parameters.AddRange(aspParams)

                Using sdaTender As New SqlDataAdapter(scmdTender)
                    Using dtTender As New clsDtTender()
                        sdaTender.Fill(dtTender)

                        If dtTender.Rows.Count > 0 Then
                            ' Only the first matching row is returned, as in GetDataRow.
                            drReturnValue = DirectCast(dtTender.Rows(0), clsDbTender.clsDrTender)

                        End If

                    End Using
                End Using

            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTender.GetDataRow: " & _
             "Error retrieving data from table ""Tender"": " & ex.Message, ex)
        End Try

        Return drReturnValue

    End Function

    Friend Shared Function GetDataRow( _
     ByVal scConnection As SqlConnection, _
     ByVal intID As Integer) As clsDbTender.clsDrTender

        Dim drReturnValue As clsDbTender.clsDrTender = Nothing

        Try
            Dim strSQL As String = "SELECT [HQID], [PreventOverTendering], [VerificationType], [VerifyViaEDC], [ID], [Description], [AdditionalDetailType], [PrinterValidation], [ValidationLine1], [ValidationLine2], [ValidationLine3], [GLAccount], [ScanCode], [RoundToValue], [Code], [MaximumAmount], [DBTimeStamp], [DoNotPopCashDrawer], [CurrencyID], [DisplayOrder], [ValidationMask], [SignatureRequired], [AllowMultipleEntries], [DebitSurcharge], [SupportCashBack], [CashBackLimit], [CashBackFee], [Inactive] FROM [Tender] WHERE [ID] = @ID"

            Using scmdTender As New SqlCommand(strSQL, scConnection)
                scmdTender.CommandTimeout = 15

                ' The Integer becomes an int parameter bound to the @ID placeholder.
                scmdTender.Parameters.AddWithValue("@ID", intID)

                Using sdaTender As New SqlDataAdapter(scmdTender)
                    Using dtTender As New clsDtTender()
                        sdaTender.Fill(dtTender)

                        ' An ID with no matching row leaves the table empty, and the method
                        ' returns Nothing.
                        If dtTender.Rows.Count > 0 Then
                            drReturnValue = DirectCast(dtTender.Rows(0), clsDbTender.clsDrTender)

                        End If

                    End Using

                End Using

            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTender.GetDataRow: " & _
             "Error retrieving data from table ""Tender"": " & ex.Message, ex)
        End Try

        Return drReturnValue

    End Function

    ''' --------------------------------------------------------------------------------
    ''' <summary>
    '''     Gets records from the Tender table.
    ''' </summary>
    ''' <returns>A clsDtTender containing the records retreived from the database.</returns>
    ''' <remarks>
    '''     Retrieves records from the Tender table.
    ''' </remarks>
    ''' --------------------------------------------------------------------------------
    ''' 
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection) As clsDbTender.clsDtTender

        ' Returns every Tender row, in no particular order, as a clsDtTender read on the caller's
        ' connection.
        Try
            Dim strSQL As String = "SELECT [HQID], [PreventOverTendering], [VerificationType], [VerifyViaEDC], [ID], [Description], [AdditionalDetailType], [PrinterValidation], [ValidationLine1], [ValidationLine2], [ValidationLine3], [GLAccount], [ScanCode], [RoundToValue], [Code], [MaximumAmount], [DBTimeStamp], [DoNotPopCashDrawer], [CurrencyID], [DisplayOrder], [ValidationMask], [SignatureRequired], [AllowMultipleEntries], [DebitSurcharge], [SupportCashBack], [CashBackLimit], [CashBackFee], [Inactive] FROM [Tender]"

            Using scmdTender As New SqlCommand(strSQL, scConnection)
                scmdTender.CommandTimeout = 15

                Using sdaTender As New SqlDataAdapter(scmdTender)
                    ' The table is not inside a Using, so it reaches the caller undisposed and the
                    ' caller owns it.
                    Dim dtTender As New clsDtTender()
                    ' An empty Tender table yields an empty clsDtTender, never Nothing.
                    sdaTender.Fill(dtTender)

                    Return dtTender

                End Using

            End Using

        Catch ex As Threading.ThreadAbortException
            ' Rethrown unchanged, as in the other methods, so a thread abort is not wrapped.
            Throw
        Catch ex As Exception
            ' Any other failure is wrapped with the original kept as InnerException.
            Throw New ApplicationException("clsDbTender.GetDataTable: Error retrieving data from table ""Tender"": " & ex.Message, ex)
        End Try

    End Function

#End Region

End Class
