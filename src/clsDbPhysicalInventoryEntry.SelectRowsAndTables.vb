' Reads rows of the PhysicalInventoryEntry table into the typed table clsDtPhysicalInventoryEntry,
' or into a single clsDrPhysicalInventoryEntry row. Each method builds a SELECT over a fixed
' column list. Some add a WHERE clause from the caller's SqlParameters, whose names without '@'
' double as column names, and some append an ORDER BY from caller text. Each then opens its own
' connection from Settings.RmsConnectionString, fills through a SqlDataAdapter and closes it. The
' Like variants compare string values with LIKE and other values with "=", while the plain
' variants use "=" throughout. The methods share no state, so call order does not matter, and
' failures reach the caller as ApplicationException wrapping the original, except
' ThreadAbortException, which passes through unchanged.
Partial Friend NotInheritable Class clsDbPhysicalInventoryEntry

#Region " Public Shared Methods "

#Region " GetDataRow Overloads "

#Region " GetDataRowLike "

  ''' <summary>
  ''' Returns the first row matching every parameter, or Nothing when no row matches. String values
  ''' become LIKE patterns and other values exact matches, all joined with AND. With no parameters
  ''' the query has no WHERE, so the first row of the whole table comes back. No ORDER BY is added,
  ''' so the server decides which row is first.
  ''' </summary>
  Friend Shared Function GetDataRowLike(ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter) As clsDrPhysicalInventoryEntry
    ' Stays Nothing unless the fill yields at least one row, which makes it the no-match result.
    Dim drData As clsDrPhysicalInventoryEntry = Nothing

    Try
      Dim astrFilters As New List(Of String)

      ' This is the base query; the WHERE clause is appended only when parameters were passed.
      Dim strSql As String = ("SELECT [ID], [StoreID], [PhysicalInventoryID], [ReasonCodeID], [CountTime], [ItemID], [BinLocation], [Price], [Cost], [QuantityCounted], [QuantitySold], [QuantityReturned], [QuantityXferIn], [QuantityXferOut], [QuantityAdjusted], [QuantityToOffline], [QuantityFromOffline], [QuantityRefreshed], [DBTimeStamp] FROM [PhysicalInventoryEntry]")

      '// Set up the WHERE clause if necessary
      For Each parameter As System.Data.SqlClient.SqlParameter In aspParams
        ' The name needs its '@' because it is used twice: trimmed as the column name and kept
        ' whole as the placeholder. This throw happens inside the Try, so the general catch below
        ' wraps it again, with the original message after its prefix.
        If (Not parameter.ParameterName.StartsWith("@")) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & parameter.ParameterName)
        ' For example, @BinLocation = "A%" and @StoreID = 3 produce "[BinLocation] LIKE
        ' @BinLocation" and "[StoreID] = @StoreID". No wildcards are added, so the caller must put
        ' % or _ into the value itself. A Nothing or DBNull value is not a String and gets "=".
        If TypeOf parameter.Value Is String Then
          ' Trim removes '@' from both ends of the name, so "@StoreID" yields the column
          ' [StoreID]. The text is inserted verbatim, so it must name a real column of the table.
          astrFilters.Add("[" & parameter.ParameterName.Trim("@"c) & "] LIKE " & parameter.ParameterName)
        Else
          astrFilters.Add("[" & parameter.ParameterName.Trim("@"c) & "] = " & parameter.ParameterName)
        End If
      Next
      If (astrFilters.Count > 0) Then
        ' Joining with " AND " means a row must satisfy every filter: two filters give "WHERE [a]
        ' LIKE @a AND [b] = @b".
        strSql &= " WHERE " & Join(astrFilters.ToArray, " AND ")
      End If

      '// Execute the query
      Using conData As New SqlClient.SqlConnection(Settings.RmsConnectionString)
        conData.Open()
        Using cmdData As New SqlClient.SqlCommand(strSql, conData)
          ' The timeout is in seconds; a query that runs longer raises an error that the catch
          ' below wraps like any other failure.
          cmdData.CommandTimeout = 15
          ' The placeholders written into the WHERE text are bound from these same parameter
          ' objects, so names and values line up one to one.
          cmdData.Parameters.AddRange(aspParams)

          Using adplData As New SqlClient.SqlDataAdapter(cmdData)
            Using dtData As New clsDtPhysicalInventoryEntry
              ' Fill adds one row to the typed table for each result record.
              adplData.Fill(dtData)

              ' Only the first row is kept; any further matches are ignored, and the cast expects
              ' the typed table's rows to be clsDrPhysicalInventoryEntry.
              If (dtData.Rows.Count > 0) Then drData = CType(dtData.Rows(0), clsDrPhysicalInventoryEntry)
            End Using
          End Using
        End Using
        conData.Close()
      End Using

    Catch ex As Threading.ThreadAbortException
      ' The exception is rethrown as is so that thread aborts are not turned into
      ' ApplicationException by the catch below.
      Throw

    Catch ex As Exception
      ' Wraps every other failure, such as connection errors, SQL errors, unknown column names or
      ' the missing '@' check. The original stays as InnerException and its message is copied into
      ' the text.
      Throw New ApplicationException("clsDbPhysicalInventoryEntry.GetDataRow: Error retrieving data from table ""PhysicalInventoryEntry"": " & ex.Message, ex)
    End Try

    Return drData
  End Function 'GetDataRowLike

#End Region 'GetDataRowLike

#Region " GetDataRow (single primary key) "

  ''' <summary>
  ''' Looks up one row by its [ID] and returns Nothing when no row has that value.
  ''' </summary>
  Friend Shared Function GetDataRow(ByVal intID As Integer) As clsDrPhysicalInventoryEntry
    Dim drData As clsDrPhysicalInventoryEntry = Nothing

    Try
      Dim strSql As String = "SELECT [ID], [StoreID], [PhysicalInventoryID], [ReasonCodeID], [CountTime], [ItemID], [BinLocation], [Price], [Cost], [QuantityCounted], [QuantitySold], [QuantityReturned], [QuantityXferIn], [QuantityXferOut], [QuantityAdjusted], [QuantityToOffline], [QuantityFromOffline], [QuantityRefreshed], [DBTimeStamp] FROM [PhysicalInventoryEntry] WHERE [ID] = @ID"

      '// Execute the query
      Using conData As New SqlClient.SqlConnection(Settings.RmsConnectionString)
        conData.Open()
        Using cmdData As New SqlClient.SqlCommand(strSql, conData)
          cmdData.CommandTimeout = 15
          ' AddWithValue infers an integer SQL type from intID, which fills the @ID placeholder in
          ' the text above.
          cmdData.Parameters.AddWithValue("@ID", intID)

          Using adplData As New SqlClient.SqlDataAdapter(cmdData)
            Using dtData As New clsDtPhysicalInventoryEntry
              adplData.Fill(dtData)

              ' The same first-row rule as GetDataRowLike applies: one row or Nothing.
              If (dtData.Rows.Count > 0) Then drData = CType(dtData.Rows(0), clsDrPhysicalInventoryEntry)
            End Using
          End Using
        End Using
        conData.Close()
      End Using

    Catch ex As Threading.ThreadAbortException
      Throw

    Catch ex As Exception
      Throw New ApplicationException("clsDbPhysicalInventoryEntry.GetDataRow: Error retrieving data from table ""PhysicalInventoryEntry"": " & ex.Message, ex)
    End Try

    Return drData
  End Function 'GetDataRow

#End Region 'GetDataRow (single primary key)

#End Region 'GetDataRow Overloads

#Region " GetDataTable Overloads "

#Region " GetDataTable() "

  ''' <summary>
  ''' Returns every row of the table with no filtering or ordering. The caller owns the returned
  ''' table, so it is not created in a Using block here.
  ''' </summary>
  Friend Shared Function GetDataTable() As clsDtPhysicalInventoryEntry
    Dim dtData As clsDtPhysicalInventoryEntry

    Try
      Dim strSql As String = "SELECT [ID], [StoreID], [PhysicalInventoryID], [ReasonCodeID], [CountTime], [ItemID], [BinLocation], [Price], [Cost], [QuantityCounted], [QuantitySold], [QuantityReturned], [QuantityXferIn], [QuantityXferOut], [QuantityAdjusted], [QuantityToOffline], [QuantityFromOffline], [QuantityRefreshed], [DBTimeStamp] FROM [PhysicalInventoryEntry]"

      '// Execute the query
      Using conData As New SqlClient.SqlConnection(Settings.RmsConnectionString)
        conData.Open()
        Using cmdData As New SqlClient.SqlCommand(strSql, conData)
          cmdData.CommandTimeout = 15

          Using adplData As New SqlClient.SqlDataAdapter(cmdData)
            ' The table is created only after the connection opens. If an earlier step fails, the
            ' exception is wrapped and dtData is never returned.
            dtData = New clsDtPhysicalInventoryEntry
            adplData.Fill(dtData)
          End Using
        End Using
        conData.Close()
      End Using

    Catch ex As Threading.ThreadAbortException
      Throw

    Catch ex As Exception
      Throw New ApplicationException("clsDbPhysicalInventoryEntry.GetDataTable: Error retrieving data from table ""PhysicalInventoryEntry"": " & ex.Message, ex)
    End Try

    Return dtData
  End Function 'GetDataTable

#End Region 'GetDataTable()

#Region " GetDataTableSort() "

  ''' <summary>
  ''' Works like GetDataTable() but appends strOrderBy verbatim after ORDER BY, so it must be valid
  ''' ORDER BY text such as "[CountTime] DESC, [ItemID]". An empty string leaves a bare ORDER BY,
  ''' which the server rejects, and the caller sees the wrapped ApplicationException.
  ''' </summary>
  Friend Shared Function GetDataTableSort(ByVal strOrderBy As String) As clsDtPhysicalInventoryEntry
    Dim dtData As clsDtPhysicalInventoryEntry

    Try
      Dim strSql As String = "SELECT [ID], [StoreID], [PhysicalInventoryID], [ReasonCodeID], [CountTime], [ItemID], [BinLocation], [Price], [Cost], [QuantityCounted], [QuantitySold], [QuantityReturned], [QuantityXferIn], [QuantityXferOut], [QuantityAdjusted], [QuantityToOffline], [QuantityFromOffline], [QuantityRefreshed], [DBTimeStamp] FROM [PhysicalInventoryEntry] ORDER BY " & strOrderBy

      '// Execute the query
      Using conData As New SqlClient.SqlConnection(Settings.RmsConnectionString)
        conData.Open()
        Using cmdData As New SqlClient.SqlCommand(strSql, conData)
          cmdData.CommandTimeout = 15

          Using adplData As New SqlClient.SqlDataAdapter(cmdData)
            dtData = New clsDtPhysicalInventoryEntry
            adplData.Fill(dtData)
          End Using
        End Using
        conData.Close()
      End Using

    Catch ex As Threading.ThreadAbortException
      Throw

    Catch ex As Exception
      Throw New ApplicationException("clsDbPhysicalInventoryEntry.GetDataTable: Error retrieving data from table ""PhysicalInventoryEntry"": " & ex.Message, ex)
    End Try

    Return dtData
  End Function 'GetDataTableSort

#End Region 'GetDataTableSort()

#Region " GetDataTable(...) "

  Friend Shared Function GetDataTable(ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter) As clsDtPhysicalInventoryEntry
    Dim dtData As clsDtPhysicalInventoryEntry

    Try
      Dim astrFilters As New List(Of String)

      Dim strSql As String = ("SELECT [ID], [StoreID], [PhysicalInventoryID], [ReasonCodeID], [CountTime], [ItemID], [BinLocation], [Price], [Cost], [QuantityCounted], [QuantitySold], [QuantityReturned], [QuantityXferIn], [QuantityXferOut], [QuantityAdjusted], [QuantityToOffline], [QuantityFromOffline], [QuantityRefreshed], [DBTimeStamp] FROM [PhysicalInventoryEntry]")

      '// Set up the WHERE clause if necessary
      For Each parameter As System.Data.SqlClient.SqlParameter In aspParams
        ' This check sits inside the Try, so its exception reaches the caller wrapped by the
        ' general catch.
        If (Not parameter.ParameterName.StartsWith("@")) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & parameter.ParameterName)
        ' The column name is the parameter name with '@' trimmed, and the untrimmed name stays the
        ' placeholder.
        astrFilters.Add("[" & parameter.ParameterName.Trim("@"c) & "] = " & parameter.ParameterName)
      Next
      If (astrFilters.Count > 0) Then
        strSql &= " WHERE " & Join(astrFilters.ToArray, " AND ")
      End If

      '// Execute the query
      Using conData As New SqlClient.SqlConnection(Settings.RmsConnectionString)
        conData.Open()
        Using cmdData As New SqlClient.SqlCommand(strSql, conData)
          cmdData.CommandTimeout = 15
          ' The objects bound here are the ones whose names were written into the WHERE text
          ' above.
          cmdData.Parameters.AddRange(aspParams)

          Using adplData As New SqlClient.SqlDataAdapter(cmdData)
            dtData = New clsDtPhysicalInventoryEntry
            adplData.Fill(dtData)
          End Using
        End Using
        conData.Close()
      End Using

    Catch ex As Threading.ThreadAbortException
      Throw

    Catch ex As Exception
      Throw New ApplicationException("clsDbPhysicalInventoryEntry.GetDataTable: Error retrieving data from table ""PhysicalInventoryEntry"": " & ex.Message, ex)
    End Try

    Return dtData
  End Function 'GetDataTable

#End Region 'GetDataTable(...)

#Region " GetDataTableSort(...) "

  ''' <summary>
  ''' Combines the equality filter of GetDataTable(...) with the caller's ordering. strOrderBy comes
  ''' first because a ParamArray must be the last parameter.
  ''' </summary>
  Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter) As clsDtPhysicalInventoryEntry
    Dim dtData As clsDtPhysicalInventoryEntry

    Try
      Dim astrFilters As New List(Of String)

      Dim strSql As String = ("SELECT [ID], [StoreID], [PhysicalInventoryID], [ReasonCodeID], [CountTime], [ItemID], [BinLocation], [Price], [Cost], [QuantityCounted], [QuantitySold], [QuantityReturned], [QuantityXferIn], [QuantityXferOut], [QuantityAdjusted], [QuantityToOffline], [QuantityFromOffline], [QuantityRefreshed], [DBTimeStamp] FROM [PhysicalInventoryEntry]")

      '// Set up the WHERE clause if necessary
      For Each parameter As System.Data.SqlClient.SqlParameter In aspParams
        If (Not parameter.ParameterName.StartsWith("@")) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & parameter.ParameterName)
        astrFilters.Add("[" & parameter.ParameterName.Trim("@"c) & "] = " & parameter.ParameterName)
      Next
      If (astrFilters.Count > 0) Then
        ' The WHERE clause must be appended before the ORDER BY that follows, as SQL requires.
        ' With no parameters the text goes straight from FROM to ORDER BY.
        strSql &= " WHERE " & Join(astrFilters.ToArray, " AND ")
      End If

      '// Set up the ORDER BY clause
      strSql &= " ORDER BY " & strOrderBy

      '// Execute the query
      Using conData As New SqlClient.SqlConnection(Settings.RmsConnectionString)
        conData.Open()
        Using cmdData As New SqlClient.SqlCommand(strSql, conData)
          cmdData.CommandTimeout = 15
          cmdData.Parameters.AddRange(aspParams)

          Using adplData As New SqlClient.SqlDataAdapter(cmdData)
            dtData = New clsDtPhysicalInventoryEntry
            adplData.Fill(dtData)
          End Using
        End Using
        conData.Close()
      End Using

    Catch ex As Threading.ThreadAbortException
      Throw

    Catch ex As Exception
      Throw New ApplicationException("clsDbPhysicalInventoryEntry.GetDataTable: Error retrieving data from table ""PhysicalInventoryEntry"": " & ex.Message, ex)
    End Try

    Return dtData
  End Function 'GetDataTableSort

#End Region 'GetDataTableSort(...)

#Region " GetDataTableLike(...) "

  ''' <summary>
  ''' Table version of GetDataRowLike: it returns all matching rows rather than the first, and an
  ''' empty table when none match.
  ''' </summary>
  Friend Shared Function GetDataTableLike(ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter) As clsDtPhysicalInventoryEntry
    Dim dtData As clsDtPhysicalInventoryEntry

    Try
      Dim astrFilters As New List(Of String)

      Dim strSql As String = ("SELECT [ID], [StoreID], [PhysicalInventoryID], [ReasonCodeID], [CountTime], [ItemID], [BinLocation], [Price], [Cost], [QuantityCounted], [QuantitySold], [QuantityReturned], [QuantityXferIn], [QuantityXferOut], [QuantityAdjusted], [QuantityToOffline], [QuantityFromOffline], [QuantityRefreshed], [DBTimeStamp] FROM [PhysicalInventoryEntry]")

      '// Set up the WHERE clause if necessary
      For Each parameter As System.Data.SqlClient.SqlParameter In aspParams
        If (Not parameter.ParameterName.StartsWith("@")) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & parameter.ParameterName)
        ' For example, @ItemID = 42 and @BinLocation = "%B" give "[ItemID] = @ItemID AND
        ' [BinLocation] LIKE @BinLocation", which selects rows whose bin location ends in B.
        If TypeOf parameter.Value Is String Then
          astrFilters.Add("[" & parameter.ParameterName.Trim("@"c) & "] LIKE " & parameter.ParameterName)
        Else
          astrFilters.Add("[" & parameter.ParameterName.Trim("@"c) & "] = " & parameter.ParameterName)
        End If
      Next
      If (astrFilters.Count > 0) Then
        strSql &= " WHERE " & Join(astrFilters.ToArray, " AND ")
      End If

      '// Execute the query
      Using conData As New SqlClient.SqlConnection(Settings.RmsConnectionString)
        conData.Open()
        Using cmdData As New SqlClient.SqlCommand(strSql, conData)
          cmdData.CommandTimeout = 15
          cmdData.Parameters.AddRange(aspParams)

          Using adplData As New SqlClient.SqlDataAdapter(cmdData)
            dtData = New clsDtPhysicalInventoryEntry
            adplData.Fill(dtData)
          End Using
        End Using
        conData.Close()
      End Using

    Catch ex As Threading.ThreadAbortException
      Throw

    Catch ex As Exception
      Throw New ApplicationException("clsDbPhysicalInventoryEntry.GetDataTable: Error retrieving data from table ""PhysicalInventoryEntry"": " & ex.Message, ex)
    End Try

    Return dtData
  End Function 'GetDataTableLike

#End Region 'GetDataTableLike(...)

#Region " GetDataTableLikeSort(...) "

  Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter) As clsDtPhysicalInventoryEntry
    Dim dtData As clsDtPhysicalInventoryEntry

    Try
      Dim astrFilters As New List(Of String)

      Dim strSql As String = "SELECT [ID], [StoreID], [PhysicalInventoryID], [ReasonCodeID], [CountTime], [ItemID], [BinLocation], [Price], [Cost], [QuantityCounted], [QuantitySold], [QuantityReturned], [QuantityXferIn], [QuantityXferOut], [QuantityAdjusted], [QuantityToOffline], [QuantityFromOffline], [QuantityRefreshed], [DBTimeStamp] FROM [PhysicalInventoryEntry]"

      '// Set up the WHERE clause if necessary
      For Each parameter As System.Data.SqlClient.SqlParameter In aspParams
        If (Not parameter.ParameterName.StartsWith("@")) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & parameter.ParameterName)
        If TypeOf parameter.Value Is String Then
          astrFilters.Add("[" & parameter.ParameterName.Trim("@"c) & "] LIKE " & parameter.ParameterName)
        Else
          astrFilters.Add("[" & parameter.ParameterName.Trim("@"c) & "] = " & parameter.ParameterName)
        End If
      Next
      If (astrFilters.Count > 0) Then
        ' The WHERE clause is built first so that the ORDER BY appended below lands after it.
        strSql &= " WHERE " & Join(astrFilters.ToArray, " AND ")
      End If

      '// Set up the ORDER BY clause
      strSql &= " ORDER BY " & strOrderBy

      '// Execute the query
      Using conData As New SqlClient.SqlConnection(Settings.RmsConnectionString)
        conData.Open()
        Using cmdData As New SqlClient.SqlCommand(strSql, conData)
          cmdData.CommandTimeout = 15
          cmdData.Parameters.AddRange(aspParams)

          Using adplData As New SqlClient.SqlDataAdapter(cmdData)
            dtData = New clsDtPhysicalInventoryEntry
            adplData.Fill(dtData)
          End Using
        End Using
        conData.Close()
      End Using

    Catch ex As Threading.ThreadAbortException
      Throw

    Catch ex As Exception
      Throw New ApplicationException("clsDbPhysicalInventoryEntry.GetDataTable: Error retrieving data from table ""PhysicalInventoryEntry"": " & ex.Message, ex)
    End Try

    Return dtData
  End Function 'GetDataTableLikeSort

#End Region 'GetDataTableLikeSort(...)

#Region " GetDataTable by Primary Key "

#Region " GetDataTable(Single Primary Key) "

  ''' <summary>
  ''' Returns a table of the rows whose [ID] equals intID, which is empty rather than Nothing when
  ''' none match. It suits callers that want a table instead of the single row from GetDataRow.
  ''' </summary>
  Friend Shared Function GetDataTable(ByVal intID As Integer) As clsDtPhysicalInventoryEntry
    Dim dtData As clsDtPhysicalInventoryEntry

    Try
      Dim strSql As String = "SELECT [ID], [StoreID], [PhysicalInventoryID], [ReasonCodeID], [CountTime], [ItemID], [BinLocation], [Price], [Cost], [QuantityCounted], [QuantitySold], [QuantityReturned], [QuantityXferIn], [QuantityXferOut], [QuantityAdjusted], [QuantityToOffline], [QuantityFromOffline], [QuantityRefreshed], [DBTimeStamp] FROM [PhysicalInventoryEntry] WHERE [ID] = @ID"

      '// Execute the query
      Using conData As New SqlClient.SqlConnection(Settings.RmsConnectionString)
        conData.Open()
        Using cmdData As New SqlClient.SqlCommand(strSql, conData)
          cmdData.CommandTimeout = 15
          ' The value is bound to the fixed @ID placeholder in the query text.
          cmdData.Parameters.AddWithValue("@ID", intID)

          Using adplData As New SqlClient.SqlDataAdapter(cmdData)
            dtData = New clsDtPhysicalInventoryEntry
            adplData.Fill(dtData)
          End Using
        End Using
        conData.Close()
      End Using

    Catch ex As Threading.ThreadAbortException
      Throw

    Catch ex As Exception
      Throw New ApplicationException("clsDbPhysicalInventoryEntry.GetDataTable: Error retrieving data from table ""PhysicalInventoryEntry"": " & ex.Message, ex)
    End Try

    Return dtData
  End Function 'GetDataTable

#End Region 'GetDataTable(Single Primary Key)

#End Region 'GetDataTable by Primary Key

#Region " GetDataTable(Single Primary Key, With Sorting) "

  ''' <summary>
  ''' Single-ID lookup with ordering. Its second argument is an Integer, not a SqlParameter, so
  ''' calls with (String, Integer) resolve here rather than to the ParamArray overload.
  ''' </summary>
  Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal intID As Integer) As clsDtPhysicalInventoryEntry
    Dim dtData As clsDtPhysicalInventoryEntry

    Try
      ' Here the WHERE and ORDER BY are fixed in one string, with strOrderBy added verbatim at the
      ' end.
      Dim strSql As String = "SELECT [ID], [StoreID], [PhysicalInventoryID], [ReasonCodeID], [CountTime], [ItemID], [BinLocation], [Price], [Cost], [QuantityCounted], [QuantitySold], [QuantityReturned], [QuantityXferIn], [QuantityXferOut], [QuantityAdjusted], [QuantityToOffline], [QuantityFromOffline], [QuantityRefreshed], [DBTimeStamp] FROM [PhysicalInventoryEntry] WHERE [ID] = @ID ORDER BY " & strOrderBy

      '// Execute the query
      Using conData As New SqlClient.SqlConnection(Settings.RmsConnectionString)
        conData.Open()
        Using cmdData As New SqlClient.SqlCommand(strSql, conData)
          cmdData.CommandTimeout = 15
          cmdData.Parameters.AddWithValue("@ID", intID)

          Using adplData As New SqlClient.SqlDataAdapter(cmdData)
            dtData = New clsDtPhysicalInventoryEntry
            adplData.Fill(dtData)
          End Using
        End Using
        conData.Close()
      End Using

    Catch ex As Threading.ThreadAbortException
      Throw

    Catch ex As Exception
      Throw New ApplicationException("clsDbPhysicalInventoryEntry.GetDataTable: Error retrieving data from table ""PhysicalInventoryEntry"": " & ex.Message, ex)
    End Try

    Return dtData
  End Function 'GetDataTableSort

#End Region 'GetDataTable(Single Primary Key, With Sorting)

#End Region 'GetDataTable Overloads

#End Region 'Public Shared Methods

End Class 'clsDbPhysicalInventoryEntry
