' Reads rows of the Serial table into the strongly-typed dataset, table and row types through a
' family of shared query methods that differ only in how they filter, sort and return. Each query
' starts from the same eleven-column SELECT. It may append a WHERE clause built from the names of
' caller-supplied SqlParameters, and an ORDER BY that must first pass CheckedOrderBy, before a
' SqlDataAdapter fills the result. GetRecordLike opens its own connection from
' Settings.RmsConnectionString; the other methods run on the connection the caller passes in and
' leave it undisposed. Row methods return the first filled row or Nothing, table methods return
' the whole table, and every query method rethrows failures other than a thread abort as an
' ApplicationException whose inner exception is the original.
Option Strict On
Option Explicit On
Option Compare Binary

Partial Friend NotInheritable Class clsDbSerial

  '===============================================================================
  ' Method  : GetRecordLike
  ' Abstract: Gets data for a range of records, based on specified criteria, into
  '           a strongly-typed DataSet.
  '
  Friend Shared Function GetRecordLike(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsSerial

    ' Everything below, including the parameter-name check, sits inside this Try, so even a badly
    ' named parameter reaches the caller wrapped in the outer ApplicationException, with the
    ' specific message as its inner exception.
    Try
      ' --- Beginning of Generated Code ---

      Dim strSelect As String
      ' Holds one condition per parameter; the conditions are later joined with AND, so every
      ' condition must hold for a row to be returned.
      Dim lstWhere As New Generic.List(Of String)
      ' Build SQL Select statement using passed-in parameters for the WHERE clause, if any.
      strSelect = "SELECT " & _
                  "[HQID], " & _
                  "[LastUpdated], " & _
                  "[SerialNumber2], " & _
                  "[SerialNumber3], " & _
                  "[StoreID], " & _
                  "[TransactionEntryID], " & _
                  "[ID], " & _
                  "[ItemID], " & _
                  "[SerialNumber], " & _
                  "[DBTimeStamp], " & _
                  "[Status] " & _
                  "FROM [Serial]"

      ' The column name comes from the parameter name itself, so a caller filters on StoreID by
      ' passing a parameter named "@StoreID". The parameter name, not its value, becomes part of
      ' the SQL text.
      For Each oParam As SqlClient.SqlParameter In aspParams
        ' The same name is used both as the bracketed column and as the placeholder. Without the
        ' '@' the placeholder would not be read as a parameter, so such names are rejected here.
        If Not oParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & oParam.ParameterName)
        End If
        ' The choice depends only on the runtime type of Value. A String such as "A12%" gives
        ' "[SerialNumber] LIKE @SerialNumber", so % and _ act as wildcards. Any other value,
        ' including DBNull, gives an equality test.
        If TypeOf oParam.Value Is String Then
          ' Trim removes '@' from both ends of the name, so "@ItemID" becomes the column
          ' "[ItemID]".
          lstWhere.Add("[" & oParam.ParameterName.Trim("@"c) & "] LIKE " & oParam.ParameterName)
        Else
          lstWhere.Add("[" & oParam.ParameterName.Trim("@"c) & "] = " & oParam.ParameterName)
        End If
      Next
      ' With no parameters no WHERE is added and the whole table is read. Two parameters, @StoreID
      ' = 3 and @SerialNumber = "X%", give "WHERE [StoreID] = @StoreID AND [SerialNumber] LIKE
      ' @SerialNumber".
      If lstWhere.Count > 0 Then
        strSelect &= " WHERE " & Join(lstWhere.ToArray, " AND ")
      End If

      ' Unlike the other methods, this one owns its connection. The Using block disposes it even
      ' when Fill throws.
      Using oConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)

        oConnection.Open()

        Using oCommand As New SqlClient.SqlCommand(strSelect, oConnection)

          ' CommandTimeout is in seconds; a query still running after 15 seconds fails and is
          ' rethrown in wrapped form by the Catch below.
          oCommand.CommandTimeout = 15
          ' The same parameter objects that named the columns now supply the values. AddRange
          ' rejects a SqlParameter that already belongs to another command's collection.
          oCommand.Parameters.AddRange(aspParams)

          Using oDataAdapter As New SqlClient.SqlDataAdapter(oCommand)

            Dim dsSerial As New clsDsSerial
            ' Rows go into the dataset's "Serial" table, which must match the name used by the
            ' typed dataset for the columns to map onto its typed table.
            oDataAdapter.Fill(dsSerial, "Serial")
            GetRecordLike = dsSerial

          End Using ' oDataAdapter
        End Using ' oCommand

        oConnection.Close()

      End Using ' oConnection

      ' --- End of Generated Code ---

    Catch oEx As Threading.ThreadAbortException
      ' A thread abort is rethrown as is, so it is not hidden inside an ApplicationException.
      Throw

    Catch oEx As Exception
      ' Keeping oEx as the inner exception preserves the original SQL or validation error for the
      ' caller.
      Throw New ApplicationException( _
        "clsDbSerial.GetRecord: " & _
        "Error retrieving data from table ""Serial"": " & _
        oEx.Message, oEx)

    End Try

  End Function


  '===============================================================================
  ' Method  : GetDataRow 
  ' Abstract: Gets a single record into a strongly-typed DataRow
  '
  Friend Shared Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection) As clsDrSerial

    ' Stays Nothing when the query returns no rows, which is how callers tell "not found" apart
    ' from a failure.
    Dim keyRecord As clsDrSerial = Nothing

    Try
      ' --- Beginning of Generated Code ---

      Dim strSelect As String

      strSelect = "SELECT " & _
                  "[HQID], " & _
                  "[LastUpdated], " & _
                  "[SerialNumber2], " & _
                  "[SerialNumber3], " & _
                  "[StoreID], " & _
                  "[TransactionEntryID], " & _
                  "[ID], " & _
                  "[ItemID], " & _
                  "[SerialNumber], " & _
                  "[DBTimeStamp], " & _
                  "[Status] " & _
                  "FROM [Serial]"

      ' Runs on the caller's connection. SqlDataAdapter.Fill opens a closed connection for the
      ' call and closes it again afterwards, while an already open connection stays open.
      Using oCommand As New SqlClient.SqlCommand(strSelect, scConnection)

        oCommand.CommandTimeout = 15

        Using oDataAdapter As New SqlClient.SqlDataAdapter(oCommand)

          Using dtSerial As New clsDtSerial
            ' With no WHERE or ORDER BY this reads every row of the table, and only the first is
            ' kept. Which row comes first is whatever order the server returns.
            oDataAdapter.Fill(dtSerial)

            ' The cast works because clsDtSerial creates its rows as clsDrSerial.
            If dtSerial.Rows.Count > 0 Then
              keyRecord = CType(dtSerial.Rows(0), clsDrSerial)
            End If

          End Using
        End Using
      End Using

      ' --- End of Generated Code ---

      Return keyRecord

    Catch oEx As Threading.ThreadAbortException
      Throw

    Catch oEx As Exception
      Throw New ApplicationException( _
        "clsDbSerial.GetDataRow: " & _
        "Error retrieving data from table ""Serial"": " & _
        oEx.Message, oEx)

    End Try

  End Function


  '===============================================================================
  ' Method  : GetDataRow 
  ' Abstract: Gets single record based on supplied parameters into a strongly-typed DataRow
  '
  Friend Shared Function GetDataRow( _
      ByVal scConnection As SqlClient.SqlConnection, _
      ByVal ParamArray aspParams() As SqlClient.SqlParameter _
    ) As clsDrSerial

    ' Same contract as the overload above: the first matching row, or Nothing when none match.
    Dim keyRecord As clsDrSerial = Nothing

    Try
      ' --- Beginning of Generated Code ---

      Dim strSelect As String
      Dim lstWhere As New Generic.List(Of String)
      strSelect = "SELECT " & _
                  "[HQID], " & _
                  "[LastUpdated], " & _
                  "[SerialNumber2], " & _
                  "[SerialNumber3], " & _
                  "[StoreID], " & _
                  "[TransactionEntryID], " & _
                  "[ID], " & _
                  "[ItemID], " & _
                  "[SerialNumber], " & _
                  "[DBTimeStamp], " & _
                  "[Status] " & _
                  "FROM [Serial]"

      For Each oParam As SqlClient.SqlParameter In aspParams
        If Not oParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & oParam.ParameterName)
        End If
        ' Every condition here is an equality test, even for string values. Wildcards in a string
        ' are therefore matched literally, unlike in GetDataRowLike.
        lstWhere.Add("[" & oParam.ParameterName.Trim("@"c) & "] = " & oParam.ParameterName)
      Next
      If lstWhere.Count > 0 Then
        strSelect &= " WHERE " & Join(lstWhere.ToArray, " AND ")
      End If

      Using oCommand As New SqlClient.SqlCommand(strSelect, scConnection)

        oCommand.CommandTimeout = 15
        ' Values are sent as parameters while only the names are spliced into the text, so a value
        ' never changes the shape of the statement.
        oCommand.Parameters.AddRange(aspParams)

        Using oDataAdapter As New SqlClient.SqlDataAdapter(oCommand)

          Using dtSerial As New clsDtSerial
            oDataAdapter.Fill(dtSerial)

            ' When several rows match, only the first is returned and the rest are dropped; a
            ' caller needing all of them should use GetDataTable.
            If dtSerial.Rows.Count > 0 Then
              keyRecord = CType(dtSerial.Rows(0), clsDrSerial)
            End If

          End Using ' dtSerial
        End Using ' oDataAdapter
      End Using ' oCommand

      ' --- End of Generated Code ---

      Return keyRecord

    Catch oEx As Threading.ThreadAbortException
      Throw

    Catch oEx As Exception
      Throw New ApplicationException( _
        "clsDbSerial.GetDataRow: " & _
        "Error retrieving data from table ""Serial"": " & _
        oEx.Message, oEx)

    End Try

  End Function


  '===============================================================================
  ' Method  : GetDataRowLike 
  ' Abstract: Gets single record based on supplied parameters into a strongly-typed DataRow
  '
  Friend Shared Function GetDataRowLike( _
      ByVal scConnection As SqlClient.SqlConnection, _
      ByVal ParamArray aspParams() As SqlClient.SqlParameter _
    ) As clsDrSerial

    ' Returns the first row that matches the mix of LIKE and equality conditions built below, or
    ' Nothing.
    Dim keyRecord As clsDrSerial = Nothing

    Try
      ' --- Beginning of Generated Code ---

      Dim strSelect As String
      Dim lstWhere As New Generic.List(Of String)
      strSelect = "SELECT " & _
                  "[HQID], " & _
                  "[LastUpdated], " & _
                  "[SerialNumber2], " & _
                  "[SerialNumber3], " & _
                  "[StoreID], " & _
                  "[TransactionEntryID], " & _
                  "[ID], " & _
                  "[ItemID], " & _
                  "[SerialNumber], " & _
                  "[DBTimeStamp], " & _
                  "[Status] " & _
                  "FROM [Serial]"

      For Each oParam As SqlClient.SqlParameter In aspParams
        If Not oParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & oParam.ParameterName)
        End If
        ' Same rule as GetRecordLike: string values become LIKE patterns, and other values are
        ' compared with equals.
        If TypeOf oParam.Value Is String Then
          lstWhere.Add("[" & oParam.ParameterName.Trim("@"c) & "] LIKE " & oParam.ParameterName)
        Else
          lstWhere.Add("[" & oParam.ParameterName.Trim("@"c) & "] = " & oParam.ParameterName)
        End If
      Next
      If lstWhere.Count > 0 Then
        strSelect &= " WHERE " & Join(lstWhere.ToArray, " AND ")
      End If

      Using oCommand As New SqlClient.SqlCommand(strSelect, scConnection)

        oCommand.CommandTimeout = 15
        oCommand.Parameters.AddRange(aspParams)

        Using oDataAdapter As New SqlClient.SqlDataAdapter(oCommand)

          Using dtSerial As New clsDtSerial
            oDataAdapter.Fill(dtSerial)

            If dtSerial.Rows.Count > 0 Then
              ' With patterns such as "A%" many rows can match, and only the first one returned by
              ' the server is kept.
              keyRecord = CType(dtSerial.Rows(0), clsDrSerial)
            End If

          End Using ' dtSerial
        End Using ' oDataAdapter
      End Using ' oCommand

      ' --- End of Generated Code ---

      Return keyRecord

    Catch oEx As Threading.ThreadAbortException
      Throw

    Catch oEx As Exception
      Throw New ApplicationException( _
        "clsDbSerial.GetDataRow: " & _
        "Error retrieving data from table ""Serial"": " & _
        oEx.Message, oEx)

    End Try

  End Function


  '===============================================================================
  ' Method  : GetDataRow 
  ' Abstract: Gets a single record into a strongly-typed DataRow
  '
  Friend Shared Function GetDataRow( _
      ByVal scConnection As SqlClient.SqlConnection, _
      ByVal intID As Int32 _
    ) As clsDrSerial

    ' Lookup by the ID column. When no row has that ID, Nothing is returned rather than an
    ' exception.
    Dim keyRecord As clsDrSerial = Nothing

    Try
      ' --- Beginning of Generated Code ---

      Dim strSelect As String

      ' The WHERE is fixed text with a single placeholder, so no name check is needed here.
      strSelect = "SELECT " & _
                  "[HQID], " & _
                  "[LastUpdated], " & _
                  "[SerialNumber2], " & _
                  "[SerialNumber3], " & _
                  "[StoreID], " & _
                  "[TransactionEntryID], " & _
                  "[ID], " & _
                  "[ItemID], " & _
                  "[SerialNumber], " & _
                  "[DBTimeStamp], " & _
                  "[Status] " & _
                  "FROM [Serial] " & _
                  "WHERE [ID] = @ID"

      Using oCommand As New SqlClient.SqlCommand(strSelect, scConnection)
        oCommand.CommandTimeout = 15
        ' AddWithValue infers the SQL type from the Int32 argument, so @ID is sent as an integer.
        oCommand.Parameters.AddWithValue("@ID", intID)
        Using oDataAdapter As New SqlClient.SqlDataAdapter(oCommand)

          Using dtSerial As New clsDtSerial
            oDataAdapter.Fill(dtSerial)

            If dtSerial.Rows.Count > 0 Then
              keyRecord = CType(dtSerial.Rows(0), clsDrSerial)
            End If

          End Using
        End Using
      End Using

      ' --- End of Generated Code ---

      Return keyRecord

    Catch oEx As Threading.ThreadAbortException
      Throw

    Catch oEx As Exception
      Throw New ApplicationException( _
        "clsDbSerial.GetDataRow: " & _
        "Error retrieving data from table ""Serial"": " & _
        oEx.Message, oEx)

    End Try

  End Function


  '===============================================================================
  ' Method  : GetDataTable
  ' Abstract: Gets all records into a strongly-typed DataTable
  '
  Friend Shared Function GetDataTable(ByVal scConnection As SqlClient.SqlConnection) As clsDtSerial
    ' Returns every row of the table with no filter and no guaranteed order.
    Try

      Dim strSelect As String

      strSelect = "SELECT " & _
                  "[HQID], " & _
                  "[LastUpdated], " & _
                  "[SerialNumber2], " & _
                  "[SerialNumber3], " & _
                  "[StoreID], " & _
                  "[TransactionEntryID], " & _
                  "[ID], " & _
                  "[ItemID], " & _
                  "[SerialNumber], " & _
                  "[DBTimeStamp], " & _
                  "[Status] " & _
                  "FROM [Serial]"

      Using oCommand As New SqlClient.SqlCommand(strSelect, scConnection)
        oCommand.CommandTimeout = 15
        Using oDataAdapter As New SqlClient.SqlDataAdapter(oCommand)

          ' The table is declared outside any Using, unlike the row methods, so it outlives the
          ' command and adapter and is handed to the caller intact.
          Dim dtSerial As New clsDtSerial
          oDataAdapter.Fill(dtSerial)

          ' Returning from inside the Using blocks still disposes the command and adapter on the
          ' way out.
          Return dtSerial

        End Using
      End Using

    Catch oEx As Threading.ThreadAbortException
      Throw

    Catch oEx As Exception
      Throw New ApplicationException( _
        "clsDbSerial.GetDataTable: " & _
        "Error retrieving data from table ""Serial"": " & _
        oEx.Message, oEx)

    End Try

  End Function


  '===============================================================================
  ' Method  : GetDataTableSort 
  ' Abstract: Gets all records and sort them as specified, into a strongly-typed DataTable
  '
  Friend Shared Function GetDataTableSort( _
      ByVal strOrderBy As String, _
      ByVal scConnection As SqlClient.SqlConnection _
    ) As clsDtSerial
    Try

      Dim strSelect As String

      ' CheckedOrderBy runs while the string is being built, so an invalid sort expression throws
      ' before any command is created.
      strSelect = "SELECT " & _
                  "[HQID], " & _
                  "[LastUpdated], " & _
                  "[SerialNumber2], " & _
                  "[SerialNumber3], " & _
                  "[StoreID], " & _
                  "[TransactionEntryID], " & _
                  "[ID], " & _
                  "[ItemID], " & _
                  "[SerialNumber], " & _
                  "[DBTimeStamp], " & _
                  "[Status] " & _
                  "FROM [Serial] ORDER BY " & CheckedOrderBy(strOrderBy)

      Using oCommand As New SqlClient.SqlCommand(strSelect, scConnection)
        oCommand.CommandTimeout = 15
        Using oDataAdapter As New SqlClient.SqlDataAdapter(oCommand)

          ' The rows arrive already sorted by the server in the order given by strOrderBy.
          Dim dtSerial As New clsDtSerial
          oDataAdapter.Fill(dtSerial)

          Return dtSerial

        End Using
      End Using

    Catch oEx As Threading.ThreadAbortException
      Throw

    Catch oEx As Exception
      Throw New ApplicationException( _
        "clsDbSerial.GetDataTable: " & _
        "Error retrieving data from table ""Serial"": " & _
        oEx.Message, oEx)

    End Try

  End Function


  '===============================================================================
  ' Method  : GetDataTable
  ' Abstract: Gets records based on specified criteria, into a strongly-typed DataTable
  '
  Friend Shared Function GetDataTable( _
      ByVal scConnection As SqlClient.SqlConnection, _
      ByVal ParamArray aspParams() As SqlClient.SqlParameter _
    ) As clsDtSerial
    Try

      Dim strSelect As String
      Dim lstWhere As New Generic.List(Of String)
      strSelect = "SELECT " & _
                  "[HQID], " & _
                  "[LastUpdated], " & _
                  "[SerialNumber2], " & _
                  "[SerialNumber3], " & _
                  "[StoreID], " & _
                  "[TransactionEntryID], " & _
                  "[ID], " & _
                  "[ItemID], " & _
                  "[SerialNumber], " & _
                  "[DBTimeStamp], " & _
                  "[Status] " & _
                  "FROM [Serial]"

      For Each oParam As SqlClient.SqlParameter In aspParams
        If Not oParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & oParam.ParameterName)
        End If
        ' Equality-only filter: a parameter named "@StoreID" with value 3 gives "WHERE [StoreID] =
        ' @StoreID". With no parameters this returns the whole table, like the parameterless
        ' overload.
        lstWhere.Add("[" & oParam.ParameterName.Trim("@"c) & "] = " & oParam.ParameterName)
      Next
      If lstWhere.Count > 0 Then
        strSelect &= " WHERE " & Join(lstWhere.ToArray, " AND ")
      End If

      Using oCommand As New SqlClient.SqlCommand(strSelect, scConnection)

        oCommand.CommandTimeout = 15
        ' The parameters must be added with the same names used in the WHERE text, or the server
        ' reports an undeclared variable.
        oCommand.Parameters.AddRange(aspParams)

        Using oDataAdapter As New SqlClient.SqlDataAdapter(oCommand)

          Dim dtSerial As New clsDtSerial
          oDataAdapter.Fill(dtSerial)

          ' An empty table, not Nothing, is returned when nothing matches.
          Return dtSerial

        End Using
      End Using

    Catch oEx As Threading.ThreadAbortException
      Throw

    Catch oEx As Exception
      Throw New ApplicationException( _
        "clsDbSerial.GetDataTable: " & _
        "Error retrieving data from table ""Serial"": " & _
        oEx.Message, oEx)

    End Try

  End Function


  '===============================================================================
  ' Method  : GetDataTableSort
  ' Abstract: Gets records based on specified criteria and sorts them as specified,
  '           into a strongly-typed DataTable
  '
  Friend Shared Function GetDataTableSort( _
      ByVal strOrderBy As String, _
      ByVal scConnection As SqlClient.SqlConnection, _
      ByVal ParamArray aspParams() As SqlClient.SqlParameter _
    ) As clsDtSerial
    Try

      Dim strSelect As String
      Dim lstWhere As New Generic.List(Of String)

      strSelect = "SELECT " & _
                  "[HQID], " & _
                  "[LastUpdated], " & _
                  "[SerialNumber2], " & _
                  "[SerialNumber3], " & _
                  "[StoreID], " & _
                  "[TransactionEntryID], " & _
                  "[ID], " & _
                  "[ItemID], " & _
                  "[SerialNumber], " & _
                  "[DBTimeStamp], " & _
                  "[Status] " & _
                  "FROM [Serial]"

      ' Builds equality conditions exactly as GetDataTable does; only the ORDER BY appended
      ' afterwards differs.
      For Each oParam As SqlClient.SqlParameter In aspParams
        If Not oParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & oParam.ParameterName)
        End If
        lstWhere.Add("[" & oParam.ParameterName.Trim("@"c) & "] = " & oParam.ParameterName)
      Next
      If lstWhere.Count > 0 Then 
        strSelect &= " WHERE " & Join( lstWhere.ToArray, " AND ")
      End If
      
      ' Appended after the WHERE clause because SQL requires WHERE to come before ORDER BY. For
      ' "StoreID, ID DESC" the statement ends "... WHERE ... ORDER BY StoreID, ID DESC".
      strSelect &= " ORDER BY " & CheckedOrderBy(strOrderBy)

      Using oCommand As New SqlClient.SqlCommand(strSelect, scConnection)

        oCommand.CommandTimeout = 15
        ' Only the WHERE placeholders take values; the sort expression is part of the text itself
        ' and was checked by CheckedOrderBy.
        oCommand.Parameters.AddRange(aspParams)

        Using oDataAdapter As New SqlClient.SqlDataAdapter(oCommand)

          Dim oDtSerial As New clsDtSerial
          oDataAdapter.Fill(oDtSerial)

          Return oDtSerial

        End Using
      End Using

    Catch oEx As Threading.ThreadAbortException
      Throw

    Catch oEx As Exception
      Throw New ApplicationException( _
        "clsDbSerial.GetDataTable: " & _
        "Error retrieving data from table ""Serial"": " & _
        oEx.Message, oEx)

    End Try

  End Function


  '===============================================================================
  ' Method  : GetDataTableLike
  ' Abstract: Gets records based on specified criteria, into a strongly-typed DataTable
  '
  Friend Shared Function GetDataTableLike( _
      ByVal scConnection As SqlClient.SqlConnection, _
      ByVal ParamArray aspParams() As SqlClient.SqlParameter _
    ) As clsDtSerial
    Try

      Dim strSelect As String
      Dim lstWhere As New Generic.List(Of String)

      strSelect = "SELECT " & _
                  "[HQID], " & _
                  "[LastUpdated], " & _
                  "[SerialNumber2], " & _
                  "[SerialNumber3], " & _
                  "[StoreID], " & _
                  "[TransactionEntryID], " & _
                  "[ID], " & _
                  "[ItemID], " & _
                  "[SerialNumber], " & _
                  "[DBTimeStamp], " & _
                  "[Status] " & _
                  "FROM [Serial]"

      For Each oParam As SqlClient.SqlParameter In aspParams
        If Not oParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & oParam.ParameterName)
        End If
        ' Returns all rows matching the conditions, where string values act as LIKE patterns and
        ' other values are compared with equals.
        If TypeOf oParam.Value Is String Then
          lstWhere.Add("[" & oParam.ParameterName.Trim("@"c) & "] LIKE " & oParam.ParameterName)
        Else
          lstWhere.Add("[" & oParam.ParameterName.Trim("@"c) & "] = " & oParam.ParameterName)
        End If
      Next
      If lstWhere.Count > 0 Then
        strSelect &= " WHERE " & Join(lstWhere.ToArray, " AND ")
      End If

      Using oCommand As New SqlClient.SqlCommand(strSelect, scConnection)

        oCommand.CommandTimeout = 15
        oCommand.Parameters.AddRange(aspParams)

        Using oDataAdapter As New SqlClient.SqlDataAdapter(oCommand)

          Dim oDtSerial As New clsDtSerial
          ' The whole matching set is returned, in no guaranteed order.
          oDataAdapter.Fill(oDtSerial)

          Return oDtSerial

        End Using
      End Using

    Catch oEx As Threading.ThreadAbortException
      Throw

    Catch oEx As Exception
      Throw New ApplicationException( _
        "clsDbSerial.GetDataTable: " & _
        "Error retrieving data from table ""Serial"": " & _
        oEx.Message, oEx)

    End Try

  End Function


  '===============================================================================
  ' Method  : GetDataTableLikeSort
  ' Abstract: Gets records based on specified criteria and sorts them as specified,
  '           into a strongly-typed DataTable
  '
  Friend Shared Function GetDataTableLikeSort( _
      ByVal strOrderBy As String, _
      ByVal scConnection As SqlClient.SqlConnection, _
      ByVal ParamArray aspParams() As SqlClient.SqlParameter _
    ) As clsDtSerial
    Try

      Dim strSelect As String
      Dim lstWhere As New Generic.List(Of String)

      strSelect = "SELECT " & _
                  "[HQID], " & _
                  "[LastUpdated], " & _
                  "[SerialNumber2], " & _
                  "[SerialNumber3], " & _
                  "[StoreID], " & _
                  "[TransactionEntryID], " & _
                  "[ID], " & _
                  "[ItemID], " & _
                  "[SerialNumber], " & _
                  "[DBTimeStamp], " & _
                  "[Status] " & _
                  "FROM [Serial]"

      For Each oParam As SqlClient.SqlParameter In aspParams
        If Not oParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & oParam.ParameterName)
        End If
        ' Same LIKE-or-equals choice as GetDataTableLike, by the runtime type of each value.
        If TypeOf oParam.Value Is String Then
          lstWhere.Add("[" & oParam.ParameterName.Trim("@"c) & "] LIKE " & oParam.ParameterName)
        Else
          lstWhere.Add("[" & oParam.ParameterName.Trim("@"c) & "] = " & oParam.ParameterName)
        End If
      Next
      If lstWhere.Count > 0 Then
        strSelect &= " WHERE " & Join(lstWhere.ToArray, " AND ")
      End If
      ' Sorting is applied after the filtering. With no parameters this sorts the whole table.
      strSelect &= " ORDER BY " & CheckedOrderBy(strOrderBy)

      Using oCommand As New SqlClient.SqlCommand(strSelect, scConnection)

        oCommand.CommandTimeout = 15
        oCommand.Parameters.AddRange(aspParams)

        Using oDataAdapter As New SqlClient.SqlDataAdapter(oCommand)

          Dim oDtSerial As New clsDtSerial
          oDataAdapter.Fill(oDtSerial)

          Return oDtSerial

        End Using
      End Using

    Catch oEx As Threading.ThreadAbortException
      Throw

    Catch oEx As Exception
      Throw New ApplicationException( _
        "clsDbSerial.GetDataTable: " & _
        "Error retrieving data from table ""Serial"": " & _
        oEx.Message, oEx)

    End Try

  End Function


  '===============================================================================
  ' Method  : GetDataTable
  ' Abstract: Gets records based on specified criteria, into a strongly-typed DataTable
  '
  Friend Shared Function GetDataTable( _
      ByVal scConnection As SqlClient.SqlConnection, _
      ByVal intID As Int32 _
    ) As clsDtSerial
    Try

      Dim strSelect As String

      ' Uses the same WHERE as the row lookup by ID, but returns a table, so a missing ID yields
      ' an empty table rather than Nothing.
      strSelect = "SELECT " & _
                  "[HQID], " & _
                  "[LastUpdated], " & _
                  "[SerialNumber2], " & _
                  "[SerialNumber3], " & _
                  "[StoreID], " & _
                  "[TransactionEntryID], " & _
                  "[ID], " & _
                  "[ItemID], " & _
                  "[SerialNumber], " & _
                  "[DBTimeStamp], " & _
                  "[Status] " & _
                  "FROM [Serial] " & _
                  "WHERE [ID] = @ID"

      Using oCommand As New SqlClient.SqlCommand(strSelect, scConnection)
        oCommand.CommandTimeout = 15
        ' The ID is bound as an Int32 parameter; only this one placeholder exists in the
        ' statement.
        oCommand.Parameters.AddWithValue("@ID", intID)
        Using oDataAdapter As New SqlClient.SqlDataAdapter(oCommand)

          Dim dtSerial As New clsDtSerial
          oDataAdapter.Fill(dtSerial)

          ' Holds zero rows or the rows whose ID equals intID.
          Return dtSerial

        End Using
      End Using

    Catch oEx As Threading.ThreadAbortException
      Throw

    Catch oEx As Exception
      Throw New ApplicationException( _
        "clsDbSerial.GetDataTable: " & _
        "Error retrieving data from table ""Serial"": " & _
        oEx.Message, oEx)

    End Try

  End Function


  '===============================================================================
  ' Method  : CheckedOrderBy
  ' Abstract: Accepts only column lists with optional ASC/DESC as a sort expression
  '
  Private Shared Function CheckedOrderBy(ByVal strOrderBy As String) As String

    ' Null becomes an empty string, which fails the pattern because at least one column is
    ' required. Each item must consist only of letters, digits, underscores, brackets and dots,
    ' optionally followed by ASC or DESC, with items separated by commas. "[StoreID] DESC, ID"
    ' passes, while "ItemID + 1" fails on the plus sign, and so does "ID DESCENDING".
    If Not Text.RegularExpressions.Regex.IsMatch(If(strOrderBy, ""), _
        "^\s*[\w\[\]\.]+(\s+(ASC|DESC))?(\s*,\s*[\w\[\]\.]+(\s+(ASC|DESC))?)*\s*$", _
        Text.RegularExpressions.RegexOptions.IgnoreCase) Then
      ' Thrown here, this exception reaches callers wrapped by the calling method's Catch, with
      ' this message as the inner one.
      Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
    End If
    ' The original string is returned unchanged, surrounding whitespace included, since the
    ' pattern allows it.
    Return strOrderBy

  End Function

End Class
