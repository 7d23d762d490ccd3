' Reads rows of the Register table through ADO.NET into either the typed clsDtRegister table or
' the typed clsDsRegister data set, always selecting the same fixed column list. Each method
' builds one SELECT text. It may add a WHERE clause, made either from the caller's SqlParameter
' names (equality, or LIKE for string values in the Like variants) or from a single ID match. It
' may then append the ORDER BY text that CheckOrderBy returns. The statement runs through a
' SqlDataAdapter on the caller's connection with a 15-second command timeout. Parameter names pass
' through CheckParameterName before they are spliced into the SQL as column names, and every
' failure except a thread abort comes back as an ApplicationException that names the table and
' keeps the original error as InnerException.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbRegister

#Region " Public Methods - Typed DataTable"

   ''' <summary>
   ''' Returns a populated Strongly-Typed DataTable.
   ''' </summary>
   ''' <param name="scConnection">A SQLConnection object to be used.</param>
   ''' <param name="aspParams">Any parameters to filter by.</param>
   ''' <returns>A clsDtRegister instance.</returns>
   Friend Shared Function GetDataTable(scConnection As SqlConnection, ByVal ParamArray aspParams As SqlParameter()) As clsDtRegister
      ' Builds a SELECT over the fixed column list, adds one equality test per parameter joined
      ' with AND, and fills a new clsDtRegister. With no parameters the WHERE is left off and
      ' every row of Register comes back. For example, passing @StoreID = 3 and @Number = 2 yields
      ' WHERE [StoreID] = @StoreID AND [Number] = @Number.
      Try
         ' Holds one condition per parameter, in the order the parameters were passed, so the
         ' WHERE text follows the caller's order.
         Dim aList As New List(Of String)

         ' Fill maps result columns onto the typed table's columns by name, so a name changed here
         ' without a matching typed column fills an extra column instead. Each method in this file
         ' carries its own copy of this list, so a column change has to be made in every copy.
         Dim strSql As String = "" & _
             "SELECT " & _
                   "[Description], " & _
                   "[PoleDisplayEnabled], " & _
                   "[Receipt2ID], " & _
                   "[ScaleEnabled], " & _
                   "[ScaleTimeout], " & _
                   "[ScannerEnabled], " & _
                   "[ZZBatchNumber], " & _
                   "[ID], " & _
                   "[Number], " & _
                   "[CurrentBatchNumber], " & _
                   "[Receipt1ID], " & _
                   "[PoleDisplayMessageID], " & _
                   "[Printer1Name], " & _
                   "[Printer1Options], " & _
                   "[Printer2Name], " & _
                   "[Printer2Options], " & _
                   "[ChannelID], " & _
                   "[NetDisplayEnabled], " & _
                   "[DBTimeStamp], " & _
                   "[DefaultPriceLevel], " & _
                   "[PoleDisplayName], " & _
                   "[ScaleName], " & _
                   "[ScannerName], " & _
                   "[Printer1Type], " & _
                   "[Printer2Type], " & _
                   "[CashDrawer1Name], " & _
                   "[CashDrawer1Enabled], " & _
                   "[CashDrawer1WaitForClose], " & _
                   "[CashDrawer1OpenTimeout], " & _
                   "[CashDrawer2Name], " & _
                   "[CashDrawer2Enabled], " & _
                   "[CashDrawer2WaitForClose], " & _
                   "[CashDrawer2OpenTimeout], " & _
                   "[StoreID], " & _
                   "[MICRName], " & _
                   "[MICREnabled], " & _
                   "[MICRTimeout], " & _
                   "[MSRName], " & _
                   "[MSREnabled], " & _
                   "[SignatureCaptureName], " & _
                   "[SignatureCaptureEnabled], " & _
                   "[SignatureCaptureFormName], " & _
                   "[TouchScreenEnabled], " & _
                   "[KeyboardID], " & _
                   "[DefaultServiceID], " & _
                   "[PINPadEnabled], " & _
                   "[PINPadName], " & _
                   "[PINPadSystem], " & _
                   "[TransactionHost], " & _
                   "[RealTimeSigCap], " & _
                   "[Printer1GiftOptions], " & _
                   "[Printer2GiftOptions], " & _
                   "[POSTaskpad] " & _
             "FROM " & _
                   "[Register]"

         ' Every name is checked before any SQL is sent, so one bad name aborts the whole call
         ' with nothing read.
         For Each sp As SqlParameter In aspParams
            ' The '@' test runs first so that a name without it gets its own message rather than
            ' the general pattern failure from CheckParameterName. A parameter whose name was
            ' never set also fails here.
            If Not sp.ParameterName.StartsWith("@") Then
               ' Thrown inside the Try, so the caller receives it wrapped in the outer
               ' ApplicationException below, with this exception as InnerException and its text
               ' appended to the outer message.
               Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
            End If
            ' Only '@' followed by one or more letters, digits or underscores gets past this
            ' point, which keeps the text spliced between the brackets below to word characters.
            CheckParameterName(sp.ParameterName)
            ' The column name is the parameter name without its '@', so @StoreID becomes [StoreID]
            ' = @StoreID. The name therefore has to match a Register column, or the server reports
            ' an invalid column when the command runs. Passing the same name twice writes the same
            ' condition twice.
            aList.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
         Next

         ' Skipping the WHERE for an empty list keeps the statement valid when no parameters were
         ' passed.
         If aList.Count > 0 Then
            ' Conditions are joined with AND only, so each parameter narrows the result and no OR
            ' can be expressed here.
            strSql &= " WHERE " & String.Join(" AND ", aList.ToArray)
         End If

         ' The command runs on the caller's connection. Disposing the command and the adapter at
         ' the end of these blocks leaves that connection to the caller.
         Using scCom As New SqlClient.SqlCommand(strSql, scConnection)
            ' The timeout is in seconds. A query that runs longer raises a SqlException, which the
            ' catch below wraps.
            scCom.CommandTimeout = 15
            ' The caller's own parameter objects are attached to this command. A SqlParameter can
            ' belong to only one parameter collection at a time, so one that is already attached
            ' to another command makes AddRange throw.
            scCom.Parameters.AddRange(aspParams)

            ' The adapter takes scCom as its SelectCommand.
            Using daData As New SqlDataAdapter(scCom)
               ' A new table is created on every call, so rows never accumulate across calls and
               ' an unmatched filter returns an empty table rather than Nothing.
               GetDataTable = New clsDtRegister
               ' Fill opens the caller's connection
               ' if it is closed and closes it again afterwards; a connection that is already open
               ' is left open. The connection belongs to the caller and is not disposed here.
               daData.Fill(GetDataTable)
            End Using
         End Using

      Catch tex As Threading.ThreadAbortException
         ' A thread abort is rethrown unchanged instead of being wrapped, so code that watches for
         ' it still sees its own type.
         Throw

      Catch ex As Exception
         ' Any other failure lands here: the name checks above, a connection or SQL error, or a
         ' timeout. It is reported as an ApplicationException carrying the table name, with the
         ' original exception kept as InnerException.
         Throw New ApplicationException("clsDbRegister.GetDataTable: " & _
                           "Error retrieving data from table " & """Register"": " & _
                           ex.Message, ex)
      End Try
   End Function

   ''' <summary>
   ''' Returns a populated Strongly-Typed DataTable.
   ''' </summary>
   ''' <param name="scConnection">A SQLConnection object to be used.</param>
   ''' <param name="aspParams">Any parameters to filter by.</param>
   ''' <param name="strOrderBy">A string containing an ORDER BY clause.</param>
   ''' <returns>A clsDtRegister instance.</returns>
   Friend Shared Function GetDataTableSort(ByVal strOrderBy As String,
                                           scConnection As SqlConnection,
                                  ByVal ParamArray aspParams As SqlParameter()) As clsDtRegister
      ' Applies the same equality filter as GetDataTable with parameters, then adds an ORDER BY.
      ' strOrderBy comes first in the argument list because the ParamArray has to be the last
      ' parameter.
      Try
         ' Equality conditions, one per parameter, joined with AND below.
         Dim aList As New List(Of String)

         ' This is the same column list as in the unsorted version, and both copies have to be
         ' kept in step.
         Dim strSql As String = "" & _
             "SELECT " & _
                   "[Description], " & _
                   "[PoleDisplayEnabled], " & _
                   "[Receipt2ID], " & _
                   "[ScaleEnabled], " & _
                   "[ScaleTimeout], " & _
                   "[ScannerEnabled], " & _
                   "[ZZBatchNumber], " & _
                   "[ID], " & _
                   "[Number], " & _
                   "[CurrentBatchNumber], " & _
                   "[Receipt1ID], " & _
                   "[PoleDisplayMessageID], " & _
                   "[Printer1Name], " & _
                   "[Printer1Options], " & _
                   "[Printer2Name], " & _
                   "[Printer2Options], " & _
                   "[ChannelID], " & _
                   "[NetDisplayEnabled], " & _
                   "[DBTimeStamp], " & _
                   "[DefaultPriceLevel], " & _
                   "[PoleDisplayName], " & _
                   "[ScaleName], " & _
                   "[ScannerName], " & _
                   "[Printer1Type], " & _
                   "[Printer2Type], " & _
                   "[CashDrawer1Name], " & _
                   "[CashDrawer1Enabled], " & _
                   "[CashDrawer1WaitForClose], " & _
                   "[CashDrawer1OpenTimeout], " & _
                   "[CashDrawer2Name], " & _
                   "[CashDrawer2Enabled], " & _
                   "[CashDrawer2WaitForClose], " & _
                   "[CashDrawer2OpenTimeout], " & _
                   "[StoreID], " & _
                   "[MICRName], " & _
                   "[MICREnabled], " & _
                   "[MICRTimeout], " & _
                   "[MSRName], " & _
                   "[MSREnabled], " & _
                   "[SignatureCaptureName], " & _
                   "[SignatureCaptureEnabled], " & _
                   "[SignatureCaptureFormName], " & _
                   "[TouchScreenEnabled], " & _
                   "[KeyboardID], " & _
                   "[DefaultServiceID], " & _
                   "[PINPadEnabled], " & _
                   "[PINPadName], " & _
                   "[PINPadSystem], " & _
                   "[TransactionHost], " & _
                   "[RealTimeSigCap], " & _
                   "[Printer1GiftOptions], " & _
                   "[Printer2GiftOptions], " & _
                   "[POSTaskpad] " & _
             "FROM " & _
                   "[Register]"

         ' Each name must start with '@' and match the CheckParameterName pattern. Either failure
         ' ends the call before the command is built.
         For Each sp As SqlParameter In aspParams
            If Not sp.ParameterName.StartsWith("@") Then
               Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
            End If
            CheckParameterName(sp.ParameterName)
            ' For @Number this adds [Number] = @Number.
            aList.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
         Next

         ' With no parameters the statement reads SELECT ... FROM [Register] ORDER BY ..., because
         ' the WHERE is added only when at least one condition exists.
         If aList.Count > 0 Then
            strSql &= " WHERE " & String.Join(" AND ", aList.ToArray)
         End If

         ' The sort check comes after the parameter checks, so a bad parameter name is reported
         ' first. CheckOrderBy turns a Nothing or empty strOrderBy into a constant sort
         ' expression, so the rows come back unsorted.
         strOrderBy = CheckOrderBy(strOrderBy)
         ' ORDER BY has to follow the WHERE in SQL. The sort text is concatenated into the
         ' statement rather than bound, because a sort column cannot be supplied as a SQL
         ' parameter.
         strSql &= " ORDER BY " & strOrderBy

         Using scCom As New SqlClient.SqlCommand(strSql, scConnection)
            ' The same 15-second limit applies as in the other methods.
            scCom.CommandTimeout = 15
            ' Only the filter parameters are bound, since the sort clause carries none.
            scCom.Parameters.AddRange(aspParams)

            Using daData As New SqlDataAdapter(scCom)
               GetDataTableSort = New clsDtRegister
               ' The result set is read once, in server order, as given by the ORDER BY.
               daData.Fill(GetDataTableSort)
            End Using
         End Using

      Catch tex As Threading.ThreadAbortException
         ' A thread abort passes through unwrapped, as in the other methods.
         Throw

      Catch ex As Exception
         ' The exception is wrapped the same way as in GetDataTable, so callers catch a single
         ' exception type for every reader here.
         Throw New ApplicationException("clsDbRegister.GetDataTable: " & _
                           "Error retrieving data from table " & """Register"": " & _
                           ex.Message, ex)
      End Try
   End Function

   ''' <summary>
   ''' Returns a populated Strongly-Typed DataTable.
   ''' </summary>
   ''' <param name="scConnection">A SQLConnection object to be used.</param>
   ''' <param name="aspParams">Any parameters to filter by.</param>
   ''' <returns>A clsDtRegister instance.</returns>
   Friend Shared Function GetDataTableLike(scConnection As SqlConnection,
                                  ByVal ParamArray aspParams As SqlParameter()) As clsDtRegister
      ' Works like GetDataTable with parameters, except that each string-valued parameter is
      ' matched with LIKE, so the caller can put % and _ wildcards in the value. For example,
      ' @Description = 'Front%' gives [Description] LIKE @Description and matches descriptions
      ' starting with Front, while @StoreID = 3 still gives [StoreID] = @StoreID.
      Try
         ' Mixed LIKE and equality conditions, still joined only with AND.
         Dim aList As New List(Of String)

         Dim strSql As String = "" & _
             "SELECT " & _
                   "[Description], " & _
                   "[PoleDisplayEnabled], " & _
                   "[Receipt2ID], " & _
                   "[ScaleEnabled], " & _
                   "[ScaleTimeout], " & _
                   "[ScannerEnabled], " & _
                   "[ZZBatchNumber], " & _
                   "[ID], " & _
                   "[Number], " & _
                   "[CurrentBatchNumber], " & _
                   "[Receipt1ID], " & _
                   "[PoleDisplayMessageID], " & _
                   "[Printer1Name], " & _
                   "[Printer1Options], " & _
                   "[Printer2Name], " & _
                   "[Printer2Options], " & _
                   "[ChannelID], " & _
                   "[NetDisplayEnabled], " & _
                   "[DBTimeStamp], " & _
                   "[DefaultPriceLevel], " & _
                   "[PoleDisplayName], " & _
                   "[ScaleName], " & _
                   "[ScannerName], " & _
                   "[Printer1Type], " & _
                   "[Printer2Type], " & _
                   "[CashDrawer1Name], " & _
                   "[CashDrawer1Enabled], " & _
                   "[CashDrawer1WaitForClose], " & _
                   "[CashDrawer1OpenTimeout], " & _
                   "[CashDrawer2Name], " & _
                   "[CashDrawer2Enabled], " & _
                   "[CashDrawer2WaitForClose], " & _
                   "[CashDrawer2OpenTimeout], " & _
                   "[StoreID], " & _
                   "[MICRName], " & _
                   "[MICREnabled], " & _
                   "[MICRTimeout], " & _
                   "[MSRName], " & _
                   "[MSREnabled], " & _
                   "[SignatureCaptureName], " & _
                   "[SignatureCaptureEnabled], " & _
                   "[SignatureCaptureFormName], " & _
                   "[TouchScreenEnabled], " & _
                   "[KeyboardID], " & _
                   "[DefaultServiceID], " & _
                   "[PINPadEnabled], " & _
                   "[PINPadName], " & _
                   "[PINPadSystem], " & _
                   "[TransactionHost], " & _
                   "[RealTimeSigCap], " & _
                   "[Printer1GiftOptions], " & _
                   "[Printer2GiftOptions], " & _
                   "[POSTaskpad] " & _
             "FROM " & _
                   "[Register]"

         For Each sp As SqlParameter In aspParams
            If Not sp.ParameterName.StartsWith("@") Then
               Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
            End If
            ' The pattern check applies to LIKE and equality conditions alike, because both splice
            ' the name in as a column.
            CheckParameterName(sp.ParameterName)
            ' The choice comes from the runtime type of Value, not from SqlDbType. A string placed
            ' on a parameter typed as an integer still gets LIKE, while a Char or a DBNull value
            ' gets equality.
            If TypeOf sp.Value Is String Then
               ' A string with no % or _ in it acts as an exact match, so plain strings still
               ' work. Any % or _ in the value is read as a wildcard.
               aList.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
            Else
               ' A DBNull value ends up here as [Col] = @Col, which matches no row, because a
               ' comparison with NULL is not true under SQL Server's default ANSI_NULLS setting.
               aList.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
            End If
         Next

         If aList.Count > 0 Then
            ' For example, with @Description = 'Front%' and @StoreID = 3 this appends WHERE
            ' [Description] LIKE @Description AND [StoreID] = @StoreID.
            strSql &= " WHERE " & String.Join(" AND ", aList.ToArray)
         End If

         Using scCom As New SqlClient.SqlCommand(strSql, scConnection)
            scCom.CommandTimeout = 15
            ' The values themselves, wildcards included, travel as parameters and never enter the
            ' SQL text.
            scCom.Parameters.AddRange(aspParams)

            Using daData As New SqlDataAdapter(scCom)
               GetDataTableLike = New clsDtRegister
               ' Fill adds one row per match. A broad pattern such as '%' on a string column
               ' returns every row whose value in that column is not NULL.
               daData.Fill(GetDataTableLike)
            End Using
         End Using

      Catch tex As Threading.ThreadAbortException
         ' A thread abort is rethrown as it is.
         Throw

      Catch ex As Exception
         ' Other errors are wrapped with the table name, as in the other readers.
         Throw New ApplicationException("clsDbRegister.GetDataTable: " & _
                           "Error retrieving data from table " & """Register"": " & _
                           ex.Message, ex)
      End Try
   End Function

   ''' <summary>
   ''' Returns a populated Strongly-Typed DataTable.
   ''' </summary>
   ''' <param name="scConnection">A SQLConnection object to be used.</param>
   ''' <param name="aspParams">Any parameters to filter by.</param>
   ''' <param name="strOrderBy">A string containing an ORDER BY clause.</param>
   ''' <returns>A clsDtRegister instance.</returns>
   Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String,
                                               scConnection As SqlConnection,
                                              ByVal ParamArray aspParams As SqlParameter()) As clsDtRegister
      ' Combines the LIKE filtering of GetDataTableLike with the ORDER BY handling of
      ' GetDataTableSort. The same parameters give the same rows, only ordered.
      Try
         ' The conditions are built exactly as in GetDataTableLike.
         Dim aList As New List(Of String)

         Dim strSql As String = "" & _
             "SELECT " & _
                   "[Description], " & _
                   "[PoleDisplayEnabled], " & _
                   "[Receipt2ID], " & _
                   "[ScaleEnabled], " & _
                   "[ScaleTimeout], " & _
                   "[ScannerEnabled], " & _
                   "[ZZBatchNumber], " & _
                   "[ID], " & _
                   "[Number], " & _
                   "[CurrentBatchNumber], " & _
                   "[Receipt1ID], " & _
                   "[PoleDisplayMessageID], " & _
                   "[Printer1Name], " & _
                   "[Printer1Options], " & _
                   "[Printer2Name], " & _
                   "[Printer2Options], " & _
                   "[ChannelID], " & _
                   "[NetDisplayEnabled], " & _
                   "[DBTimeStamp], " & _
                   "[DefaultPriceLevel], " & _
                   "[PoleDisplayName], " & _
                   "[ScaleName], " & _
                   "[ScannerName], " & _
                   "[Printer1Type], " & _
                   "[Printer2Type], " & _
                   "[CashDrawer1Name], " & _
                   "[CashDrawer1Enabled], " & _
                   "[CashDrawer1WaitForClose], " & _
                   "[CashDrawer1OpenTimeout], " & _
                   "[CashDrawer2Name], " & _
                   "[CashDrawer2Enabled], " & _
                   "[CashDrawer2WaitForClose], " & _
                   "[CashDrawer2OpenTimeout], " & _
                   "[StoreID], " & _
                   "[MICRName], " & _
                   "[MICREnabled], " & _
                   "[MICRTimeout], " & _
                   "[MSRName], " & _
                   "[MSREnabled], " & _
                   "[SignatureCaptureName], " & _
                   "[SignatureCaptureEnabled], " & _
                   "[SignatureCaptureFormName], " & _
                   "[TouchScreenEnabled], " & _
                   "[KeyboardID], " & _
                   "[DefaultServiceID], " & _
                   "[PINPadEnabled], " & _
                   "[PINPadName], " & _
                   "[PINPadSystem], " & _
                   "[TransactionHost], " & _
                   "[RealTimeSigCap], " & _
                   "[Printer1GiftOptions], " & _
                   "[Printer2GiftOptions], " & _
                   "[POSTaskpad] " & _
             "FROM " & _
                   "[Register]"

         For Each sp As SqlParameter In aspParams
            If Not sp.ParameterName.StartsWith("@") Then
               Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
            End If
            ' The name is validated before its condition is chosen, so an invalid name fails
            ' whatever its value type.
            CheckParameterName(sp.ParameterName)
            ' String values go to LIKE and everything else to equality, as in GetDataTableLike.
            If TypeOf sp.Value Is String Then
               aList.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
            Else
               aList.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
            End If
         Next

         If aList.Count > 0 Then
            ' The WHERE has to be complete before the ORDER BY is appended below.
            strSql &= " WHERE " & String.Join(" AND ", aList.ToArray)
         End If

         ' CheckOrderBy runs after the WHERE list is built, so a bad parameter name is reported
         ' before a bad sort clause. It turns a Nothing or empty strOrderBy into a constant sort
         ' expression, so the rows come back unsorted.
         strOrderBy = CheckOrderBy(strOrderBy)
         ' This is appended after the optional WHERE. If CheckOrderBy returns [Number], the
         ' statement ends ... WHERE [Description] LIKE @Description ORDER BY [Number].
         strSql &= " ORDER BY " & strOrderBy

         Using scCom As New SqlClient.SqlCommand(strSql, scConnection)
            scCom.CommandTimeout = 15
            ' Only the filter values are bound here.
            scCom.Parameters.AddRange(aspParams)

            Using daData As New SqlDataAdapter(scCom)
               GetDataTableLikeSort = New clsDtRegister
               ' The typed table receives the rows in the order the ORDER BY gives.
               daData.Fill(GetDataTableLikeSort)
            End Using
         End Using

      Catch tex As Threading.ThreadAbortException
         ' A thread abort passes through unchanged.
         Throw

      Catch ex As Exception
         ' Other failures are wrapped with the table name and the original exception.
         Throw New ApplicationException("clsDbRegister.GetDataTable: " & _
                           "Error retrieving data from table " & """Register"": " & _
                           ex.Message, ex)
      End Try
   End Function

   ''' <summary>
   ''' Returns a populated Strongly-Typed DataTable 
   ''' for a specified primary key value.
   ''' </summary>
   ''' <param name="scConnection">A SQLConnection object to be used.</param>
   ''' <param name="intID">An Integer value.</param>
   ''' <returns>A clsDtRegister instance.</returns>
   Friend Shared Function GetDataTable(scConnection As SqlConnection, ByVal intID As Integer) As clsDtRegister
      ' Reads the rows whose ID equals intID. Visual Basic picks this overload over the ParamArray
      ' one when the second argument is an Integer, so GetDataTable(conn, 5) filters on ID. If no
      ' row has that ID, the returned table is empty rather than Nothing.
      Try
         ' The WHERE is fixed in the text, and only the value varies, through @ID.
         Dim strSql As String = "" & _
             "SELECT " & _
                   "[Description], " & _
                   "[PoleDisplayEnabled], " & _
                   "[Receipt2ID], " & _
                   "[ScaleEnabled], " & _
                   "[ScaleTimeout], " & _
                   "[ScannerEnabled], " & _
                   "[ZZBatchNumber], " & _
                   "[ID], " & _
                   "[Number], " & _
                   "[CurrentBatchNumber], " & _
                   "[Receipt1ID], " & _
                   "[PoleDisplayMessageID], " & _
                   "[Printer1Name], " & _
                   "[Printer1Options], " & _
                   "[Printer2Name], " & _
                   "[Printer2Options], " & _
                   "[ChannelID], " & _
                   "[NetDisplayEnabled], " & _
                   "[DBTimeStamp], " & _
                   "[DefaultPriceLevel], " & _
                   "[PoleDisplayName], " & _
                   "[ScaleName], " & _
                   "[ScannerName], " & _
                   "[Printer1Type], " & _
                   "[Printer2Type], " & _
                   "[CashDrawer1Name], " & _
                   "[CashDrawer1Enabled], " & _
                   "[CashDrawer1WaitForClose], " & _
                   "[CashDrawer1OpenTimeout], " & _
                   "[CashDrawer2Name], " & _
                   "[CashDrawer2Enabled], " & _
                   "[CashDrawer2WaitForClose], " & _
                   "[CashDrawer2OpenTimeout], " & _
                   "[StoreID], " & _
                   "[MICRName], " & _
                   "[MICREnabled], " & _
                   "[MICRTimeout], " & _
                   "[MSRName], " & _
                   "[MSREnabled], " & _
                   "[SignatureCaptureName], " & _
                   "[SignatureCaptureEnabled], " & _
                   "[SignatureCaptureFormName], " & _
                   "[TouchScreenEnabled], " & _
                   "[KeyboardID], " & _
                   "[DefaultServiceID], " & _
                   "[PINPadEnabled], " & _
                   "[PINPadName], " & _
                   "[PINPadSystem], " & _
                   "[TransactionHost], " & _
                   "[RealTimeSigCap], " & _
                   "[Printer1GiftOptions], " & _
                   "[Printer2GiftOptions], " & _
                   "[POSTaskpad] " & _
             "FROM " & _
                   "[Register] " & _
             "WHERE " & _
                   "[ID] = @ID"

         Using scCom As New SqlClient.SqlCommand(strSql, scConnection)
            ' A 15-second limit, the same as every other reader here.
            scCom.CommandTimeout = 15
            ' AddWithValue infers SqlDbType.Int from the Integer argument. The name has to match
            ' the @ID written in the text above.
            scCom.Parameters.AddWithValue("@ID", intID)

            Using daData As New SqlDataAdapter(scCom)
               GetDataTable = New clsDtRegister
               ' The row count is not checked here, so callers decide what zero or several rows
               ' mean.
               daData.Fill(GetDataTable)
            End Using
         End Using

      Catch tex As Threading.ThreadAbortException
         ' A thread abort is rethrown unwrapped.
         Throw

      Catch ex As Exception
         ' Any other failure becomes an ApplicationException with the table name and the original
         ' error as InnerException.
         Throw New ApplicationException("clsDbRegister.GetDataTable: " & _
                           "Error retrieving data from table " & """Register"": " & _
                           ex.Message, ex)
      End Try
   End Function

   ''' <summary>
   ''' Returns a populated Strongly-Typed DataTable 
   ''' for a specified primary key value.
   ''' </summary>
   ''' <param name="scConnection">A SQLConnection object to be used.</param>
   ''' <param name="intID">An Integer value.</param>
   ''' <param name="strOrderBy">A string containing an ORDER BY clause.</param>
   ''' <returns>A clsDtRegister instance.</returns>
   Friend Shared Function GetDataTableSort(ByVal strOrderBy As String,
                                           scConnection As SqlConnection,
                                           ByVal intID As Integer) As clsDtRegister
      ' Performs the same lookup by ID as GetDataTable(scConnection, intID), with an ORDER BY
      ' added.
      Try
         ' The sort text is settled first because it is concatenated straight into the literal
         ' below.
         strOrderBy = CheckOrderBy(strOrderBy)
         ' strOrderBy is appended after the WHERE as CheckOrderBy returned it, so a Nothing value
         ' becomes a constant sort expression.
         Dim strSql As String = "" & _
             "SELECT " & _
                   "[Description], " & _
                   "[PoleDisplayEnabled], " & _
                   "[Receipt2ID], " & _
                   "[ScaleEnabled], " & _
                   "[ScaleTimeout], " & _
                   "[ScannerEnabled], " & _
                   "[ZZBatchNumber], " & _
                   "[ID], " & _
                   "[Number], " & _
                   "[CurrentBatchNumber], " & _
                   "[Receipt1ID], " & _
                   "[PoleDisplayMessageID], " & _
                   "[Printer1Name], " & _
                   "[Printer1Options], " & _
                   "[Printer2Name], " & _
                   "[Printer2Options], " & _
                   "[ChannelID], " & _
                   "[NetDisplayEnabled], " & _
                   "[DBTimeStamp], " & _
                   "[DefaultPriceLevel], " & _
                   "[PoleDisplayName], " & _
                   "[ScaleName], " & _
                   "[ScannerName], " & _
                   "[Printer1Type], " & _
                   "[Printer2Type], " & _
                   "[CashDrawer1Name], " & _
                   "[CashDrawer1Enabled], " & _
                   "[CashDrawer1WaitForClose], " & _
                   "[CashDrawer1OpenTimeout], " & _
                   "[CashDrawer2Name], " & _
                   "[CashDrawer2Enabled], " & _
                   "[CashDrawer2WaitForClose], " & _
                   "[CashDrawer2OpenTimeout], " & _
                   "[StoreID], " & _
                   "[MICRName], " & _
                   "[MICREnabled], " & _
                   "[MICRTimeout], " & _
                   "[MSRName], " & _
                   "[MSREnabled], " & _
                   "[SignatureCaptureName], " & _
                   "[SignatureCaptureEnabled], " & _
                   "[SignatureCaptureFormName], " & _
                   "[TouchScreenEnabled], " & _
                   "[KeyboardID], " & _
                   "[DefaultServiceID], " & _
                   "[PINPadEnabled], " & _
                   "[PINPadName], " & _
                   "[PINPadSystem], " & _
                   "[TransactionHost], " & _
                   "[RealTimeSigCap], " & _
                   "[Printer1GiftOptions], " & _
                   "[Printer2GiftOptions], " & _
                   "[POSTaskpad] " & _
             "FROM " & _
                   "[Register] " & _
             "WHERE " & _
                   "[ID] = @ID " & _
             "ORDER BY " & strOrderBy

         Using scCom As New SqlClient.SqlCommand(strSql, scConnection)
            scCom.CommandTimeout = 15
            ' Bound under the same name that appears in the WHERE text.
            scCom.Parameters.AddWithValue("@ID", intID)

            Using daData As New SqlDataAdapter(scCom)
               GetDataTableSort = New clsDtRegister
               ' The rows come back in the order the ORDER BY gives.
               daData.Fill(GetDataTableSort)
            End Using
         End Using

      Catch tex As Threading.ThreadAbortException
         ' A thread abort is rethrown as it is.
         Throw

      Catch ex As Exception
         ' Failures are wrapped the same way as in the unsorted lookup.
         Throw New ApplicationException("clsDbRegister.GetDataTable: " & _
                           "Error retrieving data from table " & """Register"": " & _
                           ex.Message, ex)
      End Try
   End Function


#End Region

#Region " Public Methods - DataSet"

   ''' <summary>
   ''' Returns a populated Strongly-Typed 
   ''' DataSet containing all rows
   ''' </summary>
   ''' <param name="scConnection">A SQLConnection object to be used.</param>
   ''' <returns>A clsDsRegister instance.</returns>
   Friend Shared Function GetDataSet(scConnection As SqlConnection) As clsDsRegister
      ' Returns every row of Register in a clsDsRegister, with no filter and no sort, so the row
      ' order is whatever the server returns.
      Try
         ' No WHERE and no ORDER BY are added, so the statement is the bare column list over the
         ' whole table.
         Dim strSql As String = "" & _
             "SELECT " & _
                   "[Description], " & _
                   "[PoleDisplayEnabled], " & _
                   "[Receipt2ID], " & _
                   "[ScaleEnabled], " & _
                   "[ScaleTimeout], " & _
                   "[ScannerEnabled], " & _
                   "[ZZBatchNumber], " & _
                   "[ID], " & _
                   "[Number], " & _
                   "[CurrentBatchNumber], " & _
                   "[Receipt1ID], " & _
                   "[PoleDisplayMessageID], " & _
                   "[Printer1Name], " & _
                   "[Printer1Options], " & _
                   "[Printer2Name], " & _
                   "[Printer2Options], " & _
                   "[ChannelID], " & _
                   "[NetDisplayEnabled], " & _
                   "[DBTimeStamp], " & _
                   "[DefaultPriceLevel], " & _
                   "[PoleDisplayName], " & _
                   "[ScaleName], " & _
                   "[ScannerName], " & _
                   "[Printer1Type], " & _
                   "[Printer2Type], " & _
                   "[CashDrawer1Name], " & _
                   "[CashDrawer1Enabled], " & _
                   "[CashDrawer1WaitForClose], " & _
                   "[CashDrawer1OpenTimeout], " & _
                   "[CashDrawer2Name], " & _
                   "[CashDrawer2Enabled], " & _
                   "[CashDrawer2WaitForClose], " & _
                   "[CashDrawer2OpenTimeout], " & _
                   "[StoreID], " & _
                   "[MICRName], " & _
                   "[MICREnabled], " & _
                   "[MICRTimeout], " & _
                   "[MSRName], " & _
                   "[MSREnabled], " & _
                   "[SignatureCaptureName], " & _
                   "[SignatureCaptureEnabled], " & _
                   "[SignatureCaptureFormName], " & _
                   "[TouchScreenEnabled], " & _
                   "[KeyboardID], " & _
                   "[DefaultServiceID], " & _
                   "[PINPadEnabled], " & _
                   "[PINPadName], " & _
                   "[PINPadSystem], " & _
                   "[TransactionHost], " & _
                   "[RealTimeSigCap], " & _
                   "[Printer1GiftOptions], " & _
                   "[Printer2GiftOptions], " & _
                   "[POSTaskpad] " & _
             "FROM " & _
                   "[Register]"

         Using scCom As New SqlClient.SqlCommand(strSql, scConnection)
            ' No parameters are added because the statement has none.
            scCom.CommandTimeout = 15

            Using daData As New SqlDataAdapter(scCom)
               ' A fresh data set is created on each call, so earlier results are never merged in.
               GetDataSet = New clsDsRegister
               ' Fill with a table name puts the rows into the data set's table called Register
               ' and creates that table if the set has none by that name. Under the default
               ' MissingSchemaAction, any result column the table lacks is added to it.
               daData.Fill(GetDataSet, "Register")
            End Using
         End Using

      Catch tex As Threading.ThreadAbortException
         ' A thread abort is rethrown without wrapping.
         Throw

      Catch ex As Exception
         ' The DataSet readers use their own method name in the message, followed by the table
         ' name and the inner error text.
         Throw New ApplicationException("clsDbRegister.GetDataSet: " & _
                                        "Error retrieving data from table " & """Register"": " & _
                                        ex.Message, ex)
      End Try
   End Function

   ''' <summary>
   ''' Returns a populated Strongly-Typed 
   ''' DataSet containing all rows
   ''' </summary>
   ''' <param name="scConnection">A SQLConnection object to be used.</param>
   ''' <param name="strOrderBy">A string containing an ORDER BY clause.</param>
   ''' <returns>A clsDsRegister instance.</returns>
   Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, scConnection As SqlConnection) As clsDsRegister
      ' Returns all rows of Register in a clsDsRegister, ordered by strOrderBy, with no WHERE.
      Try
         ' This runs before the SQL text is built, because its result becomes part of that text.
         strOrderBy = CheckOrderBy(strOrderBy)
         ' strOrderBy is appended as CheckOrderBy returned it, so a Nothing value becomes a
         ' constant sort expression.
         Dim strSql As String = "" & _
             "SELECT " & _
                   "[Description], " & _
                   "[PoleDisplayEnabled], " & _
                   "[Receipt2ID], " & _
                   "[ScaleEnabled], " & _
                   "[ScaleTimeout], " & _
                   "[ScannerEnabled], " & _
                   "[ZZBatchNumber], " & _
                   "[ID], " & _
                   "[Number], " & _
                   "[CurrentBatchNumber], " & _
                   "[Receipt1ID], " & _
                   "[PoleDisplayMessageID], " & _
                   "[Printer1Name], " & _
                   "[Printer1Options], " & _
                   "[Printer2Name], " & _
                   "[Printer2Options], " & _
                   "[ChannelID], " & _
                   "[NetDisplayEnabled], " & _
                   "[DBTimeStamp], " & _
                   "[DefaultPriceLevel], " & _
                   "[PoleDisplayName], " & _
                   "[ScaleName], " & _
                   "[ScannerName], " & _
                   "[Printer1Type], " & _
                   "[Printer2Type], " & _
                   "[CashDrawer1Name], " & _
                   "[CashDrawer1Enabled], " & _
                   "[CashDrawer1WaitForClose], " & _
                   "[CashDrawer1OpenTimeout], " & _
                   "[CashDrawer2Name], " & _
                   "[CashDrawer2Enabled], " & _
                   "[CashDrawer2WaitForClose], " & _
                   "[CashDrawer2OpenTimeout], " & _
                   "[StoreID], " & _
                   "[MICRName], " & _
                   "[MICREnabled], " & _
                   "[MICRTimeout], " & _
                   "[MSRName], " & _
                   "[MSREnabled], " & _
                   "[SignatureCaptureName], " & _
                   "[SignatureCaptureEnabled], " & _
                   "[SignatureCaptureFormName], " & _
                   "[TouchScreenEnabled], " & _
                   "[KeyboardID], " & _
                   "[DefaultServiceID], " & _
                   "[PINPadEnabled], " & _
                   "[PINPadName], " & _
                   "[PINPadSystem], " & _
                   "[TransactionHost], " & _
                   "[RealTimeSigCap], " & _
                   "[Printer1GiftOptions], " & _
                   "[Printer2GiftOptions], " & _
                   "[POSTaskpad] " & _
             "FROM " & _
                   "[Register] " & _
             "ORDER BY " & strOrderBy

         Using scCom As New SqlClient.SqlCommand(strSql, scConnection)
            ' The same 15-second limit as the other readers.
            scCom.CommandTimeout = 15

            Using daData As New SqlDataAdapter(scCom)
               GetDataSetSort = New clsDsRegister
               ' The rows go into the set's Register table, as in GetDataSet.
               daData.Fill(GetDataSetSort, "Register")
            End Using
         End Using

      Catch tex As Threading.ThreadAbortException
         ' A thread abort passes through unchanged.
         Throw

      Catch ex As Exception
         ' Other failures are wrapped with the table name.
         Throw New ApplicationException("clsDbRegister.GetDataSet: " & _
                                        "Error retrieving data from table " & """Register"": " & _
                                        ex.Message, ex)
      End Try
   End Function

   ''' <summary>
   ''' Returns a populated Strongly-Typed DataSet 
   ''' filtered by the specified parameters.
   ''' </summary>
   ''' <param name="scConnection">A SQLConnection object to be used.</param>
   ''' <param name="aspParams">Any parameters to filter by.</param>
   ''' <returns>A clsDsRegister instance.</returns>
   Friend Shared Function GetDataSet(scConnection As SqlConnection, ByVal ParamArray aspParams As SqlParameter()) As clsDsRegister
      ' Applies the same equality filter as GetDataTable with parameters, but the rows land in the
      ' Register table of a new clsDsRegister, for callers that need a DataSet.
      Try
         ' One equality condition per parameter, in the order passed.
         Dim aList As New List(Of String)

         Dim strSql As String = "" & _
             "SELECT " & _
                   "[Description], " & _
                   "[PoleDisplayEnabled], " & _
                   "[Receipt2ID], " & _
                   "[ScaleEnabled], " & _
                   "[ScaleTimeout], " & _
                   "[ScannerEnabled], " & _
                   "[ZZBatchNumber], " & _
                   "[ID], " & _
                   "[Number], " & _
                   "[CurrentBatchNumber], " & _
                   "[Receipt1ID], " & _
                   "[PoleDisplayMessageID], " & _
                   "[Printer1Name], " & _
                   "[Printer1Options], " & _
                   "[Printer2Name], " & _
                   "[Printer2Options], " & _
                   "[ChannelID], " & _
                   "[NetDisplayEnabled], " & _
                   "[DBTimeStamp], " & _
                   "[DefaultPriceLevel], " & _
                   "[PoleDisplayName], " & _
                   "[ScaleName], " & _
                   "[ScannerName], " & _
                   "[Printer1Type], " & _
                   "[Printer2Type], " & _
                   "[CashDrawer1Name], " & _
                   "[CashDrawer1Enabled], " & _
                   "[CashDrawer1WaitForClose], " & _
                   "[CashDrawer1OpenTimeout], " & _
                   "[CashDrawer2Name], " & _
                   "[CashDrawer2Enabled], " & _
                   "[CashDrawer2WaitForClose], " & _
                   "[CashDrawer2OpenTimeout], " & _
                   "[StoreID], " & _
                   "[MICRName], " & _
                   "[MICREnabled], " & _
                   "[MICRTimeout], " & _
                   "[MSRName], " & _
                   "[MSREnabled], " & _
                   "[SignatureCaptureName], " & _
                   "[SignatureCaptureEnabled], " & _
                   "[SignatureCaptureFormName], " & _
                   "[TouchScreenEnabled], " & _
                   "[KeyboardID], " & _
                   "[DefaultServiceID], " & _
                   "[PINPadEnabled], " & _
                   "[PINPadName], " & _
                   "[PINPadSystem], " & _
                   "[TransactionHost], " & _
                   "[RealTimeSigCap], " & _
                   "[Printer1GiftOptions], " & _
                   "[Printer2GiftOptions], " & _
                   "[POSTaskpad] " & _
             "FROM " & _
                   "[Register]"

         For Each sp As SqlParameter In aspParams
            If Not sp.ParameterName.StartsWith("@") Then
               Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
            End If
            ' A name that fails the pattern stops the call here, inside the Try, so it reaches the
            ' caller wrapped.
            CheckParameterName(sp.ParameterName)
            ' For example, @ChannelID with value 4 gives [ChannelID] = @ChannelID.
            aList.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
         Next

         If aList.Count > 0 Then
            ' An empty ParamArray leaves this out, and the data set then receives every row.
            strSql &= " WHERE " & String.Join(" AND ", aList.ToArray)
         End If

         Using scCom As New SqlClient.SqlCommand(strSql, scConnection)
            scCom.CommandTimeout = 15
            ' The caller's parameter objects are attached to this command as they are.
            scCom.Parameters.AddRange(aspParams)

            Using daData As New SqlDataAdapter(scCom)
               GetDataSet = New clsDsRegister
               ' The rows are filled into the set's Register table, as in the unfiltered
               ' GetDataSet.
               daData.Fill(GetDataSet, "Register")
            End Using
         End Using

      Catch tex As Threading.ThreadAbortException
         ' A thread abort is rethrown unwrapped.
         Throw

      Catch ex As Exception
         ' All other errors become an ApplicationException that keeps the original as
         ' InnerException.
         Throw New ApplicationException("clsDbRegister.GetDataSet: " & _
                           "Error retrieving data from table " & """Register"": " & _
                           ex.Message, ex)
      End Try
   End Function

#End Region

#Region " Private Methods"

   Private Shared Sub CheckParameterName(ByVal strName As String)
      ' Regex.IsMatch with a pattern string uses the library's static regex cache, so checking one
      ' name per parameter does not rebuild the pattern each time.
      If Not Text.RegularExpressions.Regex.IsMatch(strName, "^@\w+$") Then
         ' The callers run this inside their Try, so this exception reaches their own callers
         ' wrapped in a further ApplicationException.
         Throw New ApplicationException("Invalid parameter name. Parameter: " & strName)
      End If
   End Sub

#If False Then
   Private Shared Sub CheckOrderBy(ByVal strOrderBy As String)
      If strOrderBy IsNot Nothing AndAlso Not Text.RegularExpressions.Regex.IsMatch(strOrderBy, "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then
         Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
      End If
   End Sub
#End If

#End Region

End Class
