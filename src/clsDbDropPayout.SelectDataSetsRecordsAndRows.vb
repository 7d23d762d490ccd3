Option Strict On
Option Explicit On

Imports System.Data
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbDropPayout

#Region " Methods "

#Region " Select "

#Region " GetDataSet Read Multiple "

  ''' <summary>
  ''' Reads a group of records from the table as a strongly typed dataset.
  ''' </summary>
  ''' <param name="strOrderBy"></param>
  ''' <param name="scConnection"></param>
  ''' <returns></returns>
  ''' <remarks>
  ''' </remarks>
  Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, _
                                   ByVal scConnection As SqlConnection) _
              As clsDsDropPayout
    ' Reads the whole table with no WHERE clause. strOrderBy is a comma-separated list of column
    ' names, each optionally followed by ASC or DESC, for example "Time DESC, ID". It is validated
    ' while the statement is built, so a bad value fails before anything is sent to the server.
    Try

      'Define the SQL statement that will get the record from the database.
      Dim strSQL As String = "SELECT " _
   & "[ID], " _
   & "[StoreID], " _
   & "[BatchNumber], " _
   & "[Time], " _
   & "[CashierID], " _
   & "[Amount], " _
   & "[Comment], " _
   & "[Recipient], " _
   & "[DBTimeStamp], " _
   & "[ReasonCodeID] " _
 & "FROM [DropPayout] ORDER BY " & ValidateOrderBy(strOrderBy)

      'Define the command that will be used to get the record.
      Using scCommand As New SqlCommand(strSQL, scConnection)

        'Set the timeout to 15 seconds which is less than the 30 that 
        'the connection is set to.
        scCommand.CommandTimeout = 15

        'Create the DataAdapter & DataSet. 
        Using sdaDataAdapter As New SqlDataAdapter(scCommand)
          ' The dataset outlives both Using blocks and belongs to the caller; only the command and
          ' adapter are disposed on return. Fill opens the connection if it is closed and closes
          ' it again afterwards, and leaves an already open connection open.
          Dim dsDataSet As New clsDsDropPayout

          'Fill the DataSet. 
          sdaDataAdapter.Fill(dsDataSet, "DropPayout")

          'Return the dataset to the client.
          Return dsDataSet
        End Using
      End Using

    Catch exThreadAbort As System.Threading.ThreadAbortException
      'Re-throw this exception because it will be handled by the caller.
      Throw

    Catch exError As Exception
      'Create an instance of the exceptionApplication to throw to the client.
      Throw New ApplicationException("clsDbDropPayout.GetDataSet: " _
   & "Error retrieving data from table ""DropPayout"": " _
                                     & exError.Message, exError)
    End Try

  End Function

  ''' <summary>
  ''' Reads a group of records from the table based on the SqlParameters
  ''' passed in as a strongly typed dataset.
  ''' </summary>
  ''' <returns></returns>
  ''' <remarks>
  ''' Requires import of the System.Data.SqlClient namespace.
  ''' Uses the name of each SqlParameter to create the search predicate.
  ''' </remarks>
  Friend Overloads Shared Function GetDataSet(ByVal scConnection As SqlConnection, _
                         ByVal ParamArray aspParams() As SqlParameter) _
                                                       As clsDsDropPayout
    ' Each parameter name, without its leading "@", must be a column of DropPayout. The name
    ' serves both as the column and as the placeholder, so "@StoreID" becomes "[StoreID] =
    ' @StoreID". With no parameters the WHERE clause is omitted and the whole table is returned.
    ' The SqlParameter objects are added to this command's collection and stay attached to it, so
    ' callers must pass new instances on each call; passing the same objects again makes AddRange
    ' throw.
    Try
      'This list will be used to build the WHERE clause based on the
      'parameters passed into the method.
      Dim lstSearchPredicate As New Generic.List(Of String)

      'Define the SQL statement that will get the record from the database.
      Dim strSQL As String = "SELECT " _
   & "[ID], " _
   & "[StoreID], " _
   & "[BatchNumber], " _
   & "[Time], " _
   & "[CashierID], " _
   & "[Amount], " _
   & "[Comment], " _
   & "[Recipient], " _
   & "[DBTimeStamp], " _
   & "[ReasonCodeID] " _
 & "FROM [DropPayout]"

      'Add each of the parameters to the where clause using the
      'parameter name as the column name and an equals predicate.
      For Each sp As SqlParameter In aspParams

        'Make sure each SqlParameter name begins wtih an "@".
        If Not sp.ParameterName.StartsWith("@") Then
          ' The same name is pasted into the statement as the placeholder, so it must carry the
          ' "@". Trim removes every leading and trailing "@", so "@@ID" still names the column ID.
          Throw New ApplicationException("Parameter name missing leading " _
              & "'@'. Parameter: " _
              & sp.ParameterName)
        End If

        'Add the parameter to the WHERE clause.
        lstSearchPredicate.Add("[" & sp.ParameterName.Trim("@"c) & "] = " _
                               & sp.ParameterName)
      Next sp

      'If there are any strings in the search predicate then add them
      'to the where clause.
      If lstSearchPredicate.Count > 0 Then
        ' Predicates are joined with AND, so a row must match every parameter. A parameter whose
        ' Value is DBNull.Value produces a comparison with NULL, which matches no rows under the
        ' default ANSI_NULLS setting.
        strSQL &= " WHERE " & Join(lstSearchPredicate.ToArray, " AND ")
      End If

      'Define the command that will be used to get the record.
      Using scCommand As New SqlCommand(strSQL, scConnection)

        'Set the timeout to 15 seconds which is less than the 30 that 
        'the connection is set to.
        scCommand.CommandTimeout = 15

        'Add the parameters that were passed in from the calling procedure.
        scCommand.Parameters.AddRange(aspParams)

        'Create the DataAdapter & DataSet. 
        Using sdaDataAdapter As New SqlDataAdapter(scCommand)
          Dim dsDataSet As New clsDsDropPayout

          'Fill the DataSet. 
          sdaDataAdapter.Fill(dsDataSet, "DropPayout")

          'Return the dataset to the client.
          Return dsDataSet
        End Using
      End Using

    Catch exThreadAbort As System.Threading.ThreadAbortException
      'Re-throw this exception because it will be handled by the caller.
      Throw

    Catch exError As Exception
      'Create an instance of the exceptionApplication to throw to the client.
      Throw New ApplicationException("clsDbDropPayout.GetDataSet: " _
   & "Error retrieving data from table ""DropPayout"": " _
                                     & exError.Message, exError)
    End Try

  End Function

  ''' <summary>
  ''' Reads a group of records from the table based on the SqlParameters
  ''' passed in as a strongly typed dataset.
  ''' </summary>
  ''' <param name="strOrderBy"></param>
  ''' <param name="scConnection"></param>
  ''' <param name="aspParams"></param>
  ''' <returns></returns>
  ''' <remarks>
  ''' Requires import of the System.Data.SqlClient namespace.
  ''' Uses the name of each SqlParameter to create the search predicate.
  ''' </remarks>
  Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, _
                                                  ByVal scConnection As SqlConnection, _
                                                  ByVal ParamArray aspParams() As SqlParameter) _
                                                  As clsDsDropPayout
    ' Same filtering as GetDataSet with parameters, then the validated ORDER BY is appended after
    ' the WHERE clause, since SQL requires ORDER BY to come last. The same rules on "@" names and
    ' new SqlParameter instances apply.
    Try
      'This list will be used to build the WHERE clause based on the
      'parameters passed into the method.
      Dim lstSearchPredicate As New Generic.List(Of String)

      'Define the SQL statement that will get the record from the database.
      Dim strSQL As String = "SELECT " _
       & "[ID], " _
       & "[StoreID], " _
       & "[BatchNumber], " _
       & "[Time], " _
       & "[CashierID], " _
       & "[Amount], " _
       & "[Comment], " _
       & "[Recipient], " _
       & "[DBTimeStamp], " _
       & "[ReasonCodeID] " _
     & "FROM [DropPayout]"

      'Add each of the parameters to the where clause using the
      'parameter name as the column name and an equals predicate.
      For Each sp As SqlParameter In aspParams

        'Make sure each SqlParameter name begins wtih an "@".
        If Not sp.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading " _
              & "'@'. Parameter: " _
              & sp.ParameterName)
        End If

        'Add the parameter to the WHERE clause.
        lstSearchPredicate.Add("[" & sp.ParameterName.Trim("@"c) & "] = " _
                               & sp.ParameterName)
      Next sp

      'If there are any strings in the search predicate then add them
      'to the where clause.
      If lstSearchPredicate.Count > 0 Then
        strSQL &= " WHERE " & Join(lstSearchPredicate.ToArray, " AND ")
      End If

      'Apply the ORDER BY clause.
      strSQL &= " ORDER BY " & ValidateOrderBy(strOrderBy)

      'Define the command that will be used to get the record.
      Using scCommand As New SqlCommand(strSQL, scConnection)

        'Set the timeout to 15 seconds which is less than the 30 that 
        'the connection is set to.
        scCommand.CommandTimeout = 15

        'Add the parameters that were passed in from the calling procedure.
        scCommand.Parameters.AddRange(aspParams)

        'Create the DataAdapter & DataSet. 
        Using sdaDataAdapter As New SqlDataAdapter(scCommand)
          Dim dsDataSet As New clsDsDropPayout

          'Fill the DataSet. 
          sdaDataAdapter.Fill(dsDataSet, "DropPayout")

          'Return the dataset to the client.
          Return dsDataSet
        End Using
      End Using

    Catch exThreadAbort As System.Threading.ThreadAbortException
      'Re-throw this exception because it will be handled by the caller.
      Throw

    Catch exError As Exception
      'Create an instance of the exceptionApplication to throw to the client.
      Throw New ApplicationException("clsDbDropPayout.GetDataSet: " _
   & "Error retrieving data from table ""DropPayout"": " _
                                     & exError.Message, exError)
    End Try

  End Function

  ''' <summary>
  ''' Reads a group of records from the table based on the SqlParameters
  ''' passed in as a strongly typed dataset.
  ''' </summary>
  ''' <returns></returns>
  ''' <remarks>
  ''' Requires import of the System.Data.SqlClient namespace.
  ''' Uses the name of each SqlParameter to create the search predicate.
  ''' </remarks>
  Friend Overloads Shared Function GetDataSetLike(ByVal scConnection As SqlConnection, _
                         ByVal ParamArray aspParams() As SqlParameter) _
                                                       As clsDsDropPayout
    ' String values become LIKE predicates and every other value an equality, so the caller
    ' supplies any wildcards in the value. For example, "@Comment" set to "%refund%" matches any
    ' comment containing "refund". A string without wildcards acts as an exact match, but "_", "%"
    ' and "[" inside it still act as pattern characters. The test is on the value's type, so
    ' DBNull and numeric values always get "=".
    Try
      'This list will be used to build the WHERE clause based on the
      'parameters passed into the method.
      Dim lstSearchPredicate As New Generic.List(Of String)

      'Define the SQL statement that will get the record from the database.
      Dim strSQL As String = "SELECT " _
   & "[ID], " _
   & "[StoreID], " _
   & "[BatchNumber], " _
   & "[Time], " _
   & "[CashierID], " _
   & "[Amount], " _
   & "[Comment], " _
   & "[Recipient], " _
   & "[DBTimeStamp], " _
   & "[ReasonCodeID] " _
 & "FROM [DropPayout]"

      'Add each of the parameters to the where clause using the
      'parameter name as the column name and a LIKE predicate.
      For Each sp As SqlParameter In aspParams

        'Make sure each SqlParameter name begins wtih an "@".
        If Not sp.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading " _
              & "'@'. Parameter: " _
              & sp.ParameterName)
        End If

        'Determine whether the search predicate should be an 
        'equals or a LIKE clause.
        If TypeOf (sp.Value) Is String Then
          'Add the parameter to the WHERE clause.
          lstSearchPredicate.Add("[" & sp.ParameterName.Trim("@"c) _
                                  & "] LIKE " _
                                  & sp.ParameterName)
        Else
          'Just use an equals condition for this search predicate.
          'Add the parameter to the WHERE clause.
          lstSearchPredicate.Add("[" & sp.ParameterName.Trim("@"c) & "] = " _
                               & sp.ParameterName)
        End If
      Next sp

      'If there are any strings in the search predicate then add them
      'to the where clause.
      If lstSearchPredicate.Count > 0 Then
        ' A row must satisfy every LIKE and equality predicate. With no parameters the whole table
        ' is returned.
        strSQL &= " WHERE " & Join(lstSearchPredicate.ToArray, " AND ")
      End If

      'Define the command that will be used to get the record.
      Using scCommand As New SqlCommand(strSQL, scConnection)

        'Set the timeout to 15 seconds which is less than the 30 that 
        'the connection is set to.
        scCommand.CommandTimeout = 15

        'Add the parameters that were passed in from the calling procedure.
        scCommand.Parameters.AddRange(aspParams)

        'Create the DataAdapter & DataSet. 
        Using sdaDataAdapter As New SqlDataAdapter(scCommand)
          Dim dsDataSet As New clsDsDropPayout

          'Fill the DataSet. 
          sdaDataAdapter.Fill(dsDataSet, "DropPayout")

          'Return the dataset to the client.
          Return dsDataSet
        End Using
      End Using

    Catch exThreadAbort As System.Threading.ThreadAbortException
      'Re-throw this exception because it will be handled by the caller.
      Throw

    Catch exError As Exception
      'Create an instance of the exceptionApplication to throw to the client.
      Throw New ApplicationException("clsDbDropPayout.GetDataSet: " _
   & "Error retrieving data from table ""DropPayout"": " _
                                     & exError.Message, exError)
    End Try

  End Function

  ''' <summary>
  ''' Reads a group of records from the table based on the SqlParameters
  ''' passed in as a strongly typed dataset.
  ''' </summary>
  ''' <param name="strOrderBy"></param>
  ''' <param name="scConnection"></param>
  ''' <param name="aspParams"></param>
  ''' <returns></returns>
  ''' <remarks>
  ''' Requires import of the System.Data.SqlClient namespace.
  ''' Uses the name of each SqlParameter to create the search predicate.
  ''' </remarks>
  Friend Overloads Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, _
                                                  ByVal scConnection As SqlConnection, _
                                                  ByVal ParamArray aspParams() As SqlParameter) _
                                                  As clsDsDropPayout
    ' Combines the LIKE filtering of GetDataSetLike with a validated ORDER BY appended last.
    ' strOrderBy follows the same rules as in GetDataSetSort.
    Try
      'This list will be used to build the WHERE clause based on the
      'parameters passed into the method.
      Dim lstSearchPredicate As New Generic.List(Of String)

      'Define the SQL statement that will get the record from the database.
      Dim strSQL As String = "SELECT " _
   & "[ID], " _
   & "[StoreID], " _
   & "[BatchNumber], " _
   & "[Time], " _
   & "[CashierID], " _
   & "[Amount], " _
   & "[Comment], " _
   & "[Recipient], " _
   & "[DBTimeStamp], " _
   & "[ReasonCodeID] " _
 & "FROM [DropPayout]"

      'Add each of the parameters to the where clause using the
      'parameter name as the column name and a LIKE predicate.
      For Each sp As SqlParameter In aspParams

        'Make sure each SqlParameter name begins wtih an "@".
        If Not sp.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading " _
              & "'@'. Parameter: " _
              & sp.ParameterName)
        End If

        'Determine whether the search predicate should be an 
        'equals or a LIKE clause.
        If TypeOf (sp.Value) Is String Then
          'Add the parameter to the WHERE clause.
          lstSearchPredicate.Add("[" & sp.ParameterName.Trim("@"c) _
                                  & "] LIKE " _
                                  & sp.ParameterName)
        Else
          'Just use an equals condition for this search predicate.
          'Add the parameter to the WHERE clause.
          lstSearchPredicate.Add("[" & sp.ParameterName.Trim("@"c) & "] = " _
                               & sp.ParameterName)
        End If
      Next sp

      'If there are any strings in the search predicate then add them
      'to the where clause.
      If lstSearchPredicate.Count > 0 Then
        strSQL &= " WHERE " & Join(lstSearchPredicate.ToArray, " AND ")
      End If

      'Apply the ORDER BY clause.
      strSQL &= " ORDER BY " & ValidateOrderBy(strOrderBy)

      'Define the command that will be used to get the record.
      Using scCommand As New SqlCommand(strSQL, scConnection)

        'Set the timeout to 15 seconds which is less than the 30 that 
        'the connection is set to.
        scCommand.CommandTimeout = 15

        'Add the parameters that were passed in from the calling procedure.
        scCommand.Parameters.AddRange(aspParams)

        'Create the DataAdapter & DataSet. 
        Using sdaDataAdapter As New SqlDataAdapter(scCommand)
          Dim dsDataSet As New clsDsDropPayout

          'Fill the DataSet. 
          sdaDataAdapter.Fill(dsDataSet, "DropPayout")

          'Return the dataset to the client.
          Return dsDataSet
        End Using
      End Using

    Catch exThreadAbort As System.Threading.ThreadAbortException
      'Re-throw this exception because it will be handled by the caller.
      Throw

    Catch exError As Exception
      'Create an instance of the exceptionApplication to throw to the client.
      Throw New ApplicationException("clsDbDropPayout.GetDataSet: " _
   & "Error retrieving data from table ""DropPayout"": " _
                                     & exError.Message, exError)
    End Try

  End Function

  ''' <summary>
  ''' Checks that the ORDER BY text only names columns of the table,
  ''' each optionally followed by ASC or DESC.
  ''' </summary>
  ''' <param name="strOrderBy"></param>
  ''' <returns></returns>
  Private Shared Function ValidateOrderBy(ByVal strOrderBy As String) As String
    If String.IsNullOrEmpty(strOrderBy) Then Throw New ArgumentException("Invalid ORDER BY clause: " & strOrderBy)

    ' Names are upper-case because each term is compared after ToUpperInvariant. This list must
    ' match the columns in the SELECT statements. A column added to those queries cannot be sorted
    ' on until it is added here too.
    Dim astrColumns() As String = {"ID", "STOREID", "BATCHNUMBER", "TIME", _
                                   "CASHIERID", "AMOUNT", "COMMENT", _
                                   "RECIPIENT", "DBTIMESTAMP", "REASONCODEID"}

    ' Each comma-separated term is checked on its own. For "Time DESC, [ID]" the terms are "Time
    ' DESC" and " [ID]". A trailing comma, as in "ID,", yields an empty term, which is rejected
    ' below.
    For Each strTerm As String In strOrderBy.Split(","c)
      ' Only spaces separate words, and RemoveEmptyEntries drops the blanks between them, so "Time
      ' DESC" gives two words. Tabs and line breaks are not separators, so "Time", a tab and
      ' "DESC" form one word and fail the column check.
      Dim astrWords() As String = strTerm.Split(New Char() {" "c}, _
                                  StringSplitOptions.RemoveEmptyEntries)

      ' A term passes only if it has one or two words. The first word, once outer brackets are
      ' trimmed, must be a listed column ("[BatchNumber]" becomes "BATCHNUMBER"). A second word,
      ' when present, must be ASC or DESC in any case. Anything else fails, such as "Amount DESC
      ' NULLS" or "Total".
      If astrWords.Length < 1 OrElse astrWords.Length > 2 _
         OrElse Array.IndexOf(astrColumns, _
                  astrWords(0).Trim("["c, "]"c).ToUpperInvariant) < 0 _
         OrElse (astrWords.Length = 2 _
                 AndAlso astrWords(1).ToUpperInvariant <> "ASC" _
                 AndAlso astrWords(1).ToUpperInvariant <> "DESC") Then
        ' Every caller runs this inside its Try block, so this ArgumentException reaches the
        ' caller wrapped in an ApplicationException, with this exception as its InnerException.
        Throw New ArgumentException("Invalid ORDER BY clause: " & strOrderBy)
      End If
    Next strTerm

    ' The text is returned exactly as given, not rebuilt from the checked words, so brackets, case
    ' and spacing reach the SQL unchanged.
    Return strOrderBy
  End Function

#End Region

#Region " GetDataSet Read Single "

  ''' <summary>
  ''' Reads a single record from the table based on the intID
  ''' passed in as a strongly typed dataset.
  ''' </summary>
  ''' <param name="intID"></param>
  ''' <returns></returns>
  Friend Overloads Shared Function GetDataSet(ByVal scConnection As SqlConnection, _
                                              ByVal intID As Int32) _
              As clsDsDropPayout
    ' Filters on [ID] = intID, and AddWithValue infers SqlDbType.Int from the Int32 argument. When
    ' no row has that ID the returned dataset holds no rows.
    Try

      'Define the SQL statement that will get the record from the database.
      Dim strSQL As String = "SELECT " _
   & "[ID], " _
   & "[StoreID], " _
   & "[BatchNumber], " _
   & "[Time], " _
   & "[CashierID], " _
   & "[Amount], " _
   & "[Comment], " _
   & "[Recipient], " _
   & "[DBTimeStamp], " _
   & "[ReasonCodeID] " _
 & "FROM [DropPayout] WHERE " _
   & "[ID] = @ID"

      'Define the command that will be used to get the record.
      Using scCommand As New SqlCommand(strSQL, scConnection)

        'Set the timeout to 15 seconds which is less than the 30 that 
        'the connection is set to.
        scCommand.CommandTimeout = 15

        'Add the parameters the SqlCommand object.
        scCommand.Parameters.AddWithValue("@ID", intID)

        'Create the DataAdapter & DataSet. 
        Using sdaDataAdapter As New SqlDataAdapter(scCommand)
          Dim dsDataSet As New clsDsDropPayout

          'Fill the DataSet. 
          sdaDataAdapter.Fill(dsDataSet, "DropPayout")

          'Return the dataset to the client.      
          Return dsDataSet
        End Using
      End Using

    Catch exThreadAbort As System.Threading.ThreadAbortException
      'Re-throw this exception because it will be handled by the caller.
      Throw

    Catch exError As Exception
      'Create an instance of the exceptionApplication to throw to the client.
      Throw New ApplicationException("clsDbDropPayout.GetDataSet: " _
   & "Error retrieving data from table ""DropPayout"": " _
                                     & exError.Message, exError)
    End Try

  End Function

  ''' <summary>
  ''' Reads a single record from the table based on the intID
  ''' passed in as a strongly typed dataset.
  ''' </summary>
  ''' <param name="intID"></param>
  ''' <returns></returns>
  Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, _
                                                  ByVal scConnection As SqlConnection, _
                                                  ByVal intID As Int32) _
              As clsDsDropPayout
    ' Same lookup by ID as GetDataSet, with the validated ORDER BY appended after the WHERE
    ' clause. An invalid strOrderBy fails before the query runs.
    Try

      'Define the SQL statement that will get the record from the database.
      Dim strSQL As String = "SELECT " _
       & "[ID], " _
       & "[StoreID], " _
       & "[BatchNumber], " _
       & "[Time], " _
       & "[CashierID], " _
       & "[Amount], " _
       & "[Comment], " _
       & "[Recipient], " _
       & "[DBTimeStamp], " _
       & "[ReasonCodeID] " _
     & "FROM [DropPayout] WHERE " _
       & "[ID] = @ID ORDER BY " & ValidateOrderBy(strOrderBy)

      'Define the command that will be used to get the record.
      Using scCommand As New SqlCommand(strSQL, scConnection)

        'Set the timeout to 15 seconds which is less than the 30 that 
        'the connection is set to.
        scCommand.CommandTimeout = 15

        'Add the parameters the SqlCommand object.
        scCommand.Parameters.AddWithValue("@ID", intID)

        'Create the DataAdapter & DataSet. 
        Using sdaDataAdapter As New SqlDataAdapter(scCommand)
          Dim dsDataSet As New clsDsDropPayout

          'Fill the DataSet. 
          sdaDataAdapter.Fill(dsDataSet, "DropPayout")

          'Return the dataset to the client.      
          Return dsDataSet
        End Using
      End Using

    Catch exThreadAbort As System.Threading.ThreadAbortException
      'Re-throw this exception because it will be handled by the caller.
      Throw

    Catch exError As Exception
      'Create an instance of the exceptionApplication to throw to the client.
      Throw New ApplicationException("clsDbDropPayout.GetDataSet: " _
   & "Error retrieving data from table ""DropPayout"": " _
                                     & exError.Message, exError)
    End Try

  End Function

  ''' <summary>
  ''' Returns a single record from the table based on the intID passed in 
  ''' as a typed dataset.
  ''' </summary>
  ''' <param name="intID"></param>
  ''' <returns></returns>
  Friend Overloads Shared Function GetRecord(ByVal scConnection As SqlConnection, _
                                            ByVal intID As Int32) As clsDsDropPayout
    ' Runs the same query as GetDataSet with an ID and differs only in the method name in its
    ' error message.
    Try

      'Define the SQL statement that will get the record from the database.
      Dim strSQL As String = "SELECT " _
   & "[ID], " _
   & "[StoreID], " _
   & "[BatchNumber], " _
   & "[Time], " _
   & "[CashierID], " _
   & "[Amount], " _
   & "[Comment], " _
   & "[Recipient], " _
   & "[DBTimeStamp], " _
   & "[ReasonCodeID] " _
 & "FROM [DropPayout] WHERE " _
   & "[ID] = @ID"

      'Define the command that will be used to get the record.
      Using scCommand As New SqlCommand(strSQL, scConnection)

        'Set the timeout to 15 seconds which is less than the 30 that 
        'the connection is set to.
        scCommand.CommandTimeout = 15

        'Add the parameters the SqlCommand object.
        scCommand.Parameters.AddWithValue("@ID", intID)

        'Create the DataAdapter & DataSet. 
        Using sdaDataAdapter As New SqlDataAdapter(scCommand)
          Dim dsDataSet As New clsDsDropPayout

          'Fill the DataSet. 
          sdaDataAdapter.Fill(dsDataSet, "DropPayout")

          'Return the dataset to the client.
          Return dsDataSet
        End Using
      End Using

    Catch exThreadAbort As System.Threading.ThreadAbortException
      'Re-throw this exception because it will be handled by the caller.
      Throw

    Catch exError As Exception
      'Create an instance of the exceptionApplication to throw to the client.
      Throw New ApplicationException("clsDbDropPayout.GetRecord: " _
   & "Error retrieving data from table ""DropPayout"": " _
                                     & exError.Message, exError)
    End Try

  End Function

  ''' <summary>
  ''' Returns a single record based on SqlParameters passed in as a strongly 
  ''' typed dataset.
  ''' </summary>
  ''' <param name="scConnection"></param>
  ''' <param name="aspParams"></param>
  ''' <returns></returns>
  ''' <remarks>
  ''' Requires import of the System.Data.SqlClient namespace.
  ''' Uses the name of each SqlParameter to create the search predicate.
  ''' </remarks>
  Friend Overloads Shared Function GetRecord(ByVal scConnection As SqlConnection, _
                     ByVal ParamArray aspParams() As SqlParameter) _
                                                   As clsDsDropPayout
    ' No row limit is applied, so every row that matches all parameters is returned, not just one.
    ' The parameter rules are the same as in GetDataSet with parameters.
    Try
      'This list will be used to build the WHERE clause based on the
      'parameters passed into the method.
      Dim lstSearchPredicate As New Generic.List(Of String)

      'Define the SQL statement that will get the record from the database.
      Dim strSQL As String = "SELECT " _
   & "[ID], " _
   & "[StoreID], " _
   & "[BatchNumber], " _
   & "[Time], " _
   & "[CashierID], " _
   & "[Amount], " _
   & "[Comment], " _
   & "[Recipient], " _
   & "[DBTimeStamp], " _
   & "[ReasonCodeID] " _
 & "FROM [DropPayout]"

      'Add each of the parameters to the where clause using the
      'parameter name as the column name and an equals predicate.
      For Each sp As SqlParameter In aspParams

        'Make sure each SqlParameter name begins wtih an "@".
        If Not sp.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading " _
              & "'@'. Parameter: " _
              & sp.ParameterName)
        End If

        'Add the parameter to the WHERE clause.
        lstSearchPredicate.Add("[" & sp.ParameterName.Trim("@"c) & "] = " _
                               & sp.ParameterName)
      Next sp

      'If there are any strings in the search predicate then add them
      'to the where clause.
      If lstSearchPredicate.Count > 0 Then
        strSQL &= " WHERE " & Join(lstSearchPredicate.ToArray, " AND ")
      End If

      'Define the command that will be used to get the record.
      Using scCommand As New SqlCommand(strSQL, scConnection)

        'Set the timeout to 15 seconds which is less than the 30 that 
        'the connection is set to.
        scCommand.CommandTimeout = 15

        'Add the parameters that were passed in from the calling procedure.
        scCommand.Parameters.AddRange(aspParams)

        'Create the DataAdapter & DataSet. 
        Using sdaDataAdapter As New SqlDataAdapter(scCommand)
          Dim dsDataSet As New clsDsDropPayout

          'Fill the DataSet. 
          sdaDataAdapter.Fill(dsDataSet, "DropPayout")

          'Return the dataset to the client.
          Return dsDataSet
        End Using
      End Using

    Catch exThreadAbort As System.Threading.ThreadAbortException
      'Re-throw this exception because it will be handled by the caller.
      Throw

    Catch exError As Exception
      'Create an instance of the exceptionApplication to throw to the client.
      Throw New ApplicationException("clsDbDropPayout.GetRecord: " _
   & "Error retrieving data from table ""DropPayout"": " _
                                     & exError.Message, exError)
    End Try

  End Function

  ''' <summary>
  ''' Returns a single record based on SqlParameters passed in as a strongly 
  ''' typed dataset.
  ''' </summary>
  ''' <param name="scConnection"></param>
  ''' <param name="aspParams"></param>
  ''' <returns></returns>
  ''' <remarks>
  ''' Requires import of the System.Data.SqlClient namespace.
  ''' Uses the name of each SqlParameter to create the search predicate.
  ''' </remarks>
  Friend Overloads Shared Function GetRecordLike(ByVal scConnection As SqlConnection, _
                     ByVal ParamArray aspParams() As SqlParameter) _
                                                   As clsDsDropPayout
    ' Same filtering as GetDataSetLike, with GetRecord in its error message. It can return many
    ' rows.
    Try
      'This list will be used to build the WHERE clause based on the
      'parameters passed into the method.
      Dim lstSearchPredicate As New Generic.List(Of String)

      'Define the SQL statement that will get the record from the database.
      Dim strSQL As String = "SELECT " _
   & "[ID], " _
   & "[StoreID], " _
   & "[BatchNumber], " _
   & "[Time], " _
   & "[CashierID], " _
   & "[Amount], " _
   & "[Comment], " _
   & "[Recipient], " _
   & "[DBTimeStamp], " _
   & "[ReasonCodeID] " _
 & "FROM [DropPayout]"

      'Add each of the parameters to the where clause using the
      'parameter name as the column name and a LIKE predicate.
      For Each sp As SqlParameter In aspParams

        'Make sure each SqlParameter name begins wtih an "@".
        If Not sp.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading " _
              & "'@'. Parameter: " _
              & sp.ParameterName)
        End If

        'Determine whether the search predicate should be an 
        'equals or a LIKE clause.
        If TypeOf (sp.Value) Is String Then
          'Add the parameter to the WHERE clause.
          lstSearchPredicate.Add("[" & sp.ParameterName.Trim("@"c) _
                                  & "] LIKE " _
                                  & sp.ParameterName)
        Else
          'Just use an equals condition for this search predicate.
          'Add the parameter to the WHERE clause.
          lstSearchPredicate.Add("[" & sp.ParameterName.Trim("@"c) & "] = " _
                               & sp.ParameterName)
        End If
      Next sp

      'If there are any strings in the search predicate then add them
      'to the where clause.
      If lstSearchPredicate.Count > 0 Then
        strSQL &= " WHERE " & Join(lstSearchPredicate.ToArray, " AND ")
      End If

      'Define the command that will be used to get the record.
      Using scCommand As New SqlCommand(strSQL, scConnection)

        'Set the timeout to 15 seconds which is less than the 30 that 
        'the connection is set to.
        scCommand.CommandTimeout = 15

        'Add the parameters that were passed in from the calling procedure.
        scCommand.Parameters.AddRange(aspParams)

        'Create the DataAdapter & DataSet. 
        Using sdaDataAdapter As New SqlDataAdapter(scCommand)
          Dim dsDataSet As New clsDsDropPayout

          'Fill the DataSet. 
          sdaDataAdapter.Fill(dsDataSet, "DropPayout")

          'Return the dataset to the client.
          Return dsDataSet
        End Using
      End Using

    Catch exThreadAbort As System.Threading.ThreadAbortException
      'Re-throw this exception because it will be handled by the caller.
      Throw

    Catch exError As Exception
      'Create an instance of the exceptionApplication to throw to the client.
      Throw New ApplicationException("clsDbDropPayout.GetRecord: " _
   & "Error retrieving data from table ""DropPayout"": " _
                                     & exError.Message, exError)
    End Try

  End Function

#End Region

#Region " GetDataRow "

  ''' <summary>
  ''' Returns the first record from the table as a typed table and data row.
  ''' </summary>
  ''' <param name="scConnection"></param>
  ''' <param name="stTransaction"></param>
  ''' <returns></returns>
  ''' <remarks>
  ''' Throws exceptions to be handled by the calling procedure.
  ''' </remarks>
  Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, _
                                              ByVal stTransaction As SqlTransaction) _
              As clsDbDropPayout.clsDrDropPayout
    'Declare the record to be returned.
    Dim drDataRow As clsDbDropPayout.clsDrDropPayout = Nothing
    ' Reads the whole table and keeps only its first row, or returns Nothing when the table is
    ' empty. With no ORDER BY, SQL Server does not guarantee which row comes first, so the row
    ' returned can differ between calls. stTransaction must be the transaction pending on
    ' scConnection, because SqlCommand refuses to run on a connection with an open transaction it
    ' was not given. It can be Nothing when no transaction is open.
    Try

      'Define the SQL statement that will get the record from the database.
      Dim strSQL As String = "SELECT " _
   & "[ID], " _
   & "[StoreID], " _
   & "[BatchNumber], " _
   & "[Time], " _
   & "[CashierID], " _
   & "[Amount], " _
   & "[Comment], " _
   & "[Recipient], " _
   & "[DBTimeStamp], " _
   & "[ReasonCodeID] " _
 & "FROM [DropPayout]"

      'Define the command that will be used to get the record.
      Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)

        'Set the timeout to 15 seconds which is less than the 30 that 
        'the connection is set to.
        scCommand.CommandTimeout = 15

        'Create the DataAdapter & DataTable. 
        Using sdaDataAdapter As New SqlDataAdapter(scCommand)
          ' The returned row still belongs to this table after the Using block ends. Dispose here
          ' does not remove the table's rows.
          Using dtDataTable As New clsDtDropPayout

            'Fill the DataTable. 
            sdaDataAdapter.Fill(dtDataTable)

            'Return the record into the data row.
            If dtDataTable.Rows.Count > 0 Then
              ' Only the first row is kept; any further rows read are discarded.
              drDataRow = CType(dtDataTable.Rows(0), _
              clsDbDropPayout.clsDrDropPayout)
            End If
          End Using
        End Using
      End Using

    Catch exThreadAbort As System.Threading.ThreadAbortException
      'Re-throw this exception because it will be handled by the caller.
      Throw

    Catch exError As Exception
      'Create an instance of the exceptionApplication to throw to the client.
      Throw New ApplicationException("clsDbDropPayout.GetDataRow: " _
   & "Error retrieving data from table ""DropPayout"": " _
                                     & exError.Message, exError)
    End Try

    'return the record to the calling procedure.
    Return drDataRow

  End Function

  ''' <summary>
  ''' Returns a single record from the table based on the aspParams
  ''' passed in as a typed table and data row.
  ''' </summary>
  ''' <param name="scConnection"></param>
  ''' <param name="stTransaction"></param>
  ''' <param name="aspParams"></param>
  ''' <returns></returns>
  ''' <remarks>
  ''' Throws exceptions to be handled by the calling procedure.
  ''' Uses the list of SqlParameters passed in to build the WHERE clause.
  ''' </remarks>
  Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, _
                                              ByVal stTransaction As SqlTransaction, _
                                              ByVal ParamArray aspParams() As SqlParameter) _
              As clsDbDropPayout.clsDrDropPayout
    'Declare the record to be returned.
    Dim drDataRow As clsDbDropPayout.clsDrDropPayout = Nothing
    ' Returns the first row that matches every parameter, or Nothing when none match. With no
    ' parameters it reads the whole table like the overload above. The rules on "@" names, new
    ' SqlParameter instances and the pending transaction apply here too.
    Try

      'This list will be used to build the WHERE clause based on the
      'parameters passed into the procedure.
      Dim lstSearchPredicate As New Generic.List(Of String)

      'Define the SQL statement that will get the record from the database.
      Dim strSQL As String = "SELECT " _
   & "[ID], " _
   & "[StoreID], " _
   & "[BatchNumber], " _
   & "[Time], " _
   & "[CashierID], " _
   & "[Amount], " _
   & "[Comment], " _
   & "[Recipient], " _
   & "[DBTimeStamp], " _
   & "[ReasonCodeID] " _
 & "FROM [DropPayout]"

      'Add each of the parameters to the where clause using the
      'parameter name as the column name and an equals predicate.
      For Each sp As SqlParameter In aspParams

        'Make sure each SqlParameter name begins wtih an "@".
        If Not sp.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading " _
              & "'@'. Parameter: " _
              & sp.ParameterName)
        End If

        'Add the parameter to the WHERE clause.
        lstSearchPredicate.Add("[" & sp.ParameterName.Trim("@"c) & "] = " _
                               & sp.ParameterName)
      Next sp

      'If there are any strings in the search predicate then add them
      'to the where clause.
      If lstSearchPredicate.Count > 0 Then
        strSQL &= " WHERE " & Join(lstSearchPredicate.ToArray, " AND ")
      End If

      'Define the command that will be used to get the record.
      Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)

        'Set the timeout to 15 seconds which is less than the 30 that 
        'the connection is set to.
        scCommand.CommandTimeout = 15

        'Add the parameters that were passed in from the calling procedure.
        scCommand.Parameters.AddRange(aspParams)

        'Create the DataAdapter & DataTable. 
        Using sdaDataAdapter As New SqlDataAdapter(scCommand)
          Using dtDataTable As New clsDtDropPayout

            'Fill the DataTable. 
            sdaDataAdapter.Fill(dtDataTable)

            'Return the record into the data row.
            If dtDataTable.Rows.Count > 0 Then
              drDataRow = CType(dtDataTable.Rows(0), _
              clsDbDropPayout.clsDrDropPayout)
            End If
          End Using
        End Using
      End Using

    Catch exThreadAbort As System.Threading.ThreadAbortException
      'Re-throw this exception because it will be handled by the caller.
      Throw

    Catch exError As Exception
      'Create an instance of the exceptionApplication to throw to the client.
      Throw New ApplicationException("clsDbDropPayout.GetDataRow: " _
   & "Error retrieving data from table ""DropPayout"": " _
                                     & exError.Message, exError)
    End Try

    'return the record to the calling procedure.
    Return drDataRow

  End Function

#End Region

#End Region

#End Region

End Class
