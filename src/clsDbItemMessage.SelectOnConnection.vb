' Reads rows of the ItemMessage table over a connection the caller supplies, returning them as a
' single typed row, a typed table or a typed dataset. Every method builds a SELECT of the same six
' columns. Some add a WHERE clause whose column names come from the SqlParameter names, matched
' with = or, in the Like variants, with LIKE for string values. The Sort variants add an ORDER BY
' that must first pass IsSafeItemMessageOrderBy. All methods fill through a SqlDataAdapter with a
' 15-second command timeout, which opens a closed connection for the fill and closes it again. Any
' failure except a thread abort is rethrown as an ApplicationException that keeps the original as
' its inner exception.
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbItemMessage

#Region " GetData Methods "

   ' *****************************************************************************
   ' GetDataRowLike(scConnection, aspParams)
   '
   ' 	Retrieve a single clsDrItemMessage object with data from table ItemMessage
   '
   ' *****************************************************************************
  Friend Shared Function GetDataRowLike( _
             ByVal scConnection As SqlClient.SqlConnection, _
             ByVal ParamArray aspParams() As SqlClient.SqlParameter _
   ) As clsDbItemMessage.clsDrItemMessage

    ' Stays Nothing when no row matches, so callers get Nothing rather than an exception for a
    ' missing row.
    Dim objDrItemMessage As clsDbItemMessage.clsDrItemMessage = Nothing

    Try
            ' Create SQL Select statement using specified parameters
      Dim lstWhere As New List(Of String)
      ' The column list is fixed; a WHERE clause is appended below only when at least one
      ' parameter is passed.
      Dim strSql As String = _
               "SELECT " & _
                  "[HQID], [ID], [Title], [AgeLimit], [Message], " & _
                  "[DBTimeStamp] " & _
               "FROM" & _
                  " [ItemMessage]"

            ' Add parameters to SQL Select statement
      For Each spParam As SqlClient.SqlParameter In aspParams
        ' Each parameter name doubles as a column name, so "@Title" filters column [Title]. A name
        ' without the leading @ is rejected before any SQL is sent, and the outer Catch wraps that
        ' error like a database error.
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException( _
                      "Parameter name missing leading '@'." & _
                      " Parameter: " & spParam.ParameterName _
          )
        End If
        ' String values are compared with LIKE, so the caller can place % or _ wildcards in the
        ' value; all other types use =. Example: @Title = "Sale%" and @AgeLimit = 18 give WHERE
        ' [Title] LIKE @Title AND [AgeLimit] = @AgeLimit.
        If TypeOf spParam.Value Is String Then
          ' Trim strips @ from both ends of the name to get the bracketed column, while the SQL
          ' still refers to the parameter by its full name.
          lstWhere.Add("[" & spParam.ParameterName.Trim( _
                         New Char() {"@"c} _
                      ) & "] LIKE " & spParam.ParameterName)
        Else
          lstWhere.Add("[" & spParam.ParameterName.Trim( _
                         New Char() {"@"c} _
                      ) & "] = " & spParam.ParameterName)
        End If
      Next
      ' With no parameters there is no WHERE, so the whole table is read and only its first row is
      ' kept.
      If lstWhere.Count > 0 Then
        strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
      End If

      ' Load retrieved data into a clsDrItemMessage object
      Using cmCommand As New SqlClient.SqlCommand(strSql, scConnection)
        ' Seconds the query may run before SqlClient aborts it; the timeout surfaces through the
        ' generic Catch below.
        cmCommand.CommandTimeout = 15
               ' Add parameter values to Select statement
        cmCommand.Parameters.AddRange(aspParams)
        ' Fill opens the connection if it is closed and returns it to its prior state, so callers
        ' may pass an open or a closed connection.
        Using daAdapter As New SqlClient.SqlDataAdapter(cmCommand)
          ' The typed table lives only inside this Using; the row is taken from it before the
          ' table is disposed.
          Using dtItemMessage As New clsDbItemMessage.clsDtItemMessage
            daAdapter.Fill(dtItemMessage)
            If dtItemMessage.Rows.Count > 0 Then
              ' Only the first returned row is kept; any further matches are dropped. The
              ' assignment relies on the typed table yielding rows of type clsDrItemMessage.
              objDrItemMessage = dtItemMessage.Rows(0)
            End If
          End Using
        End Using
      End Using

    Catch exProblem As System.Threading.ThreadAbortException
      ' A thread abort is rethrown as is, so it is not wrapped into an ApplicationException by the
      ' next Catch.
      Throw

    Catch exProblem As Exception
            ' Return error
      Throw New ApplicationException( _
                  "clsDbItemMessage.GetDataRow: Error" & _
                  " retrieving data from table ""ItemMessage""" & _
                  ": " & exProblem.Message, exProblem)
    End Try

    ' Return clsDrItemMessage object
    Return objDrItemMessage

  End Function


#End Region

#Region " GetData Methods "

   ' *****************************************************************************
   ' GetDataRow(scConnection, intID)
   '
   ' 	Retrieve a single clsDrItemMessage object with data from table ItemMessage
   '
   ' *****************************************************************************
  Friend Shared Function GetDataRow( _
             ByVal scConnection As SqlClient.SqlConnection, _
             ByVal intID As Integer _
   ) As clsDbItemMessage.clsDrItemMessage

    ' Returns Nothing when no row has this ID, unlike the GetDataTable overload for an ID, which
    ' returns an empty table.
    Dim objDrItemMessage As clsDbItemMessage.clsDrItemMessage = Nothing

    Try
            ' Create SQL Select statement using specified parameters
      Dim strSql As String = _
               "SELECT " & _
                  "[HQID], [ID], [Title], [AgeLimit], [Message], " & _
                  "[DBTimeStamp] " & _
               "FROM" & _
                  " [ItemMessage]" & _
                " WHERE" & _
                  " [ID] = @ID"

      ' Load retrieved data into a clsDrItemMessage object
      Using cmCommand As New SqlClient.SqlCommand(strSql, scConnection)
        cmCommand.CommandTimeout = 15
        ' AddWithValue infers the SQL type from the Integer argument, so @ID is sent as an int.
        cmCommand.Parameters.AddWithValue( _
          "@ID", intID _
        )
        Using daAdapter As New SqlClient.SqlDataAdapter(cmCommand)
          Using dtItemMessage As New clsDbItemMessage.clsDtItemMessage
            daAdapter.Fill(dtItemMessage)
            If dtItemMessage.Rows.Count > 0 Then
              ' If several rows share the ID, the first one returned wins.
              objDrItemMessage = dtItemMessage.Rows(0)
            End If
          End Using
        End Using
      End Using

    Catch exProblem As System.Threading.ThreadAbortException
      Throw

    Catch exProblem As Exception
            ' Return error
      Throw New ApplicationException( _
                  "clsDbItemMessage.GetDataRow: Error" & _
                  " retrieving data from table ""ItemMessage""" & _
                  ": " & exProblem.Message, exProblem)
    End Try

    ' Return clsDrItemMessage object
    Return objDrItemMessage

  End Function


#End Region

#Region " GetData Methods "

   ' *****************************************************************************
   ' GetDataTable(scConnection)
   '
   ' 	Retrieve a single clsDtItemMessage object with data from table ItemMessage
   '
   ' *****************************************************************************
  Friend Shared Function GetDataTable( _
             ByVal scConnection As SqlClient.SqlConnection _
   ) As clsDbItemMessage.clsDtItemMessage

    ' Assigned only inside the Try; every failure path throws, so a returned value is always a
    ' filled table.
    Dim dtItemMessage As clsDbItemMessage.clsDtItemMessage

    Try
            ' Create SQL Select statement
      Dim strSql As String = _
               "SELECT " & _
                  "[HQID], [ID], [Title], [AgeLimit], [Message], " & _
                  "[DBTimeStamp] " & _
               "FROM" & _
                  " [ItemMessage]"

            ' Load retrieved data into a clsDtItemMessage object
      Using cmCommand As New SqlClient.SqlCommand(strSql, scConnection)
        cmCommand.CommandTimeout = 15
        Using daAdapter As New SqlClient.SqlDataAdapter(cmCommand)
          ' A fresh table per call, owned by the caller, who must dispose it.
          dtItemMessage = New clsDbItemMessage.clsDtItemMessage
          ' With zero rows the table comes back empty, not Nothing.
          daAdapter.Fill(dtItemMessage)
        End Using
      End Using

    Catch exProblem As System.Threading.ThreadAbortException
      Throw

    Catch exProblem As Exception
            ' Return error
      Throw New ApplicationException( _
                  "clsDbItemMessage.GetDataTable: Error" & _
                  " retrieving data from table ""ItemMessage""" & _
                  ": " & exProblem.Message, exProblem)
    End Try

    ' Return clsDtItemMessage object
    Return dtItemMessage

  End Function
#End Region

#Region " GetData Methods "

   ' *****************************************************************************
   ' GetDataTableSort(strOrderBy, scConnection)
   '
   ' 	Retrieve a single clsDtItemMessage object with data from table ItemMessage
   '
   ' *****************************************************************************
  Friend Shared Function GetDataTableSort( _
             ByVal strOrderBy As String, _
             ByVal scConnection As SqlClient.SqlConnection _
   ) As clsDbItemMessage.clsDtItemMessage

    Dim dtItemMessage As clsDbItemMessage.clsDtItemMessage

    Try
      ' The sort text is checked before it is pasted into the SQL, because it cannot be passed as
      ' a parameter. Nothing passes and yields an unsorted query. A rejected value throws here,
      ' and the outer Catch wraps it with the "GetDataTable" message prefix.
      If Not IsSafeItemMessageOrderBy(strOrderBy) Then
        Throw New ApplicationException("Invalid sort order: " & strOrderBy)
      End If
            ' Create SQL Select statement
      Dim strSql As String = _
               "SELECT " & _
                  "[HQID], [ID], [Title], [AgeLimit], [Message], " & _
                  "[DBTimeStamp] " & _
               "FROM" & _
                  " [ItemMessage]" & _
                  If(strOrderBy Is Nothing, "", " ORDER BY " & strOrderBy)

            ' Load retrieved data into a clsDtItemMessage object
      Using cmCommand As New SqlClient.SqlCommand(strSql, scConnection)
        ' Same 15-second limit as every other query in this class.
        cmCommand.CommandTimeout = 15
        Using daAdapter As New SqlClient.SqlDataAdapter(cmCommand)
          dtItemMessage = New clsDbItemMessage.clsDtItemMessage
          daAdapter.Fill(dtItemMessage)
        End Using
      End Using

    Catch exProblem As System.Threading.ThreadAbortException
      Throw

    Catch exProblem As Exception
            ' Return error
      Throw New ApplicationException( _
                  "clsDbItemMessage.GetDataTable: Error" & _
                  " retrieving data from table ""ItemMessage""" & _
                  ": " & exProblem.Message, exProblem)
    End Try

    ' Return clsDtItemMessage object
    Return dtItemMessage

  End Function
#End Region

#Region " GetData Methods "

   ' *****************************************************************************
   ' GetDataTable(scConnection, aspParams)
   '
   ' 	Retrieve a single clsDtItemMessage object with data from table ItemMessage
   '
   ' *****************************************************************************
  Friend Shared Function GetDataTable( _
             ByVal scConnection As SqlClient.SqlConnection, _
             ByVal ParamArray aspParams() As SqlClient.SqlParameter _
   ) As clsDbItemMessage.clsDtItemMessage

    ' Returned only when the fill succeeds; otherwise the method throws.
    Dim dtItemMessage As clsDbItemMessage.clsDtItemMessage

    Try
            ' Create SQL Select statement using specified parameters
      Dim lstWhere As New List(Of String)
      Dim strSql As String = _
               "SELECT " & _
                  "[HQID], [ID], [Title], [AgeLimit], [Message], " & _
                  "[DBTimeStamp] " & _
               "FROM" & _
                  " [ItemMessage]"

            ' Add parameters to SQL Select statement
      For Each spParam As SqlClient.SqlParameter In aspParams
        ' Same rule as in the Like methods: the name must start with @ because it is used both as
        ' column and as parameter reference.
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException( _
                      "Parameter name missing leading '@'." & _
                      " Parameter: " & spParam.ParameterName _
          )
        End If
        ' Always equality, even for strings, so @Title = "Sale%" matches only the literal text
        ' "Sale%"; GetDataTableLike is the variant that uses LIKE.
        lstWhere.Add("[" & spParam.ParameterName.Trim( _
                       New Char() {"@"c} _
                    ) & "] = " & spParam.ParameterName)
      Next
      ' No parameters means no WHERE and the full table is returned.
      If lstWhere.Count > 0 Then
        strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
      End If

      ' Load retrieved data into a clsDtItemMessage object
      Using cmCommand As New SqlClient.SqlCommand(strSql, scConnection)
        ' The parameter objects are added to this command below, so each SqlParameter instance can
        ' be used in only one call at a time.
        cmCommand.CommandTimeout = 15
               ' Add parameter values to Select statement
        cmCommand.Parameters.AddRange(aspParams)
        Using daAdapter As New SqlClient.SqlDataAdapter(cmCommand)
          ' New table per call; zero matches yield an empty table.
          dtItemMessage = New clsDbItemMessage.clsDtItemMessage
          daAdapter.Fill(dtItemMessage)
        End Using
      End Using

    Catch exProblem As System.Threading.ThreadAbortException
      Throw

    Catch exProblem As Exception
            ' Return error
      Throw New ApplicationException( _
                  "clsDbItemMessage.GetDataTable: Error" & _
                  " retrieving data from table ""ItemMessage""" & _
                  ": " & exProblem.Message, exProblem)
    End Try

    ' Return clsDtItemMessage object
    Return dtItemMessage

  End Function
#End Region

#Region " GetData Methods "

   ' *****************************************************************************
   ' GetDataTableSort(strOrderBy, scConnection, aspParams)
   '
   ' 	Retrieve a single clsDtItemMessage object with data from table ItemMessage
   '
   ' *****************************************************************************
  Friend Shared Function GetDataTableSort( _
             ByVal strOrderBy As String, _
             ByVal scConnection As SqlClient.SqlConnection, _
             ByVal ParamArray aspParams() As SqlClient.SqlParameter _
   ) As clsDbItemMessage.clsDtItemMessage

    ' Filled only on success; errors propagate as ApplicationException.
    Dim dtItemMessage As clsDbItemMessage.clsDtItemMessage

    Try
            ' Create SQL Select statement using specified parameters
      Dim lstWhere As New List(Of String)
      Dim strSql As String = _
               "SELECT " & _
                  "[HQID], [ID], [Title], [AgeLimit], [Message], " & _
                  "[DBTimeStamp] " & _
               "FROM" & _
                  " [ItemMessage]"

            ' Add parameters to SQL Select statement
      For Each spParam As SqlClient.SqlParameter In aspParams
        ' Checked per parameter before the command is created, so a bad name fails without
        ' touching the database.
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException( _
                      "Parameter name missing leading '@'." & _
                      " Parameter: " & spParam.ParameterName _
          )
        End If
        ' Equality only; the Like variants switch to LIKE for string values.
        lstWhere.Add("[" & spParam.ParameterName.Trim( _
                       New Char() {"@"c} _
                    ) & "] = " & spParam.ParameterName)
      Next
      ' The WHERE is appended before the ORDER BY so the clauses come out in valid SQL order.
      If lstWhere.Count > 0 Then
        strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
      End If
      ' The sort check runs after the WHERE is built but still before any command is created.
      ' Example: "[Title] DESC" passes and yields "... WHERE [ID] = @ID ORDER BY [Title] DESC".
      If Not IsSafeItemMessageOrderBy(strOrderBy) Then
        Throw New ApplicationException("Invalid sort order: " & strOrderBy)
      End If
      ' Nothing leaves the query unsorted; an empty string never reaches here because the check
      ' above rejects it.
      If strOrderBy IsNot Nothing Then strSql &= " ORDER BY " & strOrderBy

      ' Load retrieved data into a clsDtItemMessage object
      Using cmCommand As New SqlClient.SqlCommand(strSql, scConnection)
        ' Timeout in seconds for the filtered and sorted query.
        cmCommand.CommandTimeout = 15
                ' Add parameter values to Select statement
        cmCommand.Parameters.AddRange(aspParams)
        Using daAdapter As New SqlClient.SqlDataAdapter(cmCommand)
          ' The table is created inside the adapter's Using but outlives it and is handed to the
          ' caller.
          dtItemMessage = New clsDbItemMessage.clsDtItemMessage
          daAdapter.Fill(dtItemMessage)
        End Using
      End Using

    Catch exProblem As System.Threading.ThreadAbortException
      Throw

    Catch exProblem As Exception
            ' Return error
      Throw New ApplicationException( _
                  "clsDbItemMessage.GetDataTable: Error" & _
                  " retrieving data from table ""ItemMessage""" & _
                  ": " & exProblem.Message, exProblem)
    End Try

    ' Return clsDtItemMessage object
    Return dtItemMessage

  End Function
#End Region

#Region " GetData Methods "

   ' *****************************************************************************
   ' GetDataTableLike(scConnection, aspParams)
   '
   ' 	Retrieve a single clsDtItemMessage object with data from table ItemMessage
   '
   ' *****************************************************************************
  Friend Shared Function GetDataTableLike( _
             ByVal scConnection As SqlClient.SqlConnection, _
             ByVal ParamArray aspParams() As SqlClient.SqlParameter _
   ) As clsDbItemMessage.clsDtItemMessage

    ' Filled only on success; errors propagate as ApplicationException.
    Dim dtItemMessage As clsDbItemMessage.clsDtItemMessage

    Try
            ' Create SQL Select statement using specified parameters
      Dim lstWhere As New List(Of String)
      Dim strSql As String = _
               "SELECT " & _
                  "[HQID], [ID], [Title], [AgeLimit], [Message], " & _
                  "[DBTimeStamp] " & _
               "FROM" & _
                  " [ItemMessage]"

            ' Add parameters to SQL Select statement
      For Each spParam As SqlClient.SqlParameter In aspParams
        ' Names lacking @ are rejected before the SQL is run.
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException( _
                      "Parameter name missing leading '@'." & _
                      " Parameter: " & spParam.ParameterName _
          )
        End If
        ' Only values whose runtime type is String get LIKE; a DBNull or numeric value falls to =,
        ' so a Nothing-valued string parameter does not use LIKE.
        If TypeOf spParam.Value Is String Then
          lstWhere.Add("[" & spParam.ParameterName.Trim( _
                         New Char() {"@"c} _
                      ) & "] LIKE " & spParam.ParameterName)
        Else
          ' Non-string values such as integers or dates use plain equality.
          lstWhere.Add("[" & spParam.ParameterName.Trim( _
                         New Char() {"@"c} _
                      ) & "] = " & spParam.ParameterName)
        End If
      Next
      ' Conditions are joined with AND, so every parameter must match for a row to be returned.
      If lstWhere.Count > 0 Then
        strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
      End If

      ' Load retrieved data into a clsDtItemMessage object
      Using cmCommand As New SqlClient.SqlCommand(strSql, scConnection)
        ' Timeout in seconds for the query.
        cmCommand.CommandTimeout = 15
               ' Add parameter values to Select statement
        cmCommand.Parameters.AddRange(aspParams)
        Using daAdapter As New SqlClient.SqlDataAdapter(cmCommand)
          ' Zero matches give an empty table, not Nothing.
          dtItemMessage = New clsDbItemMessage.clsDtItemMessage
          daAdapter.Fill(dtItemMessage)
        End Using
      End Using

    Catch exProblem As System.Threading.ThreadAbortException
      Throw

    Catch exProblem As Exception
            ' Return error
      Throw New ApplicationException( _
                  "clsDbItemMessage.GetDataTable: Error" & _
                  " retrieving data from table ""ItemMessage""" & _
                  ": " & exProblem.Message, exProblem)
    End Try

    ' Return clsDtItemMessage object
    Return dtItemMessage

  End Function
#End Region

#Region " GetData Methods "

   ' *****************************************************************************
   ' GetDataTableLikeSort(strOrderBy, scConnection, aspParams)
   '
   ' 	Retrieve a single clsDtItemMessage object with data from table ItemMessage
   '
   ' *****************************************************************************
  Friend Shared Function GetDataTableLikeSort( _
             ByVal strOrderBy As String, _
             ByVal scConnection As SqlClient.SqlConnection, _
             ByVal ParamArray aspParams() As SqlClient.SqlParameter _
   ) As clsDbItemMessage.clsDtItemMessage

    ' Filled only on success; errors propagate as ApplicationException.
    Dim dtItemMessage As clsDbItemMessage.clsDtItemMessage

    Try
            ' Create SQL Select statement using specified parameters
      Dim lstWhere As New List(Of String)
      Dim strSql As String = _
               "SELECT " & _
                  "[HQID], [ID], [Title], [AgeLimit], [Message], " & _
                  "[DBTimeStamp] " & _
               "FROM" & _
                  " [ItemMessage]"

            ' Add parameters to SQL Select statement
      For Each spParam As SqlClient.SqlParameter In aspParams
        ' Names lacking @ are rejected before the SQL is run.
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException( _
                      "Parameter name missing leading '@'." & _
                      " Parameter: " & spParam.ParameterName _
          )
        End If
        ' Example: @Title = "%sale%" with strOrderBy "[ID] DESC" gives WHERE [Title] LIKE @Title
        ' ORDER BY [ID] DESC.
        If TypeOf spParam.Value Is String Then
          lstWhere.Add("[" & spParam.ParameterName.Trim( _
                         New Char() {"@"c} _
                      ) & "] LIKE " & spParam.ParameterName)
        Else
          ' Non-string values keep exact matching.
          lstWhere.Add("[" & spParam.ParameterName.Trim( _
                         New Char() {"@"c} _
                      ) & "] = " & spParam.ParameterName)
        End If
      Next
      ' Conditions are joined with AND before any ORDER BY is appended.
      If lstWhere.Count > 0 Then
        strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
      End If
      ' The sort text must pass the column-list pattern before it is concatenated into the SQL.
      If Not IsSafeItemMessageOrderBy(strOrderBy) Then
        Throw New ApplicationException("Invalid sort order: " & strOrderBy)
      End If
      ' Appended last so ORDER BY follows the WHERE clause.
      If strOrderBy IsNot Nothing Then strSql &= " ORDER BY " & strOrderBy

      ' Load retrieved data into a clsDtItemMessage object
      Using cmCommand As New SqlClient.SqlCommand(strSql, scConnection)
        ' Timeout in seconds for the query.
        cmCommand.CommandTimeout = 15
                ' Add parameter values to Select statement
        cmCommand.Parameters.AddRange(aspParams)
        Using daAdapter As New SqlClient.SqlDataAdapter(cmCommand)
          ' New table per call, owned by the caller.
          dtItemMessage = New clsDbItemMessage.clsDtItemMessage
          daAdapter.Fill(dtItemMessage)
        End Using
      End Using

    Catch exProblem As System.Threading.ThreadAbortException
      Throw

    Catch exProblem As Exception
            ' Return error
      Throw New ApplicationException( _
                  "clsDbItemMessage.GetDataTable: Error" & _
                  " retrieving data from table ""ItemMessage""" & _
                  ": " & exProblem.Message, exProblem)
    End Try

    ' Return clsDtItemMessage object
    Return dtItemMessage

  End Function
#End Region

#Region " GetData Methods "

   ' *****************************************************************************
   ' GetDataTable(scConnection, intID)
   '
   ' 	Retrieve a single clsDtItemMessage object with data from table ItemMessage
   '
   ' *****************************************************************************
  Friend Shared Function GetDataTable( _
             ByVal scConnection As SqlClient.SqlConnection, _
             ByVal intID As Integer _
   ) As clsDbItemMessage.clsDtItemMessage

    ' Returns an empty table when the ID is not found, whereas GetDataRow returns Nothing for the
    ' same case.
    Dim dtItemMessage As clsDbItemMessage.clsDtItemMessage

    Try
            ' Create SQL Select statement using specified parameters
      Dim strSql As String = _
               "SELECT " & _
                  "[HQID], [ID], [Title], [AgeLimit], [Message], " & _
                  "[DBTimeStamp] " & _
               "FROM" & _
                  " [ItemMessage]" & _
                " WHERE" & _
                  " [ID] = @ID"

            ' Load retrieved data into a clsDtItemMessage object
      Using cmCommand As New SqlClient.SqlCommand(strSql, scConnection)
        ' Timeout in seconds for the single-ID query.
        cmCommand.CommandTimeout = 15
               ' Add parameter values to Select statement
        cmCommand.Parameters.AddWithValue( _
          "@ID", intID _
        )
        Using daAdapter As New SqlClient.SqlDataAdapter(cmCommand)
          dtItemMessage = New clsDbItemMessage.clsDtItemMessage
          ' Matching rows are loaded into the table; with no match it stays empty.
          daAdapter.Fill(dtItemMessage)
        End Using
      End Using

    Catch exProblem As System.Threading.ThreadAbortException
      Throw

    Catch exProblem As Exception
            ' Return error
      Throw New ApplicationException( _
                  "clsDbItemMessage.GetDataTable: Error" & _
                  " retrieving data from table ""ItemMessage""" & _
                  ": " & exProblem.Message, exProblem)
    End Try

    ' Return clsDtItemMessage object
    Return dtItemMessage

  End Function
#End Region

#Region " GetData Methods "

   ' *****************************************************************************
   ' GetDataTableSort(strOrderBy, scConnection, intID)
   '
   ' 	Retrieve a single clsDtItemMessage object with data from table ItemMessage
   '
   ' *****************************************************************************
  Friend Shared Function GetDataTableSort( _
             ByVal strOrderBy As String, _
             ByVal scConnection As SqlClient.SqlConnection, _
             ByVal intID As Integer _
   ) As clsDbItemMessage.clsDtItemMessage

    ' Filled only on success; errors propagate as ApplicationException.
    Dim dtItemMessage As clsDbItemMessage.clsDtItemMessage

    Try
      ' Checked before the SQL string is built, since the ORDER BY text is appended directly after
      ' the fixed WHERE.
      If Not IsSafeItemMessageOrderBy(strOrderBy) Then
        Throw New ApplicationException("Invalid sort order: " & strOrderBy)
      End If
            ' Create SQL Select statement using specified parameters
      Dim strSql As String = _
               "SELECT " & _
                  "[HQID], [ID], [Title], [AgeLimit], [Message], " & _
                  "[DBTimeStamp] " & _
               "FROM" & _
                  " [ItemMessage]" & _
                " WHERE" & _
                  " [ID] = @ID" & _
                If(strOrderBy Is Nothing, "", " ORDER BY " & strOrderBy)

      ' Load retrieved data into a clsDtItemMessage object
      Using cmCommand As New SqlClient.SqlCommand(strSql, scConnection)
        ' Timeout in seconds for the query.
        cmCommand.CommandTimeout = 15
        ' Add parameter values to Select statement
        cmCommand.Parameters.AddWithValue( _
          "@ID", intID _
        )
        Using daAdapter As New SqlClient.SqlDataAdapter(cmCommand)
          dtItemMessage = New clsDbItemMessage.clsDtItemMessage
          ' Sorting mostly matters here when several rows share the ID.
          daAdapter.Fill(dtItemMessage)
        End Using
      End Using

    Catch exProblem As System.Threading.ThreadAbortException
      Throw

    Catch exProblem As Exception
            ' Return error
      Throw New ApplicationException( _
                  "clsDbItemMessage.GetDataTable: Error" & _
                  " retrieving data from table ""ItemMessage""" & _
                  ": " & exProblem.Message, exProblem)
    End Try

    ' Return clsDtItemMessage object
    Return dtItemMessage

  End Function
#End Region

#Region " GetData Methods "

   ' *****************************************************************************
   ' GetDataSet(scConnection)
   '
   ' 	Retrieve a single clsDsItemMessage object with data from table ItemMessage
   '
   ' *****************************************************************************
  Friend Shared Function GetDataSet( _
             ByVal scConnection As SqlClient.SqlConnection _
   ) As clsDsItemMessage

    ' Filled only on success; errors propagate as ApplicationException.
    Dim dsItemMessage As clsDsItemMessage

    Try
            ' Create SQL Select statement
      Dim strSql As String = _
               "SELECT " & _
                  "[HQID], [ID], [Title], [AgeLimit], [Message], " & _
                  "[DBTimeStamp] " & _
               "FROM" & _
                  " [ItemMessage]"

            ' Load retrieved data into a clsDsItemMessage object
      Using cmCommand As New SqlClient.SqlCommand(strSql, scConnection)
        cmCommand.CommandTimeout = 15
        Using daAdapter As New SqlClient.SqlDataAdapter(cmCommand)
          dsItemMessage = New clsDsItemMessage
          ' Filling by the name "ItemMessage" loads the rows into the dataset table of that name,
          ' which the adapter creates if the dataset lacks it.
          daAdapter.Fill(dsItemMessage, "ItemMessage")
        End Using
      End Using

    Catch exProblem As System.Threading.ThreadAbortException
      Throw

    Catch exProblem As Exception
            ' Return error
      Throw New ApplicationException( _
                  "clsDbItemMessage.GetDataSet: Error" & _
                  " retrieving data from table ""ItemMessage""" & _
                  ": " & exProblem.Message, exProblem)
    End Try

    ' Return clsDsItemMessage object
    Return dsItemMessage

  End Function
#End Region

#Region " GetData Methods "

   ' *****************************************************************************
   ' GetDataSetSort(strOrderBy, scConnection)
   '
   ' 	Retrieve a single clsDsItemMessage object with data from table ItemMessage
   '
   ' *****************************************************************************
  Friend Shared Function GetDataSetSort( _
             ByVal strOrderBy As String, _
             ByVal scConnection As SqlClient.SqlConnection _
   ) As clsDsItemMessage

    ' Filled only on success; errors propagate as ApplicationException.
    Dim dsItemMessage As clsDsItemMessage

    Try
      ' A rejected sort order throws before the dataset is created.
      If Not IsSafeItemMessageOrderBy(strOrderBy) Then
        Throw New ApplicationException("Invalid sort order: " & strOrderBy)
      End If
            ' Create SQL Select statement
      Dim strSql As String = _
               "SELECT " & _
                  "[HQID], [ID], [Title], [AgeLimit], [Message], " & _
                  "[DBTimeStamp] " & _
               "FROM" & _
                  " [ItemMessage]" & _
                  If(strOrderBy Is Nothing, "", " ORDER BY " & strOrderBy)

            ' Load retrieved data into a clsDsItemMessage object
      Using cmCommand As New SqlClient.SqlCommand(strSql, scConnection)
        cmCommand.CommandTimeout = 15
        Using daAdapter As New SqlClient.SqlDataAdapter(cmCommand)
          dsItemMessage = New clsDsItemMessage
          ' Rows go into the dataset table named "ItemMessage" in the requested order.
          daAdapter.Fill(dsItemMessage, "ItemMessage")
        End Using
      End Using

    Catch exProblem As System.Threading.ThreadAbortException
      Throw

    Catch exProblem As Exception
            ' Return error
      Throw New ApplicationException( _
                  "clsDbItemMessage.GetDataSet: Error" & _
                  " retrieving data from table ""ItemMessage""" & _
                  ": " & exProblem.Message, exProblem)
    End Try

    ' Return clsDsItemMessage object
    Return dsItemMessage

  End Function

#End Region

#Region " GetData Methods "

   ' *****************************************************************************
   ' GetDataSet(scConnection, aspParams)
   '
   ' 	Retrieve a single clsDsItemMessage object with data from table ItemMessage
   '
   ' *****************************************************************************
  Friend Shared Function GetDataSet( _
             ByVal scConnection As SqlClient.SqlConnection, _
             ByVal ParamArray aspParams() As SqlClient.SqlParameter _
   ) As clsDsItemMessage

    ' Filled only on success; errors propagate as ApplicationException.
    Dim dsItemMessage As clsDsItemMessage

    Try
            ' Create SQL Select statement using specified parameters
      Dim lstWhere As New List(Of String)
      Dim strSql As String = _
               "SELECT " & _
                  "[HQID], [ID], [Title], [AgeLimit], [Message], " & _
                  "[DBTimeStamp] " & _
               "FROM" & _
                  " [ItemMessage]"

            ' Add parameters to SQL Select statement
      For Each spParam As SqlClient.SqlParameter In aspParams
        ' Names lacking @ are rejected before the SQL is run.
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException( _
                      "Parameter name missing leading '@'." & _
                      " Parameter: " & spParam.ParameterName _
          )
        End If
        ' Equality only, as in the table overload with parameters; there is no Like variant
        ' returning a dataset.
        lstWhere.Add("[" & spParam.ParameterName.Trim( _
                       New Char() {"@"c} _
                    ) & "] = " & spParam.ParameterName)
      Next
      ' With no parameters the dataset receives the whole table.
      If lstWhere.Count > 0 Then
        strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
      End If

      ' Load retrieved data into a clsDsItemMessage object
      Using cmCommand As New SqlClient.SqlCommand(strSql, scConnection)
        ' Timeout in seconds for the query.
        cmCommand.CommandTimeout = 15
               ' Add parameter values to Select statement
        cmCommand.Parameters.AddRange(aspParams)
        Using daAdapter As New SqlClient.SqlDataAdapter(cmCommand)
          dsItemMessage = New clsDsItemMessage
          ' Matching rows land in the dataset table named "ItemMessage"; with no match that table
          ' is empty.
          daAdapter.Fill(dsItemMessage, "ItemMessage")
        End Using
      End Using

    Catch exProblem As System.Threading.ThreadAbortException
      Throw

    Catch exProblem As Exception
            ' Return error
      Throw New ApplicationException( _
                  "clsDbItemMessage.GetDataSet: Error" & _
                  " retrieving data from table ""ItemMessage""" & _
                  ": " & exProblem.Message, exProblem)
    End Try

    ' Return clsDsItemMessage object
    Return dsItemMessage

  End Function
#End Region

  ' Accept only column lists such as "[Title] ASC, [ID]" as sort order
  Private Shared Function IsSafeItemMessageOrderBy(ByVal strOrderBy As String) As Boolean
    ' A Nothing sort order passes this check, and callers then leave the ORDER BY out. An empty
    ' or blank string does not match the pattern below, so it is rejected.
    If strOrderBy Is Nothing Then
      Return True
    End If
    ' Each item is a name of letters, digits or underscores, optionally in brackets and optionally
    ' dotted, such as [dbo].[Title]. It may be followed by ASC or DESC in any case, and items are
    ' separated by commas. Example: "[Title] desc, ID" matches, while "[Item Title]" and
    ' "Title;ID" fail because a space or semicolon is not a word character.
    Return Regex.IsMatch(strOrderBy, _
      "^\s*\[?\w+\]?(\.\[?\w+\]?)*(\s+(ASC|DESC))?\s*" & _
      "(,\s*\[?\w+\]?(\.\[?\w+\]?)*(\s+(ASC|DESC))?\s*)*$", _
      RegexOptions.IgnoreCase)
  End Function

End Class
