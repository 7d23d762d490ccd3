' Reads rows of the AccountType table over a SqlConnection the caller supplies, and returns them
' either in the typed table clsDtAccountType or in the typed set clsDsAccountType. Every method
' selects the same eleven columns and follows one pattern: build the SQL text, set a 15-second
' command timeout, bind parameters, let a SqlDataAdapter fill a new container, and return it.
' Filters come either from a single ID or from a ParamArray of SqlParameters whose names also
' serve as column names, and the Like variants turn string values into LIKE tests. Sort variants
' append the caller's ORDER BY text unchanged. Failures other than thread aborts are rethrown as
' ApplicationException with a prefixed message and the original exception inside.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbAccountType

#Region " Public Methods - Get Data "

    Friend Shared Function GetDataTableLikeSort( _
                ByVal strOrderBy As String, _
                ByVal scConnection As SqlConnection, _
      ByVal ParamArray aspParams() As SqlParameter) As clsDtAccountType

        Try

            ' Build list of WHERE clauses from the parameters.
            Dim lstWhereClauses As New List(Of String)
            ' The name check runs before any SQL is built, so a badly named parameter fails
            ' without contacting the server. Its ApplicationException is then caught by the
            ' general handler below and wrapped in a second one.
            For Each spParam As SqlParameter In aspParams
                If spParam.ParameterName.StartsWith("@") = False Then
                    Throw New ApplicationException("Parameter name missing leading '@'. " & _
                                "Parameter: " & spParam.ParameterName)
                End If
                ' TypeOf tests the value's runtime type, so Nothing or DBNull.Value falls to the =
                ' branch. Under SQL's default NULL handling, "= NULL" matches no row.
                If TypeOf spParam.Value Is String Then
                    ' Trim("@"c) strips '@' from both ends of the name, so "@Description" yields
                    ' the column [Description]. The bracketed name must match a real column or the
                    ' server rejects the query.
                    lstWhereClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    lstWhereClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            ' Clauses are joined with AND, so a row must satisfy all of them. An empty list leaves
            ' strWhere as an empty string and the query unfiltered.
            Dim strWhere As String = ""
            If lstWhereClauses.Count > 0 Then
                strWhere = " WHERE " & Join(lstWhereClauses.ToArray(), " AND ")
            End If

            ' strOrderBy is spliced in unchanged and must be valid ORDER BY text such as
            ' "[Description] DESC". An empty string leaves a bare ORDER BY, which the server
            ' rejects and which surfaces as the wrapped ApplicationException.
            Dim strSQL As String = "SELECT [ID], [Description], [DateDueType], [GracePeriod], [MinimumFinanceCharge], [AnnualInterestRate], [ApplyFinanceChargesOnFinanceCharges], [MinimumPayment], [DBTimeStamp], [Code], [HQID] FROM [AccountType]" & strWhere & " ORDER BY " & strOrderBy
            Using cmd As New SqlCommand(strSQL, scConnection)
                ' CommandTimeout is in seconds. 15 is half the SqlCommand default of 30, so a slow
                ' query raises a timeout SqlException, which is then wrapped.
                cmd.CommandTimeout = 15
                ' The caller's own SqlParameter objects are attached, not copies. A SqlParameter
                ' already held by another command's collection makes AddRange throw
                ' ArgumentException.
                cmd.Parameters.AddRange(aspParams)

                ' Leaving the Using blocks disposes the adapter and command only. The returned
                ' table and the caller's connection are left alone.
                Using da As New SqlDataAdapter(cmd)
                    Dim dt As New clsDtAccountType
                    ' Fill opens the connection if it is closed and closes it again afterwards,
                    ' but leaves an already open connection open, so a caller can run several
                    ' reads on one open connection. No matching rows gives an empty table, not
                    ' Nothing.
                    da.Fill(dt)
                    Return dt
                End Using
            End Using

        Catch exThreadAbort As Threading.ThreadAbortException
            ' Caught first so that a thread abort keeps its own type instead of being wrapped by
            ' the general handler below.
            Throw
        Catch ex As Exception
            ' The wrapped exception keeps the original as InnerException, so SqlException details
            ' such as error numbers stay reachable. The message prefix reads "GetDataTable" in
            ' this method too.
            Throw New ApplicationException("clsDbAccountType.GetDataTable: Error retrieving data from table " & _
                """AccountType"": " & ex.Message, ex)
        End Try

    End Function   'GetDataTableLikeSort


    ''' <summary>
    ''' Returns a typed table holding the rows whose [ID] equals intID, or an empty table when none
    ''' does. Unlike the ParamArray versions, there is no ORDER BY.
    ''' </summary>
    Friend Shared Function GetDataTable( _
                      ByVal scConnection As SqlConnection, _
                      ByVal intID As Integer) As clsDtAccountType

        Try

            Dim strSQL As String = "SELECT [ID], [Description], [DateDueType], [GracePeriod], [MinimumFinanceCharge], [AnnualInterestRate], [ApplyFinanceChargesOnFinanceCharges], [MinimumPayment], [DBTimeStamp], [Code], [HQID] FROM [AccountType] WHERE [ID] = @ID"
            Using cmd As New SqlCommand(strSQL, scConnection)
                cmd.CommandTimeout = 15
                ' AddWithValue infers the SQL type from the Integer argument, so @ID is sent as
                ' int.
                cmd.Parameters.AddWithValue("@ID", intID)

                Using da As New SqlDataAdapter(cmd)
                    Dim dt As New clsDtAccountType
                    da.Fill(dt)
                    Return dt
                End Using
            End Using

        Catch exThreadAbort As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbAccountType.GetDataTable: Error retrieving data from table " & _
                """AccountType"": " & ex.Message, ex)
        End Try

    End Function   'GetDataTable


    ''' <summary>
    ''' Uses the same ID filter as GetDataTable but appends strOrderBy, which orders whatever rows
    ''' share that ID. The result is returned as a typed table.
    ''' </summary>
    Friend Shared Function GetDataTableSort( _
                ByVal strOrderBy As String, _
                ByVal scConnection As SqlConnection, _
                ByVal intID As Integer) As clsDtAccountType

        Try

            ' The WHERE clause must come before ORDER BY, which is why the caller's sort text is
            ' appended after "@ID".
            Dim strSQL As String = "SELECT [ID], [Description], [DateDueType], [GracePeriod], [MinimumFinanceCharge], [AnnualInterestRate], [ApplyFinanceChargesOnFinanceCharges], [MinimumPayment], [DBTimeStamp], [Code], [HQID] FROM [AccountType] WHERE [ID] = @ID ORDER BY " & strOrderBy
            Using cmd As New SqlCommand(strSQL, scConnection)
                cmd.CommandTimeout = 15
                cmd.Parameters.AddWithValue("@ID", intID)

                Using da As New SqlDataAdapter(cmd)
                    Dim dt As New clsDtAccountType
                    da.Fill(dt)
                    Return dt
                End Using
            End Using

        Catch exThreadAbort As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbAccountType.GetDataTable: Error retrieving data from table " & _
                """AccountType"": " & ex.Message, ex)
        End Try

    End Function   'GetDataTableSort


    ''' <summary>
    ''' Returns every row of the table, unfiltered and unsorted, in a new typed DataSet. The row
    ''' order is whatever the server produces.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection) As clsDsAccountType

        Try

            Dim strSQL As String = "SELECT [ID], [Description], [DateDueType], [GracePeriod], [MinimumFinanceCharge], [AnnualInterestRate], [ApplyFinanceChargesOnFinanceCharges], [MinimumPayment], [DBTimeStamp], [Code], [HQID] FROM [AccountType]"
            Using cmd As New SqlCommand(strSQL, scConnection)
                cmd.CommandTimeout = 15

                Using da As New SqlDataAdapter(cmd)
                    Dim ds As New clsDsAccountType
                    ' Passing "AccountType" sends the rows into the DataSet table of that name.
                    ' Fill creates that table if the set does not already contain it.
                    da.Fill(ds, "AccountType")
                    Return ds
                End Using
            End Using

        Catch exThreadAbort As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbAccountType.GetDataSet: Error retrieving data from table " & _
                """AccountType"": " & ex.Message, ex)
        End Try

    End Function   'GetDataSet


    ''' <summary>
    ''' Returns every row, ordered by the caller's strOrderBy text, in a typed DataSet.
    ''' </summary>
    Friend Shared Function GetDataSetSort( _
                ByVal strOrderBy As String, _
                ByVal scConnection As SqlConnection) As clsDsAccountType

        Try

            ' strOrderBy goes in verbatim, so it must be a complete, valid ORDER BY list. An
            ' invalid list fails on the server and is rethrown below as ApplicationException.
            Dim strSQL As String = "SELECT [ID], [Description], [DateDueType], [GracePeriod], [MinimumFinanceCharge], [AnnualInterestRate], [ApplyFinanceChargesOnFinanceCharges], [MinimumPayment], [DBTimeStamp], [Code], [HQID] FROM [AccountType] ORDER BY " & strOrderBy
            Using cmd As New SqlCommand(strSQL, scConnection)
                cmd.CommandTimeout = 15

                Using da As New SqlDataAdapter(cmd)
                    Dim ds As New clsDsAccountType
                    da.Fill(ds, "AccountType")
                    Return ds
                End Using
            End Using

        Catch exThreadAbort As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbAccountType.GetDataSet: Error retrieving data from table " & _
                """AccountType"": " & ex.Message, ex)
        End Try

    End Function   'GetDataSetSort


    Friend Shared Function GetDataSet( _
                      ByVal scConnection As SqlConnection, _
      ByVal ParamArray aspParams() As SqlParameter) As clsDsAccountType

        Try

            ' Build list of WHERE clauses from the parameters.
            Dim lstWhereClauses As New List(Of String)
            For Each spParam As SqlParameter In aspParams
                If spParam.ParameterName.StartsWith("@") = False Then
                    Throw New ApplicationException("Parameter name missing leading '@'. " & _
                                "Parameter: " & spParam.ParameterName)
                End If
                ' Unlike the Like variants, a String value here is compared with =, so a '%'
                ' inside it is matched as a literal character.
                lstWhereClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            Dim strWhere As String = ""
            If lstWhereClauses.Count > 0 Then
                ' Join puts the separator only between elements, so one parameter gives a single
                ' clause with no stray AND. Two parameters give "A AND B".
                strWhere = " WHERE " & Join(lstWhereClauses.ToArray(), " AND ")
            End If

            Dim strSQL As String = "SELECT [ID], [Description], [DateDueType], [GracePeriod], [MinimumFinanceCharge], [AnnualInterestRate], [ApplyFinanceChargesOnFinanceCharges], [MinimumPayment], [DBTimeStamp], [Code], [HQID] FROM [AccountType]" & strWhere
            Using cmd As New SqlCommand(strSQL, scConnection)
                cmd.CommandTimeout = 15
                ' Parameters are bound after the text is built. The names in the text and in the
                ' collection are the same strings, so each placeholder resolves to its value.
                cmd.Parameters.AddRange(aspParams)

                Using da As New SqlDataAdapter(cmd)
                    Dim ds As New clsDsAccountType
                    da.Fill(ds, "AccountType")
                    Return ds
                End Using
            End Using

        Catch exThreadAbort As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbAccountType.GetDataSet: Error retrieving data from table " & _
                """AccountType"": " & ex.Message, ex)
        End Try

    End Function   'GetDataSet


    ''' <summary>
    ''' Applies the same exact-match filter as the ParamArray GetDataSet, with the caller's ORDER BY
    ''' appended after the WHERE clause, and returns a typed DataSet.
    ''' </summary>
    Friend Shared Function GetDataSetSort( _
                ByVal strOrderBy As String, _
                ByVal scConnection As SqlConnection, _
      ByVal ParamArray aspParams() As SqlParameter) As clsDsAccountType

        Try

            ' Build list of WHERE clauses from the parameters.
            Dim lstWhereClauses As New List(Of String)
            For Each spParam As SqlParameter In aspParams
                If spParam.ParameterName.StartsWith("@") = False Then
                    Throw New ApplicationException("Parameter name missing leading '@'. " & _
                                "Parameter: " & spParam.ParameterName)
                End If
                lstWhereClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            Dim strWhere As String = ""
            If lstWhereClauses.Count > 0 Then
                strWhere = " WHERE " & Join(lstWhereClauses.ToArray(), " AND ")
            End If

            ' strWhere is spliced before ORDER BY because SQL requires the WHERE clause to come
            ' first. When no parameters are given, the query goes straight from FROM to ORDER BY.
            Dim strSQL As String = "SELECT [ID], [Description], [DateDueType], [GracePeriod], [MinimumFinanceCharge], [AnnualInterestRate], [ApplyFinanceChargesOnFinanceCharges], [MinimumPayment], [DBTimeStamp], [Code], [HQID] FROM [AccountType]" & strWhere & " ORDER BY " & strOrderBy
            Using cmd As New SqlCommand(strSQL, scConnection)
                cmd.CommandTimeout = 15
                cmd.Parameters.AddRange(aspParams)

                Using da As New SqlDataAdapter(cmd)
                    Dim ds As New clsDsAccountType
                    da.Fill(ds, "AccountType")
                    Return ds
                End Using
            End Using

        Catch exThreadAbort As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbAccountType.GetDataSet: Error retrieving data from table " & _
                """AccountType"": " & ex.Message, ex)
        End Try

    End Function   'GetDataSetSort


    Friend Shared Function GetDataSetLike( _
                ByVal scConnection As SqlConnection, _
      ByVal ParamArray aspParams() As SqlParameter) As clsDsAccountType

        Try

            ' Build list of WHERE clauses from the parameters.
            Dim lstWhereClauses As New List(Of String)
            For Each spParam As SqlParameter In aspParams
                If spParam.ParameterName.StartsWith("@") = False Then
                    Throw New ApplicationException("Parameter name missing leading '@'. " & _
                                "Parameter: " & spParam.ParameterName)
                End If
                ' The branch depends on the value's runtime type, not on the column's type, so a
                ' String value sent for a numeric column still produces LIKE.
                If TypeOf spParam.Value Is String Then
                    lstWhereClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    lstWhereClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            Dim strWhere As String = ""
            If lstWhereClauses.Count > 0 Then
                strWhere = " WHERE " & Join(lstWhereClauses.ToArray(), " AND ")
            End If

            Dim strSQL As String = "SELECT [ID], [Description], [DateDueType], [GracePeriod], [MinimumFinanceCharge], [AnnualInterestRate], [ApplyFinanceChargesOnFinanceCharges], [MinimumPayment], [DBTimeStamp], [Code], [HQID] FROM [AccountType]" & strWhere
            Using cmd As New SqlCommand(strSQL, scConnection)
                cmd.CommandTimeout = 15
                cmd.Parameters.AddRange(aspParams)

                Using da As New SqlDataAdapter(cmd)
                    Dim ds As New clsDsAccountType
                    da.Fill(ds, "AccountType")
                    Return ds
                End Using
            End Using

        Catch exThreadAbort As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbAccountType.GetDataSet: Error retrieving data from table " & _
                """AccountType"": " & ex.Message, ex)
        End Try

    End Function   'GetDataSetLike


    ''' <summary>
    ''' Combines GetDataSetLike's LIKE-or-= filter with a caller-supplied ORDER BY, returned in a
    ''' typed DataSet. It builds the same SQL text as GetDataTableLikeSort and differs only in the
    ''' container filled.
    ''' </summary>
    Friend Shared Function GetDataSetLikeSort( _
                ByVal strOrderBy As String, _
                ByVal scConnection As SqlConnection, _
      ByVal ParamArray aspParams() As SqlParameter) As clsDsAccountType

        Try

            ' Build list of WHERE clauses from the parameters.
            Dim lstWhereClauses As New List(Of String)
            For Each spParam As SqlParameter In aspParams
                If spParam.ParameterName.StartsWith("@") = False Then
                    Throw New ApplicationException("Parameter name missing leading '@'. " & _
                                "Parameter: " & spParam.ParameterName)
                End If
                If TypeOf spParam.Value Is String Then
                    lstWhereClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    lstWhereClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            Dim strWhere As String = ""
            If lstWhereClauses.Count > 0 Then
                strWhere = " WHERE " & Join(lstWhereClauses.ToArray(), " AND ")
            End If

            ' The sort applies only to the rows that pass the LIKE/= filter. With an empty
            ' parameter list, it orders the whole table.
            Dim strSQL As String = "SELECT [ID], [Description], [DateDueType], [GracePeriod], [MinimumFinanceCharge], [AnnualInterestRate], [ApplyFinanceChargesOnFinanceCharges], [MinimumPayment], [DBTimeStamp], [Code], [HQID] FROM [AccountType]" & strWhere & " ORDER BY " & strOrderBy
            Using cmd As New SqlCommand(strSQL, scConnection)
                cmd.CommandTimeout = 15
                cmd.Parameters.AddRange(aspParams)

                Using da As New SqlDataAdapter(cmd)
                    Dim ds As New clsDsAccountType
                    da.Fill(ds, "AccountType")
                    Return ds
                End Using
            End Using

        Catch exThreadAbort As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbAccountType.GetDataSet: Error retrieving data from table " & _
                """AccountType"": " & ex.Message, ex)
        End Try

    End Function   'GetDataSetLikeSort


    ''' <summary>
    ''' DataSet counterpart of GetDataTable: returns the rows with [ID] = intID, or an empty
    ''' AccountType table when none match.
    ''' </summary>
    Friend Shared Function GetDataSet( _
                      ByVal scConnection As SqlConnection, _
                      ByVal intID As Integer) As clsDsAccountType

        Try

            Dim strSQL As String = "SELECT [ID], [Description], [DateDueType], [GracePeriod], [MinimumFinanceCharge], [AnnualInterestRate], [ApplyFinanceChargesOnFinanceCharges], [MinimumPayment], [DBTimeStamp], [Code], [HQID] FROM [AccountType] WHERE [ID] = @ID"
            Using cmd As New SqlCommand(strSQL, scConnection)
                cmd.CommandTimeout = 15
                cmd.Parameters.AddWithValue("@ID", intID)

                Using da As New SqlDataAdapter(cmd)
                    Dim ds As New clsDsAccountType
                    da.Fill(ds, "AccountType")
                    Return ds
                End Using
            End Using

        Catch exThreadAbort As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbAccountType.GetDataSet: Error retrieving data from table " & _
                """AccountType"": " & ex.Message, ex)
        End Try

    End Function   'GetDataSet


    ''' <summary>
    ''' DataSet counterpart of GetDataTableSort: applies the ID filter plus the verbatim ORDER BY,
    ''' with the same failure wrapping.
    ''' </summary>
    Friend Shared Function GetDataSetSort( _
                ByVal strOrderBy As String, _
                ByVal scConnection As SqlConnection, _
                ByVal intID As Integer) As clsDsAccountType

        Try

            Dim strSQL As String = "SELECT [ID], [Description], [DateDueType], [GracePeriod], [MinimumFinanceCharge], [AnnualInterestRate], [ApplyFinanceChargesOnFinanceCharges], [MinimumPayment], [DBTimeStamp], [Code], [HQID] FROM [AccountType] WHERE [ID] = @ID ORDER BY " & strOrderBy
            Using cmd As New SqlCommand(strSQL, scConnection)
                cmd.CommandTimeout = 15
                cmd.Parameters.AddWithValue("@ID", intID)

                Using da As New SqlDataAdapter(cmd)
                    Dim ds As New clsDsAccountType
                    da.Fill(ds, "AccountType")
                    Return ds
                End Using
            End Using

        Catch exThreadAbort As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbAccountType.GetDataSet: Error retrieving data from table " & _
                """AccountType"": " & ex.Message, ex)
        End Try

    End Function   'GetDataSet


    Friend Shared Function GetRecord( _
                      ByVal scConnection As SqlConnection, _
                                    ByVal intID As Integer) As clsDsAccountType

        Try

            Dim strSQL As String = "SELECT [ID], [Description], [DateDueType], [GracePeriod], [MinimumFinanceCharge], [AnnualInterestRate], [ApplyFinanceChargesOnFinanceCharges], [MinimumPayment], [DBTimeStamp], [Code], [HQID] FROM [AccountType] WHERE [ID] = @ID"
            Using cmd As New SqlClient.SqlCommand(strSQL, scConnection)
                cmd.CommandTimeout = 15
                cmd.Parameters.AddWithValue("@ID", intID)

                Using da As New SqlClient.SqlDataAdapter(cmd)
                    Dim ds As New clsDsAccountType
                    da.Fill(ds, "AccountType")
                    Return ds
                End Using
            End Using

        Catch exThreadAbort As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbAccountType.GetRecord: Error retrieving data from table " & _
                """AccountType"": " & ex.Message, ex)
        End Try

    End Function   'GetRecord


    ''' <summary>
    ''' Runs an exact-match ParamArray lookup whose SQL is the same as GetDataSet(scConnection,
    ''' aspParams). With no parameters it returns the whole table, so nothing here limits the result
    ''' to one row.
    ''' </summary>
    Friend Shared Function GetRecord( _
                      ByVal scConnection As SqlConnection, _
      ByVal ParamArray aspParams() As SqlParameter) As clsDsAccountType

        Try

            ' Build list of WHERE clauses from the parameters.
            Dim lstWhereClauses As New List(Of String)
            For Each spParam As SqlParameter In aspParams
                If spParam.ParameterName.StartsWith("@") = False Then
                    Throw New ApplicationException("Parameter name missing leading '@'. " & _
                                "Parameter: " & spParam.ParameterName)
                End If
                ' Each parameter, including a String one, becomes an = test. For example, "@Code"
                ' with value "A%" matches only a Code that is literally "A%".
                lstWhereClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            Dim strWhere As String = ""
            If lstWhereClauses.Count > 0 Then
                strWhere = " WHERE " & Join(lstWhereClauses.ToArray(), " AND ")
            End If

            Dim strSQL As String = "SELECT [ID], [Description], [DateDueType], [GracePeriod], [MinimumFinanceCharge], [AnnualInterestRate], [ApplyFinanceChargesOnFinanceCharges], [MinimumPayment], [DBTimeStamp], [Code], [HQID] FROM [AccountType]" & strWhere
            Using cmd As New SqlClient.SqlCommand(strSQL, scConnection)
                cmd.CommandTimeout = 15
                cmd.Parameters.AddRange(aspParams)

                Using da As New SqlClient.SqlDataAdapter(cmd)
                    Dim ds As New clsDsAccountType
                    da.Fill(ds, "AccountType")
                    Return ds
                End Using
            End Using

        Catch exThreadAbort As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' The prefix names GetRecord, so log entries from these failures can be told apart
            ' from the GetDataSet ones.
            Throw New ApplicationException("clsDbAccountType.GetRecord: Error retrieving data from table " & _
                """AccountType"": " & ex.Message, ex)
        End Try

    End Function   'GetRecord

#End Region   'Public Methods - Get Data

End Class
