' Reads, deletes and filters rows of the TaxEntry table for this partial class. The select methods
' build a SELECT over eight columns and may add a WHERE clause built from the names of the
' SqlParameter objects passed in. They run it on the caller's connection and transaction and fill
' a new clsDsTaxEntry through a SqlDataAdapter. The Delete overloads remove a row by ID, either on
' a connection they open from Settings.RmsConnectionString or on the caller's connection and
' transaction. clsDtTaxEntry is the typed table for these rows, and the two Lookup functions
' filter such an in-memory table with DataTable.Select instead of querying the server.
Option Explicit On
Option Strict On

Partial Friend NotInheritable Class clsDbTaxEntry

   '************************************************************************************************
   ' Procedure:  GetDataSetLike
   ' Purpose: Returns a strongly typed dataset containing matching records in the table.
   '   All parameters must be of the form "@fieldname"
   '   The search parameters will be concatenated with the AND operator.
   '************************************************************************************************
   Friend Shared Function GetDataSetLike(ByVal scConnection As SqlClient.SqlConnection, _
                                         ByVal stTransaction As SqlClient.SqlTransaction, _
                                         ByVal ParamArray aspParams() As SqlClient.SqlParameter) _
                           As clsDsTaxEntry

      Try
         ' Each parameter adds one condition, and the column name is the parameter name with its
         ' '@' removed. For example, @StoreID = 3 and @TransactionNumber = "12%" give "WHERE
         ' [StoreID] = @StoreID AND [TransactionNumber] LIKE @TransactionNumber".
         Dim astrCriteria As New List(Of String)
         Dim strSql As String = "SELECT [StoreID], [ID], [TaxID], [TransactionNumber], [Tax], [TaxableAmount], " &
                                "[DBTimeStamp], [TransactionEntryID] " &
                                "FROM [TaxEntry]"
         Dim spParam As SqlClient.SqlParameter
         For Each spParam In aspParams
            ' This check runs inside the Try, so the ApplicationException raised here is caught
            ' below and wrapped again with the method prefix; callers find this message in
            ' InnerException.
            If Not spParam.ParameterName.StartsWith("@") Then
               Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
                                              spParam.ParameterName)
            End If
            ' String values are compared with LIKE so callers can pass the wildcards % and _, and
            ' a string with no wildcard acts as a plain match. Every other value type, DBNull
            ' included, is compared with =.
            If TypeOf spParam.Value Is String Then
               ' Trim strips every leading and trailing '@', so "@TaxID" becomes the column TaxID
               ' while the untrimmed name stays the placeholder.
               astrCriteria.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & _
                                spParam.ParameterName)
            Else
               astrCriteria.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & _
                                spParam.ParameterName)
            End If
         Next
         ' With no parameters no WHERE clause is added and every row of TaxEntry is returned.
         If astrCriteria.Count > 0 Then
            strSql &= " WHERE " & Join(astrCriteria.ToArray, " AND ")
         End If

         ' The command runs on the caller's connection and transaction. SqlDataAdapter.Fill opens
         ' a closed connection for the call and closes it again. When a transaction is passed, it
         ' must belong to this same connection.
         Using cmCommand As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
            cmCommand.CommandTimeout = 15
            ' AddRange adds the caller's own parameter objects, not copies. SqlClient lets a
            ' parameter belong to only one collection, so each call needs new SqlParameter
            ' objects.
            cmCommand.Parameters.AddRange(aspParams)
            Using daAdapter As New SqlClient.SqlDataAdapter(cmCommand)
               Dim dsData As New clsDsTaxEntry
               ' Filling under the name "TaxEntry" puts the rows into the dataset's table of that
               ' name. The return inside the Using blocks still disposes the adapter and command,
               ' and the disconnected dataset stays usable.
               daAdapter.Fill(dsData, "TaxEntry")
               Return dsData
            End Using
         End Using

      Catch odbException As Threading.ThreadAbortException
         ' no action
         Throw
      Catch ex As Exception
         ' Any other failure, whether from the server, the timeout or the name check, is rethrown
         ' with the table named and the original kept as InnerException.
         Throw New ApplicationException( _
            "clsDbTaxEntry.GetDataSet: Error retrieving data from table ""TaxEntry"": " & _
            ex.Message, ex)
      End Try

   End Function

   '************************************************************************************************
   ' Procedure:  GetDataSetLikeSort
   ' Purpose: Returns a strongly typed dataset containing matching records in the table.
   '   All parameters must be of the form "@fieldname"
   '   The search parameters will be concatenated with the AND operator.
   '************************************************************************************************
   Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, _
                                             ByVal scConnection As SqlClient.SqlConnection, _
                                             ByVal stTransaction As SqlClient.SqlTransaction, _
                                             ByVal ParamArray aspParams() As SqlClient.SqlParameter) _
                           As clsDsTaxEntry

      Try
         ' The criteria are built exactly as in GetDataSetLike: LIKE for string values, = for the
         ' rest, all joined with AND.
         Dim astrCriteria As New List(Of String)
         Dim strSql As String = "SELECT [StoreID], [ID], [TaxID], [TransactionNumber], [Tax], [TaxableAmount], " &
                                "[DBTimeStamp], [TransactionEntryID] " &
                                "FROM [TaxEntry]"
         Dim spParam As SqlClient.SqlParameter
         For Each spParam In aspParams
            If Not spParam.ParameterName.StartsWith("@") Then
               Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
                                              spParam.ParameterName)
            End If
            If TypeOf spParam.Value Is String Then
               astrCriteria.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & _
                                spParam.ParameterName)
            Else
               astrCriteria.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & _
                                spParam.ParameterName)
            End If
         Next
         If astrCriteria.Count > 0 Then
            strSql &= " WHERE " & Join(astrCriteria.ToArray, " AND ")
         End If
         ' The sort text is appended to the SQL without parameters, so CheckOrderBy lets only
         ' column names with an optional ASC or DESC through. Nothing or blank text leaves the
         ' ORDER BY out.
         If Not String.IsNullOrWhiteSpace(strOrderBy) Then CheckOrderBy(strOrderBy)
         ' The sort text goes after any WHERE clause, so "TransactionNumber DESC" gives "... WHERE
         ' ... ORDER BY TransactionNumber DESC".
         If strOrderBy IsNot Nothing AndAlso strOrderBy.Trim.Length > 0 Then
            strSql &= " ORDER BY " & strOrderBy
         End If

         ' Execution matches GetDataSetLike: caller's connection and transaction, a 15 second
         ' timeout, and the caller's parameter objects bound directly.
         Using cmCommand As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
            cmCommand.CommandTimeout = 15
            cmCommand.Parameters.AddRange(aspParams)
            Using daAdapter As New SqlClient.SqlDataAdapter(cmCommand)
               Dim dsData As New clsDsTaxEntry
               daAdapter.Fill(dsData, "TaxEntry")
               Return dsData
            End Using
         End Using

      Catch OdbException As Threading.ThreadAbortException
         ' no action
         Throw
      Catch ex As Exception
         Throw New ApplicationException( _
            "clsDbTaxEntry.GetDataSet: Error retrieving data from table ""TaxEntry"": " & _
            ex.Message, ex)
      End Try

   End Function

   '************************************************************************************************
   ' Procedure:  GetDataSet
   ' Purpose: Returns a dataset containing a record from the table matching the primary key.
   '************************************************************************************************
   Friend Shared Function GetDataSet(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, _
                                     ByVal intID As Integer) _
                           As clsDsTaxEntry

      Try
         ' The parameter name is fixed, so no '@' check is needed. When no row has the given ID,
         ' the typed table comes back empty rather than the result being Nothing.
         Dim strSql As String = "SELECT [StoreID], [ID], [TaxID], [TransactionNumber], [Tax], [TaxableAmount], " &
                                "[DBTimeStamp], [TransactionEntryID] " &
                                "FROM [TaxEntry] " &
                                "WHERE [ID] = @ID"
         Using cmCommand As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
            cmCommand.CommandTimeout = 15
            ' AddWithValue takes the SQL type from the Integer argument, so @ID is sent as an int.
            cmCommand.Parameters.AddWithValue("@ID", intID)
            Using daAdapter As New SqlClient.SqlDataAdapter(cmCommand)
               Dim dsData As New clsDsTaxEntry
               daAdapter.Fill(dsData, "TaxEntry")
               Return dsData
            End Using
         End Using

      Catch OdbException As Threading.ThreadAbortException
         ' no action
         Throw
      Catch ex As Exception
         Throw New ApplicationException( _
            "clsDbTaxEntry.GetDataSet: Error retrieving data from table ""TaxEntry"": " & _
            ex.Message, ex)
      End Try

   End Function

   '************************************************************************************************
   ' Procedure: GetRecord
   ' Purpose:   Returns a dataset containing a record from the table matching the primary key.
   '************************************************************************************************
   Friend Shared Function GetRecord(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, _
                                    ByVal intID As Integer) _
                           As clsDsTaxEntry

      Try
         ' Runs the same query as GetDataSet(connection, transaction, ID); only the method name in
         ' the error message differs.
         Dim strSql As String = "SELECT [StoreID], [ID], [TaxID], [TransactionNumber], [Tax], [TaxableAmount], " &
                                "[DBTimeStamp], [TransactionEntryID] " &
                                "FROM [TaxEntry] " &
                                "WHERE [ID] = @ID"
         Using cmCommand As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
            cmCommand.CommandTimeout = 15
            cmCommand.Parameters.AddWithValue("@ID", intID)
            Using daAdapter As New SqlClient.SqlDataAdapter(cmCommand)
               Dim dsData As New clsDsTaxEntry
               daAdapter.Fill(dsData, "TaxEntry")
               Return dsData
            End Using
         End Using

      Catch OdbException As Threading.ThreadAbortException
         ' no action
         Throw
      Catch ex As Exception
         Throw New ApplicationException( _
            "clsDbTaxEntry.GetRecord: Error retrieving data from table ""TaxEntry"": " & _
            ex.Message, ex)
      End Try

   End Function

   '************************************************************************************************
   ' Procedure: GetRecord
   ' Purpose:   Returns a strongly typed dataset containing matching records in the table.
   '            All parameters must be of the form "@fieldname"
   '            The search parameters will be concatenated with the AND operator.
   '************************************************************************************************
   Friend Shared Function GetRecord(ByVal scConnection As SqlClient.SqlConnection, _
                                    ByVal stTransaction As SqlClient.SqlTransaction, _
                                    ByVal ParamArray aspParams() As SqlClient.SqlParameter) _
                           As clsDsTaxEntry

      Try
         Dim astrCriteria As New List(Of String)
         Dim strSql As String = "SELECT [StoreID], [ID], [TaxID], [TransactionNumber], [Tax], [TaxableAmount], " &
                                "[DBTimeStamp], [TransactionEntryID] " &
                                "FROM [TaxEntry]"
         Dim spParam As SqlClient.SqlParameter
         ' Unlike the Like variants, every parameter is compared with =, strings included, so % or
         ' _ in a string value is matched as a literal character.
         For Each spParam In aspParams
            If Not spParam.ParameterName.StartsWith("@") Then
               Throw New ApplicationException( _
                  "Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
            End If
            ' Example: @TaxID = 2 and @TransactionNumber = "12%" give "[TaxID] = @TaxID AND
            ' [TransactionNumber] = @TransactionNumber", which matches only the exact text 12%.
            astrCriteria.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
         Next
         If astrCriteria.Count > 0 Then
            strSql &= " WHERE " & Join(astrCriteria.ToArray, " AND ")
         End If

         Using cmCommand As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
            cmCommand.CommandTimeout = 15
            cmCommand.Parameters.AddRange(aspParams)
            Using daAdapter As New SqlClient.SqlDataAdapter(cmCommand)
               Dim dsData As New clsDsTaxEntry
               daAdapter.Fill(dsData, "TaxEntry")
               Return dsData
            End Using
         End Using

      Catch OdbException As Threading.ThreadAbortException
         ' no action
         Throw
      Catch ex As Exception
         Throw New ApplicationException( _
            "clsDbTaxEntry.GetRecord: Error retrieving data from table ""TaxEntry"": " & _
            ex.Message, ex)
      End Try

   End Function

   '************************************************************************************************
   ' Procedure: GetRecordLike
   ' Purpose:   Returns a strongly typed dataset containing matching records in the table.
   '            All parameters must be of the form "@fieldname"
   '            The search parameters will be concatenated with the AND operator.
   '************************************************************************************************
   Friend Shared Function GetRecordLike(ByVal scConnection As SqlClient.SqlConnection, _
                                        ByVal stTransaction As SqlClient.SqlTransaction, _
                                        ByVal ParamArray aspParams() As SqlClient.SqlParameter) _
                           As clsDsTaxEntry

      Try
         ' Builds and runs the same LIKE-or-equals query as GetDataSetLike; only the name in the
         ' error message differs.
         Dim astrCriteria As New List(Of String)
         Dim strSql As String = "SELECT [StoreID], [ID], [TaxID], [TransactionNumber], [Tax], [TaxableAmount], " &
                                "[DBTimeStamp], [TransactionEntryID] " &
                                "FROM [TaxEntry]"
         Dim spParam As SqlClient.SqlParameter
         For Each spParam In aspParams
            If Not spParam.ParameterName.StartsWith("@") Then
               Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
                                              spParam.ParameterName)
            End If
            If TypeOf spParam.Value Is String Then
               astrCriteria.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & _
                                spParam.ParameterName)
            Else
               astrCriteria.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & _
                                spParam.ParameterName)
            End If
         Next
         If astrCriteria.Count > 0 Then
            strSql &= " WHERE " & Join(astrCriteria.ToArray, " AND ")
         End If

         Using cmCommand As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
            cmCommand.CommandTimeout = 15
            cmCommand.Parameters.AddRange(aspParams)
            Using daAdapter As New SqlClient.SqlDataAdapter(cmCommand)
               Dim dsData As New clsDsTaxEntry
               daAdapter.Fill(dsData, "TaxEntry")
               Return dsData
            End Using
         End Using

      Catch OdbException As Threading.ThreadAbortException
         ' no action
         Throw
      Catch ex As Exception
         Throw New ApplicationException( _
            "clsDbTaxEntry.GetRecord: Error retrieving data from table ""TaxEntry"": " & _
            ex.Message, ex)
      End Try

   End Function


   '************************************************************************************************
   ' Procedure:  Delete
   ' Purpose: Deletes the specified record.
   '************************************************************************************************
   Friend Shared Sub Delete(ByVal intID As Integer)

      Try
         ' Opens its own connection from Settings.RmsConnectionString, so the delete takes no part
         ' in any caller transaction and commits as soon as it runs.
         Dim strSql As String = "DELETE FROM [TaxEntry] WHERE [ID] = @ID"
         Using sqlConn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
            sqlConn.Open()
            Using sqlComm As New SqlClient.SqlCommand(strSql, sqlConn)
               sqlComm.CommandTimeout = 15
               sqlComm.Parameters.AddWithValue("@ID", intID)
               ' The affected-row count is discarded, so an ID that matches no row raises no
               ' error.
               sqlComm.ExecuteNonQuery()
            End Using
            ' Close is explicit here, but leaving the Using block would also close and dispose the
            ' connection.
            sqlConn.Close()
         End Using

      Catch OdbException As Threading.ThreadAbortException
         ' no action
         Throw
      Catch ex As Exception
         Throw New ApplicationException( _
            "clsDbTaxEntry.Delete: Error deleting data from table ""TaxEntry"": " & _
            ex.Message, ex)
      End Try

   End Sub

   '************************************************************************************************
   ' Procedure:  Delete
   ' Purpose: Deletes the specified record.
   '************************************************************************************************
   Friend Shared Sub Delete(ByVal scConnection As SqlClient.SqlConnection, _
                            ByVal intID As Integer)

      Try
         ' The caller's connection must already be open, because ExecuteNonQuery does not open it.
         ' If that connection has a pending local transaction, SqlClient rejects this command
         ' because no transaction is set; use the transaction overload in that case.
         Dim strSql As String = "DELETE FROM [TaxEntry] WHERE [ID] = @ID"
         Using sqlComm As New SqlClient.SqlCommand(strSql, scConnection)
            sqlComm.CommandTimeout = 15
            sqlComm.Parameters.AddWithValue("@ID", intID)
            sqlComm.ExecuteNonQuery()
         End Using

      Catch OdbException As Threading.ThreadAbortException
         ' no action
         Throw
      Catch ex As Exception
         Throw New ApplicationException( _
            "clsDbTaxEntry.Delete: Error deleting data from table ""TaxEntry"": " & _
            ex.Message, ex)
      End Try

   End Sub

   '************************************************************************************************
   ' Procedure:  Delete
   ' Purpose: Deletes the specified record
   '************************************************************************************************
   Friend Shared Sub Delete(ByVal scConnection As SqlClient.SqlConnection, _
                            ByVal stTransaction As SqlClient.SqlTransaction, _
                            ByVal intID As Integer)

      Try
         Dim strSql As String = "DELETE FROM [TaxEntry] WHERE [ID] = @ID"
         ' The delete joins the caller's transaction, so it is undone if the caller rolls back.
         ' The transaction must belong to scConnection.
         Using sqlComm As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
            sqlComm.CommandTimeout = 15
            sqlComm.Parameters.AddWithValue("@ID", intID)
            sqlComm.ExecuteNonQuery()
         End Using

      Catch OdbException As Threading.ThreadAbortException
         ' no action
         Throw
      Catch ex As Exception
         Throw New ApplicationException( _
            "clsDbTaxEntry.Delete: Error deleting data from table ""TaxEntry"": " & _
            ex.Message, ex)
      End Try

   End Sub

#Region "Class clsDtTaxEntry"
   '************************************************************************************************
   ' Procedure:  clsDtTaxEntry
   ' Purpose: This class inherits from DataTable to create a strongly typed DataTable
   '          specific to the table.
   '************************************************************************************************
   Partial Friend Class clsDtTaxEntry
      Inherits TypedTableBase(Of clsDrTaxEntry)

      ''' <summary>
      ''' The name "TaxEntry" is the same one the select methods pass to Fill, so a table built here
      ''' lines up with the filled data. BeginInit and EndInit put the table in its initializing
      ''' state while InitClass runs.
      ''' </summary>
      Public Sub New()
         MyBase.New()
         Me.TableName = "TaxEntry"
         Me.BeginInit()
         InitClass()
         Me.EndInit()
      End Sub

      ''' <summary>
      ''' Copies only table-level settings from another table, not its columns or rows.
      ''' CaseSensitive, Locale and Namespace are copied only when they differ from the source's
      ''' DataSet, so matching values keep following the DataSet. The source table must belong to a
      ''' DataSet, because table.DataSet is read.
      ''' </summary>
      Friend Sub New(ByVal table As DataTable)
         MyBase.New()
         Me.TableName = table.TableName
         If (table.CaseSensitive <> table.DataSet.CaseSensitive) Then
            Me.CaseSensitive = table.CaseSensitive
         End If
         If (table.Locale.ToString <> table.DataSet.Locale.ToString) Then
            Me.Locale = table.Locale
         End If
         If (table.Namespace <> table.DataSet.Namespace) Then
            Me.Namespace = table.Namespace
         End If
         Me.Prefix = table.Prefix
         Me.MinimumCapacity = table.MinimumCapacity
      End Sub

      ''' <summary>
      ''' Deserialization constructor: the base class restores the table from the serialized data,
      ''' and InitVars runs after that.
      ''' </summary>
      Protected Sub New(ByVal info As Runtime.Serialization.SerializationInfo, ByVal context As Runtime.Serialization.StreamingContext)
         MyBase.New(info, context)
         InitVars()
      End Sub

      ''' <summary>
      ''' This and the following column properties expose the column fields, so callers can refer to
      ''' a column object instead of its name string, for example when reading rows or building
      ''' views.
      ''' </summary>
      Public ReadOnly Property StoreIDColumn() As DataColumn
         Get
            Return m_dcStoreID
         End Get
      End Property

      Public ReadOnly Property IDColumn() As DataColumn
         Get
            Return m_dcID
         End Get
      End Property

      Public ReadOnly Property TaxIDColumn() As DataColumn
         Get
            Return m_dcTaxID
         End Get
      End Property

      Public ReadOnly Property TransactionNumberColumn() As DataColumn
         Get
            Return m_dcTransactionNumber
         End Get
      End Property

      Public ReadOnly Property TaxColumn() As DataColumn
         Get
            Return m_dcTax
         End Get
      End Property

      Public ReadOnly Property TaxableAmountColumn() As DataColumn
         Get
            Return m_dcTaxableAmount
         End Get
      End Property

      Public ReadOnly Property DBTimeStampColumn() As DataColumn
         Get
            Return m_dcDBTimeStamp
         End Get
      End Property

      Public ReadOnly Property TransactionEntryIDColumn() As DataColumn
         Get
            Return m_dcTransactionEntryID
         End Get
      End Property

      '************************************************************************************************
      ' Property:  Count
      ' Purpose: Returns the number of the rows the table contains
      '************************************************************************************************
      Public ReadOnly Property Count() As Integer
         Get
            Return Me.Rows.Count
         End Get
      End Property

   End Class
#End Region

   '************************************************************************************************
   ' Procedure:  LookupDataRowFromTable
   ' Purpose: Retrieves a datarow based on a primary key value.
   '************************************************************************************************
   Friend Shared Function LookupDataRowFromTable(ByVal dtTable As clsDtTaxEntry, _
                                                 ByVal ParamArray aspParams() As SqlClient.SqlParameter) _
                          As clsDrTaxEntry

      ' Builds a DataTable.Select filter expression, not SQL, and runs it only against the rows
      ' already in dtTable. Select has no parameters, so each value is written into the expression
      ' as a literal of the form its type needs.
      Dim lstCriteria As New List(Of String)
      Dim pr As SqlClient.SqlParameter
      Dim adrFound() As clsDrTaxEntry

      Try
         For Each pr In aspParams
            If Not pr.ParameterName.StartsWith("@") Then
               Throw New ApplicationException( _
                                "Parameter name missing leading '@'. Parameter: " & _
                                pr.ParameterName)
            End If
            If TypeOf pr.Value Is String Then
               ' Strings are quoted and each embedded quote is doubled, so a value O'Neil becomes
               ' "Name = 'O''Neil'". Mid(…, 2) drops the first character, which the check above
               ' has shown is the '@'.
               lstCriteria.Add(Mid(pr.ParameterName, 2) & " = '" & CStr(pr.Value).Replace("'", "''") & "'")
            ElseIf TypeOf pr.Value Is Boolean Then
               ' Booleans become 'True' or 'False' as quoted text, which the expression parser
               ' converts when it compares against a Boolean column.
               lstCriteria.Add(Mid(pr.ParameterName, 2) & " = '" & CStr(CBool(pr.Value)) & "'")
            ElseIf TypeOf pr.Value Is DateTime Then
               ' Dates are written between # marks in the invariant culture's format, so the
               ' literal does not change with the machine's regional settings.
               lstCriteria.Add(String.Format(Globalization.CultureInfo.InvariantCulture.DateTimeFormat, _
                                               Mid(pr.ParameterName, 2) & " = #{0}#", pr.Value))
            ElseIf IsNumeric(pr.Value) Then
               lstCriteria.Add(String.Format(Globalization.CultureInfo.InvariantCulture.NumberFormat, _
                                               Mid(pr.ParameterName, 2) & " = {0}", pr.Value))
            Else
               ' DBNull and any other value type that fits none of the branches above cannot be
               ' written as a literal here, so the lookup stops with this message, which is then
               ' wrapped by the Catch below.
               Throw New ApplicationException( _
                                "Cannot select by data type '" & _
                                pr.Value.GetType().ToString & "' on field [" & _
                                Mid(pr.ParameterName, 2) & "]")
            End If
         Next

         ' With no parameters the filter is an empty string, and Select then returns every row of
         ' the table.
         adrFound = DirectCast(dtTable.Select(Join(lstCriteria.ToArray, " AND ")), clsDrTaxEntry())
         ' Select returns an empty array rather than Nothing when nothing matches; either case
         ' gives Nothing to the caller.
         If adrFound Is Nothing OrElse adrFound.Length = 0 Then
            Return Nothing
         End If
         ' When several rows match, only the first element of the array is returned.
         Return adrFound(0)

      Catch OdbException As Threading.ThreadAbortException
         ' no action
         Throw
      Catch ex As Exception
         Throw New ApplicationException( _
                     "clsDbTaxEntry.LookupDataRowFromTable: Error filtering data in table ""TaxEntry"": " & _
                     ex.Message, ex)
      End Try

   End Function

   '************************************************************************************************
   ' Procedure:  LookupDataTableFromTable
   ' Purpose: Retrieves a table containing matching rows.
   '************************************************************************************************
   Friend Shared Function LookupDataTableFromTable(ByVal dtTable As clsDtTaxEntry, _
                                                   ByVal ParamArray aspParams() As SqlClient.SqlParameter) _
                          As clsDtTaxEntry

      Dim lstCriteria As New List(Of String)
      Dim pr As SqlClient.SqlParameter
      Dim adrFound() As clsDrTaxEntry
      Dim drFound As clsDrTaxEntry
      Dim dtFound As clsDtTaxEntry

      Try
         ' The result table is built with the parameterless constructor, so it is named "TaxEntry"
         ' and has no link to dtTable.
         dtFound = New clsDtTaxEntry()

         For Each pr In aspParams
            If Not pr.ParameterName.StartsWith("@") Then
               Throw New ApplicationException( _
                                "Parameter name missing leading '@'. Parameter: " & _
                                pr.ParameterName)
            End If
            If TypeOf pr.Value Is String Then
               lstCriteria.Add(Mid(pr.ParameterName, 2) & " = '" & CStr(pr.Value).Replace("'", "''") & "'")
            ElseIf TypeOf pr.Value Is Boolean Then
               lstCriteria.Add(Mid(pr.ParameterName, 2) & " = '" & CStr(CBool(pr.Value)) & "'")
            ElseIf TypeOf pr.Value Is DateTime Then
               lstCriteria.Add(String.Format(Globalization.CultureInfo.InvariantCulture.DateTimeFormat, _
                                               Mid(pr.ParameterName, 2) & " = #{0}#", pr.Value))
            ElseIf IsNumeric(pr.Value) Then
               lstCriteria.Add(String.Format(Globalization.CultureInfo.InvariantCulture.NumberFormat, _
                                               Mid(pr.ParameterName, 2) & " = {0}", pr.Value))
            Else
               Throw New ApplicationException( _
                                "Cannot select by data type '" & _
                                pr.Value.GetType().ToString & "' on field [" & _
                                Mid(pr.ParameterName, 2) & "]")
            End If
         Next

         ' Same filter expression as LookupDataRowFromTable, built from the same per-type literal
         ' rules.
         adrFound = DirectCast(dtTable.Select(Join(lstCriteria.ToArray, " AND ")), clsDrTaxEntry())
         If Not adrFound Is Nothing Then
            For Each drFound In adrFound
               ' ImportRow copies each matching row's values and row state into dtFound, so
               ' changes made to the result do not touch dtTable.
               dtFound.ImportRow(drFound)
            Next
         End If

         ' When nothing matches, an empty table is returned, never Nothing.
         Return dtFound

      Catch OdbException As Threading.ThreadAbortException
         ' no action
         Throw
      Catch ex As Exception
         Throw New ApplicationException( _
                     "clsDbTaxEntry.LookupDataTableFromTable: Error filtering data in table ""TaxEntry"": " & _
                     ex.Message, ex)
      End Try
   End Function

End Class
