' Reads rows from the AccountType table through SqlClient and returns them as a typed dataset, a
' single typed row or a typed table. Every method sends the same eleven-column SELECT. Most
' methods append a WHERE clause built from the names of the caller's SqlParameter objects. The
' Sort variants also append an ORDER BY clause that CheckOrderByClause validates first. The "Like"
' variants compare String-valued parameters with LIKE and all other values with equality, while
' the plain variants use equality for everything. Each method fills through a SqlDataAdapter with
' a 15-second command timeout, and wraps any failure except a thread abort in an
' ApplicationException that keeps the original as InnerException.
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbAccountType
    ''' <summary>
    ''' Runs on the connection alone, with no transaction, and fills a new clsDsAccountType dataset
    ''' rather than a lone table. With no parameters the query has no WHERE clause and returns every
    ''' row.
    ''' </summary>
    Friend Shared Function GetRecordLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsAccountType
        Try
            ' Holds one condition per parameter. They are joined with AND, so a row is returned
            ' only when every condition holds.
            Dim aasWhere As New List(Of String)

            ' The same column list is repeated in each method here, and the typed objects receive
            ' only these columns.
            Dim strSQL As String = "SELECT " & _
                "[ID], " & _
                "[Description], " & _
                "[DateDueType], " & _
                "[GracePeriod], " & _
                "[MinimumFinanceCharge], " & _
                "[AnnualInterestRate], " & _
                "[ApplyFinanceChargesOnFinanceCharges], " & _
                "[MinimumPayment], " & _
                "[DBTimeStamp], " & _
                "[Code], " & _
                "[HQID] FROM [AccountType]"

            ' Each parameter name doubles as the column name. For example, "@Code" with value "A%"
            ' yields "[Code] LIKE @Code" and matches codes starting with A, while "@ID" with value
            ' 5 yields "[ID] = @ID".
            For Each spParam As SqlParameter In aspParams
                ' Names without the leading '@' are rejected before any SQL is built. This
                ' exception is itself caught by the general handler below and rewrapped.
                If Not spParam.ParameterName.StartsWith("@") Then _
                    Throw New ApplicationException("Parameter name missing leading '@'. " & _
                        "Parameter: " & spParam.ParameterName)

                ' Only a String value selects LIKE, so % and _ in the value act as wildcards.
                ' Numbers, dates, DBNull and other non-string values fall to the equality branch.
                If TypeOf spParam.Value Is String Then
                    ' Trim strips '@' from both ends of the name and the result is bracketed but
                    ' not otherwise checked. A name that is not an AccountType column therefore
                    ' fails only when SQL Server runs the command.
                    aasWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    aasWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            ' Join is the Visual Basic string function. With a single condition no AND appears,
            ' and with none the WHERE keyword is left out entirely.
            If aasWhere.Count > 0 Then _
                strSQL &= " WHERE " & Join(aasWhere.ToArray, " AND ")

            ' Fill opens the connection if it is closed and closes it again afterwards; a
            ' connection that was already open stays open.
            Using scmData As New SqlCommand(strSQL, scConnection)
                ' The timeout is in seconds. A query that runs longer raises a SqlException, which
                ' the general handler wraps.
                scmData.CommandTimeout = 15
                ' A SqlParameter can belong to only one parameter collection at a time, so callers
                ' should pass new SqlParameter objects on each call rather than reusing ones given
                ' to an earlier command.
                scmData.Parameters.AddRange(aspParams)
                Using sdaData As New SqlDataAdapter(scmData)
                    Dim dstData As New clsDsAccountType
                    ' The table name tells Fill which table of the typed dataset receives the
                    ' rows.
                    sdaData.Fill(dstData, "AccountType")
                    Return dstData
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            ' Catching the thread abort first keeps it out of the general handler, so it
            ' propagates unchanged instead of being wrapped.
            Throw
        Catch ex As Exception
            ' Every other failure is rethrown as an ApplicationException with the original as
            ' InnerException, including the '@' check above. Callers therefore see a single
            ' exception type.
            Throw New ApplicationException("clsDbAccountType.GetRecord: " & _
                "Error retrieving data from table ""AccountType"": " & _
                ex.Message, ex)
        End Try
    End Function

#Region ".GetDataRow"
    ''' <summary>
    ''' Returns a single System.Data.DataRow object.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, _
            ByVal stTransaction As SqlTransaction) _
            As clsDbAccountType.clsDrAccountType

        ' Stays Nothing when the query returns no rows, and that is what the caller receives.
        ' Because there is no filter or ORDER BY, this overload returns whichever row SQL Server
        ' delivers first.
        Dim drResult As clsDbAccountType.clsDrAccountType = Nothing

        Try
            Dim strSQL As String = "SELECT " & _
                "[ID], " & _
                "[Description], " & _
                "[DateDueType], " & _
                "[GracePeriod], " & _
                "[MinimumFinanceCharge], " & _
                "[AnnualInterestRate], " & _
                "[ApplyFinanceChargesOnFinanceCharges], " & _
                "[MinimumPayment], " & _
                "[DBTimeStamp], " & _
                "[Code], " & _
                "[HQID] FROM [AccountType]"

            ' Passing the transaction lets the query run inside it and see its uncommitted
            ' changes. When the connection has an active transaction, SqlClient requires it here
            ' or the command fails.
            Using scmData As New SqlCommand(strSQL, scConnection, stTransaction)
                scmData.CommandTimeout = 15
                Using sdaData As New SqlDataAdapter(scmData)
                    Using dtData As New clsDbAccountType.clsDtAccountType
                        sdaData.Fill(dtData)

                        ' Only the first row is kept. The assignment converts the DataRow to
                        ' clsDrAccountType at run time, which relies on the typed table creating
                        ' rows of that type.
                        If dtData.Rows.Count > 0 Then _
                            drResult = dtData.Rows(0)
                    End Using
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbAccountType.GetDataRow: " & _
                "Error retrieving data from table ""AccountType"": " & _
                ex.Message, ex)
        End Try

        ' Reaching this line with Nothing means no row matched, because every error path ends in a
        ' rethrow.
        Return drResult

    End Function

    ''' <summary>
    ''' Filters with equality only, even for String values, and returns the first matching row or
    ''' Nothing. Any further matches are dropped without notice.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, _
            ByVal stTransaction As SqlTransaction, _
            ByVal ParamArray aspParams() As SqlParameter) _
            As clsDbAccountType.clsDrAccountType

        Dim drResult As clsDbAccountType.clsDrAccountType = Nothing

        Try
            Dim aasWhere As New List(Of String)

            Dim strSQL As String = "SELECT " & _
                "[ID], " & _
                "[Description], " & _
                "[DateDueType], " & _
                "[GracePeriod], " & _
                "[MinimumFinanceCharge], " & _
                "[AnnualInterestRate], " & _
                "[ApplyFinanceChargesOnFinanceCharges], " & _
                "[MinimumPayment], " & _
                "[DBTimeStamp], " & _
                "[Code], " & _
                "[HQID] FROM [AccountType]"

            ' Uses the same name check and column derivation as GetRecordLike, but every condition
            ' uses "=". So "@Code" with value "A%" matches only a code literally equal to "A%".
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then _
                    Throw New ApplicationException("Parameter name missing leading '@'. " & _
                        "Parameter: " & spParam.ParameterName)

                aasWhere.Add("[" & spParam.ParameterName.Trim("@"c) & _
                    "] = " & spParam.ParameterName)
            Next

            If aasWhere.Count > 0 Then _
                strSQL &= " WHERE " & Join(aasWhere.ToArray, " AND ")

            Using scmData As New SqlCommand(strSQL, scConnection, stTransaction)
                scmData.CommandTimeout = 15
                scmData.Parameters.AddRange(aspParams)
                Using sdaData As New SqlDataAdapter(scmData)
                    Using dtData As New clsDbAccountType.clsDtAccountType
                        sdaData.Fill(dtData)

                        If dtData.Rows.Count > 0 Then _
                            drResult = dtData.Rows(0)
                    End Using
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbAccountType.GetDataRow: " & _
                "Error retrieving data from table ""AccountType"": " & _
                ex.Message, ex)
        End Try

        Return drResult

    End Function

    ''' <summary>
    ''' Combines the LIKE rule of GetRecordLike with the single-row return of GetDataRow, inside the
    ''' given transaction. A pattern that matches several rows still yields just one, picked by the
    ''' server's row order.
    ''' </summary>
    Friend Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, _
            ByVal stTransaction As SqlTransaction, _
            ByVal ParamArray aspParams() As SqlParameter) _
            As clsDbAccountType.clsDrAccountType

        Dim drResult As clsDbAccountType.clsDrAccountType = Nothing

        Try
            Dim aasWhere As New List(Of String)

            Dim strSQL As String = "SELECT " & _
                "[ID], " & _
                "[Description], " & _
                "[DateDueType], " & _
                "[GracePeriod], " & _
                "[MinimumFinanceCharge], " & _
                "[AnnualInterestRate], " & _
                "[ApplyFinanceChargesOnFinanceCharges], " & _
                "[MinimumPayment], " & _
                "[DBTimeStamp], " & _
                "[Code], " & _
                "[HQID] FROM [AccountType]"

            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then _
                    Throw New ApplicationException("Parameter name missing leading '@'. " & _
                        "Parameter: " & spParam.ParameterName)

                If TypeOf spParam.Value Is String Then
                    aasWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    aasWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            If aasWhere.Count > 0 Then _
                strSQL &= " WHERE " & Join(aasWhere.ToArray, " AND ")

            Using scmData As New SqlCommand(strSQL, scConnection, stTransaction)
                scmData.CommandTimeout = 15
                scmData.Parameters.AddRange(aspParams)
                Using sdaData As New SqlDataAdapter(scmData)
                    Using dtData As New clsDbAccountType.clsDtAccountType
                        sdaData.Fill(dtData)

                        If dtData.Rows.Count > 0 Then _
                            drResult = dtData.Rows(0)
                    End Using
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbAccountType.GetDataRow: " & _
                "Error retrieving data from table ""AccountType"": " & _
                ex.Message, ex)
        End Try

        Return drResult

    End Function

    Friend Shared Function GetDataRow( _
            ByVal scConnection As SqlConnection, _
            ByVal stTransaction As SqlTransaction, _
            ByVal intID As Int32) _
            As clsDbAccountType.clsDrAccountType

        Dim drResult As clsDbAccountType.clsDrAccountType = Nothing

        Try
            Dim strSQL As String = "SELECT " & _
                "[ID], " & _
                "[Description], " & _
                "[DateDueType], " & _
                "[GracePeriod], " & _
                "[MinimumFinanceCharge], " & _
                "[AnnualInterestRate], " & _
                "[ApplyFinanceChargesOnFinanceCharges], " & _
                "[MinimumPayment], " & _
                "[DBTimeStamp], " & _
                "[Code], " & _
                "[HQID] FROM [AccountType]" & _
                " WHERE [ID] = @ID"

            Using scmData As New SqlCommand(strSQL, scConnection, stTransaction)
                scmData.CommandTimeout = 15
                ' AddWithValue infers an int parameter from the Int32 argument.
                scmData.Parameters.AddWithValue("@ID", intID)
                Using sdaData As New SqlDataAdapter(scmData)
                    Using dtData As New clsDbAccountType.clsDtAccountType
                        sdaData.Fill(dtData)

                        If dtData.Rows.Count > 0 Then _
                            drResult = dtData.Rows(0)
                    End Using
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbAccountType.GetDataRow: " & _
                "Error retrieving data from table ""AccountType"": " & _
                ex.Message, ex)
        End Try

        Return drResult

    End Function
#End Region

#Region ".GetDataTable"
    ''' <summary>
    ''' Returns every row of AccountType in a new typed table. A table with zero rows, not Nothing,
    ''' is what an empty AccountType produces.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, _
            ByVal stTransaction As SqlTransaction) _
            As clsDbAccountType.clsDtAccountType

        Dim dtResult As clsDbAccountType.clsDtAccountType

        Try
            Dim strSQL As String = "SELECT " & _
                "[ID], " & _
                "[Description], " & _
                "[DateDueType], " & _
                "[GracePeriod], " & _
                "[MinimumFinanceCharge], " & _
                "[AnnualInterestRate], " & _
                "[ApplyFinanceChargesOnFinanceCharges], " & _
                "[MinimumPayment], " & _
                "[DBTimeStamp], " & _
                "[Code], " & _
                "[HQID] FROM [AccountType]"

            Using scmData As New SqlCommand(strSQL, scConnection, stTransaction)
                scmData.CommandTimeout = 15
                Using sdaData As New SqlDataAdapter(scmData)
                    ' The table is created inside the Try, so the Return below is reached only
                    ' after a successful Fill. Every path that leaves dtResult unassigned ends in
                    ' a throw.
                    dtResult = New clsDbAccountType.clsDtAccountType
                    sdaData.Fill(dtResult)
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbAccountType.GetDataTable: " & _
                "Error retrieving data from table ""AccountType"": " & _
                ex.Message, ex)
        End Try

        Return dtResult

    End Function

    ''' <summary>
    ''' strOrderBy is appended to the SQL as text, not as a parameter, so the CheckOrderByClause
    ''' call is what limits it to column names and sort directions.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, _
            ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) _
            As clsDbAccountType.clsDtAccountType

        Dim dtResult As clsDbAccountType.clsDtAccountType

        Try
            ' Validation runs before any SQL is built. For example, "Code DESC, [ID]" passes,
            ' while "Code; SELECT 1" fails on the semicolon; the resulting exception is wrapped
            ' below.
            CheckOrderByClause(strOrderBy)

            Dim strSQL As String = "SELECT " & _
                "[ID], " & _
                "[Description], " & _
                "[DateDueType], " & _
                "[GracePeriod], " & _
                "[MinimumFinanceCharge], " & _
                "[AnnualInterestRate], " & _
                "[ApplyFinanceChargesOnFinanceCharges], " & _
                "[MinimumPayment], " & _
                "[DBTimeStamp], " & _
                "[Code], " & _
                "[HQID] FROM [AccountType]" & _
                " ORDER BY " & strOrderBy

            Using scmData As New SqlCommand(strSQL, scConnection, stTransaction)
                scmData.CommandTimeout = 15
                Using sdaData As New SqlDataAdapter(scmData)
                    dtResult = New clsDbAccountType.clsDtAccountType
                    sdaData.Fill(dtResult)
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbAccountType.GetDataTable: " & _
                "Error retrieving data from table ""AccountType"": " & _
                ex.Message, ex)
        End Try

        Return dtResult

    End Function


    ''' <summary>
    ''' Equality filter that returns all matching rows. With no parameters it returns the whole
    ''' table, like the two-argument overload.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, _
            ByVal stTransaction As SqlTransaction, _
            ByVal ParamArray aspParams() As SqlParameter) _
            As clsDbAccountType.clsDtAccountType

        Dim dtResult As clsDbAccountType.clsDtAccountType

        Try
            Dim aasWhere As New List(Of String)

            Dim strSQL As String = "SELECT " & _
                "[ID], " & _
                "[Description], " & _
                "[DateDueType], " & _
                "[GracePeriod], " & _
                "[MinimumFinanceCharge], " & _
                "[AnnualInterestRate], " & _
                "[ApplyFinanceChargesOnFinanceCharges], " & _
                "[MinimumPayment], " & _
                "[DBTimeStamp], " & _
                "[Code], " & _
                "[HQID] FROM [AccountType]"

            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then _
                    Throw New ApplicationException("Parameter name missing leading '@'. " & _
                        "Parameter: " & spParam.ParameterName)

                aasWhere.Add("[" & spParam.ParameterName.Trim("@"c) & _
                    "] = " & spParam.ParameterName)
            Next

            If aasWhere.Count > 0 Then _
                strSQL &= " WHERE " & Join(aasWhere.ToArray, " AND ")

            Using scmData As New SqlCommand(strSQL, scConnection, stTransaction)
                scmData.CommandTimeout = 15
                scmData.Parameters.AddRange(aspParams)
                Using sdaData As New SqlDataAdapter(scmData)
                    dtResult = New clsDbAccountType.clsDtAccountType
                    sdaData.Fill(dtResult)
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbAccountType.GetDataTable: " & _
                "Error retrieving data from table ""AccountType"": " & _
                ex.Message, ex)
        End Try

        Return dtResult

    End Function

    ''' <summary>
    ''' Builds the WHERE clause first and validates the sort text afterwards, so a bad parameter
    ''' name is reported before a bad ORDER BY. The final text reads "... WHERE ... ORDER BY ...",
    ''' the clause order SQL requires.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, _
            ByVal scConnection As SqlConnection, _
            ByVal stTransaction As SqlTransaction, _
            ByVal ParamArray aspParams() As SqlParameter) _
            As clsDbAccountType.clsDtAccountType

        Dim dtResult As clsDbAccountType.clsDtAccountType

        Try
            Dim aasWhere As New List(Of String)

            Dim strSQL As String = "SELECT " & _
                "[ID], " & _
                "[Description], " & _
                "[DateDueType], " & _
                "[GracePeriod], " & _
                "[MinimumFinanceCharge], " & _
                "[AnnualInterestRate], " & _
                "[ApplyFinanceChargesOnFinanceCharges], " & _
                "[MinimumPayment], " & _
                "[DBTimeStamp], " & _
                "[Code], " & _
                "[HQID] FROM [AccountType]"

            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then _
                    Throw New ApplicationException("Parameter name missing leading '@'. " & _
                        "Parameter: " & spParam.ParameterName)

                aasWhere.Add("[" & spParam.ParameterName.Trim("@"c) & _
                    "] = " & spParam.ParameterName)
            Next

            If aasWhere.Count > 0 Then _
                strSQL &= " WHERE " & Join(aasWhere.ToArray, " AND ")
            ' The check still happens before the command is created, so nothing reaches the server
            ' when the sort text is invalid.
            CheckOrderByClause(strOrderBy)
            strSQL &= " ORDER BY " & strOrderBy

            Using scmData As New SqlCommand(strSQL, scConnection, stTransaction)
                scmData.CommandTimeout = 15
                scmData.Parameters.AddRange(aspParams)
                Using sdaData As New SqlDataAdapter(scmData)
                    dtResult = New clsDbAccountType.clsDtAccountType
                    sdaData.Fill(dtResult)
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbAccountType.GetDataTable: " & _
                "Error retrieving data from table ""AccountType"": " & _
                ex.Message, ex)
        End Try

        Return dtResult

    End Function

    ''' <summary>
    ''' Table-returning counterpart of GetDataRowLike. String-valued parameters match with LIKE,
    ''' others with equality, and all matching rows are returned.
    ''' </summary>
    Friend Shared Function GetDataTableLike(ByVal scConnection As SqlConnection, _
            ByVal stTransaction As SqlTransaction, _
            ByVal ParamArray aspParams() As SqlParameter) _
            As clsDbAccountType.clsDtAccountType

        Dim dtResult As clsDbAccountType.clsDtAccountType

        Try
            Dim aasWhere As New List(Of String)

            Dim strSQL As String = "SELECT " & _
                "[ID], " & _
                "[Description], " & _
                "[DateDueType], " & _
                "[GracePeriod], " & _
                "[MinimumFinanceCharge], " & _
                "[AnnualInterestRate], " & _
                "[ApplyFinanceChargesOnFinanceCharges], " & _
                "[MinimumPayment], " & _
                "[DBTimeStamp], " & _
                "[Code], " & _
                "[HQID] FROM [AccountType]"

            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then _
                    Throw New ApplicationException("Parameter name missing leading '@'. " & _
                        "Parameter: " & spParam.ParameterName)

                If TypeOf spParam.Value Is String Then
                    aasWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    aasWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            If aasWhere.Count > 0 Then _
                strSQL &= " WHERE " & Join(aasWhere.ToArray, " AND ")

            Using scmData As New SqlCommand(strSQL, scConnection, stTransaction)
                scmData.CommandTimeout = 15
                scmData.Parameters.AddRange(aspParams)
                Using sdaData As New SqlDataAdapter(scmData)
                    dtResult = New clsDbAccountType.clsDtAccountType
                    sdaData.Fill(dtResult)
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbAccountType.GetDataTable: " & _
                "Error retrieving data from table ""AccountType"": " & _
                ex.Message, ex)
        End Try

        Return dtResult

    End Function

    Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, _
            ByVal scConnection As SqlConnection, _
            ByVal stTransaction As SqlTransaction, _
            ByVal ParamArray aspParams() As SqlParameter) _
            As clsDbAccountType.clsDtAccountType

        Dim dtResult As clsDbAccountType.clsDtAccountType

        Try
            Dim aasWhere As New List(Of String)

            Dim strSQL As String = "SELECT " & _
                "[ID], " & _
                "[Description], " & _
                "[DateDueType], " & _
                "[GracePeriod], " & _
                "[MinimumFinanceCharge], " & _
                "[AnnualInterestRate], " & _
                "[ApplyFinanceChargesOnFinanceCharges], " & _
                "[MinimumPayment], " & _
                "[DBTimeStamp], " & _
                "[Code], " & _
                "[HQID] FROM [AccountType]"

            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then _
                    Throw New ApplicationException("Parameter name missing leading '@'. " & _
                        "Parameter: " & spParam.ParameterName)

                If TypeOf spParam.Value Is String Then
                    aasWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    aasWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            If aasWhere.Count > 0 Then _
                strSQL &= " WHERE " & Join(aasWhere.ToArray, " AND ")
            ' As in GetDataTableSort with parameters, parameter names are checked before the sort
            ' text, and both checks happen before the command is created.
            CheckOrderByClause(strOrderBy)
            strSQL &= " ORDER BY " & strOrderBy

            Using scmData As New SqlCommand(strSQL, scConnection, stTransaction)
                scmData.CommandTimeout = 15
                scmData.Parameters.AddRange(aspParams)
                Using sdaData As New SqlDataAdapter(scmData)
                    dtResult = New clsDbAccountType.clsDtAccountType
                    sdaData.Fill(dtResult)
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbAccountType.GetDataTable: " & _
                "Error retrieving data from table ""AccountType"": " & _
                ex.Message, ex)
        End Try

        Return dtResult

    End Function

    ''' <summary>
    ''' Returns a typed table holding the row whose ID equals intID, or an empty table when no row
    ''' has that ID.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, _
            ByVal stTransaction As SqlTransaction, _
            ByVal intID As Int32) _
            As clsDbAccountType.clsDtAccountType

        Dim dtResult As clsDbAccountType.clsDtAccountType

        Try
            Dim strSQL As String = "SELECT " & _
                "[ID], " & _
                "[Description], " & _
                "[DateDueType], " & _
                "[GracePeriod], " & _
                "[MinimumFinanceCharge], " & _
                "[AnnualInterestRate], " & _
                "[ApplyFinanceChargesOnFinanceCharges], " & _
                "[MinimumPayment], " & _
                "[DBTimeStamp], " & _
                "[Code], " & _
                "[HQID] FROM [AccountType]" & _
                " WHERE [ID] = @ID"

            Using scmData As New SqlCommand(strSQL, scConnection, stTransaction)
                scmData.CommandTimeout = 15
                scmData.Parameters.AddWithValue("@ID", intID)
                Using sdaData As New SqlDataAdapter(scmData)
                    dtResult = New clsDbAccountType.clsDtAccountType
                    sdaData.Fill(dtResult)
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbAccountType.GetDataTable: " & _
                "Error retrieving data from table ""AccountType"": " & _
                ex.Message, ex)
        End Try

        Return dtResult

    End Function
#End Region

    ''' <summary>
    ''' Allows only a list of column names, each optionally followed by ASC or DESC.
    ''' </summary>
    Private Shared Sub CheckOrderByClause(ByVal strOrderBy As String)
        ' The pattern accepts one or more word characters, optionally in square brackets, with an
        ' optional ASC or DESC in any case. Further entries follow after commas, and whitespace is
        ' allowed around each part. Blank text fails because at least one name is required, and
        ' dotted or quoted names such as "t.Code" fail too. A Nothing argument makes Regex.IsMatch
        ' throw ArgumentNullException, which the calling method wraps.
        If Not Regex.IsMatch(strOrderBy, _
                "^\s*\[?\w+\]?(\s+(ASC|DESC))?(\s*,\s*\[?\w+\]?(\s+(ASC|DESC))?)*\s*$", _
                RegexOptions.IgnoreCase) Then _
            Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
    End Sub

End Class
