Partial Friend NotInheritable Class clsDbDORREZO_Item

#Region " Methods "

  ' ------------------------------------------------------------------------------------------------------------------------------------------------------
  ' Retrieval - Full Table, with collection of SqlParameters using LIKE to allow Wildcard '%' selection (character data), sorted.
  ' IF YOU ADD CLOB/BLOB FIELDS YOU MUST ADD [blob] TO EACH OF THE WHERE CLAUSE STRINGS (ONLY)
  ' ------------------------------------------------------------------------------------------------------------------------------------------------------

  ''' <summary>
  ''' Obtains Data Subset and returns it in a clsDt DataTable object.
  ''' Pass in SqlParameters, named after the columns, which specify the rows to be returned.
  ''' </summary>
  Friend Shared Function GetDataTableLikeSort( _
      ByVal strOrderBy As String, _
      ByVal ParamArray aspParams() As SqlClient.SqlParameter _
    ) As clsDtDORREZO_Item
    ' Builds one condition per parameter, joins them with AND and appends the sort, then fills a
    ' typed table. With no parameters it returns every row, sorted.
    Try
      Dim lstWhere As New List(Of String)
      Dim strSQL As String = _
 "SELECT [ID], [ItemLookupCode], [Description], [DepartmentID], [CategoryID], [SubDescription1], [SubDescription2], [SubDescription3], [Weight], [BinLocation], [ExtendedDescription], [Notes], [Price], [PriceA], [PriceB], [PriceC], [Cost], [ReplacementCost], [TaxID], [ItemType], [SupplierID], [SupplierCost], [ReorderNumber], [MasterPackQuantity], [BarcodeFormat], [PictureName], [TagAlongItem], [TagAlongQuantity], [ParentItem], [ParentQuantity], [ItemClassID], [ItemClassDetail1], [ItemClassDetail2], [ItemClassDetail3], [AttributeID], [Attribute0], [Attribute1], [Attribute2], [Attribute3], [UserFieldID], [UserField1], [UserField2], [UserField3], [UserField4], [UserField5], [Include], [Existed], [SequenceNo], [Alias], [ReorderPoint], [RestockLevel], [Inactive], [TaxRate], [ItemNotDiscountable] FROM [DORREZO_Item]"
      For Each objParameter As SqlClient.SqlParameter In aspParams
        ' Each parameter name serves as both the SQL placeholder and, with '@' trimmed, the column
        ' name. For example, "@ItemLookupCode" becomes "[ItemLookupCode] LIKE @ItemLookupCode".
        ' Without the leading '@' the text would not be a SQL Server parameter reference.
        If Not objParameter.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & objParameter.ParameterName)
        End If
        ' A string value uses LIKE so callers can pass '%'. Note that '_' and '[' are also LIKE
        ' wildcards. A string with no wildcard matches as equality does.
        If TypeOf objParameter.Value Is String Then
          lstWhere.Add("[" & objParameter.ParameterName.Trim("@"c) & "] LIKE " & objParameter.ParameterName)
        Else ' Assume equality if not a string.
          ' Every non-string value uses '=', and that includes DBNull. With ANSI_NULLS on, "=
          ' NULL" matches no row, so a null filter returns an empty table.
          lstWhere.Add("[" & objParameter.ParameterName.Trim("@"c) & "] = " & objParameter.ParameterName)
        End If
      Next
      If lstWhere.Count > 0 Then
        ' All conditions must hold. With an empty list the WHERE is left out and the whole table
        ' is read.
        strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
      End If
      ' The ORDER BY must come after the WHERE. strOrderBy goes in as SQL text, not as a
      ' parameter, so it must be a valid sort list such as "[Description], [ID]". An empty value
      ' leaves a bare ORDER BY, which the server rejects, and that surfaces as the
      ' ApplicationException below.
      strSQL &= " ORDER BY " & strOrderBy

      Using cn As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
        cn.Open()
        ' Each query waits at most 15 seconds, half the ADO.NET default of 30.
        Using cm As New SqlClient.SqlCommand(strSQL, cn)
          ' set command time-out
          cm.CommandTimeout = 15

          ' supply SqlParameters, if any
          cm.Parameters.AddRange(aspParams)

          ' The parameters now belong to this command's collection. A SqlParameter can be held by
          ' only one collection, so the same parameter objects cannot be passed to a later call.
          Using da As New SqlClient.SqlDataAdapter(cm)
            ' The typed table gets its columns from its own definition. A filter that matches
            ' nothing still returns this empty table, never Nothing.
            Dim dt As New clsDtDORREZO_Item
            da.Fill(dt)
            ' Returning from inside the Using blocks still disposes the adapter, the command and
            ' the connection.
            Return dt
          End Using ' da disposed.
        End Using ' cm disposed.
        cn.Close()
      End Using ' cn disposed.

    Catch ex As Threading.ThreadAbortException
      ' ThreadAbortException is caught first and rethrown unchanged so that an abort is not
      ' wrapped by the general handler. This clause must stay ahead of the Exception clause.
      Throw
    Catch ex As Exception ' Handle errors in this manner (from testing).
      ' The original exception is kept as InnerException. Only the message gets the table prefix.
      Throw New ApplicationException("clsDbDORREZO_Item.GetDataTable: Error retrieving data from table ""DORREZO_Item"": " & ex.Message, ex)
    End Try
  End Function

  ' ------------------------------------------------------------------------------------------------------------------------------------------------------
  ' Retrieval - Single Row, by ID
  ' ------------------------------------------------------------------------------------------------------------------------------------------------------

  ''' <summary>
  ''' Obtains the row with the given ID and returns it in a clsDt DataTable object.
  ''' </summary>
  Friend Shared Function GetDataTable( _
      ByVal intID As Integer _
    ) As clsDtDORREZO_Item
    ' Reads the row with the given ID. When no row has that ID the table comes back empty.
    Try
      Dim strSQL As String = _
 "SELECT [ID], [ItemLookupCode], [Description], [DepartmentID], [CategoryID], [SubDescription1], [SubDescription2], [SubDescription3], [Weight], [BinLocation], [ExtendedDescription], [Notes], [Price], [PriceA], [PriceB], [PriceC], [Cost], [ReplacementCost], [TaxID], [ItemType], [SupplierID], [SupplierCost], [ReorderNumber], [MasterPackQuantity], [BarcodeFormat], [PictureName], [TagAlongItem], [TagAlongQuantity], [ParentItem], [ParentQuantity], [ItemClassID], [ItemClassDetail1], [ItemClassDetail2], [ItemClassDetail3], [AttributeID], [Attribute0], [Attribute1], [Attribute2], [Attribute3], [UserFieldID], [UserField1], [UserField2], [UserField3], [UserField4], [UserField5], [Include], [Existed], [SequenceNo], [Alias], [ReorderPoint], [RestockLevel], [Inactive], [TaxRate], [ItemNotDiscountable] FROM [DORREZO_Item] WHERE [ID] = @ID"

      Using cn As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
        cn.Open()
        Using cm As New SqlClient.SqlCommand(strSQL, cn)
          ' set command time-out
          cm.CommandTimeout = 15
          ' AddWithValue takes its SQL type from the Integer argument, so the ID needs no quoting
          ' or conversion.
          cm.Parameters.AddWithValue("@ID", intID)

          Using da As New SqlClient.SqlDataAdapter(cm)
            Dim dt As New clsDtDORREZO_Item
            da.Fill(dt)
            Return dt
          End Using ' da, disposed.
        End Using ' cm, disposed.
        cn.Close()
      End Using ' cn, disposed.

    Catch xTa As Threading.ThreadAbortException
      Throw
    Catch xAny As Exception ' Handle errors in this manner (from testing).
      Throw New ApplicationException("clsDbDORREZO_Item.GetDataTable: Error retrieving data from table ""DORREZO_Item"": " & xAny.Message, xAny)
    End Try
  End Function


  ''' <summary>
  ''' Obtains the row with the given ID and returns it in a clsDt DataTable object,
  ''' sorted as required.
  ''' </summary>
  Friend Shared Function GetDataTableSort( _
      ByVal strOrderBy As String, _
      ByVal intID As Integer _
    ) As clsDtDORREZO_Item
    ' Same query as GetDataTable with strOrderBy appended after the WHERE. The same rules on
    ' strOrderBy apply here.
    Try
      ' The ORDER BY text must follow the WHERE clause inside this one string.
      Dim strSQL As String = _
 "SELECT [ID], [ItemLookupCode], [Description], [DepartmentID], [CategoryID], [SubDescription1], [SubDescription2], [SubDescription3], [Weight], [BinLocation], [ExtendedDescription], [Notes], [Price], [PriceA], [PriceB], [PriceC], [Cost], [ReplacementCost], [TaxID], [ItemType], [SupplierID], [SupplierCost], [ReorderNumber], [MasterPackQuantity], [BarcodeFormat], [PictureName], [TagAlongItem], [TagAlongQuantity], [ParentItem], [ParentQuantity], [ItemClassID], [ItemClassDetail1], [ItemClassDetail2], [ItemClassDetail3], [AttributeID], [Attribute0], [Attribute1], [Attribute2], [Attribute3], [UserFieldID], [UserField1], [UserField2], [UserField3], [UserField4], [UserField5], [Include], [Existed], [SequenceNo], [Alias], [ReorderPoint], [RestockLevel], [Inactive], [TaxRate], [ItemNotDiscountable] FROM [DORREZO_Item] WHERE [ID] = @ID" & _
 " ORDER BY " & strOrderBy

      Using cn As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
        cn.Open()
        Using cm As New SqlClient.SqlCommand(strSQL, cn)
          ' set command time-out
          cm.CommandTimeout = 15
          cm.Parameters.AddWithValue("@ID", intID)

          Using da As New SqlClient.SqlDataAdapter(cm)
            Dim dt As New clsDtDORREZO_Item
            da.Fill(dt)
            Return dt
          End Using ' da, disposed.
        End Using ' cm, disposed.
        cn.Close()
      End Using ' cn, disposed.

    Catch xTa As Threading.ThreadAbortException
      Throw
    Catch xAny As Exception ' Handle errors in this manner (from testing).
      Throw New ApplicationException("clsDbDORREZO_Item.GetDataTable: Error retrieving data from table ""DORREZO_Item"": " & xAny.Message, xAny)
    End Try
  End Function

  ' ------------------------------------------------------------------------------------------------------------------------------------------------------
  ' Retrieval - Full Table
  ' ------------------------------------------------------------------------------------------------------------------------------------------------------

  ''' <summary>
  ''' Obtains Data and returns it in a clsDs DataSet object.
  ''' ONLY use for loading ENTIRE DataTables, otherwise incremental updates become deletions.
  ''' </summary>
  Friend Shared Function GetDataSet() As clsDsDORREZO_Item
    ' Reads every row with no filter and no sort into the typed DataSet.
    Try
      Dim strSQL As String = _
 "SELECT [ID], [ItemLookupCode], [Description], [DepartmentID], [CategoryID], [SubDescription1], [SubDescription2], [SubDescription3], [Weight], [BinLocation], [ExtendedDescription], [Notes], [Price], [PriceA], [PriceB], [PriceC], [Cost], [ReplacementCost], [TaxID], [ItemType], [SupplierID], [SupplierCost], [ReorderNumber], [MasterPackQuantity], [BarcodeFormat], [PictureName], [TagAlongItem], [TagAlongQuantity], [ParentItem], [ParentQuantity], [ItemClassID], [ItemClassDetail1], [ItemClassDetail2], [ItemClassDetail3], [AttributeID], [Attribute0], [Attribute1], [Attribute2], [Attribute3], [UserFieldID], [UserField1], [UserField2], [UserField3], [UserField4], [UserField5], [Include], [Existed], [SequenceNo], [Alias], [ReorderPoint], [RestockLevel], [Inactive], [TaxRate], [ItemNotDiscountable] FROM [DORREZO_Item]"

      Using cn As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
        cn.Open()
        Using cm As New SqlClient.SqlCommand(strSQL, cn)
          ' set command time-out
          cm.CommandTimeout = 15

          Using da As New SqlClient.SqlDataAdapter(cm)
            Dim ds As New clsDsDORREZO_Item
            ' Fill loads the table named "DORREZO_Item" in the DataSet and creates it under that name
            ' if it is absent. With no name given, Fill would use "Table".
            da.Fill(ds, "DORREZO_Item")
            Return ds
          End Using ' da, disposed.
        End Using ' cm, disposed.
        cn.Close()
      End Using ' cn, disposed.

    Catch xTa As Threading.ThreadAbortException
      Throw
    Catch xAny As Exception ' Handle errors in this manner (from testing).
      Throw New ApplicationException("clsDbDORREZO_Item.GetDataSet: Error retrieving data from table ""DORREZO_Item"": " & xAny.Message, xAny)
    End Try
  End Function

  ' ------------------------------------------------------------------------------------------------------------------------------------------------------
  ' Retrieval - Full Table, Sorted
  ' ------------------------------------------------------------------------------------------------------------------------------------------------------

  ''' <summary>
  ''' Obtains Data and returns it in a clsDs DataSet object.
  ''' Sorts the data as required.
  ''' ONLY use for loading ENTIRE DataTables, otherwise incremental updates become deletions.
  ''' </summary>
  Friend Shared Function GetDataSetSort( _
      ByVal strOrderBy As String _
    ) As clsDsDORREZO_Item
    ' Reads every row, sorted by strOrderBy, into the typed DataSet. An empty or malformed
    ' strOrderBy makes the server reject the query.
    Try
      Dim strSQL As String = _
 "SELECT [ID], [ItemLookupCode], [Description], [DepartmentID], [CategoryID], [SubDescription1], [SubDescription2], [SubDescription3], [Weight], [BinLocation], [ExtendedDescription], [Notes], [Price], [PriceA], [PriceB], [PriceC], [Cost], [ReplacementCost], [TaxID], [ItemType], [SupplierID], [SupplierCost], [ReorderNumber], [MasterPackQuantity], [BarcodeFormat], [PictureName], [TagAlongItem], [TagAlongQuantity], [ParentItem], [ParentQuantity], [ItemClassID], [ItemClassDetail1], [ItemClassDetail2], [ItemClassDetail3], [AttributeID], [Attribute0], [Attribute1], [Attribute2], [Attribute3], [UserFieldID], [UserField1], [UserField2], [UserField3], [UserField4], [UserField5], [Include], [Existed], [SequenceNo], [Alias], [ReorderPoint], [RestockLevel], [Inactive], [TaxRate], [ItemNotDiscountable] FROM [DORREZO_Item]" & _
 " ORDER BY " & strOrderBy

      Using cn As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
        cn.Open()
        Using cm As New SqlClient.SqlCommand(strSQL, cn)
          ' set command time-out
          cm.CommandTimeout = 15

          Using da As New SqlClient.SqlDataAdapter(cm)
            Dim ds As New clsDsDORREZO_Item
            da.Fill(ds, "DORREZO_Item")
            Return ds
          End Using ' da, disposed.
        End Using ' cm, disposed.
        cn.Close()
      End Using ' cn, disposed.

    Catch xTa As Threading.ThreadAbortException
      Throw
    Catch xAny As Exception ' Handle errors in this manner (from testing).
      Throw New ApplicationException("clsDbDORREZO_Item.GetDataSet: Error retrieving data from table ""DORREZO_Item"": " & xAny.Message, xAny)
    End Try
  End Function


  ' ------------------------------------------------------------------------------------------------------------------------------------------------------
  ' Retrieval - Full Table, with collection of SqlParameters to allow for precise matching.
  ' IF YOU ADD CLOB/BLOB FIELDS YOU MUST ADD [blob] TO EACH OF THE WHERE CLAUSE STRINGS (ONLY)
  ' ------------------------------------------------------------------------------------------------------------------------------------------------------

  ''' <summary>
  ''' Obtains Data Subset and returns it in a clsDs DataSet object.
  ''' Pass in SqlParameters, named after the columns, which specify the rows to be returned.
  ''' </summary>
  Friend Shared Function GetDataSet( _
      ByVal ParamArray aspParams() As SqlClient.SqlParameter _
    ) As clsDsDORREZO_Item
    ' Exact-match filter. Every parameter becomes "[Column] = @Column" whatever its type, and the
    ' conditions are joined with AND.
    Try
      Dim lstWhere As New List(Of String)
      Dim strSQL As String = _
 "SELECT [ID], [ItemLookupCode], [Description], [DepartmentID], [CategoryID], [SubDescription1], [SubDescription2], [SubDescription3], [Weight], [BinLocation], [ExtendedDescription], [Notes], [Price], [PriceA], [PriceB], [PriceC], [Cost], [ReplacementCost], [TaxID], [ItemType], [SupplierID], [SupplierCost], [ReorderNumber], [MasterPackQuantity], [BarcodeFormat], [PictureName], [TagAlongItem], [TagAlongQuantity], [ParentItem], [ParentQuantity], [ItemClassID], [ItemClassDetail1], [ItemClassDetail2], [ItemClassDetail3], [AttributeID], [Attribute0], [Attribute1], [Attribute2], [Attribute3], [UserFieldID], [UserField1], [UserField2], [UserField3], [UserField4], [UserField5], [Include], [Existed], [SequenceNo], [Alias], [ReorderPoint], [RestockLevel], [Inactive], [TaxRate], [ItemNotDiscountable] FROM [DORREZO_Item]"
      For Each objParameter As SqlClient.SqlParameter In aspParams
        ' The same name serves as both the placeholder and the column, so the '@' is required.
        If Not objParameter.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & objParameter.ParameterName)
        End If
        ' Always equality.
        lstWhere.Add("[" & objParameter.ParameterName.Trim("@"c) & "] = " & objParameter.ParameterName)
      Next
      ' With no parameters no WHERE is added and every row is returned.
      If lstWhere.Count > 0 Then
        strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
      End If

      Using cn As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
        cn.Open()
        Using cm As New SqlClient.SqlCommand(strSQL, cn)
          ' set command time-out
          cm.CommandTimeout = 15

          ' supply SqlParameters, if any
          cm.Parameters.AddRange(aspParams)

          Using da As New SqlClient.SqlDataAdapter(cm)
            Dim ds As New clsDsDORREZO_Item
            ' Rows load into the DataSet's "DORREZO_Item" table so that callers find them under that
            ' name.
            da.Fill(ds, "DORREZO_Item")
            Return ds
          End Using ' da disposed.
        End Using ' cm disposed.
        cn.Close()
      End Using ' cn disposed.

    Catch ex As Threading.ThreadAbortException
      Throw
    Catch ex As Exception ' Handle errors in this manner (from testing).
      Throw New ApplicationException("clsDbDORREZO_Item.GetDataSet: Error retrieving data from table ""DORREZO_Item"": " & ex.Message, ex)
    End Try
  End Function

  ' ------------------------------------------------------------------------------------------------------------------------------------------------------
  ' Retrieval - Full Table, with collection of SqlParameters to allow for precise matching and order sorting
  ' IF YOU ADD CLOB/BLOB FIELDS YOU MUST ADD [blob] TO EACH OF THE WHERE CLAUSE STRINGS (ONLY)
  ' ------------------------------------------------------------------------------------------------------------------------------------------------------

  ''' <summary>
  ''' Obtains Data Subset and returns it in a clsDs DataSet object.
  ''' Pass in SqlParameters, named after the columns, which specify the rows to be returned.
  ''' </summary>
  Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, _
  ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsDORREZO_Item
    ' Exact-match filter as in GetDataSet, with strOrderBy appended after the WHERE.
    Try
      Dim lstWhere As New List(Of String)
      Dim strSQL As String = _
 "SELECT [ID], [ItemLookupCode], [Description], [DepartmentID], [CategoryID], [SubDescription1], [SubDescription2], [SubDescription3], [Weight], [BinLocation], [ExtendedDescription], [Notes], [Price], [PriceA], [PriceB], [PriceC], [Cost], [ReplacementCost], [TaxID], [ItemType], [SupplierID], [SupplierCost], [ReorderNumber], [MasterPackQuantity], [BarcodeFormat], [PictureName], [TagAlongItem], [TagAlongQuantity], [ParentItem], [ParentQuantity], [ItemClassID], [ItemClassDetail1], [ItemClassDetail2], [ItemClassDetail3], [AttributeID], [Attribute0], [Attribute1], [Attribute2], [Attribute3], [UserFieldID], [UserField1], [UserField2], [UserField3], [UserField4], [UserField5], [Include], [Existed], [SequenceNo], [Alias], [ReorderPoint], [RestockLevel], [Inactive], [TaxRate], [ItemNotDiscountable] FROM [DORREZO_Item]"
      For Each objParameter As SqlClient.SqlParameter In aspParams
        ' A missing '@' stops the call before any connection is opened.
        If Not objParameter.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & objParameter.ParameterName)
        End If
        ' Always equality.
        lstWhere.Add("[" & objParameter.ParameterName.Trim("@"c) & "] = " & objParameter.ParameterName)
      Next
      If lstWhere.Count > 0 Then
        strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
      End If
      ' ORDER BY is added only after the WHERE, whether or not any condition was built.
      strSQL &= " ORDER BY " & strOrderBy

      Using cn As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
        cn.Open()
        Using cm As New SqlClient.SqlCommand(strSQL, cn)
          ' set command time-out
          cm.CommandTimeout = 15

          ' supply SqlParameters, if any
          cm.Parameters.AddRange(aspParams)

          Using da As New SqlClient.SqlDataAdapter(cm)
            Dim ds As New clsDsDORREZO_Item
            da.Fill(ds, "DORREZO_Item")
            Return ds
          End Using ' da disposed.
        End Using ' cm disposed.
        cn.Close()
      End Using ' cn disposed.

    Catch ex As Threading.ThreadAbortException
      Throw
    Catch ex As Exception ' Handle errors in this manner (from testing).
      Throw New ApplicationException("clsDbDORREZO_Item.GetDataSet: Error retrieving data from table ""DORREZO_Item"": " & ex.Message, ex)
    End Try
  End Function

  ' ------------------------------------------------------------------------------------------------------------------------------------------------------
  ' Retrieval - Full Table, with collection of SqlParameters using LIKE to allow Wildcard '%' selection (character data).
  ' IF YOU ADD CLOB/BLOB FIELDS YOU MUST ADD [blob] TO EACH OF THE WHERE CLAUSE STRINGS (ONLY)
  ' ------------------------------------------------------------------------------------------------------------------------------------------------------

  ''' <summary>
  ''' Obtains Data Subset and returns it in a clsDs DataSet object.
  ''' Pass in SqlParameters, named after the columns, which specify the rows to be returned.
  ''' </summary>
  Friend Shared Function GetDataSetLike( _
      ByVal ParamArray aspParams() As SqlClient.SqlParameter _
    ) As clsDsDORREZO_Item
    ' Wildcard filter into the typed DataSet. Strings use LIKE and other values use '='. Nothing
    ' is sorted.
    Try
      Dim lstWhere As New List(Of String)
      Dim strSQL As String = _
 "SELECT [ID], [ItemLookupCode], [Description], [DepartmentID], [CategoryID], [SubDescription1], [SubDescription2], [SubDescription3], [Weight], [BinLocation], [ExtendedDescription], [Notes], [Price], [PriceA], [PriceB], [PriceC], [Cost], [ReplacementCost], [TaxID], [ItemType], [SupplierID], [SupplierCost], [ReorderNumber], [MasterPackQuantity], [BarcodeFormat], [PictureName], [TagAlongItem], [TagAlongQuantity], [ParentItem], [ParentQuantity], [ItemClassID], [ItemClassDetail1], [ItemClassDetail2], [ItemClassDetail3], [AttributeID], [Attribute0], [Attribute1], [Attribute2], [Attribute3], [UserFieldID], [UserField1], [UserField2], [UserField3], [UserField4], [UserField5], [Include], [Existed], [SequenceNo], [Alias], [ReorderPoint], [RestockLevel], [Inactive], [TaxRate], [ItemNotDiscountable] FROM [DORREZO_Item]"
      For Each objParameter As SqlClient.SqlParameter In aspParams
        ' The parameter name doubles as the column name once '@' is trimmed, so it must start with
        ' '@'.
        If Not objParameter.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & objParameter.ParameterName)
        End If
        ' Only values of type String get LIKE. A value typed otherwise, such as a number, is
        ' compared with '=' even when its column holds text.
        If TypeOf objParameter.Value Is String Then
          lstWhere.Add("[" & objParameter.ParameterName.Trim("@"c) & "] LIKE " & objParameter.ParameterName)
        Else ' Assume equality if not a string.
          ' DBNull takes this branch, and "= NULL" matches no row under ANSI_NULLS.
          lstWhere.Add("[" & objParameter.ParameterName.Trim("@"c) & "] = " & objParameter.ParameterName)
        End If
      Next
      ' Without parameters the whole table is returned.
      If lstWhere.Count > 0 Then
        strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
      End If

      Using cn As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
        cn.Open()
        Using cm As New SqlClient.SqlCommand(strSQL, cn)
          ' set command time-out
          cm.CommandTimeout = 15

          ' supply SqlParameters, if any
          cm.Parameters.AddRange(aspParams)

          Using da As New SqlClient.SqlDataAdapter(cm)
            Dim ds As New clsDsDORREZO_Item
            ' Fill writes into the "DORREZO_Item" table, the same name the other DataSet methods use.
            da.Fill(ds, "DORREZO_Item")
            Return ds
          End Using ' da disposed.
        End Using ' cm disposed.
        cn.Close()
      End Using ' cn disposed.

    Catch ex As Threading.ThreadAbortException
      Throw
    Catch ex As Exception ' Handle errors in this manner (from testing).
      Throw New ApplicationException("clsDbDORREZO_Item.GetDataSet: Error retrieving data from table ""DORREZO_Item"": " & ex.Message, ex)
    End Try
  End Function

  ' ------------------------------------------------------------------------------------------------------------------------------------------------------
  ' Retrieval - Full Table, with collection of SqlParameters using LIKE to allow Wildcard '%' selection (character data), sorted.
  ' IF YOU ADD CLOB/BLOB FIELDS YOU MUST ADD [blob] TO EACH OF THE WHERE CLAUSE STRINGS (ONLY)
  ' ------------------------------------------------------------------------------------------------------------------------------------------------------

  ''' <summary>
  ''' Obtains Data Subset and returns it in a clsDs DataSet object.
  ''' Pass in SqlParameters, named after the columns, which specify the rows to be returned.
  ''' </summary>
  Friend Shared Function GetDataSetLikeSort( _
      ByVal strOrderBy As String, _
      ByVal ParamArray aspParams() As SqlClient.SqlParameter _
    ) As clsDsDORREZO_Item
    ' Wildcard filter as in GetDataSetLike, with the sort appended last.
    Try
      Dim lstWhere As New List(Of String)
      Dim strSQL As String = _
 "SELECT [ID], [ItemLookupCode], [Description], [DepartmentID], [CategoryID], [SubDescription1], [SubDescription2], [SubDescription3], [Weight], [BinLocation], [ExtendedDescription], [Notes], [Price], [PriceA], [PriceB], [PriceC], [Cost], [ReplacementCost], [TaxID], [ItemType], [SupplierID], [SupplierCost], [ReorderNumber], [MasterPackQuantity], [BarcodeFormat], [PictureName], [TagAlongItem], [TagAlongQuantity], [ParentItem], [ParentQuantity], [ItemClassID], [ItemClassDetail1], [ItemClassDetail2], [ItemClassDetail3], [AttributeID], [Attribute0], [Attribute1], [Attribute2], [Attribute3], [UserFieldID], [UserField1], [UserField2], [UserField3], [UserField4], [UserField5], [Include], [Existed], [SequenceNo], [Alias], [ReorderPoint], [RestockLevel], [Inactive], [TaxRate], [ItemNotDiscountable] FROM [DORREZO_Item]"
      For Each objParameter As SqlClient.SqlParameter In aspParams
        If Not objParameter.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & objParameter.ParameterName)
        End If
        ' Strings use LIKE, so '%', '_' and '[' in a value act as pattern characters.
        If TypeOf objParameter.Value Is String Then
          lstWhere.Add("[" & objParameter.ParameterName.Trim("@"c) & "] LIKE " & objParameter.ParameterName)
        Else ' Assume equality if not a string.
          ' Every non-string value, DBNull included, is compared with '='.
          lstWhere.Add("[" & objParameter.ParameterName.Trim("@"c) & "] = " & objParameter.ParameterName)
        End If
      Next
      ' All conditions must hold. With no parameters the WHERE is left out.
      If lstWhere.Count > 0 Then
        strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
      End If
      ' ORDER BY has to follow the WHERE. strOrderBy must be valid sort text and not empty.
      strSQL &= " ORDER BY " & strOrderBy

      Using cn As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
        cn.Open()
        Using cm As New SqlClient.SqlCommand(strSQL, cn)
          ' set command time-out
          cm.CommandTimeout = 15

          ' supply SqlParameters, if any
          cm.Parameters.AddRange(aspParams)

          Using da As New SqlClient.SqlDataAdapter(cm)
            Dim ds As New clsDsDORREZO_Item
            ' Rows go into the "DORREZO_Item" table of the DataSet, which is created under that name
            ' if absent.
            da.Fill(ds, "DORREZO_Item")
            Return ds
          End Using ' da disposed.
        End Using ' cm disposed.
        cn.Close()
      End Using ' cn disposed.

    Catch ex As Threading.ThreadAbortException
      ' Rethrown before the general handler so an abort keeps its own type.
      Throw
    Catch ex As Exception ' Handle errors in this manner (from testing).
      ' The inner exception is kept so the server's error details survive the wrapping.
      Throw New ApplicationException("clsDbDORREZO_Item.GetDataSet: Error retrieving data from table ""DORREZO_Item"": " & ex.Message, ex)
    End Try
  End Function

#End Region

End Class
