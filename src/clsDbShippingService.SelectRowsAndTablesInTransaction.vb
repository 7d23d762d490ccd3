' Reads rows of the ShippingService table through a connection and transaction that the caller
' supplies, and returns them as a clsDtShippingService table or as its first clsDrShippingService
' row. Every method builds the same fixed column list. The filtered variants turn each
' SqlParameter's name into a WHERE condition joined with AND, using LIKE instead of "=" for string
' values in the Like variants. The Sort variants append the caller's ORDER BY text. The command
' then runs through a SqlDataAdapter, and any failure comes back as an ApplicationException that
' wraps the original, except ThreadAbortException, which passes through unchanged.
Option Explicit On
Option Strict On

Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbShippingService

#Region " Select "

#Region " GetDataRow overloads "

    ''' <summary>
    ''' Returns the first row of the whole ShippingService table, or Nothing when the table has no
    ''' rows; there is no WHERE or ORDER BY, so which row comes first is up to the server.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDrShippingService

        ' Starts as Nothing, so an empty result reaches the Return unchanged and callers must test
        ' for Nothing before using the row.
        Dim drRow As clsDrShippingService = Nothing

        Try

            Dim strSql As String             'SQL statement
            ' Fill matches these result columns to clsDtShippingService's columns by name, so a
            ' column added or renamed here must also change in that typed table and in every other
            ' copy of this list in this file.
            strSql = "SELECT [ID], " & _
             "[CarrierID], " & _
             "[Name], " & _
             "[ChargeByWeight], " & _
             "[Interpolate], " & _
             "[Value1], " & _
             "[Charge1], " & _
             "[Value2], " & _
             "[Charge2], " & _
             "[Value3], " & _
             "[Charge3], " & _
             "[Value4], " & _
             "[Charge4], " & _
             "[Value5], " & _
             "[Charge5], " & _
             "[Value6], " & _
             "[Charge6], " & _
             "[Value7], " & _
             "[Charge7], " & _
             "[Value8], " & _
             "[Charge8], " & _
             "[Value9], " & _
             "[Charge9], " & _
             "[Value10], " & _
             "[Charge10], " & _
             "[Value11], " & _
             "[Charge11], " & _
             "[Value12], " & _
             "[Charge12], " & _
             "[Value13], " & _
             "[Charge13], " & _
             "[Value14], " & _
             "[Charge14], " & _
             "[Value15], " & _
             "[Charge15], " & _
             "[LastUpdated], " & _
             "[DBTimeStamp], " & _
             "[HQID], " & _
             "[Code] " & _
             "FROM [ShippingService]"

            'Get data
            Using cmdTemp As New SqlCommand(strSql, scConnection, stTransaction)
                ' Fifteen seconds, applied to this command alone, instead of the ADO.NET default
                ' of thirty; a timeout raises a SqlException that is wrapped below.
                cmdTemp.CommandTimeout = 15

                ' The adapter takes cmdTemp as its SelectCommand, so the command's connection,
                ' transaction and timeout all apply to the Fill.
                Using daTemp As New SqlDataAdapter(cmdTemp)

                    ' The table is disposed at End Using, but the row taken from it is still
                    ' returned to the caller.
                    Using dtTemp As New clsDtShippingService
                        ' Fill runs the command on scConnection inside stTransaction; ADO.NET
                        ' requires the transaction to belong to that same connection, and a
                        ' mismatch throws and is wrapped by the catch below.
                        daTemp.Fill(dtTemp)
                        ' With zero rows drRow stays Nothing; with several rows only the first is
                        ' kept and the rest are dropped.
                        If dtTemp.Rows.Count > 0 Then

                            'Extract the single row from the table
                            drRow = CType(dtTemp.Rows(0), clsDrShippingService)

                        End If
                    End Using

                End Using

            End Using

        Catch ThreadEx As Threading.ThreadAbortException
            ' Rethrown as is, so the general catch below does not wrap a thread abort in an
            ' ApplicationException and hide its type.
            Throw
        Catch Ex As Exception
            ' Keeps the original exception as InnerException and prefixes its message with the
            ' method and table, so callers see both the context and the database's own text.
            Throw New ApplicationException("clsDbShippingService.GetDataRow: Error retrieving data from table ""ShippingService"": " & Ex.Message, Ex)
        End Try

        Return drRow

    End Function

    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDrShippingService

        Dim drRow As clsDrShippingService = Nothing

        Try

            Dim lstFilter As New List(Of String)             'WHERE clause
            Dim strSql As String             'SQL statement
            strSql = "SELECT [ID], " & _
             "[CarrierID], " & _
             "[Name], " & _
             "[ChargeByWeight], " & _
             "[Interpolate], " & _
             "[Value1], " & _
             "[Charge1], " & _
             "[Value2], " & _
             "[Charge2], " & _
             "[Value3], " & _
             "[Charge3], " & _
             "[Value4], " & _
             "[Charge4], " & _
             "[Value5], " & _
             "[Charge5], " & _
             "[Value6], " & _
             "[Charge6], " & _
             "[Value7], " & _
             "[Charge7], " & _
             "[Value8], " & _
             "[Charge8], " & _
             "[Value9], " & _
             "[Charge9], " & _
             "[Value10], " & _
             "[Charge10], " & _
             "[Value11], " & _
             "[Charge11], " & _
             "[Value12], " & _
             "[Charge12], " & _
             "[Value13], " & _
             "[Charge13], " & _
             "[Value14], " & _
             "[Charge14], " & _
             "[Value15], " & _
             "[Charge15], " & _
             "[LastUpdated], " & _
             "[DBTimeStamp], " & _
             "[HQID], " & _
             "[Code] " & _
             "FROM [ShippingService]"

            'Add filter lines
            For Each spParam As SqlParameter In aspParams

                'Basic sanity check: must be a named parameter
                If Not spParam.ParameterName.StartsWith("@") Then
                    ' Thrown inside the Try, so the caller receives it wrapped by the catch below,
                    ' e.g. "clsDbShippingService.GetDataRow: Error retrieving data from table
                    ' "ShippingService": Parameter name missing leading '@'. Parameter:
                    ' CarrierID".
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                ' Trim strips '@' from both ends of the name, so "@CarrierID" becomes the
                ' condition "[CarrierID] = @CarrierID"; the column name therefore has to equal the
                ' parameter name without its '@'.
                lstFilter.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next

            If lstFilter.Count > 0 Then
                ' Two parameters @CarrierID and @Code give " WHERE [CarrierID] = @CarrierID AND
                ' [Code] = @Code"; the check skips the WHERE when the ParamArray is empty, which
                ' would otherwise leave a bare WHERE keyword.
                strSql &= " WHERE " & Join(lstFilter.ToArray, " AND ")
            End If

            'Get data
            Using cmdTemp As New SqlCommand(strSql, scConnection, stTransaction)
                cmdTemp.CommandTimeout = 15
                ' The caller's own SqlParameter instances are attached to this command and carry
                ' the values for the placeholders written above; ADO.NET rejects adding an
                ' instance that still belongs to another command's collection.
                cmdTemp.Parameters.AddRange(aspParams)

                Using daTemp As New SqlDataAdapter(cmdTemp)

                    Using dtTemp As New clsDtShippingService
                        daTemp.Fill(dtTemp)
                        ' Zero matches leave drRow as Nothing; if the filter matches several rows,
                        ' only the first one returned is kept.
                        If dtTemp.Rows.Count > 0 Then

                            'Extract the single row from the table
                            drRow = CType(dtTemp.Rows(0), clsDrShippingService)

                        End If
                    End Using

                End Using

            End Using

        Catch ThreadEx As Threading.ThreadAbortException
            Throw
        Catch Ex As Exception
            Throw New ApplicationException("clsDbShippingService.GetDataRow: Error retrieving data from table ""ShippingService"": " & Ex.Message, Ex)
        End Try

        Return drRow

    End Function

    ''' <summary>
    ''' Like the filtered GetDataRow, except that string-valued parameters are compared with LIKE,
    ''' so the caller puts any wildcards into the value itself; every other value is compared with
    ''' "=".
    ''' </summary>
    Friend Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDrShippingService

        Dim drRow As clsDrShippingService = Nothing

        Try

            Dim lstFilter As New List(Of String)             'WHERE clause
            Dim strSql As String             'SQL statement
            strSql = "SELECT [ID], " & _
             "[CarrierID], " & _
             "[Name], " & _
             "[ChargeByWeight], " & _
             "[Interpolate], " & _
             "[Value1], " & _
             "[Charge1], " & _
             "[Value2], " & _
             "[Charge2], " & _
             "[Value3], " & _
             "[Charge3], " & _
             "[Value4], " & _
             "[Charge4], " & _
             "[Value5], " & _
             "[Charge5], " & _
             "[Value6], " & _
             "[Charge6], " & _
             "[Value7], " & _
             "[Charge7], " & _
             "[Value8], " & _
             "[Charge8], " & _
             "[Value9], " & _
             "[Charge9], " & _
             "[Value10], " & _
             "[Charge10], " & _
             "[Value11], " & _
             "[Charge11], " & _
             "[Value12], " & _
             "[Charge12], " & _
             "[Value13], " & _
             "[Charge13], " & _
             "[Value14], " & _
             "[Charge14], " & _
             "[Value15], " & _
             "[Charge15], " & _
             "[LastUpdated], " & _
             "[DBTimeStamp], " & _
             "[HQID], " & _
             "[Code] " & _
             "FROM [ShippingService]"

            'Add filter lines
            For Each spParam As SqlParameter In aspParams

                'Basic sanity check: must be a named parameter
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                ' The choice rests on the runtime type of Value: a String gets LIKE, while an
                ' Integer, a Boolean, Nothing or DBNull.Value gets "=".
                If TypeOf spParam.Value Is String Then
                    ' A parameter "@Name" with value "Ground%" becomes "[Name] LIKE @Name" and
                    ' matches every name that starts with "Ground"; a value with no wildcard
                    ' matches only that exact text.
                    lstFilter.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    ' Non-string values keep exact matching, so in a call mixing "@CarrierID" = 3
                    ' and "@Name" = "Ex%" the clause is "[CarrierID] = @CarrierID AND [Name] LIKE
                    ' @Name".
                    lstFilter.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            If lstFilter.Count > 0 Then
                strSql &= " WHERE " & Join(lstFilter.ToArray, " AND ")
            End If

            'Get data
            Using cmdTemp As New SqlCommand(strSql, scConnection, stTransaction)
                cmdTemp.CommandTimeout = 15
                cmdTemp.Parameters.AddRange(aspParams)

                Using daTemp As New SqlDataAdapter(cmdTemp)

                    Using dtTemp As New clsDtShippingService
                        daTemp.Fill(dtTemp)
                        If dtTemp.Rows.Count > 0 Then

                            'Extract the single row from the table
                            drRow = CType(dtTemp.Rows(0), clsDrShippingService)

                        End If
                    End Using

                End Using

            End Using

        Catch ThreadEx As Threading.ThreadAbortException
            Throw
        Catch Ex As Exception
            Throw New ApplicationException("clsDbShippingService.GetDataRow: Error retrieving data from table ""ShippingService"": " & Ex.Message, Ex)
        End Try

        Return drRow

    End Function

    ''' <summary>
    ''' Looks up a single row by its ID through one fixed parameterised condition; it returns
    ''' Nothing when no row has that ID.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer) As clsDrShippingService

        Dim drRow As clsDrShippingService = Nothing

        Try

            Dim strSql As String             'SQL statement
            strSql = "SELECT [ID], " & _
             "[CarrierID], " & _
             "[Name], " & _
             "[ChargeByWeight], " & _
             "[Interpolate], " & _
             "[Value1], " & _
             "[Charge1], " & _
             "[Value2], " & _
             "[Charge2], " & _
             "[Value3], " & _
             "[Charge3], " & _
             "[Value4], " & _
             "[Charge4], " & _
             "[Value5], " & _
             "[Charge5], " & _
             "[Value6], " & _
             "[Charge6], " & _
             "[Value7], " & _
             "[Charge7], " & _
             "[Value8], " & _
             "[Charge8], " & _
             "[Value9], " & _
             "[Charge9], " & _
             "[Value10], " & _
             "[Charge10], " & _
             "[Value11], " & _
             "[Charge11], " & _
             "[Value12], " & _
             "[Charge12], " & _
             "[Value13], " & _
             "[Charge13], " & _
             "[Value14], " & _
             "[Charge14], " & _
             "[Value15], " & _
             "[Charge15], " & _
             "[LastUpdated], " & _
             "[DBTimeStamp], " & _
             "[HQID], " & _
             "[Code] " & _
             "FROM [ShippingService] " & _
             "WHERE [ID] = @ID"

            'Get data
            Using cmdTemp As New SqlCommand(strSql, scConnection, stTransaction)
                cmdTemp.CommandTimeout = 15
                ' AddWithValue infers SqlDbType.Int from the Integer argument, and its name has to
                ' match the "@ID" placeholder written in the SQL above.
                cmdTemp.Parameters.AddWithValue("@ID", intID)

                Using daTemp As New SqlDataAdapter(cmdTemp)

                    Using dtTemp As New clsDtShippingService
                        daTemp.Fill(dtTemp)
                        ' An ID with no matching row leaves drRow as Nothing rather than raising
                        ' an error.
                        If dtTemp.Rows.Count > 0 Then

                            'Extract the single row from the table
                            drRow = CType(dtTemp.Rows(0), clsDrShippingService)

                        End If
                    End Using

                End Using

            End Using

        Catch ThreadEx As Threading.ThreadAbortException
            Throw
        Catch Ex As Exception
            Throw New ApplicationException("clsDbShippingService.GetDataRow: Error retrieving data from table ""ShippingService"": " & Ex.Message, Ex)
        End Try

        Return drRow

    End Function

#End Region 'GetDataRow overloads

#Region " GetDataTable overloads "

    ''' <summary>
    ''' Returns every row of ShippingService in the order the server chooses; an empty table yields
    ''' an empty clsDtShippingService, not Nothing.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDtShippingService

        Try

            Dim strSql As String             'SQL statement
            strSql = "SELECT [ID], " & _
             "[CarrierID], " & _
             "[Name], " & _
             "[ChargeByWeight], " & _
             "[Interpolate], " & _
             "[Value1], " & _
             "[Charge1], " & _
             "[Value2], " & _
             "[Charge2], " & _
             "[Value3], " & _
             "[Charge3], " & _
             "[Value4], " & _
             "[Charge4], " & _
             "[Value5], " & _
             "[Charge5], " & _
             "[Value6], " & _
             "[Charge6], " & _
             "[Value7], " & _
             "[Charge7], " & _
             "[Value8], " & _
             "[Charge8], " & _
             "[Value9], " & _
             "[Charge9], " & _
             "[Value10], " & _
             "[Charge10], " & _
             "[Value11], " & _
             "[Charge11], " & _
             "[Value12], " & _
             "[Charge12], " & _
             "[Value13], " & _
             "[Charge13], " & _
             "[Value14], " & _
             "[Charge14], " & _
             "[Value15], " & _
             "[Charge15], " & _
             "[LastUpdated], " & _
             "[DBTimeStamp], " & _
             "[HQID], " & _
             "[Code] " & _
             "FROM [ShippingService]"

            'Get data
            Using cmdTemp As New SqlCommand(strSql, scConnection, stTransaction)
                cmdTemp.CommandTimeout = 15

                Using daTemp As New SqlDataAdapter(cmdTemp)

                    ' The table is deliberately kept outside any Using, so the Return disposes
                    ' only the adapter and the command; the caller owns the returned table.
                    Dim dtTemp As New clsDtShippingService
                    daTemp.Fill(dtTemp)
                    Return dtTemp

                End Using

            End Using

        Catch ThreadEx As Threading.ThreadAbortException
            Throw
        Catch Ex As Exception
            Throw New ApplicationException("clsDbShippingService.GetDataTable: Error retrieving data from table ""ShippingService"": " & Ex.Message, Ex)
        End Try

    End Function

    ''' <summary>
    ''' strOrderBy is placed after ORDER BY exactly as given, e.g. "[Name] DESC"; an empty value
    ''' leaves ORDER BY with no expression, which the server rejects, and that error comes back
    ''' wrapped.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDtShippingService

        Try

            Dim strSql As String             'SQL statement
            strSql = "SELECT [ID], " & _
             "[CarrierID], " & _
             "[Name], " & _
             "[ChargeByWeight], " & _
             "[Interpolate], " & _
             "[Value1], " & _
             "[Charge1], " & _
             "[Value2], " & _
             "[Charge2], " & _
             "[Value3], " & _
             "[Charge3], " & _
             "[Value4], " & _
             "[Charge4], " & _
             "[Value5], " & _
             "[Charge5], " & _
             "[Value6], " & _
             "[Charge6], " & _
             "[Value7], " & _
             "[Charge7], " & _
             "[Value8], " & _
             "[Charge8], " & _
             "[Value9], " & _
             "[Charge9], " & _
             "[Value10], " & _
             "[Charge10], " & _
             "[Value11], " & _
             "[Charge11], " & _
             "[Value12], " & _
             "[Charge12], " & _
             "[Value13], " & _
             "[Charge13], " & _
             "[Value14], " & _
             "[Charge14], " & _
             "[Value15], " & _
             "[Charge15], " & _
             "[LastUpdated], " & _
             "[DBTimeStamp], " & _
             "[HQID], " & _
             "[Code] " & _
             "FROM [ShippingService] ORDER BY " & strOrderBy

            'Get data
            Using cmdTemp As New SqlCommand(strSql, scConnection, stTransaction)
                ' The same fifteen-second limit as every other query here, and it also covers the
                ' time the server spends sorting.
                cmdTemp.CommandTimeout = 15

                Using daTemp As New SqlDataAdapter(cmdTemp)

                    Dim dtTemp As New clsDtShippingService
                    daTemp.Fill(dtTemp)
                    Return dtTemp

                End Using

            End Using

        Catch ThreadEx As Threading.ThreadAbortException
            Throw
        Catch Ex As Exception
            Throw New ApplicationException("clsDbShippingService.GetDataTable: Error retrieving data from table ""ShippingService"": " & Ex.Message, Ex)
        End Try

    End Function

    ''' <summary>
    ''' Returns all rows matching the ANDed equality conditions built from the parameter names; with
    ''' no parameters it returns the whole table.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDtShippingService

        Try

            Dim lstFilter As New List(Of String)             'WHERE clause
            Dim strSql As String             'SQL statement
            strSql = "SELECT [ID], " & _
             "[CarrierID], " & _
             "[Name], " & _
             "[ChargeByWeight], " & _
             "[Interpolate], " & _
             "[Value1], " & _
             "[Charge1], " & _
             "[Value2], " & _
             "[Charge2], " & _
             "[Value3], " & _
             "[Charge3], " & _
             "[Value4], " & _
             "[Charge4], " & _
             "[Value5], " & _
             "[Charge5], " & _
             "[Value6], " & _
             "[Charge6], " & _
             "[Value7], " & _
             "[Charge7], " & _
             "[Value8], " & _
             "[Charge8], " & _
             "[Value9], " & _
             "[Charge9], " & _
             "[Value10], " & _
             "[Charge10], " & _
             "[Value11], " & _
             "[Charge11], " & _
             "[Value12], " & _
             "[Charge12], " & _
             "[Value13], " & _
             "[Charge13], " & _
             "[Value14], " & _
             "[Charge14], " & _
             "[Value15], " & _
             "[Charge15], " & _
             "[LastUpdated], " & _
             "[DBTimeStamp], " & _
             "[HQID], " & _
             "[Code] " & _
             "FROM [ShippingService]"

            'Add filter lines
            For Each spParam As SqlParameter In aspParams

                'Basic sanity check: must be a named parameter
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                ' "@HQID" with value 0 becomes "[HQID] = @HQID"; because only equality is used
                ' here, string values are matched exactly and never with LIKE.
                lstFilter.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next

            If lstFilter.Count > 0 Then
                strSql &= " WHERE " & Join(lstFilter.ToArray, " AND ")
            End If

            'Get data
            Using cmdTemp As New SqlCommand(strSql, scConnection, stTransaction)
                cmdTemp.CommandTimeout = 15
                cmdTemp.Parameters.AddRange(aspParams)

                Using daTemp As New SqlDataAdapter(cmdTemp)

                    Dim dtTemp As New clsDtShippingService
                    daTemp.Fill(dtTemp)
                    Return dtTemp

                End Using

            End Using

        Catch ThreadEx As Threading.ThreadAbortException
            Throw
        Catch Ex As Exception
            Throw New ApplicationException("clsDbShippingService.GetDataTable: Error retrieving data from table ""ShippingService"": " & Ex.Message, Ex)
        End Try

    End Function

    ''' <summary>
    ''' Combines the equality filter with caller-supplied sorting; the ORDER BY text is added only
    ''' after the WHERE clause, because SQL requires WHERE before ORDER BY.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDtShippingService

        Try

            Dim lstFilter As New List(Of String)             'WHERE clause
            Dim strSql As String             'SQL statement
            strSql = "SELECT [ID], " & _
             "[CarrierID], " & _
             "[Name], " & _
             "[ChargeByWeight], " & _
             "[Interpolate], " & _
             "[Value1], " & _
             "[Charge1], " & _
             "[Value2], " & _
             "[Charge2], " & _
             "[Value3], " & _
             "[Charge3], " & _
             "[Value4], " & _
             "[Charge4], " & _
             "[Value5], " & _
             "[Charge5], " & _
             "[Value6], " & _
             "[Charge6], " & _
             "[Value7], " & _
             "[Charge7], " & _
             "[Value8], " & _
             "[Charge8], " & _
             "[Value9], " & _
             "[Charge9], " & _
             "[Value10], " & _
             "[Charge10], " & _
             "[Value11], " & _
             "[Charge11], " & _
             "[Value12], " & _
             "[Charge12], " & _
             "[Value13], " & _
             "[Charge13], " & _
             "[Value14], " & _
             "[Charge14], " & _
             "[Value15], " & _
             "[Charge15], " & _
             "[LastUpdated], " & _
             "[DBTimeStamp], " & _
             "[HQID], " & _
             "[Code] " & _
             "FROM [ShippingService]"

            'Add filter lines
            For Each spParam As SqlParameter In aspParams

                'Basic sanity check: must be a named parameter
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                lstFilter.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next

            If lstFilter.Count > 0 Then
                strSql &= " WHERE " & Join(lstFilter.ToArray, " AND ")
            End If

            ' With "@CarrierID" and strOrderBy "[Name]", the SQL ends "WHERE [CarrierID] =
            ' @CarrierID ORDER BY [Name]"; with no parameters it ends "FROM [ShippingService]
            ' ORDER BY [Name]".
            strSql = strSql & " ORDER BY " & strOrderBy

            'Get data
            Using cmdTemp As New SqlCommand(strSql, scConnection, stTransaction)
                cmdTemp.CommandTimeout = 15
                cmdTemp.Parameters.AddRange(aspParams)

                Using daTemp As New SqlDataAdapter(cmdTemp)

                    Dim dtTemp As New clsDtShippingService
                    daTemp.Fill(dtTemp)
                    Return dtTemp

                End Using

            End Using

        Catch ThreadEx As Threading.ThreadAbortException
            Throw
        Catch Ex As Exception
            Throw New ApplicationException("clsDbShippingService.GetDataTable: Error retrieving data from table ""ShippingService"": " & Ex.Message, Ex)
        End Try

    End Function

    ''' <summary>
    ''' Returns all rows that pass the mixed filter, with LIKE for string values and "=" for all
    ''' others; wildcards have to be part of the string values the caller passes in.
    ''' </summary>
    Friend Shared Function GetDataTableLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDtShippingService

        Try

            Dim lstFilter As New List(Of String)             'WHERE clause
            Dim strSql As String             'SQL statement
            strSql = "SELECT [ID], " & _
             "[CarrierID], " & _
             "[Name], " & _
             "[ChargeByWeight], " & _
             "[Interpolate], " & _
             "[Value1], " & _
             "[Charge1], " & _
             "[Value2], " & _
             "[Charge2], " & _
             "[Value3], " & _
             "[Charge3], " & _
             "[Value4], " & _
             "[Charge4], " & _
             "[Value5], " & _
             "[Charge5], " & _
             "[Value6], " & _
             "[Charge6], " & _
             "[Value7], " & _
             "[Charge7], " & _
             "[Value8], " & _
             "[Charge8], " & _
             "[Value9], " & _
             "[Charge9], " & _
             "[Value10], " & _
             "[Charge10], " & _
             "[Value11], " & _
             "[Charge11], " & _
             "[Value12], " & _
             "[Charge12], " & _
             "[Value13], " & _
             "[Charge13], " & _
             "[Value14], " & _
             "[Charge14], " & _
             "[Value15], " & _
             "[Charge15], " & _
             "[LastUpdated], " & _
             "[DBTimeStamp], " & _
             "[HQID], " & _
             "[Code] " & _
             "FROM [ShippingService]"

            'Add filter lines
            For Each spParam As SqlParameter In aspParams

                'Basic sanity check: must be a named parameter
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                ' Only the runtime type of Value is tested, so a number stored in a String value
                ' is still compared with LIKE.
                If TypeOf spParam.Value Is String Then
                    lstFilter.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    lstFilter.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            If lstFilter.Count > 0 Then
                strSql &= " WHERE " & Join(lstFilter.ToArray, " AND ")
            End If

            'Get data
            Using cmdTemp As New SqlCommand(strSql, scConnection, stTransaction)
                cmdTemp.CommandTimeout = 15
                cmdTemp.Parameters.AddRange(aspParams)

                Using daTemp As New SqlDataAdapter(cmdTemp)

                    Dim dtTemp As New clsDtShippingService
                    daTemp.Fill(dtTemp)
                    Return dtTemp

                End Using

            End Using

        Catch ThreadEx As Threading.ThreadAbortException
            Throw
        Catch Ex As Exception
            Throw New ApplicationException("clsDbShippingService.GetDataTable: Error retrieving data from table ""ShippingService"": " & Ex.Message, Ex)
        End Try

    End Function

    ''' <summary>
    ''' Applies the LIKE/equality filter and then appends strOrderBy verbatim, so the result is both
    ''' filtered and sorted in a single query.
    ''' </summary>
    Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDtShippingService

        Try

            Dim lstFilter As New List(Of String)             'WHERE clause
            Dim strSql As String             'SQL statement
            strSql = "SELECT [ID], " & _
             "[CarrierID], " & _
             "[Name], " & _
             "[ChargeByWeight], " & _
             "[Interpolate], " & _
             "[Value1], " & _
             "[Charge1], " & _
             "[Value2], " & _
             "[Charge2], " & _
             "[Value3], " & _
             "[Charge3], " & _
             "[Value4], " & _
             "[Charge4], " & _
             "[Value5], " & _
             "[Charge5], " & _
             "[Value6], " & _
             "[Charge6], " & _
             "[Value7], " & _
             "[Charge7], " & _
             "[Value8], " & _
             "[Charge8], " & _
             "[Value9], " & _
             "[Charge9], " & _
             "[Value10], " & _
             "[Charge10], " & _
             "[Value11], " & _
             "[Charge11], " & _
             "[Value12], " & _
             "[Charge12], " & _
             "[Value13], " & _
             "[Charge13], " & _
             "[Value14], " & _
             "[Charge14], " & _
             "[Value15], " & _
             "[Charge15], " & _
             "[LastUpdated], " & _
             "[DBTimeStamp], " & _
             "[HQID], " & _
             "[Code] " & _
             "FROM [ShippingService]"

            'Add filter lines
            For Each spParam As SqlParameter In aspParams

                'Basic sanity check: must be a named parameter
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                ' The same rule as in GetDataTableLike: a String value gets LIKE, and any other
                ' value, including Nothing, gets "=".
                If TypeOf spParam.Value Is String Then
                    lstFilter.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    lstFilter.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            If lstFilter.Count > 0 Then
                strSql &= " WHERE " & Join(lstFilter.ToArray, " AND ")
            End If

            ' Appended after the optional WHERE, e.g. "WHERE [Name] LIKE @Name ORDER BY
            ' [CarrierID], [Name]".
            strSql = strSql & " ORDER BY " & strOrderBy

            'Get data
            Using cmdTemp As New SqlCommand(strSql, scConnection, stTransaction)
                cmdTemp.CommandTimeout = 15
                ' The parameter values are bound only here; the SQL text above holds just their
                ' names, never the values themselves.
                cmdTemp.Parameters.AddRange(aspParams)

                Using daTemp As New SqlDataAdapter(cmdTemp)

                    Dim dtTemp As New clsDtShippingService
                    daTemp.Fill(dtTemp)
                    ' The Return disposes the adapter and the command but hands the filled table
                    ' to the caller, who then owns it.
                    Return dtTemp

                End Using

            End Using

        Catch ThreadEx As Threading.ThreadAbortException
            Throw
        Catch Ex As Exception
            Throw New ApplicationException("clsDbShippingService.GetDataTable: Error retrieving data from table ""ShippingService"": " & Ex.Message, Ex)
        End Try

    End Function

#End Region 'GetDataTable overloads

#End Region 'Select

End Class
