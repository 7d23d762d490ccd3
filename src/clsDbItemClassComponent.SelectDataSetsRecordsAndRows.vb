' Reads rows of the ItemClassComponent table through shared functions that each build a T-SQL
' SELECT over the same ten columns, run it against the caller's connection with a 15-second
' timeout, and fill a fresh ADO.NET container. The variants differ only in how the WHERE and ORDER
' BY clauses are formed: a fixed [ID] filter, equality filters derived from the caller's
' SqlParameter names, LIKE filters for string-valued parameters, and caller-supplied ordering
' text. The DataSet functions return a new clsDsItemClassComponent filled under the table name
' "ItemClassComponent", while GetDataRow fills a clsDtItemClassComponent inside the caller's
' transaction and returns just its first row. No state is kept between calls, and every failure
' except a thread abort is rethrown as an ApplicationException carrying the original as its inner
' exception.
Option Strict On
Option Explicit On

Imports System.Data.SqlClient
Imports System.ApplicationException
Imports System.Math

Partial Friend NotInheritable Class clsDbItemClassComponent


#Region "        SELECT Methods"

  ''' <summary>Gets all records from table "ItemClassComponent"</summary>
  Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection) As clsDsItemClassComponent
    Try
      Dim strCmdText As String ' Holds the Transact SQL command

      ' strOrderBy is concatenated as given, with no parameter or check, so it must already be
      ' valid T-SQL ordering text such as "[ItemID] DESC, [ID]"; malformed text only shows up when
      ' the server rejects it, as a SqlException wrapped below.
      strCmdText = "SELECT [ID], [ItemClassID], [ItemID], [Quantity], [Detail1], [Detail2], [Detail3], [LastUpdated], [DBTimeStamp], [Price] FROM [ItemClassComponent] ORDER BY " & strOrderBy
      Using scComm As New SqlCommand(strCmdText, scConnection)
        ' Fifteen seconds is half of ADO.NET's 30-second default; a query that runs longer fails
        ' with a SqlException, which the catch below wraps.
        scComm.CommandTimeout = 15 'sec

        Using sdaAdapter As New SqlDataAdapter(scComm)
          Dim dsItemClassComponent As New clsDsItemClassComponent()
          ' SqlDataAdapter.Fill opens the connection itself if it is closed and closes it again
          ' afterwards, but leaves an already open connection open, so callers may pass either
          ' state.
          sdaAdapter.Fill(dsItemClassComponent, "ItemClassComponent")
          Return dsItemClassComponent
        End Using
      End Using
    Catch exp As Threading.ThreadAbortException
      Throw
    Catch exp As Exception
      ' Keeps the original exception as InnerException, so callers catching ApplicationException
      ' can still reach the SqlException details.
      Throw New ApplicationException("clsDbItemClassComponent.GetDataSet: Error retrieving data from table ""ItemClassComponent"": " & _
        exp.Message, exp)
    End Try
  End Function


  ''' <summary>Gets 0 to n records from table "ItemClassComponent"</summary>
  Friend Shared Function GetDataSet( _
      ByVal scConnection As SqlConnection, _
      ByVal ParamArray aspParams() As SqlParameter) As clsDsItemClassComponent
    Try
      Dim aList As New Generic.List(Of String)
      Dim strCmdText As String = "SELECT [ID], [ItemClassID], [ItemID], [Quantity], [Detail1], [Detail2], [Detail3], [LastUpdated], [DBTimeStamp], [Price] FROM [ItemClassComponent]"
      ' Each parameter becomes one equality test whose column is the parameter name without '@':
      ' parameters @ItemClassID and @ItemID give "WHERE [ItemClassID] = @ItemClassID AND [ItemID]
      ' = @ItemID".
      For Each p As SqlParameter In aspParams
        ' The name is used both as the placeholder in the SQL and, once stripped, as the column
        ' name, so a name without '@' could not serve as a placeholder; this check rejects it
        ' before any SQL is sent.
        If Not p.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & p.ParameterName)
        ' Trim removes '@' from both ends of the name, so "@Quantity" yields the column
        ' [Quantity]; the column must exist in the table or the server rejects the query.
        aList.Add("[" & p.ParameterName.Trim("@"c) & "] = " & p.ParameterName)
      Next
      ' With an empty ParamArray no WHERE is added and every row is returned; with several
      ' parameters all conditions must hold because they are joined with AND.
      If aList.Count > 0 Then strCmdText &= " WHERE " & Join(aList.ToArray, " AND ")

      Using scComm As New SqlCommand(strCmdText, scConnection)
        scComm.CommandTimeout = 15 'sec
        ' The same SqlParameter objects the caller passed are bound by name to the placeholders
        ' built above; ADO.NET refuses to add a parameter that already belongs to another
        ' command's collection.
        scComm.Parameters.AddRange(aspParams)

        Using sdaAdapter As New SqlDataAdapter(scComm)
          Dim dsItemClassComponent As New clsDsItemClassComponent()
          sdaAdapter.Fill(dsItemClassComponent, "ItemClassComponent")
          Return dsItemClassComponent
        End Using
      End Using
    Catch exp As Threading.ThreadAbortException
      Throw
    Catch exp As Exception
      Throw New ApplicationException("clsDbItemClassComponent.GetDataSet: Error retrieving data from table ""ItemClassComponent"": " & _
        exp.Message, exp)
    End Try
  End Function

  ''' <summary>Gets 0 to n records from table "ItemClassComponent"</summary>
  Friend Shared Function GetDataSetSort( _
      ByVal strOrderBy As String, _
      ByVal scConnection As SqlConnection, _
      ByVal ParamArray aspParams() As SqlParameter) As clsDsItemClassComponent
    Try
      Dim aList As New Generic.List(Of String)
      Dim strCmdText As String = "SELECT [ID], [ItemClassID], [ItemID], [Quantity], [Detail1], [Detail2], [Detail3], [LastUpdated], [DBTimeStamp], [Price] FROM [ItemClassComponent]"
      For Each p As SqlParameter In aspParams
        If Not p.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & p.ParameterName)
        aList.Add("[" & p.ParameterName.Trim("@"c) & "] = " & p.ParameterName)
      Next
      If aList.Count > 0 Then strCmdText &= " WHERE " & Join(aList.ToArray, " AND ")
      ' ORDER BY is appended after the optional WHERE, which is the order T-SQL requires;
      ' strOrderBy is inserted verbatim as in the first GetDataSetSort.
      strCmdText &= " ORDER BY " & strOrderBy

      Using scComm As New SqlCommand(strCmdText, scConnection)
        scComm.CommandTimeout = 15 'sec
        scComm.Parameters.AddRange(aspParams)

        Using sdaAdapter As New SqlDataAdapter(scComm)
          Dim dsItemClassComponent As New clsDsItemClassComponent()
          sdaAdapter.Fill(dsItemClassComponent, "ItemClassComponent")
          Return dsItemClassComponent
        End Using
      End Using
    Catch exp As Threading.ThreadAbortException
      Throw
    Catch exp As Exception
      Throw New ApplicationException("clsDbItemClassComponent.GetDataSet: Error retrieving data from table ""ItemClassComponent"": " & _
        exp.Message, exp)
    End Try
  End Function


  ''' <summary>Gets 0 to n records from table "ItemClassComponent"</summary>
  Friend Shared Function GetDataSetLike( _
      ByVal scConnection As SqlConnection, _
      ByVal ParamArray aspParams() As SqlParameter) As clsDsItemClassComponent
    Try
      Dim aList As New Generic.List(Of String)
      Dim strCmdText As String = "SELECT [ID], [ItemClassID], [ItemID], [Quantity], [Detail1], [Detail2], [Detail3], [LastUpdated], [DBTimeStamp], [Price] FROM [ItemClassComponent]"
      For Each p As SqlParameter In aspParams
        If Not p.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & p.ParameterName)
        ' Only parameters whose Value is a String get LIKE, so the caller supplies any wildcards,
        ' e.g. "Bolt%" matches values starting with "Bolt"; without wildcards LIKE behaves as an
        ' equality test. Values that are Nothing, DBNull or non-string types fall through to "=".
        If TypeOf p.Value Is String Then
          aList.Add("[" & p.ParameterName.Trim("@"c) & "] LIKE " & p.ParameterName)
        Else
          aList.Add("[" & p.ParameterName.Trim("@"c) & "] = " & p.ParameterName)
        End If
      Next
      If aList.Count > 0 Then strCmdText &= " WHERE " & Join(aList.ToArray, " AND ")

      Using scComm As New SqlCommand(strCmdText, scConnection)
        scComm.CommandTimeout = 15 'sec
        scComm.Parameters.AddRange(aspParams)

        Using sdaAdapter As New SqlDataAdapter(scComm)
          Dim dsItemClassComponent As New clsDsItemClassComponent()
          sdaAdapter.Fill(dsItemClassComponent, "ItemClassComponent")
          Return dsItemClassComponent
        End Using
      End Using
    Catch exp As Threading.ThreadAbortException
      Throw
    Catch exp As Exception
      Throw New ApplicationException("clsDbItemClassComponent.GetDataSet: Error retrieving data from table ""ItemClassComponent"": " & _
        exp.Message, exp)
    End Try
  End Function

  ''' <summary>Gets 0 to n records from table "ItemClassComponent"</summary>
  Friend Shared Function GetDataSetLikeSort( _
      ByVal strOrderBy As String, _
      ByVal scConnection As SqlConnection, _
      ByVal ParamArray aspParams() As SqlParameter) As clsDsItemClassComponent
    Try
      Dim aList As New Generic.List(Of String)
      Dim strCmdText As String = "SELECT [ID], [ItemClassID], [ItemID], [Quantity], [Detail1], [Detail2], [Detail3], [LastUpdated], [DBTimeStamp], [Price] FROM [ItemClassComponent]"
      For Each p As SqlParameter In aspParams
        If Not p.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & p.ParameterName)
        ' Same choice as GetDataSetLike: String values are compared with LIKE, and all others,
        ' including Nothing and DBNull, with "=".
        If TypeOf p.Value Is String Then
          aList.Add("[" & p.ParameterName.Trim("@"c) & "] LIKE " & p.ParameterName)
        Else
          aList.Add("[" & p.ParameterName.Trim("@"c) & "] = " & p.ParameterName)
        End If
      Next
      If aList.Count > 0 Then strCmdText &= " WHERE " & Join(aList.ToArray, " AND ")
      ' The ordering text follows the WHERE built above, so an empty parameter list returns the
      ' whole table sorted by strOrderBy.
      strCmdText &= " ORDER BY " & strOrderBy

      Using scComm As New SqlCommand(strCmdText, scConnection)
        scComm.CommandTimeout = 15 'sec
        scComm.Parameters.AddRange(aspParams)

        Using sdaAdapter As New SqlDataAdapter(scComm)
          Dim dsItemClassComponent As New clsDsItemClassComponent()
          sdaAdapter.Fill(dsItemClassComponent, "ItemClassComponent")
          Return dsItemClassComponent
        End Using
      End Using
    Catch exp As Threading.ThreadAbortException
      Throw
    Catch exp As Exception
      Throw New ApplicationException("clsDbItemClassComponent.GetDataSet: Error retrieving data from table ""ItemClassComponent"": " & _
        exp.Message, exp)
    End Try
  End Function


  ''' <summary>Gets a record from the "ItemClassComponent" table by a(n) primary key</summary>
  Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, _
      ByVal intID As Integer) As clsDsItemClassComponent
    Try
      Dim strCmdText As String ' Holds the Transact SQL command

      ' Filters on a single [ID]; when no row has that ID, the returned DataSet holds an empty
      ' ItemClassComponent table rather than Nothing.
      strCmdText = "SELECT [ID], [ItemClassID], [ItemID], [Quantity], [Detail1], [Detail2], [Detail3], [LastUpdated], [DBTimeStamp], [Price] FROM [ItemClassComponent] WHERE " & _
          "[ID] = @ID"
      Using scComm As New SqlCommand(strCmdText, scConnection)
        scComm.CommandTimeout = 15 'sec
        ' AddWithValue infers SqlDbType.Int from the Integer argument, so the value is sent typed
        ' and never formatted into the SQL text.
        scComm.Parameters.AddWithValue("@ID", intID)

        Using sdaAdapter As New SqlDataAdapter(scComm)
          Dim dsItemClassComponent As New clsDsItemClassComponent()
          sdaAdapter.Fill(dsItemClassComponent, "ItemClassComponent")
          Return dsItemClassComponent
        End Using
      End Using
    Catch exp As Threading.ThreadAbortException
      Throw
    Catch exp As Exception
      Throw New ApplicationException("clsDbItemClassComponent.GetDataSet: Error retrieving data from table ""ItemClassComponent"": " & _
        exp.Message, exp)
    End Try
  End Function

  ''' <summary>Gets a record from the "ItemClassComponent" table by a(n) primary key</summary>
  Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, _
      ByVal intID As Integer) As clsDsItemClassComponent
    Try
      Dim strCmdText As String ' Holds the Transact SQL command

      ' The ORDER BY is placed after the [ID] filter and is applied to whatever rows that filter
      ' returns.
      strCmdText = "SELECT [ID], [ItemClassID], [ItemID], [Quantity], [Detail1], [Detail2], [Detail3], [LastUpdated], [DBTimeStamp], [Price] FROM [ItemClassComponent] WHERE " & _
            "[ID] = @ID" & _
            " ORDER BY " & strOrderBy
      Using scComm As New SqlCommand(strCmdText, scConnection)
        scComm.CommandTimeout = 15 'sec
        scComm.Parameters.AddWithValue("@ID", intID)

        Using sdaAdapter As New SqlDataAdapter(scComm)
          Dim dsItemClassComponent As New clsDsItemClassComponent()
          sdaAdapter.Fill(dsItemClassComponent, "ItemClassComponent")
          Return dsItemClassComponent
        End Using
      End Using
    Catch exp As Threading.ThreadAbortException
      Throw
    Catch exp As Exception
      Throw New ApplicationException("clsDbItemClassComponent.GetDataSet: Error retrieving data from table ""ItemClassComponent"": " & _
        exp.Message, exp)
    End Try
  End Function


  ''' <summary>Gets a record from the "ItemClassComponent" table by a(n) primary key</summary>
  Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, _
     ByVal intID As Integer) As clsDsItemClassComponent
    Try
      Dim strCmdText As String ' Holds the Transact SQL command

      ' Runs the same query as GetDataSet(scConnection, intID); only the prefix of the wrapped
      ' error message differs.
      strCmdText = "SELECT [ID], [ItemClassID], [ItemID], [Quantity], [Detail1], [Detail2], [Detail3], [LastUpdated], [DBTimeStamp], [Price] FROM [ItemClassComponent] WHERE " & _
          "[ID] = @ID"
      Using scComm As New SqlCommand(strCmdText, scConnection)
        scComm.CommandTimeout = 15 'sec
        scComm.Parameters.AddWithValue("@ID", intID)

        Using sdaAdapter As New SqlDataAdapter(scComm)
          Dim dsItemClassComponent As New clsDsItemClassComponent()
          sdaAdapter.Fill(dsItemClassComponent, "ItemClassComponent")
          Return dsItemClassComponent
        End Using
      End Using
    Catch exp As Threading.ThreadAbortException
      Throw
    Catch exp As Exception
      Throw New ApplicationException("clsDbItemClassComponent.GetRecord: Error retrieving data from table ""ItemClassComponent"": " & _
       exp.Message, exp)
    End Try
  End Function

  ''' <summary>Gets 0 to 1 records from the "ItemClassComponent" table</summary>
  Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, _
      ByVal ParamArray aspParams() As SqlParameter) As clsDsItemClassComponent
    Try
      Dim aList As New Generic.List(Of String)
      Dim strCmdText As String = "SELECT [ID], [ItemClassID], [ItemID], [Quantity], [Detail1], [Detail2], [Detail3], [LastUpdated], [DBTimeStamp], [Price] FROM [ItemClassComponent]"
      ' Nothing in this query limits the result to one row; every matching row is returned, and a
      ' single row results only when the supplied columns identify one.
      For Each p As SqlParameter In aspParams
        If Not p.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & p.ParameterName)
        aList.Add("[" & p.ParameterName.Trim("@"c) & "] = " & p.ParameterName)
      Next
      If aList.Count > 0 Then strCmdText &= " WHERE " & Join(aList.ToArray, " AND ")

      Using scComm As New SqlCommand(strCmdText, scConnection)
        scComm.CommandTimeout = 15 'sec
        scComm.Parameters.AddRange(aspParams)

        Using sdaAdapter As New SqlDataAdapter(scComm)
          Dim dsItemClassComponent As New clsDsItemClassComponent()
          sdaAdapter.Fill(dsItemClassComponent, "ItemClassComponent")
          Return dsItemClassComponent
        End Using
      End Using
    Catch exp As Threading.ThreadAbortException
      Throw
    Catch exp As Exception
      Throw New ApplicationException("clsDbItemClassComponent.GetRecord: Error retrieving data from table ""ItemClassComponent"": " & _
          exp.Message, exp)
    End Try
  End Function


  ''' <summary>Gets 0 to 1 records from the "ItemClassComponent" table</summary>
  Friend Shared Function GetRecordLike(ByVal scConnection As SqlConnection, _
      ByVal ParamArray aspParams() As SqlParameter) As clsDsItemClassComponent
    Try
      Dim aList As New Generic.List(Of String)
      Dim strCmdText As String = "SELECT [ID], [ItemClassID], [ItemID], [Quantity], [Detail1], [Detail2], [Detail3], [LastUpdated], [DBTimeStamp], [Price] FROM [ItemClassComponent]"
      For Each p As SqlParameter In aspParams
        If Not p.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & p.ParameterName)
        ' String values use LIKE and all other values use "=", as in GetDataSetLike, with any
        ' number of matching rows returned.
        If TypeOf p.Value Is String Then
          aList.Add("[" & p.ParameterName.Trim("@"c) & "] LIKE " & p.ParameterName)
        Else
          aList.Add("[" & p.ParameterName.Trim("@"c) & "] = " & p.ParameterName)
        End If
      Next
      If aList.Count > 0 Then strCmdText &= " WHERE " & Join(aList.ToArray, " AND ")

      Using scComm As New SqlCommand(strCmdText, scConnection)
        scComm.CommandTimeout = 15 'sec
        scComm.Parameters.AddRange(aspParams)

        Using sdaAdapter As New SqlDataAdapter(scComm)
          Dim dsItemClassComponent As New clsDsItemClassComponent()
          sdaAdapter.Fill(dsItemClassComponent, "ItemClassComponent")
          Return dsItemClassComponent
        End Using
      End Using
    Catch exp As Threading.ThreadAbortException
      Throw
    Catch exp As Exception
      Throw New ApplicationException("clsDbItemClassComponent.GetRecord: Error retrieving data from table ""ItemClassComponent"": " & _
          exp.Message, exp)
    End Try
  End Function

#End Region



#Region "        DataRow Methods"

  ''' <summary>Gets a DataRow from table "ItemClassComponent"</summary>
  Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, _
      ByVal stTransaction As SqlTransaction _
      ) As clsDrItemClassComponent
    ' Initialized to Nothing so that an empty result gives the caller Nothing instead of a row.
    Dim drItemClassComponent As clsDrItemClassComponent = Nothing
    Try
      Dim strCmdText As String ' Holds the Transact SQL command

      ' With no WHERE clause this reads the whole table and keeps only the first row returned, and
      ' without ORDER BY the server does not guarantee which row that is.
      strCmdText = "SELECT [ID], [ItemClassID], [ItemID], [Quantity], [Detail1], [Detail2], [Detail3], [LastUpdated], [DBTimeStamp], [Price] FROM [ItemClassComponent]"
      ' The command is enlisted in stTransaction; SqlClient requires this when the connection has
      ' a pending local transaction, and the transaction must belong to scConnection.
      Using scComm As New SqlCommand(strCmdText, scConnection, stTransaction)
        scComm.CommandTimeout = 15 'sec

        Using sdaAdapter As New SqlDataAdapter(scComm)
          Using dtItemClassComponent As New clsDtItemClassComponent()
            ' Fills the typed table directly, so no table name is needed, unlike the DataSet
            ' functions.
            sdaAdapter.Fill(dtItemClassComponent)

            If dtItemClassComponent.Rows.Count > 0 Then
              ' DirectCast succeeds only because the typed table produces rows of type
              ' clsDrItemClassComponent; a different row type would raise InvalidCastException,
              ' which the catch below wraps.
              drItemClassComponent = DirectCast(dtItemClassComponent.Rows(0), clsDrItemClassComponent)
            End If
          End Using
        End Using
      End Using
    Catch exp As Threading.ThreadAbortException
      Throw
    Catch exp As Exception
      Throw New ApplicationException("clsDbItemClassComponent.GetDataRow: Error retrieving data from table ""ItemClassComponent"": " & _
          exp.Message, exp)
    End Try

    Return drItemClassComponent
  End Function

  ''' <summary>
  ''' Gets a DataRow from table "ItemClassComponent"
  ''' </summary>
  Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, _
      ByVal stTransaction As SqlTransaction, _
      ByVal ParamArray aspParams() As SqlParameter _
      ) As clsDrItemClassComponent
    Dim drItemClassComponent As clsDrItemClassComponent = Nothing
    Try
      Dim slNames As New List(Of String)
      Dim strCmdText As String ' Holds the Transact SQL command

      strCmdText = "SELECT [ID], [ItemClassID], [ItemID], [Quantity], [Detail1], [Detail2], [Detail3], [LastUpdated], [DBTimeStamp], [Price] FROM [ItemClassComponent]"
      ' Builds the same equality filter as GetDataSet, one "[column] = @name" term per parameter
      ' joined with AND, so with no parameters this behaves like the overload above.
      For Each p As SqlParameter In aspParams
        If Not p.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & p.ParameterName)
        slNames.Add("[" & p.ParameterName.Trim("@"c) & "] = " & p.ParameterName)
      Next
      If slNames.Count > 0 Then strCmdText &= " WHERE " & Join(slNames.ToArray, " AND ")
      Using scComm As New SqlCommand(strCmdText, scConnection, stTransaction)
        scComm.CommandTimeout = 15 'sec
        ' The caller's parameter objects are bound to the placeholders; ADO.NET rejects a
        ' parameter that is still attached to another command.
        scComm.Parameters.AddRange(aspParams)

        Using sdaAdapter As New SqlDataAdapter(scComm)
          Using dtItemClassComponent As New clsDtItemClassComponent()
            sdaAdapter.Fill(dtItemClassComponent)

            ' Only the first row is returned, so when several rows match the filter the rest are
            ' discarded.
            If dtItemClassComponent.Rows.Count > 0 Then
              drItemClassComponent = DirectCast(dtItemClassComponent.Rows(0), clsDrItemClassComponent)
            End If
          End Using
        End Using
      End Using
    Catch exp As Threading.ThreadAbortException
      Throw
    Catch exp As Exception
      Throw New ApplicationException("clsDbItemClassComponent.GetDataRow: Error retrieving data from table ""ItemClassComponent"": " & _
          exp.Message, exp)
    End Try

    ' Returns outside the Try so that both the found row and the Nothing case leave through one
    ' exit.
    Return drItemClassComponent
  End Function

#End Region

End Class
