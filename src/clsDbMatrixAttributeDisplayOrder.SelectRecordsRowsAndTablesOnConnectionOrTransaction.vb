' Reads rows from the [MatrixAttributeDisplayOrder] table with ADO.NET. Every query selects the
' same eight columns and fills either a typed dataset, a typed table, or a typed table from which
' only the first row is returned. In the parameterized variants, each SqlParameter's name without
' its '@' becomes a column name, and the conditions are joined with AND; the Like variants use
' LIKE for String values and '=' otherwise. The Sort variants pass caller-supplied ORDER BY text
' through ValidateOrderBy before appending it. Every method uses a 15-second timeout, lets
' ThreadAbortException through unchanged, and wraps any other failure in an ApplicationException
' whose inner exception is the original.
Imports System.Text.RegularExpressions
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbMatrixAttributeDisplayOrder

#Region "Methods"

  ''' <summary>
  ''' Read and return data from [MatrixAttributeDisplayOrder].
  ''' </summary>
  ''' <param name="scConnection">An SqlConnection object.</param>
  ''' <param name="aspParams">An array of parameters to match when selecting data.</param>
  ''' <returns>A dsMatrixAttributeDisplayOrder object.</returns>
  Friend Shared Function GetRecordLike( _
   ByVal scConnection As SqlConnection, _
   ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter _
   ) As clsDsMatrixAttributeDisplayOrder
    ' Unlike the other methods here, this one builds its command without a transaction, so it can
    ' only be used on a connection that has no pending SqlTransaction.
    Try

      Dim lstrWhere As New List(Of String)
      Dim lstrSQL As String = _
       "SELECT [ID], [ItemClassID], [Dimension], [Attribute], [Code], [DisplayOrder], [Inactive], [HQID] FROM [MatrixAttributeDisplayOrder]"
      ' The WHERE text is built from the parameter names, not their values; values reach the
      ' server only through the parameters added to the command below. With an empty ParamArray
      ' the loop does nothing and the query returns the whole table.
      For Each lsp As System.Data.SqlClient.SqlParameter In aspParams
        ' The name serves both as the bracketed column name and as the placeholder in the SQL
        ' text, so it must start with '@' and, once trimmed, match a real column.
        If Not lsp.ParameterName.StartsWith("@") Then
          Throw New ApplicationException _
           ("Parameter name missing leading '@'. Parameter: " & lsp.ParameterName)
        End If
        ' Nothing and DBNull values are not Strings, so they fall to the '=' branch. A String
        ' value such as "Col%" passed as "@Attribute" yields "[Attribute] LIKE @Attribute" and
        ' matches values starting with "Col". Characters '%', '_' and '[' in the value act as
        ' wildcards.
        If TypeOf lsp.Value Is String Then
          ' Trim("@"c) strips '@' from both ends of the name, so "@Code" becomes the column
          ' reference "[Code]".
          lstrWhere.Add("[" & lsp.ParameterName.Trim("@"c) & "] LIKE " & lsp.ParameterName)
        Else
          lstrWhere.Add("[" & lsp.ParameterName.Trim("@"c) & "] = " & lsp.ParameterName)
        End If
      Next 'lsp
      ' Two parameters, "@ItemClassID" = 5 and "@Code" = "A%", give " WHERE [ItemClassID] =
      ' @ItemClassID AND [Code] LIKE @Code". With no conditions, no WHERE keyword is added.
      If lstrWhere.Count > 0 Then
        lstrSQL &= " WHERE " & Join(lstrWhere.ToArray(), " AND ")
      End If

      Using lcmdTemp As New SqlCommand(lstrSQL, scConnection)
        lcmdTemp.CommandTimeout = 15
        ' The caller's parameter objects are attached directly to this command's collection. A
        ' SqlParameter can belong to only one collection, so the same instances should not be
        ' handed to another command while this one holds them.
        lcmdTemp.Parameters.AddRange(aspParams)

        Using ldatTemp As New SqlDataAdapter(lcmdTemp)

          Dim lds As New clsDsMatrixAttributeDisplayOrder
          ' Fill with a source table name maps the result into the dataset's table of that name.
          ' If the typed dataset's table is named differently, Fill adds a new, untyped table
          ' instead.
          ldatTemp.Fill(lds, "MatrixAttributeDisplayOrder")
          Return lds

        End Using 'ldatTemp
      End Using 'lcmdTemp

    Catch exAbort As System.Threading.ThreadAbortException
      ' Catching the abort first keeps it out of the general handler below, so it propagates as a
      ' ThreadAbortException rather than being wrapped.
      Throw
    Catch ex As Exception
      ' Any failure, including the '@' check above, reaches the caller as an ApplicationException
      ' with the original exception kept as its inner exception.
      Throw New ApplicationException _
       ("clsDbMatrixAttributeDisplayOrder.GetRecord: Error retrieving data from table " & _
       """MatrixAttributeDisplayOrder"": " & ex.Message, ex)
    End Try
  End Function

  ''' <summary>
  ''' Return one clsDbMatrixAttributeDisplayOrder.clsDrMatrixAttributeDisplayOrder (DataRow)
  ''' from [MatrixAttributeDisplayOrder].
  ''' </summary>
  ''' <param name="scConnection">An SqlConnection object.</param>
  ''' <param name="stTransaction">A transaction object.</param>
  ''' <returns>A clsDbMatrixAttributeDisplayOrder.clsDrMatrixAttributeDisplayOrder object.</returns>
  Friend Shared Function GetDataRow( _
   ByVal scConnection As SqlConnection, _
   ByVal stTransaction As SqlTransaction _
   ) As clsDbMatrixAttributeDisplayOrder.clsDrMatrixAttributeDisplayOrder
    ' Stays Nothing when the query returns no rows, and that Nothing is what the caller receives.
    Dim ldr As clsDbMatrixAttributeDisplayOrder.clsDrMatrixAttributeDisplayOrder = Nothing
    Try

      Dim lstrSQL As String = _
       "SELECT [ID], [ItemClassID], [Dimension], [Attribute], [Code], [DisplayOrder], [Inactive], [HQID] FROM [MatrixAttributeDisplayOrder]"

      ' The transaction must be the one active on scConnection. SqlClient rejects a command run on
      ' a connection with a pending transaction unless that transaction is assigned to it.
      Using lcmdTemp As New SqlCommand(lstrSQL, scConnection, stTransaction)
        lcmdTemp.CommandTimeout = 15

        Using ldatTemp As New SqlDataAdapter(lcmdTemp)

          Using ldt As New clsDtMatrixAttributeDisplayOrder
            ldatTemp.Fill(ldt)
            ' The query has no WHERE and no ORDER BY, so the row returned is simply whichever one
            ' the server sends first. Every other row is discarded.
            If ldt.Rows.Count > 0 Then ldr = DirectCast(ldt.Rows(0), clsDbMatrixAttributeDisplayOrder.clsDrMatrixAttributeDisplayOrder)
          End Using 'ldt
        End Using 'ldatTemp
      End Using 'lcmdTemp

    Catch exAbort As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException _
       ("clsDbMatrixAttributeDisplayOrder.GetDataRow: Error retrieving data from table " & _
       """MatrixAttributeDisplayOrder"": " & ex.Message, ex)
    End Try
    ' Reached only on success, because every failure path above throws.
    Return ldr
  End Function

  ''' <summary>
  ''' Return one clsDbMatrixAttributeDisplayOrder.clsDrMatrixAttributeDisplayOrder (DataRow)
  ''' from [MatrixAttributeDisplayOrder].
  ''' </summary>
  ''' <param name="scConnection">An SqlConnection object.</param>
  ''' <param name="stTransaction">A transaction object.</param>
  ''' <param name="aspParams">An array of parameters to match when selecting data.</param>
  ''' <returns>A clsDbMatrixAttributeDisplayOrder.clsDrMatrixAttributeDisplayOrder object.</returns>
  Friend Shared Function GetDataRow( _
   ByVal scConnection As SqlConnection, _
   ByVal stTransaction As SqlTransaction, _
   ByVal ParamArray aspParams() As SqlParameter _
   ) As clsDbMatrixAttributeDisplayOrder.clsDrMatrixAttributeDisplayOrder
    ' Same contract as the other GetDataRow overloads: the first matching row or Nothing.
    Dim ldr As clsDbMatrixAttributeDisplayOrder.clsDrMatrixAttributeDisplayOrder = Nothing
    Try

      Dim lstrWhere As New List(Of String)
      Dim lstrSQL As String = _
       "SELECT [ID], [ItemClassID], [Dimension], [Attribute], [Code], [DisplayOrder], [Inactive], [HQID] FROM [MatrixAttributeDisplayOrder]"
      ' Every condition here is an exact '=' match, even for String values. GetDataRowLike is the
      ' variant that switches to LIKE.
      For Each lsp As SqlParameter In aspParams
        If Not lsp.ParameterName.StartsWith("@") Then
          Throw New ApplicationException _
           ("Parameter name missing leading '@'. Parameter: " & lsp.ParameterName)
        End If
        ' For example, "@ItemClassID" produces "[ItemClassID] = @ItemClassID".
        lstrWhere.Add("[" & lsp.ParameterName.Trim("@"c) & "] = " & lsp.ParameterName)
      Next 'lsp
      If lstrWhere.Count > 0 Then
        lstrSQL &= " WHERE " & Join(lstrWhere.ToArray(), " AND ")
      End If

      Using lcmdTemp As New SqlCommand(lstrSQL, scConnection, stTransaction)
        lcmdTemp.CommandTimeout = 15
        ' The parameters are added after the SQL text is final. Their names must match the
        ' placeholders written into the WHERE clause above.
        lcmdTemp.Parameters.AddRange(aspParams)

        Using ldatTemp As New SqlDataAdapter(lcmdTemp)

          Using ldt As New clsDtMatrixAttributeDisplayOrder
            ldatTemp.Fill(ldt)
            ' When several rows match, only the first is kept, and without an ORDER BY which row
            ' comes first is not defined.
            If ldt.Rows.Count > 0 Then ldr = DirectCast(ldt.Rows(0), clsDbMatrixAttributeDisplayOrder.clsDrMatrixAttributeDisplayOrder)
          End Using 'ldt
        End Using 'ldatTemp
      End Using 'lcmdTemp

    Catch exAbort As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException _
       ("clsDbMatrixAttributeDisplayOrder.GetDataRow: Error retrieving data from table " & _
       """MatrixAttributeDisplayOrder"": " & ex.Message, ex)
    End Try
    Return ldr
  End Function

  ''' <summary>
  ''' Return one clsDbMatrixAttributeDisplayOrder.clsDrMatrixAttributeDisplayOrder (DataRow)
  ''' from [MatrixAttributeDisplayOrder].
  ''' </summary>
  ''' <param name="scConnection">An SqlConnection object.</param>
  ''' <param name="stTransaction">A transaction object.</param>
  ''' <param name="aspParams">An array of parameters to match when selecting data.</param>
  ''' <returns>A clsDbMatrixAttributeDisplayOrder.clsDrMatrixAttributeDisplayOrder object.</returns>
  Friend Shared Function GetDataRowLike( _
   ByVal scConnection As SqlConnection, _
   ByVal stTransaction As SqlTransaction, _
   ByVal ParamArray aspParams() As SqlParameter _
   ) As clsDbMatrixAttributeDisplayOrder.clsDrMatrixAttributeDisplayOrder
    ' Combines the LIKE-for-Strings rule of GetDataTableLike with the single-row result of
    ' GetDataRow.
    Dim ldr As clsDbMatrixAttributeDisplayOrder.clsDrMatrixAttributeDisplayOrder = Nothing
    Try

      Dim lstrWhere As New List(Of String)
      Dim lstrSQL As String = _
       "SELECT [ID], [ItemClassID], [Dimension], [Attribute], [Code], [DisplayOrder], [Inactive], [HQID] FROM [MatrixAttributeDisplayOrder]"
      For Each lsp As SqlParameter In aspParams
        If Not lsp.ParameterName.StartsWith("@") Then
          Throw New ApplicationException _
           ("Parameter name missing leading '@'. Parameter: " & lsp.ParameterName)
        End If
        ' A String value without wildcards still uses LIKE, which mostly behaves like equality
        ' unless the value contains '%', '_' or '['.
        If TypeOf lsp.Value Is String Then
          lstrWhere.Add("[" & lsp.ParameterName.Trim("@"c) & "] LIKE " & lsp.ParameterName)
        Else
          lstrWhere.Add("[" & lsp.ParameterName.Trim("@"c) & "] = " & lsp.ParameterName)
        End If
      Next 'lsp
      If lstrWhere.Count > 0 Then
        lstrSQL &= " WHERE " & Join(lstrWhere.ToArray(), " AND ")
      End If

      Using lcmdTemp As New SqlCommand(lstrSQL, scConnection, stTransaction)
        lcmdTemp.CommandTimeout = 15
        lcmdTemp.Parameters.AddRange(aspParams)

        Using ldatTemp As New SqlDataAdapter(lcmdTemp)

          Using ldt As New clsDtMatrixAttributeDisplayOrder
            ldatTemp.Fill(ldt)
            ' Only the first matching row is returned, or Nothing when no row matches.
            If ldt.Rows.Count > 0 Then ldr = DirectCast(ldt.Rows(0), clsDbMatrixAttributeDisplayOrder.clsDrMatrixAttributeDisplayOrder)
          End Using 'ldt
        End Using 'ldatTemp
      End Using 'lcmdTemp

    Catch exAbort As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException _
       ("clsDbMatrixAttributeDisplayOrder.GetDataRow: Error retrieving data from table " & _
       """MatrixAttributeDisplayOrder"": " & ex.Message, ex)
    End Try
    Return ldr
  End Function

  ''' <summary>
  ''' Return one clsDbMatrixAttributeDisplayOrder.clsDrMatrixAttributeDisplayOrder (DataRow)
  ''' from [MatrixAttributeDisplayOrder].
  ''' </summary>
  ''' <param name="scConnection">An SqlConnection object.</param>
  ''' <param name="stTransaction">A transaction object.</param>
  ''' <param name="intID">Original [ID] value to select record.</param>
  ''' <returns>A clsDbMatrixAttributeDisplayOrder.clsDrMatrixAttributeDisplayOrder object.</returns>
  Friend Shared Function GetDataRow( _
   ByVal scConnection As SqlConnection, _
   ByVal stTransaction As SqlTransaction, _
   ByVal intID As Integer _
   ) As clsDbMatrixAttributeDisplayOrder.clsDrMatrixAttributeDisplayOrder
    ' Looks up a single record by its [ID] value. If no record has that ID, the method returns
    ' Nothing.
    Dim ldr As clsDbMatrixAttributeDisplayOrder.clsDrMatrixAttributeDisplayOrder = Nothing
    Try

      Dim lstrSQL As String = _
       "SELECT [ID], [ItemClassID], [Dimension], [Attribute], [Code], [DisplayOrder], [Inactive], [HQID] FROM [MatrixAttributeDisplayOrder] WHERE [ID] = @ID"

      Using lcmdTemp As New SqlCommand(lstrSQL, scConnection, stTransaction)
        lcmdTemp.CommandTimeout = 15
        ' AddWithValue infers the SQL type from the Integer argument, so @ID is sent as an int.
        lcmdTemp.Parameters.AddWithValue("@ID", intID)

        Using ldatTemp As New SqlDataAdapter(lcmdTemp)

          Using ldt As New clsDtMatrixAttributeDisplayOrder
            ldatTemp.Fill(ldt)
            ' When no row has this ID, ldr stays Nothing and the caller must test for it.
            If ldt.Rows.Count > 0 Then ldr = DirectCast(ldt.Rows(0), clsDbMatrixAttributeDisplayOrder.clsDrMatrixAttributeDisplayOrder)
          End Using 'ldt
        End Using 'ldatTemp
      End Using 'lcmdTemp

    Catch exAbort As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException _
       ("clsDbMatrixAttributeDisplayOrder.GetDataRow: Error retrieving data from table " & _
       """MatrixAttributeDisplayOrder"": " & ex.Message, ex)
    End Try
    Return ldr
  End Function

  ''' <summary>
  ''' Read and return data from [MatrixAttributeDisplayOrder].
  ''' </summary>
  ''' <param name="scConnection">An SqlConnection object.</param>
  ''' <param name="stTransaction">A transaction object.</param>
  ''' <returns>A dtMatrixAttributeDisplayOrder object.</returns>
  Friend Shared Function GetDataTable( _
   ByVal scConnection As SqlConnection, _
   ByVal stTransaction As SqlTransaction _
   ) As clsDbMatrixAttributeDisplayOrder.clsDtMatrixAttributeDisplayOrder
    Try

      ' No filter and no ordering: every row comes back, in whatever order the server chooses.
      Dim lstrSQL As String = _
       "SELECT [ID], [ItemClassID], [Dimension], [Attribute], [Code], [DisplayOrder], [Inactive], [HQID] FROM [MatrixAttributeDisplayOrder]"

      Using lcmdTemp As New SqlCommand(lstrSQL, scConnection, stTransaction)
        lcmdTemp.CommandTimeout = 15

        Using ldatTemp As New SqlDataAdapter(lcmdTemp)

          Dim ldt As New clsDtMatrixAttributeDisplayOrder
          ldatTemp.Fill(ldt)
          ' Returning inside the Using blocks disposes the adapter and command before the caller
          ' gets the table. The table itself is not disposed, and its lifetime belongs to the
          ' caller.
          Return ldt

        End Using 'ldatTemp
      End Using 'lcmdTemp

    Catch exAbort As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException _
       ("clsDbMatrixAttributeDisplayOrder.GetDataTable: Error retrieving data from table " & _
       """MatrixAttributeDisplayOrder"": " & ex.Message, ex)
    End Try
  End Function

  ''' <summary>
  ''' Read and return sorted data from [MatrixAttributeDisplayOrder].
  ''' </summary>
  ''' <param name="strOrderBy">An SQL ORDER BY string (excluding the actual words 'ORDER BY').</param>
  ''' <param name="scConnection">An SqlConnection object.</param>
  ''' <param name="stTransaction">A transaction object.</param>
  ''' <returns>A dtMatrixAttributeDisplayOrder object.</returns>
  Friend Shared Function GetDataTableSort( _
   ByVal strOrderBy As String, _
   ByVal scConnection As SqlConnection, _
   ByVal stTransaction As SqlTransaction _
   ) As clsDbMatrixAttributeDisplayOrder.clsDtMatrixAttributeDisplayOrder
    Try

      ' Validation happens before any SQL is built, because strOrderBy is concatenated into the
      ' command text and never sent as a parameter. A rejected value raises ArgumentException,
      ' which the general Catch below wraps in an ApplicationException.
      ValidateOrderBy(strOrderBy)
      ' For example, strOrderBy "[DisplayOrder] DESC, Code" gives "... FROM
      ' [MatrixAttributeDisplayOrder] ORDER BY [DisplayOrder] DESC, Code".
      Dim lstrSQL As String = _
       "SELECT [ID], [ItemClassID], [Dimension], [Attribute], [Code], [DisplayOrder], [Inactive], [HQID] FROM [MatrixAttributeDisplayOrder] ORDER BY " & strOrderBy

      Using lcmdTemp As New SqlCommand(lstrSQL, scConnection, stTransaction)
        lcmdTemp.CommandTimeout = 15

        Using ldatTemp As New SqlDataAdapter(lcmdTemp)

          Dim ldt As New clsDtMatrixAttributeDisplayOrder
          ' Fill opens the connection if it is closed and closes it again afterwards; an already
          ' open connection is left open.
          ldatTemp.Fill(ldt)
          Return ldt

        End Using 'ldatTemp
      End Using 'lcmdTemp

    Catch exAbort As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException _
       ("clsDbMatrixAttributeDisplayOrder.GetDataTable: Error retrieving data from table " & _
       """MatrixAttributeDisplayOrder"": " & ex.Message, ex)
    End Try
  End Function

  ''' <summary>
  ''' Read and return data from [MatrixAttributeDisplayOrder].
  ''' </summary>
  ''' <param name="scConnection">An SqlConnection object.</param>
  ''' <param name="stTransaction">A transaction object.</param>
  ''' <param name="aspParams">An array of parameters to match when selecting data.</param>
  ''' <returns>A dtMatrixAttributeDisplayOrder object.</returns>
  Friend Shared Function GetDataTable( _
   ByVal scConnection As SqlConnection, _
   ByVal stTransaction As SqlTransaction, _
   ByVal ParamArray aspParams() As SqlParameter _
   ) As clsDbMatrixAttributeDisplayOrder.clsDtMatrixAttributeDisplayOrder
    Try

      ' Exact-match filtering that returns every matching row instead of only the first.
      Dim lstrWhere As New List(Of String)
      Dim lstrSQL As String = _
       "SELECT [ID], [ItemClassID], [Dimension], [Attribute], [Code], [DisplayOrder], [Inactive], [HQID] FROM [MatrixAttributeDisplayOrder]"
      For Each lsp As SqlParameter In aspParams
        If Not lsp.ParameterName.StartsWith("@") Then
          Throw New ApplicationException _
           ("Parameter name missing leading '@'. Parameter: " & lsp.ParameterName)
        End If
        ' String values are compared with '=' here as well, so no wildcard characters are
        ' interpreted.
        lstrWhere.Add("[" & lsp.ParameterName.Trim("@"c) & "] = " & lsp.ParameterName)
      Next 'lsp
      If lstrWhere.Count > 0 Then
        lstrSQL &= " WHERE " & Join(lstrWhere.ToArray(), " AND ")
      End If

      Using lcmdTemp As New SqlCommand(lstrSQL, scConnection, stTransaction)
        lcmdTemp.CommandTimeout = 15
        ' If no parameters were passed, AddRange adds nothing and the unfiltered query runs.
        lcmdTemp.Parameters.AddRange(aspParams)

        Using ldatTemp As New SqlDataAdapter(lcmdTemp)

          Dim ldt As New clsDtMatrixAttributeDisplayOrder
          ldatTemp.Fill(ldt)
          Return ldt

        End Using 'ldatTemp
      End Using 'lcmdTemp

    Catch exAbort As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException _
       ("clsDbMatrixAttributeDisplayOrder.GetDataTable: Error retrieving data from table " & _
       """MatrixAttributeDisplayOrder"": " & ex.Message, ex)
    End Try
  End Function

  ''' <summary>
  ''' Read and return sorted data from [MatrixAttributeDisplayOrder].
  ''' </summary>
  ''' <param name="strOrderBy">An SQL ORDER BY string (excluding the actual words 'ORDER BY').</param>
  ''' <param name="scConnection">An SqlConnection object.</param>
  ''' <param name="stTransaction">A transaction object.</param>
  ''' <param name="aspParams">An array of parameters to match when selecting data.</param>
  ''' <returns>A dtMatrixAttributeDisplayOrder object.</returns>
  Friend Shared Function GetDataTableSort( _
   ByVal strOrderBy As String, _
   ByVal scConnection As SqlConnection, _
   ByVal stTransaction As SqlTransaction, _
   ByVal ParamArray aspParams() As SqlParameter _
   ) As clsDbMatrixAttributeDisplayOrder.clsDtMatrixAttributeDisplayOrder
    Try

      ' The ORDER BY text is appended after the WHERE clause has been assembled, because SQL
      ' requires ORDER BY to follow WHERE.
      Dim lstrWhere As New List(Of String)
      Dim lstrSQL As String = _
       "SELECT [ID], [ItemClassID], [Dimension], [Attribute], [Code], [DisplayOrder], [Inactive], [HQID] FROM [MatrixAttributeDisplayOrder]"
      For Each lsp As SqlParameter In aspParams
        If Not lsp.ParameterName.StartsWith("@") Then
          Throw New ApplicationException _
           ("Parameter name missing leading '@'. Parameter: " & lsp.ParameterName)
        End If
        lstrWhere.Add("[" & lsp.ParameterName.Trim("@"c) & "] = " & lsp.ParameterName)
      Next 'lsp
      If lstrWhere.Count > 0 Then
        lstrSQL &= " WHERE " & Join(lstrWhere.ToArray(), " AND ")
      End If
      ' The check runs before the command is created, so an invalid sort string fails without
      ' touching the database.
      ValidateOrderBy(strOrderBy)
      ' The result ends as "... WHERE [A] = @A AND [B] = @B ORDER BY [B] DESC". Without
      ' parameters, ORDER BY follows the FROM clause directly.
      lstrSQL &= " ORDER BY " & strOrderBy

      Using lcmdTemp As New SqlCommand(lstrSQL, scConnection, stTransaction)
        lcmdTemp.CommandTimeout = 15
        lcmdTemp.Parameters.AddRange(aspParams)

        Using ldatTemp As New SqlDataAdapter(lcmdTemp)

          Dim ldt As New clsDtMatrixAttributeDisplayOrder
          ldatTemp.Fill(ldt)
          Return ldt

        End Using 'ldatTemp
      End Using 'lcmdTemp

    Catch exAbort As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException _
       ("clsDbMatrixAttributeDisplayOrder.GetDataTable: Error retrieving data from table " & _
       """MatrixAttributeDisplayOrder"": " & ex.Message, ex)
    End Try
  End Function

  ''' <summary>
  ''' Read and return data from [MatrixAttributeDisplayOrder].
  ''' </summary>
  ''' <param name="scConnection">An SqlConnection object.</param>
  ''' <param name="stTransaction">A transaction object.</param>
  ''' <param name="aspParams">An array of parameters to match when selecting data.</param>
  ''' <returns>A dtMatrixAttributeDisplayOrder object.</returns>
  ''' <remarks>LIKE match is used for String values only; all others are exact match.</remarks>
  Friend Shared Function GetDataTableLike( _
   ByVal scConnection As SqlConnection, _
   ByVal stTransaction As SqlTransaction, _
   ByVal ParamArray aspParams() As SqlParameter _
   ) As clsDbMatrixAttributeDisplayOrder.clsDtMatrixAttributeDisplayOrder
    Try

      Dim lstrWhere As New List(Of String)
      Dim lstrSQL As String = _
       "SELECT [ID], [ItemClassID], [Dimension], [Attribute], [Code], [DisplayOrder], [Inactive], [HQID] FROM [MatrixAttributeDisplayOrder]"
      For Each lsp As SqlParameter In aspParams
        If Not lsp.ParameterName.StartsWith("@") Then
          Throw New ApplicationException _
           ("Parameter name missing leading '@'. Parameter: " & lsp.ParameterName)
        End If
        ' Parameter "@Code" = "B%" with "@Inactive" = False gives "[Code] LIKE @Code AND
        ' [Inactive] = @Inactive". The Boolean is not a String, so it keeps '='.
        If TypeOf lsp.Value Is String Then
          lstrWhere.Add("[" & lsp.ParameterName.Trim("@"c) & "] LIKE " & lsp.ParameterName)
        Else
          lstrWhere.Add("[" & lsp.ParameterName.Trim("@"c) & "] = " & lsp.ParameterName)
        End If
      Next 'lsp
      If lstrWhere.Count > 0 Then
        lstrSQL &= " WHERE " & Join(lstrWhere.ToArray(), " AND ")
      End If

      Using lcmdTemp As New SqlCommand(lstrSQL, scConnection, stTransaction)
        lcmdTemp.CommandTimeout = 15
        lcmdTemp.Parameters.AddRange(aspParams)

        Using ldatTemp As New SqlDataAdapter(lcmdTemp)

          Dim ldt As New clsDtMatrixAttributeDisplayOrder
          ldatTemp.Fill(ldt)
          Return ldt

        End Using 'ldatTemp
      End Using 'lcmdTemp

    Catch exAbort As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException _
       ("clsDbMatrixAttributeDisplayOrder.GetDataTable: Error retrieving data from table " & _
       """MatrixAttributeDisplayOrder"": " & ex.Message, ex)
    End Try
  End Function

  ''' <summary>
  ''' Read and return sorted data from [MatrixAttributeDisplayOrder].
  ''' </summary>
  ''' <param name="strOrderBy">An SQL ORDER BY string (excluding the actual words 'ORDER BY').</param>
  ''' <param name="scConnection">An SqlConnection object.</param>
  ''' <param name="stTransaction">A transaction object.</param>
  ''' <param name="aspParams">An array of parameters to match when selecting data.</param>
  ''' <returns>A dtMatrixAttributeDisplayOrder object.</returns>
  ''' <remarks>LIKE match is used for String values only; all others are exact match.</remarks>
  Friend Shared Function GetDataTableLikeSort( _
   ByVal strOrderBy As String, _
   ByVal scConnection As SqlConnection, _
   ByVal stTransaction As SqlTransaction, _
   ByVal ParamArray aspParams() As SqlParameter _
   ) As clsDbMatrixAttributeDisplayOrder.clsDtMatrixAttributeDisplayOrder
    Try

      Dim lstrWhere As New List(Of String)
      Dim lstrSQL As String = _
       "SELECT [ID], [ItemClassID], [Dimension], [Attribute], [Code], [DisplayOrder], [Inactive], [HQID] FROM [MatrixAttributeDisplayOrder]"
      For Each lsp As SqlParameter In aspParams
        If Not lsp.ParameterName.StartsWith("@") Then
          Throw New ApplicationException _
           ("Parameter name missing leading '@'. Parameter: " & lsp.ParameterName)
        End If
        ' Strings get LIKE and all other types get '=', exactly as in GetDataTableLike.
        If TypeOf lsp.Value Is String Then
          lstrWhere.Add("[" & lsp.ParameterName.Trim("@"c) & "] LIKE " & lsp.ParameterName)
        Else
          lstrWhere.Add("[" & lsp.ParameterName.Trim("@"c) & "] = " & lsp.ParameterName)
        End If
      Next 'lsp
      If lstrWhere.Count > 0 Then
        lstrSQL &= " WHERE " & Join(lstrWhere.ToArray(), " AND ")
      End If
      ' Validated after the WHERE loop but before the command exists. Either failure becomes an
      ' ApplicationException through the general Catch.
      ValidateOrderBy(strOrderBy)
      lstrSQL &= " ORDER BY " & strOrderBy

      Using lcmdTemp As New SqlCommand(lstrSQL, scConnection, stTransaction)
        lcmdTemp.CommandTimeout = 15
        lcmdTemp.Parameters.AddRange(aspParams)

        Using ldatTemp As New SqlDataAdapter(lcmdTemp)

          Dim ldt As New clsDtMatrixAttributeDisplayOrder
          ldatTemp.Fill(ldt)
          Return ldt

        End Using 'ldatTemp
      End Using 'lcmdTemp

    Catch exAbort As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException _
       ("clsDbMatrixAttributeDisplayOrder.GetDataTable: Error retrieving data from table " & _
       """MatrixAttributeDisplayOrder"": " & ex.Message, ex)
    End Try
  End Function

  ''' <summary>
  ''' Accept only a list of column names, each optionally followed by ASC or DESC.
  ''' </summary>
  ''' <param name="strOrderBy">An SQL ORDER BY string (excluding the actual words 'ORDER BY').</param>
  Private Shared Sub ValidateOrderBy(ByVal strOrderBy As String)
    ' One ORDER BY term is a bracketed or bare word, optionally qualified by a second word after a
    ' dot, optionally followed by whitespace and ASC or DESC. "dbo.Code asc" and "[DisplayOrder]
    ' DESC" both qualify, while "Code; x" and "Code + 1" do not.
    Const lstrTerm As String = "(\[\w+\]|\w+)(\.(\[\w+\]|\w+))?(\s+(ASC|DESC))?"
    ' Anchored at both ends, so the whole string must be one or more such terms separated by
    ' commas, with surrounding whitespace allowed. Nothing and an empty or blank string are
    ' rejected, since each term needs at least one word character. IgnoreCase lets "asc" or "Desc"
    ' through.
    If strOrderBy Is Nothing OrElse Not Regex.IsMatch(strOrderBy, "^\s*" & lstrTerm & "(\s*,\s*" & lstrTerm & ")*\s*$", RegexOptions.IgnoreCase) Then
      ' The rejected text is included in the message. The callers catch this exception and rethrow
      ' it wrapped in an ApplicationException.
      Throw New ArgumentException("Invalid ORDER BY clause: " & strOrderBy)
    End If
  End Sub

#End Region 'Methods

End Class
