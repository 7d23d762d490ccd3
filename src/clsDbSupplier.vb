' Reads and writes rows of the SQL Server table [Supplier] through shared methods. Each method
' builds one SQL statement, runs it with a 15-second command timeout, and wraps any failure other
' than a thread abort in an ApplicationException that keeps the original as its inner exception.
' Update and Insert run on a connection the caller opens and owns. Every read method opens its own
' connection from Settings.RmsConnectionString and closes it before returning. In the
' filter-taking methods, each SqlParameter's name minus its leading '@' is used as a column name,
' so the parameter names also serve as the column list. Single-row reads fill a clsDtSupplier and
' return its first row as clsDrSupplier, or Nothing if there is no row; table reads return the
' filled clsDtSupplier for the caller to keep.
Option Explicit On
Option Strict On

Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbSupplier

#Region " Data Access Methods "

  ''' <summary>
  ''' Update a record in the database.
  ''' </summary>
  ''' <param name="scConnection">The SqlConnection object.  May include an open transaction.</param>
  ''' <param name="stTransaction">The SqlTransaction object.  May be null (Nothing in VB).</param>
  ''' <param name="intID">Unique row identifier.</param>
  ''' <param name="aspParams">Array of parameters to be updated, in form @ColumnName.</param>
  ''' <remarks></remarks>
  Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer, ByVal ParamArray aspParams As SqlParameter())

    ' Collects one "[Column] = @Column" assignment per parameter; these are joined below into the
    ' SET list.
    Dim lstUpdates As New List(Of String)

    Try

      ' Each parameter name must start with '@', and the column name is the name without it, so
      ' @SupplierName sets [SupplierName]. The name is spliced into the SQL text as a bracketed
      ' identifier, so the name, not the value, decides which column is written.
      For Each spParam As SqlParameter In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then
          ' Thrown inside the Try, so the caller receives it wrapped in the Update
          ' ApplicationException raised in the Catch below.
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If
        ' TrimStart removes every leading '@' and nothing else, so a name such as "@@Code" still
        ' maps to [Code].
        lstUpdates.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
      Next

      ' Example: parameters @City and @Zip give "UPDATE [Supplier] SET [City] = @City, [Zip] =
      ' @Zip WHERE [ID] = @ID". With no parameters the SET list is empty, the server rejects the
      ' statement, and the error arrives wrapped.
      Dim strUpdate As String = "UPDATE [Supplier] SET " & _
       String.Join(", ", lstUpdates.ToArray()) & _
       " WHERE [ID] = @ID"

      ' The transaction argument goes straight to the command. When it is Nothing, the statement
      ' runs outside any transaction; when it is set, it has to belong to scConnection.
      Using cmdUpdate As New SqlCommand(strUpdate, scConnection, stTransaction)
        ' Timeout in seconds; every command in this class uses the same 15.
        cmdUpdate.CommandTimeout = 15
        ' The row key is bound separately from the caller's values, so the WHERE clause always has
        ' its value whatever the caller passes.
        cmdUpdate.Parameters.Add("@ID", SqlDbType.Int).Value = intID
        ' The caller's own SqlParameter objects are attached to this command. SqlClient lets a
        ' parameter belong to only one command's collection at a time.
        cmdUpdate.Parameters.AddRange(aspParams)
        ' The affected-row count is ignored, so an ID that matches no row completes without error.
        cmdUpdate.ExecuteNonQuery()
      End Using

    Catch ex As System.Threading.ThreadAbortException
      ' A thread abort is rethrown unchanged, so it is not turned into an ApplicationException
      ' like other errors.
      Throw
    Catch ex As Exception
      ' Every other failure is wrapped with the method and table name, including the missing-'@'
      ' check above; the original stays reachable as InnerException.
      Throw New ApplicationException("clsDbSupplier.Update: Error updating record in table ""Supplier"": " & ex.Message, ex)

    End Try

  End Sub

  ''' <summary>
  ''' Update a record in the database, outside any transaction.
  ''' </summary>
  ''' <param name="scConnection">The SqlConnection object, already open.</param>
  ''' <param name="intID">Unique row identifier.</param>
  ''' <param name="aspParams">Array of parameters to be updated, in form @ColumnName.</param>
  Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal intID As Integer, ByVal ParamArray aspParams As SqlParameter())
    ' Delegates with a Nothing transaction and forwards the ParamArray as the same array.
    Update(scConnection, Nothing, intID, aspParams)
  End Sub

  ''' <summary>
  ''' Inserts a new record into the table "Supplier" on the caller's open connection.
  ''' </summary>
  ''' <returns>The ID of the newly inserted record</returns>
  Friend Shared Function Insert( _
   ByVal scConnection As SqlConnection, _
   ByVal strCountry As String, _
   ByVal intHQID As Integer, _
   ByVal dtLastUpdated As Date, _
   ByVal strState As String, _
   ByVal strSupplierName As String, _
   ByVal strContactName As String, _
   ByVal strAddress1 As String, _
   ByVal strAddress2 As String, _
   ByVal strCity As String, _
   ByVal strZip As String, _
   ByVal strEmailAddress As String, _
   ByVal strWebPageAddress As String, _
   ByVal strCode As String, _
   ByVal strAccountNumber As String, _
   ByVal strTaxNumber As String, _
   ByVal intCurrencyID As Integer, _
   ByVal strPhoneNumber As String, _
   ByVal strFaxNumber As String, _
   ByVal strCustomText1 As String, _
   ByVal strCustomText2 As String, _
   ByVal strCustomText3 As String, _
   ByVal strCustomText4 As String, _
   ByVal strCustomText5 As String, _
   ByVal dblCustomNumber1 As Double, _
   ByVal dblCustomNumber2 As Double, _
   ByVal dblCustomNumber3 As Double, _
   ByVal dblCustomNumber4 As Double, _
   ByVal dblCustomNumber5 As Double, _
   ByVal dtCustomDate1 As Nullable(Of Date), _
   ByVal dtCustomDate2 As Nullable(Of Date), _
   ByVal dtCustomDate3 As Nullable(Of Date), _
   ByVal dtCustomDate4 As Nullable(Of Date), _
   ByVal dtCustomDate5 As Nullable(Of Date), _
   ByVal strNotes As String, _
   ByVal strTerms As String, _
   ByVal intValnevikRecordID As Nullable(Of Integer) _
   ) As Integer

    ' Inserts the specified record to this table, using only
    ' those fields with matching arguments.

    Const strSql As String = "INSERT INTO [Supplier] ([Country], [HQID], [LastUpdated], [State], [SupplierName], [ContactName], [Address1], [Address2], [City], [Zip], [EmailAddress], [WebPageAddress], [Code], [AccountNumber], [TaxNumber], [CurrencyID], [PhoneNumber], [FaxNumber], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [Notes], [Terms], [ValnevikRecordID]) VALUES (@Country, @HQID, @LastUpdated, @State, @SupplierName, @ContactName, @Address1, @Address2, @City, @Zip, @EmailAddress, @WebPageAddress, @Code, @AccountNumber, @TaxNumber, @CurrencyID, @PhoneNumber, @FaxNumber, @CustomText1, @CustomText2, @CustomText3, @CustomText4, @CustomText5, @CustomNumber1, @CustomNumber2, @CustomNumber3, @CustomNumber4, @CustomNumber5, @CustomDate1, @CustomDate2, @CustomDate3, @CustomDate4, @CustomDate5, @Notes, @Terms, @ValnevikRecordID)"

    ' Both the insert and the identity read run inside this Try, so a failure in either surfaces
    ' through the same wrapped exception.
    Try

      ' The column list and the VALUES list are paired by position; the parameters are bound by
      ' name. The connection belongs to the caller and must already be open.
      Using sqlInsertCommand As New SqlCommand(strSql, scConnection)

        With sqlInsertCommand
          .CommandTimeout = 15
          ' Each argument is bound under the parameter name used in the VALUES list. NVarChar
          ' parameters are given no size, so SqlClient infers the length from each value.
          .Parameters.Add("@Country", SqlDbType.NVarChar).Value = strCountry
          .Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
          ' LastUpdated comes from the caller, not from the server clock.
          .Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
          .Parameters.Add("@State", SqlDbType.NVarChar).Value = strState
          .Parameters.Add("@SupplierName", SqlDbType.NVarChar).Value = strSupplierName
          .Parameters.Add("@ContactName", SqlDbType.NVarChar).Value = strContactName
          .Parameters.Add("@Address1", SqlDbType.NVarChar).Value = strAddress1
          .Parameters.Add("@Address2", SqlDbType.NVarChar).Value = strAddress2
          .Parameters.Add("@City", SqlDbType.NVarChar).Value = strCity
          .Parameters.Add("@Zip", SqlDbType.NVarChar).Value = strZip
          .Parameters.Add("@EmailAddress", SqlDbType.NVarChar).Value = strEmailAddress
          .Parameters.Add("@WebPageAddress", SqlDbType.NVarChar).Value = strWebPageAddress
          .Parameters.Add("@Code", SqlDbType.NVarChar).Value = strCode
          .Parameters.Add("@AccountNumber", SqlDbType.NVarChar).Value = strAccountNumber
          .Parameters.Add("@TaxNumber", SqlDbType.NVarChar).Value = strTaxNumber
          .Parameters.Add("@CurrencyID", SqlDbType.Int).Value = intCurrencyID
          .Parameters.Add("@PhoneNumber", SqlDbType.NVarChar).Value = strPhoneNumber
          .Parameters.Add("@FaxNumber", SqlDbType.NVarChar).Value = strFaxNumber
          .Parameters.Add("@CustomText1", SqlDbType.NVarChar).Value = strCustomText1
          .Parameters.Add("@CustomText2", SqlDbType.NVarChar).Value = strCustomText2
          .Parameters.Add("@CustomText3", SqlDbType.NVarChar).Value = strCustomText3
          .Parameters.Add("@CustomText4", SqlDbType.NVarChar).Value = strCustomText4
          .Parameters.Add("@CustomText5", SqlDbType.NVarChar).Value = strCustomText5
          ' The custom numbers are bound as SQL float, which matches the 64-bit .NET Double, so
          ' the values pass without narrowing.
          .Parameters.Add("@CustomNumber1", SqlDbType.Float).Value = dblCustomNumber1
          .Parameters.Add("@CustomNumber2", SqlDbType.Float).Value = dblCustomNumber2
          .Parameters.Add("@CustomNumber3", SqlDbType.Float).Value = dblCustomNumber3
          .Parameters.Add("@CustomNumber4", SqlDbType.Float).Value = dblCustomNumber4
          .Parameters.Add("@CustomNumber5", SqlDbType.Float).Value = dblCustomNumber5
          ' A Nullable date with no value is sent as DBNull.Value, which SqlClient writes as SQL
          ' NULL, so an empty custom date is stored as NULL.
          If dtCustomDate1.HasValue = False Then
            .Parameters.Add("@CustomDate1", SqlDbType.DateTime).Value = DBNull.Value
          Else
            ' When the date has a value, the boxed Nullable becomes a plain Date in the parameter.
            .Parameters.Add("@CustomDate1", SqlDbType.DateTime).Value = dtCustomDate1
          End If
          ' CustomDate2 through CustomDate5 repeat the same NULL-or-value choice, and each date is
          ' decided independently.
          If dtCustomDate2.HasValue = False Then
            .Parameters.Add("@CustomDate2", SqlDbType.DateTime).Value = DBNull.Value
          Else
            .Parameters.Add("@CustomDate2", SqlDbType.DateTime).Value = dtCustomDate2
          End If
          If dtCustomDate3.HasValue = False Then
            .Parameters.Add("@CustomDate3", SqlDbType.DateTime).Value = DBNull.Value
          Else
            .Parameters.Add("@CustomDate3", SqlDbType.DateTime).Value = dtCustomDate3
          End If
          If dtCustomDate4.HasValue = False Then
            .Parameters.Add("@CustomDate4", SqlDbType.DateTime).Value = DBNull.Value
          Else
            .Parameters.Add("@CustomDate4", SqlDbType.DateTime).Value = dtCustomDate4
          End If
          If dtCustomDate5.HasValue = False Then
            .Parameters.Add("@CustomDate5", SqlDbType.DateTime).Value = DBNull.Value
          Else
            .Parameters.Add("@CustomDate5", SqlDbType.DateTime).Value = dtCustomDate5
          End If
          .Parameters.Add("@Notes", SqlDbType.NVarChar).Value = strNotes
          .Parameters.Add("@Terms", SqlDbType.NVarChar).Value = strTerms
          ' ValnevikRecordID follows the same rule as the custom dates: no value gives SQL NULL,
          ' otherwise the Integer is stored.
          If intValnevikRecordID.HasValue = False Then
            .Parameters.Add("@ValnevikRecordID", SqlDbType.Int).Value = DBNull.Value
          Else
            .Parameters.Add("@ValnevikRecordID", SqlDbType.Int).Value = intValnevikRecordID
          End If
          ' The row count is not checked. A rejected insert raises an exception instead, and the
          ' Catch below wraps it.
          .ExecuteNonQuery()
        End With

      End Using

      ' @@Identity is scoped to the session, so it is read on the same open connection right
      ' after the insert.
      Using sqlGetIdentityCmd As New SqlCommand("SELECT @@Identity", scConnection)
        sqlGetIdentityCmd.CommandTimeout = 15
        ' @@Identity comes back as a SQL numeric value, and CInt converts it to Integer. If no
        ' identity was generated, the result is DBNull, the conversion throws, and the Catch wraps
        ' that error.
        Return CInt(sqlGetIdentityCmd.ExecuteScalar)
      End Using

    Catch ex As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      ' Wrapped with the Insert method name; the inner exception keeps the SQL or conversion
      ' error.
      Throw New ApplicationException("clsDbSupplier.Insert: Error inserting record to table ""Supplier"": " & ex.Message, ex)
    End Try

  End Function

  ''' <summary>
  ''' Return a clsDrSupplier object.
  ''' </summary>
  ''' <returns>A clsDrSupplier object, or Nothing if no match.</returns>
  ''' <remarks></remarks>
  Friend Shared Function GetDataRow() As clsDrSupplier

    ' Stays Nothing unless the query returns at least one row.
    Dim drSupplier As clsDrSupplier = Nothing

    Try

      ' There is no WHERE or ORDER BY, so every row of the table is loaded and only the first is
      ' kept. Which supplier comes back depends on the order in which the server returns rows.
      Dim strSelect As String = "SELECT [Country], [HQID], [LastUpdated], [State], [ID], [SupplierName], [ContactName], [Address1], [Address2], [City], [Zip], [EmailAddress], [WebPageAddress], [Code], [DBTimeStamp], [AccountNumber], [TaxNumber], [CurrencyID], [PhoneNumber], [FaxNumber], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [Notes], [Terms], [ValnevikRecordID]" & _
       " FROM [Supplier]"

      ' Each call opens its own connection from Settings.RmsConnectionString, so this read does
      ' not take part in any caller transaction.
      Using scConnection As New SqlConnection(Settings.RmsConnectionString)

        scConnection.Open()

        Using cmdSelect As New SqlCommand(strSelect, scConnection)

          cmdSelect.CommandTimeout = 15

          ' The adapter fills from the already-open connection; Fill leaves a connection it did
          ' not open still open.
          Using daSupplier As New SqlDataAdapter(cmdSelect)
            ' The table is disposed after its first row is taken, so the returned row is the only
            ' object handed back.
            Using dtSupplier As New clsDtSupplier
              daSupplier.Fill(dtSupplier)
              ' The cast relies on clsDtSupplier creating its rows as clsDrSupplier. With zero
              ' rows, drSupplier stays Nothing.
              If dtSupplier.Rows.Count > 0 Then drSupplier = CType(dtSupplier.Rows(0), clsDrSupplier)
            End Using
          End Using

        End Using

        ' Close returns the connection on the normal path; if an exception skips this line, the
        ' Using block still disposes the connection.
        scConnection.Close()

      End Using

    Catch ex As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbSupplier.GetDataRow: Error retrieving data from table ""Supplier"": " & ex.Message, ex)

    End Try

    ' Nothing here means the query produced no rows.
    Return drSupplier

  End Function

#Region "Get By"

  ''' <summary>
  ''' Return a clsDrSupplier object.
  ''' </summary>
  ''' <param name="aspParams">Array of parameters used to build the query.</param>
  ''' <returns>A clsDrSupplier object, or Nothing if no match.</returns>
  ''' <remarks></remarks>
  Friend Shared Function GetDataRow(ByVal ParamArray aspParams As SqlParameter()) As clsDrSupplier

    Dim drSupplier As clsDrSupplier = Nothing

    Try

      Dim lstWhere As New List(Of String)

      Dim strSelect As String = "SELECT [Country], [HQID], [LastUpdated], [State], [ID], [SupplierName], [ContactName], [Address1], [Address2], [City], [Zip], [EmailAddress], [WebPageAddress], [Code], [DBTimeStamp], [AccountNumber], [TaxNumber], [CurrencyID], [PhoneNumber], [FaxNumber], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [Notes], [Terms], [ValnevikRecordID]" & _
       " FROM [Supplier]"

      ' Each parameter adds one equality test on the column it names. For example, @City and @HQID
      ' give " WHERE [City] = @City AND [HQID] = @HQID".
      For Each spParam As SqlParameter In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If
        ' Trim removes '@' from both ends of the name, where Update uses TrimStart, so a trailing
        ' '@' is also dropped from the column name here.
        lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
      Next

      ' With no parameters no WHERE is added, and the call behaves like the parameterless
      ' GetDataRow, returning the first row of the whole table.
      If lstWhere.Count > 0 Then strSelect += " WHERE " & Join(lstWhere.ToArray(), " AND ")

      Using scConnection As New SqlConnection(Settings.RmsConnectionString)

        scConnection.Open()

        Using cmdSelect As New SqlCommand(strSelect, scConnection)

          cmdSelect.CommandTimeout = 15
          ' Under SQL Server's default ANSI_NULLS setting, an equality test against a parameter
          ' whose value is DBNull.Value matches no rows, so NULL columns cannot be selected
          ' through this method.
          cmdSelect.Parameters.AddRange(aspParams)

          Using daSupplier As New SqlDataAdapter(cmdSelect)
            Using dtSupplier As New clsDtSupplier
              daSupplier.Fill(dtSupplier)
              ' Only the first matching row is returned. With several matches and no ORDER BY,
              ' which one comes first is up to the server.
              If dtSupplier.Rows.Count > 0 Then drSupplier = CType(dtSupplier.Rows(0), clsDrSupplier)
            End Using
          End Using

        End Using

        scConnection.Close()

      End Using

    Catch ex As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbSupplier.GetDataRow: Error retrieving data from table ""Supplier"": " & ex.Message, ex)

    End Try

    Return drSupplier

  End Function

  ''' <summary>
  ''' Return a clsDrSupplier object.
  ''' </summary>
  ''' <param name="aspParams">Array of parameters used to build the query.  String values are assumed to be LIKE fields.</param>
  ''' <returns>A clsDrSupplier object, or Nothing if no match.</returns>
  ''' <remarks></remarks>
  Friend Shared Function GetDataRowLike(ByVal ParamArray aspParams As SqlParameter()) As clsDrSupplier

    Dim drSupplier As clsDrSupplier = Nothing

    Try

      Dim lstWhere As New List(Of String)

      Dim strSelect As String = "SELECT [Country], [HQID], [LastUpdated], [State], [ID], [SupplierName], [ContactName], [Address1], [Address2], [City], [Zip], [EmailAddress], [WebPageAddress], [Code], [DBTimeStamp], [AccountNumber], [TaxNumber], [CurrencyID], [PhoneNumber], [FaxNumber], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [Notes], [Terms], [ValnevikRecordID]" & _
       " FROM [Supplier]"

      ' String values are compared with LIKE, so the caller supplies any wildcards. For example,
      ' @SupplierName = "Ac%" gives "[SupplierName] LIKE @SupplierName" and matches names starting
      ' with Ac. A value with no %, _ or bracket characters matches only that text.
      For Each spParam As SqlParameter In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        ElseIf TypeOf spParam.Value Is String Then
          lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
        Else
          lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
        End If
      Next

      ' No parameters means no WHERE clause, so the first row of the whole table is returned.
      If lstWhere.Count > 0 Then strSelect += " WHERE " & Join(lstWhere.ToArray(), " AND ")

      Using scConnection As New SqlConnection(Settings.RmsConnectionString)

        scConnection.Open()

        Using cmdSelect As New SqlCommand(strSelect, scConnection)

          cmdSelect.CommandTimeout = 15
          cmdSelect.Parameters.AddRange(aspParams)

          Using daSupplier As New SqlDataAdapter(cmdSelect)
            Using dtSupplier As New clsDtSupplier
              daSupplier.Fill(dtSupplier)
              If dtSupplier.Rows.Count > 0 Then drSupplier = CType(dtSupplier.Rows(0), clsDrSupplier)
            End Using
          End Using

        End Using

        scConnection.Close()

      End Using

    Catch ex As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbSupplier.GetDataRow: Error retrieving data from table ""Supplier"": " & ex.Message, ex)

    End Try

    Return drSupplier

  End Function

  ''' <summary>
  ''' Loads the row whose [ID] equals intID, or returns Nothing when no row has that ID.
  ''' </summary>
  Friend Shared Function GetDataRow(ByVal intID As Integer) As clsDrSupplier

    Dim drSupplier As clsDrSupplier = Nothing

    Try

      Dim strSelect As String = "SELECT [Country], [HQID], [LastUpdated], [State], [ID], [SupplierName], [ContactName], [Address1], [Address2], [City], [Zip], [EmailAddress], [WebPageAddress], [Code], [DBTimeStamp], [AccountNumber], [TaxNumber], [CurrencyID], [PhoneNumber], [FaxNumber], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [Notes], [Terms], [ValnevikRecordID]" & _
       " FROM [Supplier]" & _
       " WHERE [ID] = @ID"

      Using scConnection As New SqlConnection(Settings.RmsConnectionString)

        scConnection.Open()

        Using cmdSelect As New SqlCommand(strSelect, scConnection)

          cmdSelect.CommandTimeout = 15
          ' AddWithValue infers SqlDbType.Int from the Integer argument.
          cmdSelect.Parameters.AddWithValue("@ID", intID)

          Using daSupplier As New SqlDataAdapter(cmdSelect)
            Using dtSupplier As New clsDtSupplier
              daSupplier.Fill(dtSupplier)
              ' The first row is taken even if several rows share the ID.
              If dtSupplier.Rows.Count > 0 Then drSupplier = CType(dtSupplier.Rows(0), clsDrSupplier)
            End Using
          End Using

        End Using

        scConnection.Close()

      End Using

    Catch ex As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbSupplier.GetDataRow: Error retrieving data from table ""Supplier"": " & ex.Message, ex)

    End Try

    Return drSupplier

  End Function

#End Region

  ''' <summary>
  ''' Return a clsDtSupplier object.
  ''' </summary>
  ''' <returns>A clsDtSupplier object.</returns>
  ''' <remarks></remarks>
  Friend Shared Function GetDataTable() As clsDtSupplier

    ' Assigned inside the Using block and returned after it, so the caller owns and disposes the
    ' table.
    Dim dtSupplier As clsDtSupplier

    Try

      Dim strSelect As String = "SELECT [Country], [HQID], [LastUpdated], [State], [ID], [SupplierName], [ContactName], [Address1], [Address2], [City], [Zip], [EmailAddress], [WebPageAddress], [Code], [DBTimeStamp], [AccountNumber], [TaxNumber], [CurrencyID], [PhoneNumber], [FaxNumber], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [Notes], [Terms], [ValnevikRecordID]" & _
       " FROM [Supplier]"

      Using scConnection As New SqlConnection(Settings.RmsConnectionString)

        scConnection.Open()

        Using cmdSelect As New SqlCommand(strSelect, scConnection)

          cmdSelect.CommandTimeout = 15

          Using daSupplier As New SqlDataAdapter(cmdSelect)
            ' Created outside any Using because it outlives this method. When there are no rows,
            ' an empty table is returned, not Nothing.
            dtSupplier = New clsDtSupplier
            daSupplier.Fill(dtSupplier)
          End Using

        End Using

        scConnection.Close()

      End Using

    Catch ex As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbSupplier.GetDataTable: Error retrieving data from table ""Supplier"": " & ex.Message, ex)

    End Try

    Return dtSupplier

  End Function

  ''' <summary>
  ''' Return a clsDtSupplier object.
  ''' </summary>
  ''' <param name="strOrderBy">String of columns to order the query by.</param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Friend Shared Function GetDataTableSort(ByVal strOrderBy As String) As clsDtSupplier

    Dim dtSupplier As clsDtSupplier

    Try

      ' strOrderBy is spliced into the SQL text, so it must be a comma-separated list of column
      ' references. Each one is a plain word or a bracketed name of letters, digits, underscores
      ' and spaces, optionally dot-qualified, and optionally followed by ASC or DESC in any case.
      ' "[SupplierName] DESC, City" passes; "LEN(City)", or anything containing quotes or
      ' semicolons, fails. An empty or blank string matches because the whole list is optional.
      If strOrderBy IsNot Nothing AndAlso Not System.Text.RegularExpressions.Regex.IsMatch(strOrderBy, "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then
        ' Thrown inside the Try, so it reaches the caller wrapped in the GetDataTable
        ' ApplicationException, with this message carried inside.
        Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
      End If

      Dim strSelect As String = "SELECT [Country], [HQID], [LastUpdated], [State], [ID], [SupplierName], [ContactName], [Address1], [Address2], [City], [Zip], [EmailAddress], [WebPageAddress], [Code], [DBTimeStamp], [AccountNumber], [TaxNumber], [CurrencyID], [PhoneNumber], [FaxNumber], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [Notes], [Terms], [ValnevikRecordID]" & _
       " FROM [Supplier]"

      ' Nothing or a blank string adds no ORDER BY, which leaves the row order to the server.
      If strOrderBy IsNot Nothing AndAlso strOrderBy.Trim().Length > 0 Then strSelect += " ORDER BY " & strOrderBy

      Using scConnection As New SqlConnection(Settings.RmsConnectionString)

        scConnection.Open()

        Using cmdSelect As New SqlCommand(strSelect, scConnection)

          cmdSelect.CommandTimeout = 15

          Using daSupplier As New SqlDataAdapter(cmdSelect)
            dtSupplier = New clsDtSupplier
            daSupplier.Fill(dtSupplier)
          End Using

        End Using

        scConnection.Close()

      End Using

    Catch ex As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbSupplier.GetDataTable: Error retrieving data from table ""Supplier"": " & ex.Message, ex)

    End Try

    Return dtSupplier

  End Function

#Region "Get By"

  ''' <summary>
  ''' Return a clsDtSupplier object.
  ''' </summary>
  ''' <param name="aspParams">Array of parameters used to build the query.</param>
  ''' <returns>A clsDtSupplier object.</returns>
  ''' <remarks></remarks>
  Friend Shared Function GetDataTable(ByVal ParamArray aspParams As SqlParameter()) As clsDtSupplier

    Dim dtSupplier As clsDtSupplier

    Try

      Dim lstWhere As New List(Of String)

      Dim strSelect As String = "SELECT [Country], [HQID], [LastUpdated], [State], [ID], [SupplierName], [ContactName], [Address1], [Address2], [City], [Zip], [EmailAddress], [WebPageAddress], [Code], [DBTimeStamp], [AccountNumber], [TaxNumber], [CurrencyID], [PhoneNumber], [FaxNumber], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [Notes], [Terms], [ValnevikRecordID]" & _
       " FROM [Supplier]"

      ' Builds an equality-only filter joined with AND. A parameter whose value is DBNull.Value
      ' matches no rows under the default ANSI_NULLS setting.
      For Each spParam As SqlParameter In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If
        lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
      Next

      ' Without parameters every row is returned, as in the parameterless GetDataTable.
      If lstWhere.Count > 0 Then strSelect += " WHERE " & Join(lstWhere.ToArray(), " AND ")

      Using scConnection As New SqlConnection(Settings.RmsConnectionString)

        scConnection.Open()

        Using cmdSelect As New SqlCommand(strSelect, scConnection)

          cmdSelect.CommandTimeout = 15
          ' The caller's parameter objects are attached as they are. Their names match the
          ' placeholders in the WHERE text because those placeholders were built from the same
          ' names.
          cmdSelect.Parameters.AddRange(aspParams)

          Using daSupplier As New SqlDataAdapter(cmdSelect)
            dtSupplier = New clsDtSupplier
            daSupplier.Fill(dtSupplier)
          End Using

        End Using

        scConnection.Close()

      End Using

    Catch ex As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbSupplier.GetDataTable: Error retrieving data from table ""Supplier"": " & ex.Message, ex)

    End Try

    Return dtSupplier

  End Function

  ''' <summary>
  ''' Return a clsDtSupplier object.
  ''' </summary>
  ''' <param name="strOrderBy">String of columns to order the query by.</param>
  ''' <param name="aspParams">Array of parameters used to build the query.</param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal ParamArray aspParams As SqlParameter()) As clsDtSupplier

    Dim dtSupplier As clsDtSupplier

    Try

      Dim lstWhere As New List(Of String)

      Dim strSelect As String = "SELECT [Country], [HQID], [LastUpdated], [State], [ID], [SupplierName], [ContactName], [Address1], [Address2], [City], [Zip], [EmailAddress], [WebPageAddress], [Code], [DBTimeStamp], [AccountNumber], [TaxNumber], [CurrencyID], [PhoneNumber], [FaxNumber], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [Notes], [Terms], [ValnevikRecordID]" & _
       " FROM [Supplier]"

      For Each spParam As SqlParameter In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If
        lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
      Next

      If lstWhere.Count > 0 Then strSelect += " WHERE " & Join(lstWhere.ToArray(), " AND ")

      ' The ORDER BY text is checked against the same pattern as in the single-argument
      ' GetDataTableSort. It is appended only after the WHERE clause, since SQL requires WHERE to
      ' come first.
      If strOrderBy IsNot Nothing AndAlso Not System.Text.RegularExpressions.Regex.IsMatch(strOrderBy, "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then
        Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
      End If

      ' Example: @State plus "SupplierName" gives "... FROM [Supplier] WHERE [State] = @State
      ' ORDER BY SupplierName".
      If strOrderBy IsNot Nothing AndAlso strOrderBy.Trim().Length > 0 Then strSelect += " ORDER BY " & strOrderBy

      Using scConnection As New SqlConnection(Settings.RmsConnectionString)

        scConnection.Open()

        Using cmdSelect As New SqlCommand(strSelect, scConnection)

          cmdSelect.CommandTimeout = 15
          cmdSelect.Parameters.AddRange(aspParams)

          Using daSupplier As New SqlDataAdapter(cmdSelect)
            dtSupplier = New clsDtSupplier
            daSupplier.Fill(dtSupplier)
          End Using

        End Using

        scConnection.Close()

      End Using

    Catch ex As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbSupplier.GetDataTable: Error retrieving data from table ""Supplier"": " & ex.Message, ex)

    End Try

    Return dtSupplier

  End Function

  ''' <summary>
  ''' Return a clsDtSupplier object.
  ''' </summary>
  ''' <param name="aspParams">Array of parameters used to build the query.  String values are assumed to be LIKE fields.</param>
  ''' <returns>A clsDtSupplier object.</returns>
  ''' <remarks></remarks>
  Friend Shared Function GetDataTableLike(ByVal ParamArray aspParams As SqlParameter()) As clsDtSupplier

    Dim dtSupplier As clsDtSupplier

    Try

      Dim lstWhere As New List(Of String)

      Dim strSelect As String = "SELECT [Country], [HQID], [LastUpdated], [State], [ID], [SupplierName], [ContactName], [Address1], [Address2], [City], [Zip], [EmailAddress], [WebPageAddress], [Code], [DBTimeStamp], [AccountNumber], [TaxNumber], [CurrencyID], [PhoneNumber], [FaxNumber], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [Notes], [Terms], [ValnevikRecordID]" & _
       " FROM [Supplier]"

      ' Applies the same LIKE-for-strings rule as GetDataRowLike, but returns every matching row
      ' rather than only the first.
      For Each spParam As SqlParameter In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        ElseIf TypeOf spParam.Value Is String Then
          lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
        Else
          lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
        End If
      Next

      ' With no parameters the full table is returned.
      If lstWhere.Count > 0 Then strSelect += " WHERE " & Join(lstWhere.ToArray(), " AND ")

      Using scConnection As New SqlConnection(Settings.RmsConnectionString)

        scConnection.Open()

        Using cmdSelect As New SqlCommand(strSelect, scConnection)

          cmdSelect.CommandTimeout = 15
          cmdSelect.Parameters.AddRange(aspParams)

          Using daSupplier As New SqlDataAdapter(cmdSelect)
            dtSupplier = New clsDtSupplier
            daSupplier.Fill(dtSupplier)
          End Using

        End Using

        scConnection.Close()

      End Using

    Catch ex As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbSupplier.GetDataTable: Error retrieving data from table ""Supplier"": " & ex.Message, ex)

    End Try

    Return dtSupplier

  End Function

#End Region

#End Region

End Class
