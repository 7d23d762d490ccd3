' Reads rows from the ReasonCode table over a caller-supplied SqlConnection. Results come back
' either as a filled clsDsReasonCode or, for the GetDataRow variants, as the first row of a
' clsDtReasonCode. Filter variants turn each SqlParameter into a condition on the column named
' after that parameter and join the conditions with AND, while the ID variants bind a single @ID
' value. Sort variants pass their sort string through ValidateOrderBy before appending it as ORDER
' BY, and Like variants switch string-valued filters from equality to LIKE. Each public method
' rethrows ThreadAbortException as is and wraps any other failure, its own validation errors
' included, in an ApplicationException that keeps the original as its inner exception.
Imports System.Data.SqlClient


Partial Friend NotInheritable Class clsDbReasonCode


#Region "Public Methods - Select"


#Region "Full Select - With Filters"

  ''' <summary>
  ''' Retrieve specific data from table "ReasonCode"
  ''' </summary>
  ''' <param name="scConnection">Open database connection</param>
  ''' <param name="aspParams">SqlParameter array of filters</param>
  ''' <returns>clsDsReasonCode</returns>
  Friend Shared Function GetDataSet(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsReasonCode
    ' The whole body sits inside the Try, including the parameter-name check below, so a badly
    ' named parameter surfaces as an ApplicationException wrapped by the outer Catch.
    Try

      ' Holds one condition per parameter; when no parameters are passed it stays empty, no WHERE
      ' clause is added, and the whole table is returned.
      Dim lstFilter As New List(Of String)
      Dim strSelectCmd As String = _
       "SELECT [ID], [HQID], [Code], [Description], [DBTimeStamp], [Type], [StartDate], [EndDate] FROM [ReasonCode]"

      For Each sp As SqlParameter In aspParams
        ' The parameter name is also used as the placeholder in the SQL text, where the leading
        ' '@' is required, so names without it are refused before any query is built.
        If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
        ' The column name is the parameter name with '@' trimmed from both ends: "@Code" becomes
        ' "[Code] = @Code". A parameter must therefore be named exactly after a ReasonCode column,
        ' or the server rejects the query.
        lstFilter.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
      Next sp
      ' Conditions are joined with AND: @Type and @Code give "WHERE [Type] = @Type AND [Code] =
      ' @Code", so a row must match every filter.
      If lstFilter.Count > 0 Then strSelectCmd &= " WHERE " & Join(lstFilter.ToArray, " AND ")

      Using cmdSel As New SqlClient.SqlCommand(strSelectCmd, scConnection)
        ' Allows the query 15 seconds before the client raises a timeout, which then reaches the
        ' general Catch below.
        cmdSel.CommandTimeout = 15
        ' The same parameter objects that produced the WHERE text are bound here, so placeholders
        ' and values line up. An SqlParameter can belong to only one parameter collection, so
        ' callers should pass new instances for each call.
        cmdSel.Parameters.AddRange(aspParams)

        Using da As New SqlClient.SqlDataAdapter(cmdSel)
          ' A new dataset is created on every call. Fill with the name "ReasonCode" loads the rows
          ' into the dataset's table of that name, and a query with no matches leaves that table
          ' empty.
          GetDataSet = New clsDsReasonCode
          da.Fill(GetDataSet, "ReasonCode")
        End Using
      End Using

    Catch exThread As Threading.ThreadAbortException
      ' Rethrown untouched so that a thread abort is not reported as a data error; without this
      ' Catch, the general one below would wrap it.
      Throw
    Catch ex As Exception

      ' The message combines a method label with the inner exception's text, and the original
      ' exception is kept as InnerException with its stack trace.
      Throw New ApplicationException("clsDbReasonCode.GetDataSet: Error retrieving data from table ""ReasonCode"": " & ex.Message, ex)

    End Try
  End Function

  ''' <summary>
  ''' Retrieve specific data from table "ReasonCode"
  ''' </summary>
  ''' <param name="strOrderBy">Sort results as per this format string</param>
  ''' <param name="scConnection">Open database connection</param>
  ''' <param name="aspParams">SqlParameter array of filters</param>
  ''' <returns>clsDsReasonCode</returns>
  Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsReasonCode
    Try

      ' Filtering matches the filter overload of GetDataSet exactly; only the ORDER BY step
      ' differs.
      Dim lstFilter As New List(Of String)
      Dim strSelectCmd As String = _
       "SELECT [ID], [HQID], [Code], [Description], [DBTimeStamp], [Type], [StartDate], [EndDate] FROM [ReasonCode]"

      For Each sp As SqlParameter In aspParams
        If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
        lstFilter.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
      Next sp
      If lstFilter.Count > 0 Then strSelectCmd &= " WHERE " & Join(lstFilter.ToArray, " AND ")
      ' ORDER BY must follow the WHERE clause. ValidateOrderBy throws for any part that is not a
      ' known column with an optional ASC or DESC, and the Catch below wraps that exception. For
      ' example, "Code DESC" yields "... WHERE [Type] = @Type ORDER BY Code DESC".
      strSelectCmd &= " ORDER BY " & ValidateOrderBy(strOrderBy)

      Using cmdSel As New SqlClient.SqlCommand(strSelectCmd, scConnection)
        cmdSel.CommandTimeout = 15
        cmdSel.Parameters.AddRange(aspParams)

        Using da As New SqlClient.SqlDataAdapter(cmdSel)
          GetDataSetSort = New clsDsReasonCode
          da.Fill(GetDataSetSort, "ReasonCode")
        End Using
      End Using

    Catch exThread As Threading.ThreadAbortException
      Throw
    Catch ex As Exception

      Throw New ApplicationException("clsDbReasonCode.GetDataSet: Error retrieving data from table ""ReasonCode"": " & ex.Message, ex)

    End Try
  End Function

  ''' <summary>
  ''' Retrieve specific data from table "ReasonCode"
  ''' </summary>
  ''' <param name="scConnection">Open database connection</param>
  ''' <param name="aspParams">SqlParameter array of filters</param>
  ''' <returns>clsDsReasonCode</returns>
  Friend Shared Function GetDataSetLike(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsReasonCode
    Try

      Dim lstFilter As New List(Of String)
      Dim strSelectCmd As String = _
       "SELECT [ID], [HQID], [Code], [Description], [DBTimeStamp], [Type], [StartDate], [EndDate] FROM [ReasonCode]"

      For Each sp As SqlParameter In aspParams
        If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
        ' LIKE is chosen only when the value's runtime type is String, so the caller supplies any
        ' wildcards. @Description with "Dam%" becomes "[Description] LIKE @Description" and
        ' matches descriptions starting with "Dam"; a value without % or _ behaves like equality.
        If TypeOf sp.Value Is String Then
          lstFilter.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
        Else
          ' Non-string values, such as an Integer @HQID or a Date @StartDate, keep "=". A DBNull
          ' value also lands here, and under SQL Server's default null handling "= NULL" matches
          ' no rows.
          lstFilter.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
        End If
      Next sp
      If lstFilter.Count > 0 Then strSelectCmd &= " WHERE " & Join(lstFilter.ToArray, " AND ")

      Using cmdSel As New SqlClient.SqlCommand(strSelectCmd, scConnection)
        cmdSel.CommandTimeout = 15
        cmdSel.Parameters.AddRange(aspParams)

        Using da As New SqlClient.SqlDataAdapter(cmdSel)
          GetDataSetLike = New clsDsReasonCode
          da.Fill(GetDataSetLike, "ReasonCode")
        End Using
      End Using

    Catch exThread As Threading.ThreadAbortException
      Throw
    Catch ex As Exception

      Throw New ApplicationException("clsDbReasonCode.GetDataSet: Error retrieving data from table ""ReasonCode"": " & ex.Message, ex)

    End Try
  End Function

  ''' <summary>
  ''' Retrieve specific data from table "ReasonCode"
  ''' </summary>
  ''' <param name="strOrderBy">Sort results as per this format string</param>
  ''' <param name="scConnection">Open database connection</param>
  ''' <param name="aspParams">SqlParameter array of filters</param>
  ''' <returns>clsDsReasonCode</returns>
  Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsReasonCode
    Try

      Dim lstFilter As New List(Of String)
      Dim strSelectCmd As String = _
       "SELECT [ID], [HQID], [Code], [Description], [DBTimeStamp], [Type], [StartDate], [EndDate] FROM [ReasonCode]"

      For Each sp As SqlParameter In aspParams
        If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
        ' The choice between LIKE and equality is made separately for each parameter, so string
        ' and non-string filters can be mixed in one call.
        If TypeOf sp.Value Is String Then
          lstFilter.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
        Else
          lstFilter.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
        End If
      Next sp
      If lstFilter.Count > 0 Then strSelectCmd &= " WHERE " & Join(lstFilter.ToArray, " AND ")
      ' Sorting follows the same rule as GetDataSetSort; a Nothing or empty sort string is
      ' accepted and leaves the row order to the server.
      strSelectCmd &= " ORDER BY " & ValidateOrderBy(strOrderBy)

      Using cmdSel As New SqlClient.SqlCommand(strSelectCmd, scConnection)
        cmdSel.CommandTimeout = 15
        cmdSel.Parameters.AddRange(aspParams)

        Using da As New SqlClient.SqlDataAdapter(cmdSel)
          GetDataSetLikeSort = New clsDsReasonCode
          da.Fill(GetDataSetLikeSort, "ReasonCode")
        End Using
      End Using

    Catch exThread As Threading.ThreadAbortException
      Throw
    Catch ex As Exception

      Throw New ApplicationException("clsDbReasonCode.GetDataSet: Error retrieving data from table ""ReasonCode"": " & ex.Message, ex)

    End Try
  End Function

#End Region

#Region "Full Select"

  ''' <summary>
  ''' Retrieve specific data from table "ReasonCode"
  ''' </summary>
  ''' <param name="scConnection">Open database connection</param>
  ''' <param name="intID">ReasonCodeID</param>
  ''' <returns>clsDsReasonCode</returns>
  Friend Shared Function GetDataSet(ByVal scConnection As SqlClient.SqlConnection, _
                                    ByVal intID As Integer) As clsDsReasonCode
    Try

      ' Filters on [ID] only. An ID with no matching row yields an empty ReasonCode table, not an
      ' exception.
      Dim strSelectCmd As String = _
       "SELECT [ID], [HQID], [Code], [Description], [DBTimeStamp], [Type], [StartDate], [EndDate] FROM [ReasonCode] WHERE [ID] = @ID"

      Using cmdSel As New SqlClient.SqlCommand(strSelectCmd, scConnection)
        cmdSel.CommandTimeout = 15
        ' AddWithValue infers the SQL type from the Integer argument, so @ID is sent as an int
        ' parameter.
        cmdSel.Parameters.AddWithValue("@ID", intID)

        Using da As New SqlClient.SqlDataAdapter(cmdSel)
          GetDataSet = New clsDsReasonCode
          da.Fill(GetDataSet, "ReasonCode")
        End Using
      End Using
    Catch exThread As Threading.ThreadAbortException
      Throw
    Catch ex As Exception

      Throw New ApplicationException("clsDbReasonCode.GetDataSet: Error retrieving data from table ""ReasonCode"": " & ex.Message, ex)

    End Try
  End Function

  ''' <summary>
  ''' Retrieve specific data from table "ReasonCode"
  ''' </summary>
  ''' <param name="strOrderBy">Sort results as per this format string</param>
  ''' <param name="scConnection">Open database connection</param>
  ''' <param name="intID">ReasonCodeID</param>
  ''' <returns>clsDsReasonCode</returns>
  Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, _
                                        ByVal intID As Integer) As clsDsReasonCode
    Try

      ' ValidateOrderBy runs while this string is being built, so an invalid sort string fails
      ' before any command or connection work happens.
      Dim strSelectCmd As String = _
       "SELECT [ID], [HQID], [Code], [Description], [DBTimeStamp], [Type], [StartDate], [EndDate] FROM [ReasonCode] WHERE [ID] = @ID" & _
       " ORDER BY " & ValidateOrderBy(strOrderBy)

      Using cmdSel As New SqlClient.SqlCommand(strSelectCmd, scConnection)
        cmdSel.CommandTimeout = 15
        cmdSel.Parameters.AddWithValue("@ID", intID)

        Using da As New SqlClient.SqlDataAdapter(cmdSel)
          GetDataSetSort = New clsDsReasonCode
          da.Fill(GetDataSetSort, "ReasonCode")
        End Using
      End Using
    Catch exThread As Threading.ThreadAbortException
      Throw
    Catch ex As Exception

      Throw New ApplicationException("clsDbReasonCode.GetDataSet: Error retrieving data from table ""ReasonCode"": " & ex.Message, ex)

    End Try
  End Function

#End Region

#Region "Single Row Select"

  ''' <summary>
  ''' Retrieve single row from table "ReasonCode" by primary key
  ''' </summary>
  ''' <param name="scConnection">Open database connection</param>
  ''' <param name="intID">ReasonCodeID</param>
  ''' <returns>clsDsReasonCode</returns>
  Friend Shared Function GetRecord(ByVal scConnection As SqlClient.SqlConnection, _
                                   ByVal intID As Integer) As clsDsReasonCode
    Try

      ' Runs the same query as the ID overload of GetDataSet and returns the same dataset shape;
      ' only the method label in the error message differs.
      Dim strSelectCmd As String = _
       "SELECT [ID], [HQID], [Code], [Description], [DBTimeStamp], [Type], [StartDate], [EndDate] FROM [ReasonCode] WHERE [ID] = @ID"

      Using cmdSel As New SqlClient.SqlCommand(strSelectCmd, scConnection)
        cmdSel.CommandTimeout = 15
        cmdSel.Parameters.AddWithValue("@ID", intID)

        Using da As New SqlClient.SqlDataAdapter(cmdSel)
          GetRecord = New clsDsReasonCode
          da.Fill(GetRecord, "ReasonCode")
        End Using
      End Using
    Catch exThread As Threading.ThreadAbortException
      Throw
    Catch ex As Exception

      Throw New ApplicationException("clsDbReasonCode.GetRecord: Error retrieving data from table ""ReasonCode"": " & ex.Message, ex)

    End Try
  End Function

  ''' <summary>
  ''' Retrieve specific data from table "ReasonCode"
  ''' </summary>
  ''' <param name="scConnection">Open database connection</param>
  ''' <param name="aspParams">SqlParameter array of filters</param>
  ''' <returns>clsDsReasonCode</returns>
  Friend Shared Function GetRecord(ByVal scConnection As SqlClient.SqlConnection, _
                                   ByVal ParamArray aspParams() As SqlParameter) As clsDsReasonCode
    Try

      Dim lstFilter As New List(Of String)
      Dim strSelectCmd As String = _
       "SELECT [ID], [HQID], [Code], [Description], [DBTimeStamp], [Type], [StartDate], [EndDate] FROM [ReasonCode]"

      ' Nothing here limits the result to one row, so every row matching the filters lands in the
      ' returned dataset.
      For Each sp As SqlParameter In aspParams
        If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
        lstFilter.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
      Next sp
      If lstFilter.Count > 0 Then strSelectCmd &= " WHERE " & Join(lstFilter.ToArray, " AND ")

      Using cmdSel As New SqlClient.SqlCommand(strSelectCmd, scConnection)
        cmdSel.CommandTimeout = 15
        cmdSel.Parameters.AddRange(aspParams)

        Using da As New SqlClient.SqlDataAdapter(cmdSel)
          GetRecord = New clsDsReasonCode
          da.Fill(GetRecord, "ReasonCode")
        End Using
      End Using

    Catch exThread As Threading.ThreadAbortException
      Throw
    Catch ex As Exception

      Throw New ApplicationException("clsDbReasonCode.GetRecord: Error retrieving data from table ""ReasonCode"": " & ex.Message, ex)

    End Try
  End Function

  ''' <summary>
  ''' Retrieve specific data from table "ReasonCode"
  ''' </summary>
  ''' <param name="scConnection">Open database connection</param>
  ''' <param name="aspParams">SqlParameter array of filters</param>
  ''' <returns>clsDsReasonCode</returns>
  Friend Shared Function GetRecordLike(ByVal scConnection As SqlClient.SqlConnection, _
                                       ByVal ParamArray aspParams() As SqlParameter) As clsDsReasonCode
    Try

      Dim lstFilter As New List(Of String)
      Dim strSelectCmd As String = _
       "SELECT [ID], [HQID], [Code], [Description], [DBTimeStamp], [Type], [StartDate], [EndDate] FROM [ReasonCode]"

      For Each sp As SqlParameter In aspParams
        If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
        ' A wildcard string such as "A%" can match many rows, and all of them are returned.
        If TypeOf sp.Value Is String Then
          lstFilter.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
        Else
          lstFilter.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
        End If
      Next sp
      If lstFilter.Count > 0 Then strSelectCmd &= " WHERE " & Join(lstFilter.ToArray, " AND ")

      Using cmdSel As New SqlClient.SqlCommand(strSelectCmd, scConnection)
        cmdSel.CommandTimeout = 15
        cmdSel.Parameters.AddRange(aspParams)

        Using da As New SqlClient.SqlDataAdapter(cmdSel)
          GetRecordLike = New clsDsReasonCode
          da.Fill(GetRecordLike, "ReasonCode")
        End Using
      End Using

    Catch exThread As Threading.ThreadAbortException
      Throw
    Catch ex As Exception

      Throw New ApplicationException("clsDbReasonCode.GetRecord: Error retrieving data from table ""ReasonCode"": " & ex.Message, ex)

    End Try
  End Function

#End Region

#Region "Single Data Row Select"

  ''' <summary>
  ''' Retrieve single data row from table "ReasonCode"
  ''' </summary>
  ''' <param name="scConnection">Open database connection</param>
  ''' <returns>clsDrReasonCode</returns>
  Friend Shared Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection, _
                                    ByVal stTransaction As SqlClient.SqlTransaction) As clsDrReasonCode
    ' Starts at Nothing so that an empty result returns Nothing; callers must check for it before
    ' reading columns.
    GetDataRow = Nothing
    Try

      ' Without a WHERE clause, this overload reads the entire table just to hand back one row.
      Dim strSelectCmd As String = _
       "SELECT [ID], [HQID], [Code], [Description], [DBTimeStamp], [Type], [StartDate], [EndDate] FROM [ReasonCode]"

      ' The command is enlisted in the supplied transaction, which SqlClient requires while the
      ' connection has a pending local transaction. Reads then see that transaction's uncommitted
      ' changes, and Nothing can be passed when no transaction is open.
      Using cmdSel As New SqlClient.SqlCommand(strSelectCmd, scConnection, stTransaction)
        cmdSel.CommandTimeout = 15

        Using da As New SqlClient.SqlDataAdapter(cmdSel)
          Using dt As New clsDtReasonCode
            ' Fill loads every returned row into the table, even though only the first is handed
            ' back.
            da.Fill(dt)
            ' There is no ORDER BY, so when several rows exist the "first" is whichever the server
            ' returns first, not any particular one.
            If dt.Rows.Count > 0 Then GetDataRow = dt.Rows(0)
          End Using
        End Using
      End Using

    Catch exThread As Threading.ThreadAbortException
      Throw
    Catch ex As Exception

      Throw New ApplicationException("clsDbReasonCode.GetDataRow: Error retrieving data from table ""ReasonCode"": " & ex.Message, ex)

    End Try
  End Function

  ''' <summary>
  ''' Retrieve specific data from table "ReasonCode"
  ''' </summary>
  ''' <param name="scConnection">Open database connection</param>
  ''' <param name="aspParams">SqlParameter array of filters</param>
  ''' <returns>clsDrReasonCode</returns>
  Friend Shared Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection, _
                                    ByVal stTransaction As SqlClient.SqlTransaction, _
                                    ByVal ParamArray aspParams() As SqlParameter) As clsDrReasonCode
    GetDataRow = Nothing
    Try

      Dim lstFilter As New List(Of String)
      Dim strSelectCmd As String = _
       "SELECT [ID], [HQID], [Code], [Description], [DBTimeStamp], [Type], [StartDate], [EndDate] FROM [ReasonCode]"

      For Each sp As SqlParameter In aspParams
        If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
        lstFilter.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
      Next sp
      ' Filters that identify one row, such as @ID, return that row; broader filters return only
      ' the first match.
      If lstFilter.Count > 0 Then strSelectCmd &= " WHERE " & Join(lstFilter.ToArray, " AND ")

      ' As in the unfiltered overload, both the connection and the transaction must be supplied
      ' together for the command to run inside that transaction.
      Using cmdSel As New SqlClient.SqlCommand(strSelectCmd, scConnection, stTransaction)
        cmdSel.CommandTimeout = 15
        cmdSel.Parameters.AddRange(aspParams)

        Using da As New SqlClient.SqlDataAdapter(cmdSel)
          Using dt As New clsDtReasonCode
            da.Fill(dt)
            If dt.Rows.Count > 0 Then GetDataRow = dt.Rows(0)
          End Using
        End Using
      End Using

    Catch exThread As Threading.ThreadAbortException
      Throw
    Catch ex As Exception

      Throw New ApplicationException("clsDbReasonCode.GetDataRow: Error retrieving data from table ""ReasonCode"": " & ex.Message, ex)

    End Try
  End Function

  ''' <summary>
  ''' Retrieve specific data from table "ReasonCode"
  ''' </summary>
  ''' <param name="scConnection">Open database connection</param>
  ''' <param name="aspParams">SqlParameter array of filters</param>
  ''' <returns>clsDrReasonCode</returns>
  Friend Shared Function GetDataRowLike(ByVal scConnection As SqlClient.SqlConnection, _
                                        ByVal stTransaction As SqlClient.SqlTransaction, _
                                        ByVal ParamArray aspParams() As SqlParameter) As clsDrReasonCode
    GetDataRowLike = Nothing
    Try

      Dim lstFilter As New List(Of String)
      Dim strSelectCmd As String = _
       "SELECT [ID], [HQID], [Code], [Description], [DBTimeStamp], [Type], [StartDate], [EndDate] FROM [ReasonCode]"

      For Each sp As SqlParameter In aspParams
        If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
        ' A string filter such as "A%" can match many rows, but only the first row returned is
        ' kept.
        If TypeOf sp.Value Is String Then
          lstFilter.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
        Else
          lstFilter.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
        End If
      Next sp
      If lstFilter.Count > 0 Then strSelectCmd &= " WHERE " & Join(lstFilter.ToArray, " AND ")

      Using cmdSel As New SqlClient.SqlCommand(strSelectCmd, scConnection, stTransaction)
        cmdSel.CommandTimeout = 15
        cmdSel.Parameters.AddRange(aspParams)

        Using da As New SqlClient.SqlDataAdapter(cmdSel)
          Using dt As New clsDtReasonCode
            da.Fill(dt)
            If dt.Rows.Count > 0 Then GetDataRowLike = dt.Rows(0)
          End Using
        End Using
      End Using

    Catch exThread As Threading.ThreadAbortException
      Throw
    Catch ex As Exception

      Throw New ApplicationException("clsDbReasonCode.GetDataRow: Error retrieving data from table ""ReasonCode"": " & ex.Message, ex)

    End Try
  End Function

#End Region

#End Region

#Region "Private Methods"

  ''' <summary>
  ''' Lists the columns that may appear in a sort string. It mirrors the SELECT column list, so a
  ''' column added to the queries must also be added here before callers can sort on it.
  ''' </summary>
  Private Shared ReadOnly astrSortColumns() As String = {"ID", "HQID", "Code", "Description", "DBTimeStamp", "Type", "StartDate", "EndDate"}

  ''' <summary>
  ''' Allow only known column names, each optionally followed by ASC or DESC, in a sort string
  ''' </summary>
  Private Shared Function ValidateOrderBy(ByVal strOrderBy As String) As String
    ' A null or empty sort string becomes a constant sort expression, so rows come back unsorted.
    If String.IsNullOrEmpty(strOrderBy) Then Return "(SELECT NULL)"
    ' Each comma-separated part is checked on its own. A trailing comma, as in "Code,", leaves an
    ' empty part with no words, which is rejected.
    For Each strPart As String In strOrderBy.Split(","c)
      ' Words are split on spaces only. "Code DESC" gives two words, but a tab between them leaves
      ' a single word that matches no column.
      Dim astrWords() As String = strPart.Trim.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
      ' A part passes only if it has one or two words, its first word (with surrounding brackets
      ' removed) is a listed column ignoring case, and any second word is ASC or DESC in any case.
      ' "[code] desc, StartDate" passes, while "Description ASC X" fails because it has three
      ' words.
      If astrWords.Length < 1 OrElse astrWords.Length > 2 _
        OrElse Not astrSortColumns.Contains(astrWords(0).Trim("["c, "]"c), StringComparer.OrdinalIgnoreCase) _
        OrElse (astrWords.Length = 2 AndAlso Not (astrWords(1).ToUpperInvariant = "ASC" OrElse astrWords(1).ToUpperInvariant = "DESC")) Then
        ' The full original string goes into the message, so the caller sees which sort order was
        ' refused.
        Throw New ApplicationException("Invalid sort order: " & strOrderBy)
      End If
    Next strPart
    ' The string is returned unchanged, so accepted brackets and letter case reach the SQL exactly
    ' as given.
    Return strOrderBy
  End Function

#End Region

End Class
