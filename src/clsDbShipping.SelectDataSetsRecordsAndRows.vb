' Reads rows of the Shipping table through ADO.NET and returns them in one of two forms: a new
' clsDsShipping dataset, or the first clsDrShipping row of a filled clsDtShipping table. The
' filtered variants turn each caller SqlParameter into a WHERE condition on the column named by
' the parameter minus its '@', and join the conditions with AND. The Like variants use LIKE for
' String values and = for everything else, while GetRecord and GetDataRow with parameters always
' use =. The Sort variants append caller ORDER BY text only after a regex check of its shape.
' Every method uses a 15 second timeout, lets ThreadAbortException through and wraps any other
' failure in an ApplicationException that keeps the original as its inner exception.
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbShipping

  #Region " GetDataSetLike() "

    Friend Shared Function GetDataSetLike(ByVal scConnection As SqlConnection _
      , ByVal ParamArray aspParams() As SqlParameter _
    ) As clsDsShipping
      Try
        Dim lstrWHERE As New List(Of String)
        ' Every column name ends with a space so that the closing FROM joins cleanly; keep that
        ' spacing when adding or removing columns.
        Dim strSQL As String _
         = "SELECT " _
         & "[ID] " _
         & ", [StoreID] " _
         & ", [ServiceID] " _
         & ", [TransactionNumber] " _
         & ", [OrderHistoryID] " _
         & ", [Charge] " _
         & ", [TrackingNumber] " _
         & ", [Notes] " _
         & ", [DBTimeStamp] " _
         & ", [Name] " _
         & ", [Company] " _
         & ", [Address] " _
         & ", [Address2] " _
         & ", [City] " _
         & ", [State] " _
         & ", [Zip] " _
         & ", [Country] " _
         & ", [EmailAddress] " _
         & ", [Status] " _
         & ", [CODReturnTrackingNumber] " _
         & ", [PackagingDate] " _
         & ", [NetShipCost] " _
         & ", [CarrierName] " _
         & ", [ServiceName] " _
         & ", [TotalWeight] " _
         & ", [DeclaredValue] " _
         & ", [DateCreated] " _
         & ", [DateProcessed] " _
         & ", [PhoneNumber] " _
         & ", [FaxNumber] " _
         & "FROM [Shipping]"

        ' Parameters are checked and converted in the order passed, so the conditions appear in
        ' that order. The first bad name aborts before any SQL runs.
        For Each spParam As SqlParameter In aspParams
          ' The parameter name serves as both the column name and the SQL placeholder, so it must
          ' carry the '@' that the placeholder needs.
          If (Not spParam.ParameterName.StartsWith("@")) Then
            Throw New ApplicationException( _
             "Parameter name missing leading '@'. Parameter: " _
             & spParam.ParameterName _
            )
          End If

          ' Only a String value selects LIKE, so % and _ inside the value act as wildcards.
          ' Nothing, DBNull and any non-string value fall through to equality.
          If (TypeOf spParam.Value Is String) Then
            ' Trim removes '@' from both ends of the name, so @Zip becomes [Zip].
            lstrWHERE.Add( _
             "[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] " _
             & "LIKE " _
             & spParam.ParameterName _
            )
          Else
            lstrWHERE.Add( _
             "[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] " _
             & "= " _
             & spParam.ParameterName _
            )
          End If
        Next

        ' With zero parameters the list stays empty and no WHERE is added. The leading space in "
        ' WHERE " separates it from [Shipping].
        If (lstrWHERE.Count > 0) Then
          strSQL &= " WHERE " & Join(lstrWHERE.ToArray, " AND ")
        End If

        Using cmdToExecute As New SqlCommand(strSQL, scConnection)
          cmdToExecute.CommandTimeout = 15
          ' The caller's own SqlParameter objects are attached, not copies. ADO.NET lets a
          ' parameter belong to only one parameter collection, so callers build new parameters for
          ' each call.
          cmdToExecute.Parameters.AddRange(aspParams)
          Using da As New SqlDataAdapter(cmdToExecute)
            GetDataSetLike = New clsDsShipping()
            ' Fill opens the connection if it is closed and closes it again afterwards; it leaves
            ' an already open connection open. Rows go into the dataset table named Shipping.
            da.Fill(GetDataSetLike, "Shipping")
          End Using
        End Using
      Catch exp As System.Threading.ThreadAbortException
        ' ThreadAbortException is rethrown as-is so that it is not buried inside an
        ' ApplicationException.
        Throw
      Catch exp As Exception
        ' Any other failure is wrapped here with the table name, and the original is kept as
        ' InnerException. That includes the missing-'@' error thrown above.
        Throw New ApplicationException("clsDbShipping.GetDataSet: Error retrieving data from table ""Shipping"": " & exp.Message, exp)
      End Try
    End Function


    ''' <summary>
    ''' Filters exactly like GetDataSetLike, then appends an ORDER BY built from strOrderBy after
    ''' the WHERE clause.
    ''' </summary>
    Friend Shared Function GetDataSetLikeSort( _
      ByVal strOrderBy As String, ByVal scConnection As SqlConnection _
      , ByVal ParamArray aspParams() As SqlParameter _
    ) As clsDsShipping
      Try
        Dim lstrWHERE As New List(Of String)
        Dim strSQL As String _
         = "SELECT " _
         & "[ID] " _
         & ", [StoreID] " _
         & ", [ServiceID] " _
         & ", [TransactionNumber] " _
         & ", [OrderHistoryID] " _
         & ", [Charge] " _
         & ", [TrackingNumber] " _
         & ", [Notes] " _
         & ", [DBTimeStamp] " _
         & ", [Name] " _
         & ", [Company] " _
         & ", [Address] " _
         & ", [Address2] " _
         & ", [City] " _
         & ", [State] " _
         & ", [Zip] " _
         & ", [Country] " _
         & ", [EmailAddress] " _
         & ", [Status] " _
         & ", [CODReturnTrackingNumber] " _
         & ", [PackagingDate] " _
         & ", [NetShipCost] " _
         & ", [CarrierName] " _
         & ", [ServiceName] " _
         & ", [TotalWeight] " _
         & ", [DeclaredValue] " _
         & ", [DateCreated] " _
         & ", [DateProcessed] " _
         & ", [PhoneNumber] " _
         & ", [FaxNumber] " _
         & "FROM [Shipping]"

        ' Name checking and clause building match GetDataSetLike, so a bad parameter name is
        ' reported before the sort text is looked at.
        For Each spParam As SqlParameter In aspParams
          If (Not spParam.ParameterName.StartsWith("@")) Then
            Throw New ApplicationException( _
             "Parameter name missing leading '@'. Parameter: " _
             & spParam.ParameterName _
            )
          End If

          ' String values give LIKE and other values give =, as in GetDataSetLike.
          If (TypeOf spParam.Value Is String) Then
            lstrWHERE.Add( _
             "[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] " _
             & "LIKE " _
             & spParam.ParameterName _
            )
          Else
            lstrWHERE.Add( _
             "[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] " _
             & "= " _
             & spParam.ParameterName _
            )
          End If
        Next

        If (lstrWHERE.Count > 0) Then
          strSQL &= " WHERE " & Join(lstrWHERE.ToArray, " AND ")
        End If

        ' strOrderBy goes into the SQL as raw text, so it must first match this pattern, compared
        ' case-insensitively. The pattern allows one or more comma-separated names made of word
        ' characters, each optionally bracketed, optionally prefixed by one qualifier and a dot,
        ' and optionally followed by ASC or DESC. "[City] ASC, t.Zip desc" passes; "" and "City;
        ' DELETE" fail. A Nothing strOrderBy makes IsMatch throw, and the catch below wraps that
        ' exception.
        If Not Regex.IsMatch(strOrderBy, "^\s*(\[?\w+\]?\.)?\[?\w+\]?(\s+(ASC|DESC))?(\s*,\s*(\[?\w+\]?\.)?\[?\w+\]?(\s+(ASC|DESC))?)*\s*$", RegexOptions.IgnoreCase) Then
          ' This throw happens inside the Try, so the caller receives it wrapped once more by the
          ' generic catch below.
          Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
        End If
        ' A sort column name that passes the pattern but is not in the table fails only at the
        ' server, when Fill runs.
        strSQL &= " ORDER BY " & strOrderBy

        Using cmdToExecute As New SqlCommand(strSQL, scConnection)
          cmdToExecute.CommandTimeout = 15
          cmdToExecute.Parameters.AddRange(aspParams)
          Using da As New SqlDataAdapter(cmdToExecute)
            GetDataSetLikeSort = New clsDsShipping()
            ' The Shipping table receives the filtered rows already sorted by the server.
            da.Fill(GetDataSetLikeSort, "Shipping")
          End Using
        End Using
      Catch exp As System.Threading.ThreadAbortException
        Throw
      Catch exp As Exception
        Throw New ApplicationException("clsDbShipping.GetDataSet: Error retrieving data from table ""Shipping"": " & exp.Message, exp)
      End Try
    End Function


  #End Region

  #Region " GetDataSet() "

    ''' <summary>
    ''' Reads the rows whose ID equals intID into a new clsDsShipping. An ID that does not exist
    ''' raises no error; the dataset simply gets no rows.
    ''' </summary>
    Friend Shared Function GetDataSet( _
      ByVal scConnection As SqlConnection _
      , ByVal intID As Integer _
    ) As clsDsShipping
      Dim strSQL As String

      Try
        strSQL = "SELECT [ID], [StoreID], [ServiceID], [TransactionNumber], [OrderHistoryID], [Charge], [TrackingNumber], [Notes], [DBTimeStamp], [Name], [Company], [Address], [Address2], [City], [State], [Zip], [Country], [EmailAddress], [Status], [CODReturnTrackingNumber], [PackagingDate], [NetShipCost], [CarrierName], [ServiceName], [TotalWeight], [DeclaredValue], [DateCreated], [DateProcessed], [PhoneNumber], [FaxNumber] FROM [Shipping] WHERE [ID] = @ID"

        Using cmdToExecute As New SqlCommand(strSQL, scConnection)
          cmdToExecute.CommandTimeout = 15
          ' The ID is sent as a typed parameter rather than being concatenated into the SQL text.
          cmdToExecute.Parameters.AddWithValue("@ID", intID)

          Using da As New SqlDataAdapter(cmdToExecute)
            GetDataSet = New clsDsShipping
            ' Fill manages the connection state here the same way as in GetDataSetLike.
            da.Fill(GetDataSet, "Shipping")
          End Using
        End Using

      Catch exp As System.Threading.ThreadAbortException
        Throw
      Catch exp As Exception
        Throw New ApplicationException("clsDbShipping.GetDataSet: Error retrieving data from table ""Shipping"": " & exp.Message, exp)
      End Try
    End Function

    ''' <summary>
    ''' Does the same ID read as GetDataSet with a validated ORDER BY appended. Here the sort text
    ''' is checked before any SQL is built.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, _
      ByVal scConnection As SqlConnection _
      , ByVal intID As Integer _
    ) As clsDsShipping
      Dim strSQL As String

      Try
        ' Uses the same pattern as GetDataSetLikeSort. A failing or Nothing strOrderBy stops the
        ' call before the query exists, and the catch below wraps that error.
        If Not Regex.IsMatch(strOrderBy, "^\s*(\[?\w+\]?\.)?\[?\w+\]?(\s+(ASC|DESC))?(\s*,\s*(\[?\w+\]?\.)?\[?\w+\]?(\s+(ASC|DESC))?)*\s*$", RegexOptions.IgnoreCase) Then
          Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
        End If
        ' The validated sort text is appended unchanged after the fixed ID condition.
        strSQL = "SELECT [ID], [StoreID], [ServiceID], [TransactionNumber], [OrderHistoryID], [Charge], [TrackingNumber], [Notes], [DBTimeStamp], [Name], [Company], [Address], [Address2], [City], [State], [Zip], [Country], [EmailAddress], [Status], [CODReturnTrackingNumber], [PackagingDate], [NetShipCost], [CarrierName], [ServiceName], [TotalWeight], [DeclaredValue], [DateCreated], [DateProcessed], [PhoneNumber], [FaxNumber] FROM [Shipping] WHERE [ID] = @ID ORDER BY " & strOrderBy

        Using cmdToExecute As New SqlCommand(strSQL, scConnection)
          cmdToExecute.CommandTimeout = 15
          cmdToExecute.Parameters.AddWithValue("@ID", intID)

          Using da As New SqlDataAdapter(cmdToExecute)
            GetDataSetSort = New clsDsShipping
            da.Fill(GetDataSetSort, "Shipping")
          End Using
        End Using

      Catch exp As System.Threading.ThreadAbortException
        Throw
      Catch exp As Exception
        Throw New ApplicationException("clsDbShipping.GetDataSet: Error retrieving data from table ""Shipping"": " & exp.Message, exp)
      End Try
    End Function

  #End Region

  #Region " GetRecord() "

    ''' <summary>
    ''' Runs the same query and returns the same dataset as GetDataSet(scConnection, intID); only
    ''' the wording of the error message differs.
    ''' </summary>
    Friend Shared Function GetRecord( _
      ByVal scConnection As SqlConnection _
      , ByVal intID As Integer _
    ) As clsDsShipping
      Dim strSQL As String

      Try
        strSQL = "SELECT [ID], [StoreID], [ServiceID], [TransactionNumber], [OrderHistoryID], [Charge], [TrackingNumber], [Notes], [DBTimeStamp], [Name], [Company], [Address], [Address2], [City], [State], [Zip], [Country], [EmailAddress], [Status], [CODReturnTrackingNumber], [PackagingDate], [NetShipCost], [CarrierName], [ServiceName], [TotalWeight], [DeclaredValue], [DateCreated], [DateProcessed], [PhoneNumber], [FaxNumber] FROM [Shipping] WHERE [ID] = @ID"

        Using cmdToExecute As New SqlCommand(strSQL, scConnection)
          cmdToExecute.CommandTimeout = 15
          ' The ID goes in as a parameter, as in GetDataSet.
          cmdToExecute.Parameters.AddWithValue("@ID", intID)

          Using da As New SqlDataAdapter(cmdToExecute)
            GetRecord = New clsDsShipping
            ' A missing ID leaves the Shipping table without rows; no exception is raised.
            da.Fill(GetRecord, "Shipping")
          End Using
        End Using

      Catch exp As System.Threading.ThreadAbortException
        Throw
      Catch exp As Exception
        Throw New ApplicationException("clsDbShipping.GetRecord: Error retrieving data from table ""Shipping"": " & exp.Message, exp)
      End Try
    End Function


    ''' <summary>
    ''' The exact-match counterpart of GetDataSetLike. Every parameter becomes an equality condition
    ''' whatever its value type, so String values are compared literally.
    ''' </summary>
    Friend Shared Function GetRecord(ByVal scConnection As SqlConnection _
      , ByVal ParamArray aspParams() As SqlParameter _
    ) As clsDsShipping
      Try
        Dim lstrWHERE As New List(Of String)
        Dim strSQL As String _
         = "SELECT " _
         & "[ID] " _
         & ", [StoreID] " _
         & ", [ServiceID] " _
         & ", [TransactionNumber] " _
         & ", [OrderHistoryID] " _
         & ", [Charge] " _
         & ", [TrackingNumber] " _
         & ", [Notes] " _
         & ", [DBTimeStamp] " _
         & ", [Name] " _
         & ", [Company] " _
         & ", [Address] " _
         & ", [Address2] " _
         & ", [City] " _
         & ", [State] " _
         & ", [Zip] " _
         & ", [Country] " _
         & ", [EmailAddress] " _
         & ", [Status] " _
         & ", [CODReturnTrackingNumber] " _
         & ", [PackagingDate] " _
         & ", [NetShipCost] " _
         & ", [CarrierName] " _
         & ", [ServiceName] " _
         & ", [TotalWeight] " _
         & ", [DeclaredValue] " _
         & ", [DateCreated] " _
         & ", [DateProcessed] " _
         & ", [PhoneNumber] " _
         & ", [FaxNumber] " _
         & "FROM [Shipping]"

        ' Parameter names are checked in the order passed, and the first one without '@' aborts
        ' the call.
        For Each spParam As SqlParameter In aspParams
          If (Not spParam.ParameterName.StartsWith("@")) Then
            Throw New ApplicationException( _
             "Parameter name missing leading '@'. Parameter: " _
             & spParam.ParameterName _
            )
          End If

          ' There is no type test here. For example, @Name = "Smith%" gives [Name] = @Name and
          ' matches only that literal text, with % carrying no wildcard meaning.
          lstrWHERE.Add( _
           "[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] " _
           & "= " _
           & spParam.ParameterName _
          )
        Next

        ' With no parameters the whole table is returned.
        If (lstrWHERE.Count > 0) Then
          strSQL &= " WHERE " & Join(lstrWHERE.ToArray, " AND ")
        End If

        Using cmdToExecute As New SqlCommand(strSQL, scConnection)
          cmdToExecute.CommandTimeout = 15
          ' As in GetDataSetLike, the caller's parameter objects join this command's collection.
          cmdToExecute.Parameters.AddRange(aspParams)
          Using da As New SqlDataAdapter(cmdToExecute)
            GetRecord = New clsDsShipping()
            da.Fill(GetRecord, "Shipping")
          End Using
        End Using
      Catch exp As System.Threading.ThreadAbortException
        Throw
      Catch exp As Exception
        Throw New ApplicationException("clsDbShipping.GetRecord: Error retrieving data from table ""Shipping"": " & exp.Message, exp)
      End Try
    End Function


    ''' <summary>
    ''' Builds the same SQL and returns the same result as GetDataSetLike: String values give LIKE
    ''' and other values give =.
    ''' </summary>
    Friend Shared Function GetRecordLike(ByVal scConnection As SqlConnection _
      , ByVal ParamArray aspParams() As SqlParameter _
    ) As clsDsShipping
      Try
        Dim lstrWHERE As New List(Of String)
        Dim strSQL As String _
         = "SELECT " _
         & "[ID] " _
         & ", [StoreID] " _
         & ", [ServiceID] " _
         & ", [TransactionNumber] " _
         & ", [OrderHistoryID] " _
         & ", [Charge] " _
         & ", [TrackingNumber] " _
         & ", [Notes] " _
         & ", [DBTimeStamp] " _
         & ", [Name] " _
         & ", [Company] " _
         & ", [Address] " _
         & ", [Address2] " _
         & ", [City] " _
         & ", [State] " _
         & ", [Zip] " _
         & ", [Country] " _
         & ", [EmailAddress] " _
         & ", [Status] " _
         & ", [CODReturnTrackingNumber] " _
         & ", [PackagingDate] " _
         & ", [NetShipCost] " _
         & ", [CarrierName] " _
         & ", [ServiceName] " _
         & ", [TotalWeight] " _
         & ", [DeclaredValue] " _
         & ", [DateCreated] " _
         & ", [DateProcessed] " _
         & ", [PhoneNumber] " _
         & ", [FaxNumber] " _
         & "FROM [Shipping]"

        For Each spParam As SqlParameter In aspParams
          If (Not spParam.ParameterName.StartsWith("@")) Then
            Throw New ApplicationException( _
             "Parameter name missing leading '@'. Parameter: " _
             & spParam.ParameterName _
            )
          End If

          ' This is the value-type test that separates the Like methods from GetRecord with
          ' parameters.
          If (TypeOf spParam.Value Is String) Then
            lstrWHERE.Add( _
             "[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] " _
             & "LIKE " _
             & spParam.ParameterName _
            )
          Else
            lstrWHERE.Add( _
             "[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] " _
             & "= " _
             & spParam.ParameterName _
            )
          End If
        Next

        If (lstrWHERE.Count > 0) Then
          ' Conditions are joined with AND, so a row must satisfy every parameter.
          strSQL &= " WHERE " & Join(lstrWHERE.ToArray, " AND ")
        End If

        Using cmdToExecute As New SqlCommand(strSQL, scConnection)
          cmdToExecute.CommandTimeout = 15
          cmdToExecute.Parameters.AddRange(aspParams)
          Using da As New SqlDataAdapter(cmdToExecute)
            GetRecordLike = New clsDsShipping()
            ' All matching rows are kept in the dataset, not only the first.
            da.Fill(GetRecordLike, "Shipping")
          End Using
        End Using
      Catch exp As System.Threading.ThreadAbortException
        Throw
      Catch exp As Exception
        Throw New ApplicationException("clsDbShipping.GetRecord: Error retrieving data from table ""Shipping"": " & exp.Message, exp)
      End Try
    End Function

  #End Region

  #Region " GetDataRow() "

    ''' <summary>
    ''' Reads the whole table without a filter and returns only the first row, or Nothing when the
    ''' table is empty. With no ORDER BY, the server decides which row comes first.
    ''' </summary>
    Friend Shared Function GetDataRow( _
      ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction _
    ) As clsDrShipping
      Dim strSQL As String

      Try
        strSQL = "SELECT [ID], [StoreID], [ServiceID], [TransactionNumber], [OrderHistoryID], [Charge], [TrackingNumber], [Notes], [DBTimeStamp], [Name], [Company], [Address], [Address2], [City], [State], [Zip], [Country], [EmailAddress], [Status], [CODReturnTrackingNumber], [PackagingDate], [NetShipCost], [CarrierName], [ServiceName], [TotalWeight], [DeclaredValue], [DateCreated], [DateProcessed], [PhoneNumber], [FaxNumber] FROM [Shipping]"

        ' Passing stTransaction lets the read run on a connection that has a pending local
        ' transaction, which SqlCommand otherwise refuses. Nothing is accepted when no transaction
        ' is open.
        Using cmdToExecute As New SqlCommand(strSQL, scConnection, stTransaction)
          cmdToExecute.CommandTimeout = 15
          Using da As New SqlDataAdapter(cmdToExecute)
            ' A typed clsDtShipping is filled so that its rows can be cast to clsDrShipping. The
            ' returned row still belongs to this table.
            Using dt As New clsDtShipping
              da.Fill(dt)
              ' With zero rows the function value is never assigned and stays Nothing, so callers
              ' must test the result for Nothing.
              If (dt.Rows.Count > 0) Then
                ' Every row is fetched, but only the first is returned; the rest are discarded.
                GetDataRow = DirectCast(dt.Rows(0), clsDrShipping)
              End If
            End Using
          End Using
        End Using

      Catch exp As System.Threading.ThreadAbortException
        Throw
      Catch exp As Exception
        Throw New ApplicationException("clsDbShipping.GetDataRow: Error retrieving data from table ""Shipping"": " & exp.Message, exp)
      End Try
    End Function

    ''' <summary>
    ''' Applies an equality-only filter, as GetRecord with parameters does, inside the caller's
    ''' transaction, and returns the first matching row or Nothing.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction _
      , ByVal ParamArray aspParams() As SqlParameter _
    ) As clsDrShipping
      Try
        Dim lstrWHERE As New List(Of String)
        Dim strSQL As String _
         = "SELECT " _
         & "[ID] " _
         & ", [StoreID] " _
         & ", [ServiceID] " _
         & ", [TransactionNumber] " _
         & ", [OrderHistoryID] " _
         & ", [Charge] " _
         & ", [TrackingNumber] " _
         & ", [Notes] " _
         & ", [DBTimeStamp] " _
         & ", [Name] " _
         & ", [Company] " _
         & ", [Address] " _
         & ", [Address2] " _
         & ", [City] " _
         & ", [State] " _
         & ", [Zip] " _
         & ", [Country] " _
         & ", [EmailAddress] " _
         & ", [Status] " _
         & ", [CODReturnTrackingNumber] " _
         & ", [PackagingDate] " _
         & ", [NetShipCost] " _
         & ", [CarrierName] " _
         & ", [ServiceName] " _
         & ", [TotalWeight] " _
         & ", [DeclaredValue] " _
         & ", [DateCreated] " _
         & ", [DateProcessed] " _
         & ", [PhoneNumber] " _
         & ", [FaxNumber] " _
         & "FROM [Shipping]"


        ' A parameter whose name lacks '@' stops the call before any command is created.
        For Each spParam As SqlParameter In aspParams
          If (Not spParam.ParameterName.StartsWith("@")) Then
            Throw New ApplicationException( _
             "Parameter name missing leading '@'. Parameter: " _
             & spParam.ParameterName _
            )
          End If

          ' String values are compared with = here as well, so wildcards in them are matched
          ' literally.
          lstrWHERE.Add( _
           "[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] " _
           & "= " _
           & spParam.ParameterName _
          )
        Next

        If (lstrWHERE.Count > 0) Then
          strSQL &= " WHERE " & Join(lstrWHERE.ToArray, " AND ")
        End If

        Using cmdToExecute As New SqlCommand(strSQL, scConnection, stTransaction)
          cmdToExecute.CommandTimeout = 15
          ' The parameters are added after the SQL is complete; their names must match the
          ' placeholders written above.
          cmdToExecute.Parameters.AddRange(aspParams)
          Using da As New SqlDataAdapter(cmdToExecute)
            Using dt As New clsDtShipping
              da.Fill(dt)
              If (dt.Rows.Count > 0) Then
                ' When several rows match, only the first is returned. Without an ORDER BY, which
                ' row that is depends on the server.
                GetDataRow = DirectCast(dt.Rows(0), clsDrShipping)
              End If
            End Using
          End Using
        End Using

      Catch exp As System.Threading.ThreadAbortException
        Throw
      Catch exp As Exception
        Throw New ApplicationException("clsDbShipping.GetDataRow: Error retrieving data from table ""Shipping"": " & exp.Message, exp)
      End Try
    End Function


    ''' <summary>
    ''' Filters as GetDataSetLike does, using LIKE for strings and = otherwise, inside the caller's
    ''' transaction, and returns only the first match or Nothing.
    ''' </summary>
    Friend Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction _
      , ByVal ParamArray aspParams() As SqlParameter _
    ) As clsDrShipping
      Try
        Dim lstrWHERE As New List(Of String)
        Dim strSQL As String _
         = "SELECT " _
         & "[ID] " _
         & ", [StoreID] " _
         & ", [ServiceID] " _
         & ", [TransactionNumber] " _
         & ", [OrderHistoryID] " _
         & ", [Charge] " _
         & ", [TrackingNumber] " _
         & ", [Notes] " _
         & ", [DBTimeStamp] " _
         & ", [Name] " _
         & ", [Company] " _
         & ", [Address] " _
         & ", [Address2] " _
         & ", [City] " _
         & ", [State] " _
         & ", [Zip] " _
         & ", [Country] " _
         & ", [EmailAddress] " _
         & ", [Status] " _
         & ", [CODReturnTrackingNumber] " _
         & ", [PackagingDate] " _
         & ", [NetShipCost] " _
         & ", [CarrierName] " _
         & ", [ServiceName] " _
         & ", [TotalWeight] " _
         & ", [DeclaredValue] " _
         & ", [DateCreated] " _
         & ", [DateProcessed] " _
         & ", [PhoneNumber] " _
         & ", [FaxNumber] " _
         & "FROM [Shipping]"

        For Each spParam As SqlParameter In aspParams
          If (Not spParam.ParameterName.StartsWith("@")) Then
            Throw New ApplicationException( _
             "Parameter name missing leading '@'. Parameter: " _
             & spParam.ParameterName _
            )
          End If

          ' A String value turns the condition into a LIKE pattern, so "A%" matches every value
          ' that starts with A.
          If (TypeOf spParam.Value Is String) Then
            lstrWHERE.Add( _
             "[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] " _
             & "LIKE " _
             & spParam.ParameterName _
            )
          Else
            lstrWHERE.Add( _
             "[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] " _
             & "= " _
             & spParam.ParameterName _
            )
          End If
        Next

        If (lstrWHERE.Count > 0) Then
          strSQL &= " WHERE " & Join(lstrWHERE.ToArray, " AND ")
        End If

        ' The command is bound to stTransaction, so it sees that transaction's uncommitted
        ' changes.
        Using cmdToExecute As New SqlCommand(strSQL, scConnection, stTransaction)
          cmdToExecute.CommandTimeout = 15
          cmdToExecute.Parameters.AddRange(aspParams)
          Using da As New SqlDataAdapter(cmdToExecute)
            Using dt As New clsDtShipping
              da.Fill(dt)
              If (dt.Rows.Count > 0) Then
                ' The result is left as Nothing when no row matches the pattern.
                GetDataRowLike = DirectCast(dt.Rows(0), clsDrShipping)
              End If
            End Using
          End Using
        End Using

      Catch exp As System.Threading.ThreadAbortException
        Throw
      Catch exp As Exception
        Throw New ApplicationException("clsDbShipping.GetDataRow: Error retrieving data from table ""Shipping"": " & exp.Message, exp)
      End Try
    End Function


    ''' <summary>
    ''' Looks up one row by ID inside stTransaction and returns it as clsDrShipping, or Nothing when
    ''' no row has that ID.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction _
      , ByVal intID As Integer _
    ) As clsDrShipping
      Dim strSQL As String

      Try
        strSQL = "SELECT [ID], [StoreID], [ServiceID], [TransactionNumber], [OrderHistoryID], [Charge], [TrackingNumber], [Notes], [DBTimeStamp], [Name], [Company], [Address], [Address2], [City], [State], [Zip], [Country], [EmailAddress], [Status], [CODReturnTrackingNumber], [PackagingDate], [NetShipCost], [CarrierName], [ServiceName], [TotalWeight], [DeclaredValue], [DateCreated], [DateProcessed], [PhoneNumber], [FaxNumber] FROM [Shipping] WHERE [ID] = @ID"

        Using cmdToExecute As New SqlCommand(strSQL, scConnection, stTransaction)
          cmdToExecute.CommandTimeout = 15
          ' intID is bound as @ID, matching the placeholder in the fixed SQL.
          cmdToExecute.Parameters.AddWithValue("@ID", intID)

          Using da As New SqlDataAdapter(cmdToExecute)
            Using dt As New clsDtShipping
              da.Fill(dt)
              If (dt.Rows.Count > 0) Then
                ' The DirectCast relies on clsDtShipping creating clsDrShipping rows. A failed
                ' cast is wrapped by the catch below like any other error.
                GetDataRow = DirectCast(dt.Rows(0), clsDrShipping)
              End If
            End Using
          End Using
        End Using

      Catch exp As System.Threading.ThreadAbortException
        Throw
      Catch exp As Exception
        ' The message names GetDataRow and carries the original exception as InnerException.
        Throw New ApplicationException("clsDbShipping.GetDataRow: Error retrieving data from table ""Shipping"": " & exp.Message, exp)
      End Try
    End Function

  #End Region

End Class
