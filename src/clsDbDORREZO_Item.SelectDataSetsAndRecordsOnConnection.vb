' Reads rows of the DORREZO_Item table into a new typed clsDsDORREZO_Item dataset, using a
' SqlConnection that the caller supplies and keeps. Each Shared method builds a SELECT over a
' fixed column list and adds a WHERE clause, taken either from one integer ID or from the caller's
' SqlParameters, whose names double as column names. The Sort variants first check a
' caller-supplied ORDER BY string against a regular expression and then append it. The Like
' variants turn string-valued parameters into LIKE tests. The methods share no state, and any
' failure except a thread abort is rethrown as an ApplicationException with the original exception
' as InnerException.
Option Strict On
Option Explicit On 

Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbDORREZO_Item

#Region "Select"

#Region "GetDataSet"
    '''<GetDataSet>
    ''' <summary>
    ''' Retrieves records from the database as a dataset
    ''' </summary>
    ''' <param name="scConnection">The SqlConnection to operate on</param>
    ''' <param name="aspParams">The SqlParameters used as "Where" conditions</param>
    ''' <returns>clsDsDORREZO_Item</returns>
    ''' <remarks>GetDataSet retrieves records from the database that match the
    ''' conditions passed as SqlParameters. It returns a clsDsDORREZO_Item that
    ''' contains the specified rows.</remarks>
    ''' </GetDataSet>
    Friend Shared Function GetDataSet( _
           ByVal scConnection As SqlConnection, _
           ByVal ParamArray aspParams() As SqlParameter _
           ) As clsDsDORREZO_Item

        ' Exact-match lookup on DORREZO_Item, one "=" condition per parameter on the column of the
        ' same name. The SELECT list fixes the columns returned. A column added to the table must
        ' be added here and to the identical list in every other method of this class. The caller
        ' owns scConnection and its lifetime.
        Try
            ' One condition string is collected for each parameter, in the order the parameters
            ' were passed. That order only sets the order of the AND terms in the text; it has no
            ' effect on which rows match.
            Dim aswhere As New List(Of String)
            ' Fill maps result columns to the typed table's columns by name, so each bracketed
            ' name here has to equal the dataset's column name or its data lands in a separately
            ' added column. The space after the last column, [ItemNotDiscountable], keeps it apart
            ' from FROM.
            Dim strSQL As String = "SELECT " & _
                                        "[ID], " & _
                                        "[ItemLookupCode], " & _
                                        "[Description], " & _
                                        "[DepartmentID], " & _
                                        "[CategoryID], " & _
                                        "[SubDescription1], " & _
                                        "[SubDescription2], " & _
                                        "[SubDescription3], " & _
                                        "[Weight], " & _
                                        "[BinLocation], " & _
                                        "[ExtendedDescription], " & _
                                        "[Notes], " & _
                                        "[Price], " & _
                                        "[PriceA], " & _
                                        "[PriceB], " & _
                                        "[PriceC], " & _
                                        "[Cost], " & _
                                        "[ReplacementCost], " & _
                                        "[TaxID], " & _
                                        "[ItemType], " & _
                                        "[SupplierID], " & _
                                        "[SupplierCost], " & _
                                        "[ReorderNumber], " & _
                                        "[MasterPackQuantity], " & _
                                        "[BarcodeFormat], " & _
                                        "[PictureName], " & _
                                        "[TagAlongItem], " & _
                                        "[TagAlongQuantity], " & _
                                        "[ParentItem], " & _
                                        "[ParentQuantity], " & _
                                        "[ItemClassID], " & _
                                        "[ItemClassDetail1], " & _
                                        "[ItemClassDetail2], " & _
                                        "[ItemClassDetail3], " & _
                                        "[AttributeID], " & _
                                        "[Attribute0], " & _
                                        "[Attribute1], " & _
                                        "[Attribute2], " & _
                                        "[Attribute3], " & _
                                        "[UserFieldID], " & _
                                        "[UserField1], " & _
                                        "[UserField2], " & _
                                        "[UserField3], " & _
                                        "[UserField4], " & _
                                        "[UserField5], " & _
                                        "[Include], " & _
                                        "[Existed], " & _
                                        "[SequenceNo], " & _
                                        "[Alias], " & _
                                        "[ReorderPoint], " & _
                                        "[RestockLevel], " & _
                                        "[Inactive], " & _
                                        "[TaxRate], " & _
                                        "[ItemNotDiscountable] " & _
                                   "FROM [DORREZO_Item]"
            ' With ParamArray, a call such as GetDataSet(conn) with no extra arguments passes an
            ' empty array, so this loop runs zero times. A call such as GetDataSet(conn, 5) binds
            ' to the Int32 overload further down instead, because 5 is not a SqlParameter.
            For Each spParam As SqlParameter In aspParams
                ' Names are checked one by one while the WHERE list is built. The first bad name
                ' stops the method before any command is created, so nothing is sent to the
                ' server. For example, "ItemLookupCode" written without the '@' fails here.
                If Not spParam.ParameterName.StartsWith("@") Then
                    ' This throw happens inside the Try, so the caller never sees it directly. The
                    ' general Catch wraps it, giving an outer message that starts with the
                    ' "clsDbDORREZO_Item.GetDataSet:" prefix, ends with this text, and keeps this
                    ' exception as its InnerException.
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' The column name is the parameter name with every leading and trailing '@'
                ' removed. For example, "@ItemLookupCode" yields "[ItemLookupCode] =
                ' @ItemLookupCode". Parameter names must therefore match the column names of
                ' DORREZO_Item, and the stripped name goes inside the brackets exactly as given.
                aswhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            ' With no parameters the list stays empty, no WHERE clause is added and every row of
            ' DORREZO_Item is returned. Several parameters are joined with AND, so a row must match
            ' all of them.
            If aswhere.Count > 0 Then strSQL &= " WHERE " & Join(aswhere.ToArray, " AND ")
            ' The command ties the finished SQL text to the caller's connection. If scConnection
            ' is Nothing, the later Fill fails and that failure is wrapped like any other. The
            ' Using block disposes the command on every exit, including the Return inside it and
            ' any exception.
            Using scCommand As New SqlCommand(strSQL, scConnection)
                ' The timeout is in seconds. A query still running after 15 seconds ends in a
                ' SqlException, which the general Catch turns into an ApplicationException with
                ' the timeout as its inner exception.
                scCommand.CommandTimeout = 15
                ' The caller's own SqlParameter objects are attached here, so the names in the SQL
                ' text and the supplied values match exactly, because both come from
                ' ParameterName. ADO.NET lets a SqlParameter belong to only one parameter
                ' collection, so callers should build fresh parameter objects for each call
                ' instead of reusing ones already passed to an earlier call.
                scCommand.Parameters.AddRange(aspParams)
                ' The adapter uses scCommand as its select command. It is disposed together with
                ' the command once the dataset has been returned.
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    ' A new, empty typed dataset is created on every call, so each caller gets its
                    ' own instance, with no rows shared between calls.
                    Dim dsDataSet As New clsDsDORREZO_Item
                    ' Fill opens the connection if it is closed and closes it again afterwards; a
                    ' connection that is already open stays open. Rows go into the dataset table
                    ' named "DORREZO_Item". If clsDsDORREZO_Item had no table of that name, Fill would add
                    ' a new one instead of filling the typed table.
                    sdaAdapter.Fill(dsDataSet, "DORREZO_Item")
                    ' Returning from inside both Using blocks disposes the adapter and then the
                    ' command. The dataset holds disconnected copies of the rows and stays usable
                    ' afterwards. If nothing matched, the table is empty; the result is not
                    ' Nothing.
                    Return dsDataSet
                End Using
            End Using

        Catch exThrd As System.Threading.ThreadAbortException
            ' This clause comes before the general Catch so that a thread abort reaches the caller
            ' as it is, instead of being wrapped in an ApplicationException like the other errors.
            Throw

        Catch exErr As Exception
            ' Every other failure is wrapped here: a bad parameter name, a SQL error such as an
            ' unknown column, a timeout or a connection problem. For example, a parameter
            ' "@Colour" produces "[Colour] = @Colour", the server rejects the column, and the
            ' caller gets this prefix followed by the server's message, with the SqlException kept
            ' as InnerException.
            Throw New System.ApplicationException("clsDbDORREZO_Item.GetDataSet: Error retrieving data from table ""DORREZO_Item"": " & exErr.Message, exErr)

        End Try

    End Function
#End Region
#Region "GetDataSetSort"
    ''' <GetDataSetSort>
    ''' <summary>
    ''' Retrieves records from the database as a dataset
    ''' </summary>
    ''' <param name="strOrderBy">The column list to sort the data by</param>
    ''' <param name="scConnection">The SqlConnection to operate on</param>
    ''' <param name="aspParams">The SqlParameters used as "Where" conditions</param>
    ''' <returns>clsDsDORREZO_Item</returns>
    ''' <remarks>GetDataSet retrieves records from the database that match the
    ''' conditions passed as SqlParameters. It returns a clsDsDORREZO_Item that
    ''' contains the matching rows.</remarks>
    ''' </GetDataSetSort>
    Friend Shared Function GetDataSetSort( _
           ByVal strOrderBy As String, _
           ByVal scConnection As SqlConnection, _
           ByVal ParamArray aspParams() As SqlParameter _
           ) As clsDsDORREZO_Item

        ' The sort check below sits inside the Try, so a rejected order string also reaches the
        ' caller wrapped in the same kind of ApplicationException as database errors.
        Try
            ' strOrderBy is pasted into the SQL as raw text, so this pattern decides what can
            ' reach the query. It accepts a comma-separated list of names, each a bare word or a
            ' bracketed name of word characters and spaces, optionally dotted such as t.[Price],
            ' and optionally followed by ASC or DESC in any case. For example, "[Description]
            ' desc, ID" passes, while "Price - 1" fails on the '-' and an empty string fails
            ' because at least one name is required. A Nothing string makes IsMatch throw, and
            ' that exception is wrapped too.
            If Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*\s*$") Then
                ' This check only looks at the shape of the string, not at the table. A
                ' well-formed name that is not a column of DORREZO_Item passes here and fails
                ' later at the server.
                Throw New ApplicationException("Invalid sort order: " & strOrderBy)
            End If
            ' Same per-parameter condition list as in GetDataSet. It is filled from aspParams
            ' before the ORDER BY text is added.
            Dim aswhere As New List(Of String)
            ' The FROM clause has no trailing space. The WHERE and ORDER BY pieces appended later
            ' each begin with their own leading space.
            Dim strSQL As String = "SELECT " & _
                                        "[ID], " & _
                                        "[ItemLookupCode], " & _
                                        "[Description], " & _
                                        "[DepartmentID], " & _
                                        "[CategoryID], " & _
                                        "[SubDescription1], " & _
                                        "[SubDescription2], " & _
                                        "[SubDescription3], " & _
                                        "[Weight], " & _
                                        "[BinLocation], " & _
                                        "[ExtendedDescription], " & _
                                        "[Notes], " & _
                                        "[Price], " & _
                                        "[PriceA], " & _
                                        "[PriceB], " & _
                                        "[PriceC], " & _
                                        "[Cost], " & _
                                        "[ReplacementCost], " & _
                                        "[TaxID], " & _
                                        "[ItemType], " & _
                                        "[SupplierID], " & _
                                        "[SupplierCost], " & _
                                        "[ReorderNumber], " & _
                                        "[MasterPackQuantity], " & _
                                        "[BarcodeFormat], " & _
                                        "[PictureName], " & _
                                        "[TagAlongItem], " & _
                                        "[TagAlongQuantity], " & _
                                        "[ParentItem], " & _
                                        "[ParentQuantity], " & _
                                        "[ItemClassID], " & _
                                        "[ItemClassDetail1], " & _
                                        "[ItemClassDetail2], " & _
                                        "[ItemClassDetail3], " & _
                                        "[AttributeID], " & _
                                        "[Attribute0], " & _
                                        "[Attribute1], " & _
                                        "[Attribute2], " & _
                                        "[Attribute3], " & _
                                        "[UserFieldID], " & _
                                        "[UserField1], " & _
                                        "[UserField2], " & _
                                        "[UserField3], " & _
                                        "[UserField4], " & _
                                        "[UserField5], " & _
                                        "[Include], " & _
                                        "[Existed], " & _
                                        "[SequenceNo], " & _
                                        "[Alias], " & _
                                        "[ReorderPoint], " & _
                                        "[RestockLevel], " & _
                                        "[Inactive], " & _
                                        "[TaxRate], " & _
                                        "[ItemNotDiscountable] " & _
                                   "FROM [DORREZO_Item]"
            ' An empty aspParams gives no conditions, so this method returns every row of the
            ' table in the requested order.
            For Each spParam As SqlParameter In aspParams
                ' The name check runs after the sort check, so a call with both a bad order string
                ' and a bad parameter name reports the order string.
                If Not spParam.ParameterName.StartsWith("@") Then
                    ' Wrapped by the general Catch below, like the sort-order error above.
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' A plain "=" test is used for every value. Passing DBNull.Value therefore matches
                ' no rows, including rows where the column is NULL, because SQL comparisons with
                ' NULL are never true under the default null handling.
                aswhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            ' WHERE has to come before ORDER BY, and this append order gives, for example, "...
            ' FROM [DORREZO_Item] WHERE [DepartmentID] = @DepartmentID ORDER BY [Description]
            ' DESC".
            If aswhere.Count > 0 Then strSQL &= " WHERE " & Join(aswhere.ToArray, " AND ")
            ' An ORDER BY is always added, because the regular expression rejects an empty or
            ' all-blank string. The text goes in exactly as the caller gave it, including any
            ' surrounding whitespace the pattern allowed.
            strSQL &= " ORDER BY " & strOrderBy
            ' The command is bound to the caller's connection. Fill opens and closes that
            ' connection as needed, and its state before the call is what it is left in
            ' afterwards.
            Using scCommand As New SqlCommand(strSQL, scConnection)
                ' Same 15-second limit as the unsorted query. Sorting a large result on a column
                ' without an index can use up this time.
                scCommand.CommandTimeout = 15
                ' The caller's parameter objects are attached to this command, so the same
                ' one-collection rule applies: they should not be reused in a later call.
                scCommand.Parameters.AddRange(aspParams)
                ' The adapter runs scCommand and copies the sorted result into the dataset.
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    ' A fresh typed dataset for this call only.
                    Dim dsDataSet As New clsDsDORREZO_Item
                    ' Rows are added to the table in the order the server returns them, so the
                    ' DataTable's row order follows the ORDER BY.
                    sdaAdapter.Fill(dsDataSet, "DORREZO_Item")
                    ' The adapter and command are disposed on the way out; the returned dataset
                    ' keeps its rows.
                    Return dsDataSet
                End Using
            End Using

        Catch exThrd As System.Threading.ThreadAbortException
            ' A thread abort passes through unwrapped.
            Throw

        Catch exErr As Exception
            ' The message prefix reads "clsDbDORREZO_Item.GetDataSet", the same as the unsorted
            ' method, so callers that inspect message text cannot tell the two calls apart by that
            ' prefix.
            Throw New System.ApplicationException("clsDbDORREZO_Item.GetDataSet: Error retrieving data from table ""DORREZO_Item"": " & exErr.Message, exErr)

        End Try

    End Function
#End Region
#Region "GetDataSetLike"
    ''' <GetDataSetLike>
    ''' <summary>
    ''' Retrieves records from the database as a dataset
    ''' </summary>
    ''' <param name="scConnection">The SqlConnection to operate on</param>
    ''' <param name="aspParams">The SqlParameters used as "Where" conditions</param>
    ''' <returns>clsDsDORREZO_Item</returns>
    ''' <remarks>GetDataSet retrieves records from the database that match the
    ''' conditions passed as SqlParameters. It returns a clsDsDORREZO_Item that
    ''' contains the matching rows.</remarks>
    ''' </GetDataSetLike>
    Friend Shared Function GetDataSetLike( _
           ByVal scConnection As SqlConnection, _
           ByVal ParamArray aspParams() As SqlParameter _
           ) As clsDsDORREZO_Item

        ' Unlike the Sort variants, there is no order-string check here, so the first thing that
        ' can fail is a parameter name.
        Try
            ' Collects one condition per parameter. Each condition is either a LIKE or an "="
            ' test, depending on the parameter's value type.
            Dim aswhere As New List(Of String)
            ' The SELECT list and FROM clause are the same as in the exact-match methods; only the
            ' conditions differ.
            Dim strSQL As String = "SELECT " & _
                                        "[ID], " & _
                                        "[ItemLookupCode], " & _
                                        "[Description], " & _
                                        "[DepartmentID], " & _
                                        "[CategoryID], " & _
                                        "[SubDescription1], " & _
                                        "[SubDescription2], " & _
                                        "[SubDescription3], " & _
                                        "[Weight], " & _
                                        "[BinLocation], " & _
                                        "[ExtendedDescription], " & _
                                        "[Notes], " & _
                                        "[Price], " & _
                                        "[PriceA], " & _
                                        "[PriceB], " & _
                                        "[PriceC], " & _
                                        "[Cost], " & _
                                        "[ReplacementCost], " & _
                                        "[TaxID], " & _
                                        "[ItemType], " & _
                                        "[SupplierID], " & _
                                        "[SupplierCost], " & _
                                        "[ReorderNumber], " & _
                                        "[MasterPackQuantity], " & _
                                        "[BarcodeFormat], " & _
                                        "[PictureName], " & _
                                        "[TagAlongItem], " & _
                                        "[TagAlongQuantity], " & _
                                        "[ParentItem], " & _
                                        "[ParentQuantity], " & _
                                        "[ItemClassID], " & _
                                        "[ItemClassDetail1], " & _
                                        "[ItemClassDetail2], " & _
                                        "[ItemClassDetail3], " & _
                                        "[AttributeID], " & _
                                        "[Attribute0], " & _
                                        "[Attribute1], " & _
                                        "[Attribute2], " & _
                                        "[Attribute3], " & _
                                        "[UserFieldID], " & _
                                        "[UserField1], " & _
                                        "[UserField2], " & _
                                        "[UserField3], " & _
                                        "[UserField4], " & _
                                        "[UserField5], " & _
                                        "[Include], " & _
                                        "[Existed], " & _
                                        "[SequenceNo], " & _
                                        "[Alias], " & _
                                        "[ReorderPoint], " & _
                                        "[RestockLevel], " & _
                                        "[Inactive], " & _
                                        "[TaxRate], " & _
                                        "[ItemNotDiscountable] " & _
                                   "FROM [DORREZO_Item]"
            ' With no parameters this matches every row, exactly like GetDataSet with no
            ' parameters.
            For Each spParam As SqlParameter In aspParams
                ' Same '@' rule as the other methods. It is checked before the value type is
                ' looked at.
                If Not spParam.ParameterName.StartsWith("@") Then
                    ' Wrapped by the general Catch, with this exception kept as InnerException.
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' The choice depends on the runtime type of Value, not on SqlDbType or the
                ' column's type. For example, Value "Bolt%" picks LIKE, while Value 3 (Int32),
                ' DBNull.Value or Nothing picks "=", because none of those is a String.
                If TypeOf spParam.Value Is String Then
                    ' The pattern comes from the value itself, so the caller supplies any
                    ' wildcards. "%bolt%" matches text that contains "bolt", and a value with no
                    ' %, _ or [ matches only text equal to it. Because those three characters act
                    ' as pattern characters, a value that contains them literally matches more
                    ' than that exact text.
                    aswhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    ' Non-string values get an exact comparison, so numeric, date and boolean
                    ' columns can be mixed with text patterns in one call.
                    aswhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            ' Mixed conditions are joined with AND. For example, "@Description" = "%bolt%" and
            ' "@DepartmentID" = 3 give "WHERE [Description] LIKE @Description AND [DepartmentID] =
            ' @DepartmentID".
            If aswhere.Count > 0 Then strSQL &= " WHERE " & Join(aswhere.ToArray, " AND ")
            ' The command is bound to the caller's connection. Its text contains only parameter
            ' placeholders; values travel separately in the parameter collection.
            Using scCommand As New SqlCommand(strSQL, scConnection)
                ' 15-second limit. LIKE patterns that begin with % generally cannot use an index
                ' and may come close to this limit on large tables.
                scCommand.CommandTimeout = 15
                ' The caller's parameter objects are attached to this command, so fresh objects
                ' are needed for each call.
                scCommand.Parameters.AddRange(aspParams)
                ' The adapter executes the command when Fill is called.
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    ' A new typed dataset is returned to the caller.
                    Dim dsDataSet As New clsDsDORREZO_Item
                    ' Rows go into the typed "DORREZO_Item" table. Zero matches leave it empty,
                    ' without an exception.
                    sdaAdapter.Fill(dsDataSet, "DORREZO_Item")
                    ' The dataset outlives the disposed command and adapter.
                    Return dsDataSet
                End Using
            End Using

        Catch exThrd As System.Threading.ThreadAbortException
            ' A thread abort is not wrapped.
            Throw

        Catch exErr As Exception
            ' Uses the GetDataSet prefix, even though the failure happened in the LIKE variant.
            Throw New System.ApplicationException("clsDbDORREZO_Item.GetDataSet: Error retrieving data from table ""DORREZO_Item"": " & exErr.Message, exErr)

        End Try

    End Function
#End Region
#Region "GetDataSetLikeSort"
    ''' <GetDataSetLikeSort>
    ''' <summary>
    ''' Retrieves records from the database as a dataset
    ''' </summary>
    ''' <param name="strOrderBy">The column list to sort the data by</param>
    ''' <param name="scConnection">The SqlConnection to operate on</param>
    ''' <param name="aspParams">The SqlParameters used as "Where" conditions</param>
    ''' <returns>clsDsDORREZO_Item</returns>
    ''' <remarks>GetDataSet retrieves records from the database that match the
    ''' conditions passed as SqlParameters. It returns a clsDsDORREZO_Item that
    ''' contains the matching rows.</remarks>
    ''' </GetDataSetLikeSort>
    Friend Shared Function GetDataSetLikeSort( _
           ByVal strOrderBy As String, _
           ByVal scConnection As SqlConnection, _
           ByVal ParamArray aspParams() As SqlParameter _
           ) As clsDsDORREZO_Item

        ' The sort check runs first, inside the Try, before any parameter is looked at.
        Try
            ' Same pattern as in GetDataSetSort. For example, "ID, [Description] DESC" passes,
            ' while "Price;" fails because ';' is not allowed anywhere.
            If Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*\s*$") Then
                ' Thrown before any SQL is built, and wrapped by the general Catch.
                Throw New ApplicationException("Invalid sort order: " & strOrderBy)
            End If
            ' Holds the mixed LIKE and "=" conditions built in the loop below.
            Dim aswhere As New List(Of String)
            ' Same column list and FROM clause, with no trailing space; the WHERE and ORDER BY
            ' parts bring their own leading spaces.
            Dim strSQL As String = "SELECT " & _
                                        "[ID], " & _
                                        "[ItemLookupCode], " & _
                                        "[Description], " & _
                                        "[DepartmentID], " & _
                                        "[CategoryID], " & _
                                        "[SubDescription1], " & _
                                        "[SubDescription2], " & _
                                        "[SubDescription3], " & _
                                        "[Weight], " & _
                                        "[BinLocation], " & _
                                        "[ExtendedDescription], " & _
                                        "[Notes], " & _
                                        "[Price], " & _
                                        "[PriceA], " & _
                                        "[PriceB], " & _
                                        "[PriceC], " & _
                                        "[Cost], " & _
                                        "[ReplacementCost], " & _
                                        "[TaxID], " & _
                                        "[ItemType], " & _
                                        "[SupplierID], " & _
                                        "[SupplierCost], " & _
                                        "[ReorderNumber], " & _
                                        "[MasterPackQuantity], " & _
                                        "[BarcodeFormat], " & _
                                        "[PictureName], " & _
                                        "[TagAlongItem], " & _
                                        "[TagAlongQuantity], " & _
                                        "[ParentItem], " & _
                                        "[ParentQuantity], " & _
                                        "[ItemClassID], " & _
                                        "[ItemClassDetail1], " & _
                                        "[ItemClassDetail2], " & _
                                        "[ItemClassDetail3], " & _
                                        "[AttributeID], " & _
                                        "[Attribute0], " & _
                                        "[Attribute1], " & _
                                        "[Attribute2], " & _
                                        "[Attribute3], " & _
                                        "[UserFieldID], " & _
                                        "[UserField1], " & _
                                        "[UserField2], " & _
                                        "[UserField3], " & _
                                        "[UserField4], " & _
                                        "[UserField5], " & _
                                        "[Include], " & _
                                        "[Existed], " & _
                                        "[SequenceNo], " & _
                                        "[Alias], " & _
                                        "[ReorderPoint], " & _
                                        "[RestockLevel], " & _
                                        "[Inactive], " & _
                                        "[TaxRate], " & _
                                        "[ItemNotDiscountable] " & _
                                   "FROM [DORREZO_Item]"
            ' With no parameters, every row comes back in the requested order.
            For Each spParam As SqlParameter In aspParams
                ' Names without a leading '@' are rejected before their value type is checked.
                If Not spParam.ParameterName.StartsWith("@") Then
                    ' Wrapped by the general Catch.
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' A String value selects LIKE. Any other value, including DBNull.Value and
                ' Nothing, selects "=".
                If TypeOf spParam.Value Is String Then
                    ' Wildcards come from the caller's value. "A%" matches text starting with "A",
                    ' and "_" stands for exactly one character.
                    aswhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    ' An exact test for a non-string value, such as an Int32 for [SupplierID].
                    aswhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            ' All conditions must hold together, because they are joined with AND.
            If aswhere.Count > 0 Then strSQL &= " WHERE " & Join(aswhere.ToArray, " AND ")
            ' Added after WHERE. The order string reaches here only if it passed the check above.
            strSQL &= " ORDER BY " & strOrderBy
            ' The command is bound to the caller's connection.
            Using scCommand As New SqlCommand(strSQL, scConnection)
                ' 15-second limit, after which a wrapped SqlException is raised.
                scCommand.CommandTimeout = 15
                ' The caller's parameters are attached here and should not be reused in another
                ' call.
                scCommand.Parameters.AddRange(aspParams)
                ' The adapter runs the command and reads its result.
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    ' A fresh dataset for this call.
                    Dim dsDataSet As New clsDsDORREZO_Item
                    ' Rows arrive in ORDER BY sequence.
                    sdaAdapter.Fill(dsDataSet, "DORREZO_Item")
                    ' Returned after the command and adapter are disposed.
                    Return dsDataSet
                End Using
            End Using

        Catch exThrd As System.Threading.ThreadAbortException
            ' A thread abort passes through unwrapped.
            Throw

        Catch exErr As Exception
            ' Carries the shared GetDataSet prefix; the inner exception holds the actual cause.
            Throw New System.ApplicationException("clsDbDORREZO_Item.GetDataSet: Error retrieving data from table ""DORREZO_Item"": " & exErr.Message, exErr)

        End Try

    End Function
#End Region

#Region "GetDataSet(intID)"
    ''' <GetDataSet_PK>
    ''' <summary>
    ''' Retrieves records from the database as a dataset
    ''' </summary>
    ''' <param name="scConnection">The SqlConnection to operate on</param>
    ''' <param name="intID">The ID to retrieve</param>
    ''' <returns>clsDsDORREZO_Item</returns>
    ''' <remarks>GetDataSet retrieves records from the database that match the
    ''' conditions passed as parameters. It returns a clsDsDORREZO_Item that
    ''' contains the matching rows.</remarks>
    ''' </GetDataSet_PK>
    Friend Shared Function GetDataSet( _
           ByVal scConnection As SqlConnection, _
           ByVal intID As Int32 _
           ) As clsDsDORREZO_Item

        ' Overload resolution picks this method for an Int32 second argument; for example,
        ' GetDataSet(conn, 42) selects the row or rows whose [ID] is 42.
        Try
            ' The WHERE text is a constant here, so the SQL cannot vary with caller input; only
            ' the @ID value changes from call to call.
            Dim strSQL As String = "SELECT " & _
                                        "[ID], " & _
                                        "[ItemLookupCode], " & _
                                        "[Description], " & _
                                        "[DepartmentID], " & _
                                        "[CategoryID], " & _
                                        "[SubDescription1], " & _
                                        "[SubDescription2], " & _
                                        "[SubDescription3], " & _
                                        "[Weight], " & _
                                        "[BinLocation], " & _
                                        "[ExtendedDescription], " & _
                                        "[Notes], " & _
                                        "[Price], " & _
                                        "[PriceA], " & _
                                        "[PriceB], " & _
                                        "[PriceC], " & _
                                        "[Cost], " & _
                                        "[ReplacementCost], " & _
                                        "[TaxID], " & _
                                        "[ItemType], " & _
                                        "[SupplierID], " & _
                                        "[SupplierCost], " & _
                                        "[ReorderNumber], " & _
                                        "[MasterPackQuantity], " & _
                                        "[BarcodeFormat], " & _
                                        "[PictureName], " & _
                                        "[TagAlongItem], " & _
                                        "[TagAlongQuantity], " & _
                                        "[ParentItem], " & _
                                        "[ParentQuantity], " & _
                                        "[ItemClassID], " & _
                                        "[ItemClassDetail1], " & _
                                        "[ItemClassDetail2], " & _
                                        "[ItemClassDetail3], " & _
                                        "[AttributeID], " & _
                                        "[Attribute0], " & _
                                        "[Attribute1], " & _
                                        "[Attribute2], " & _
                                        "[Attribute3], " & _
                                        "[UserFieldID], " & _
                                        "[UserField1], " & _
                                        "[UserField2], " & _
                                        "[UserField3], " & _
                                        "[UserField4], " & _
                                        "[UserField5], " & _
                                        "[Include], " & _
                                        "[Existed], " & _
                                        "[SequenceNo], " & _
                                        "[Alias], " & _
                                        "[ReorderPoint], " & _
                                        "[RestockLevel], " & _
                                        "[Inactive], " & _
                                        "[TaxRate], " & _
                                        "[ItemNotDiscountable] " & _
                                   "FROM [DORREZO_Item] " & _
                                   "WHERE [ID] = @ID"
            ' The command is bound to the caller's connection.
            Using scCommand As New SqlCommand(strSQL, scConnection)
                ' Same 15-second limit as the other queries.
                scCommand.CommandTimeout = 15
                ' A new parameter is created on every call, so the one-collection rule for caller
                ' parameters does not arise here. AddWithValue infers the SQL int type from the
                ' Int32 argument.
                scCommand.Parameters.AddWithValue("@ID", intID)
                ' The adapter runs the ID query.
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    ' A new typed dataset for this lookup.
                    Dim dsDataSet As New clsDsDORREZO_Item
                    ' If no row has this ID, the table stays empty and no exception is raised, so
                    ' callers must check the row count rather than catch an error.
                    sdaAdapter.Fill(dsDataSet, "DORREZO_Item")
                    ' The command and adapter are disposed before control returns.
                    Return dsDataSet
                End Using
            End Using

        Catch exThrd As System.Threading.ThreadAbortException
            ' A thread abort is not wrapped.
            Throw

        Catch exErr As Exception
            ' The same prefix as the parameter-based GetDataSet, since both methods share the
            ' name.
            Throw New System.ApplicationException("clsDbDORREZO_Item.GetDataSet: Error retrieving data from table ""DORREZO_Item"": " & exErr.Message, exErr)

        End Try

    End Function
    ''' <GetDataSetSort_PK>
    ''' <summary>
    ''' Retrieves records from the database as a dataset (sorted)
    ''' </summary>
    ''' <param name="strOrderBy">The column list to sort the data by</param>
    ''' <param name="scConnection">The SqlConnection to operate on</param>
    ''' <param name="intID">The ID to retrieve</param>
    ''' <returns>clsDsDORREZO_Item</returns>
    ''' <remarks>GetDataSet retrieves records from the database that match the
    ''' conditions passed as parameters. It returns a clsDsDORREZO_Item that
    ''' contains the matching rows.</remarks>
    ''' </GetDataSetSort_PK>
    Friend Shared Function GetDataSetSort( _
           ByVal strOrderBy As String, _
           ByVal scConnection As SqlConnection, _
           ByVal intID As Int32 _
           ) As clsDsDORREZO_Item

        ' The order-string check happens before the SQL text is built.
        Try
            ' Same ORDER BY pattern as in the other Sort methods. It checks shape only, not
            ' whether the named columns exist.
            If Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*\s*$") Then
                ' Wrapped by the general Catch, with this exception kept as InnerException.
                Throw New ApplicationException("Invalid sort order: " & strOrderBy)
            End If
            ' The ORDER BY text is added directly in this initializer, right after the fixed WHERE
            ' clause. For example, "ID DESC" gives "... WHERE [ID] = @ID ORDER BY ID DESC". The
            ' sort only orders whatever rows share this ID.
            Dim strSQL As String = "SELECT " & _
                                        "[ID], " & _
                                        "[ItemLookupCode], " & _
                                        "[Description], " & _
                                        "[DepartmentID], " & _
                                        "[CategoryID], " & _
                                        "[SubDescription1], " & _
                                        "[SubDescription2], " & _
                                        "[SubDescription3], " & _
                                        "[Weight], " & _
                                        "[BinLocation], " & _
                                        "[ExtendedDescription], " & _
                                        "[Notes], " & _
                                        "[Price], " & _
                                        "[PriceA], " & _
                                        "[PriceB], " & _
                                        "[PriceC], " & _
                                        "[Cost], " & _
                                        "[ReplacementCost], " & _
                                        "[TaxID], " & _
                                        "[ItemType], " & _
                                        "[SupplierID], " & _
                                        "[SupplierCost], " & _
                                        "[ReorderNumber], " & _
                                        "[MasterPackQuantity], " & _
                                        "[BarcodeFormat], " & _
                                        "[PictureName], " & _
                                        "[TagAlongItem], " & _
                                        "[TagAlongQuantity], " & _
                                        "[ParentItem], " & _
                                        "[ParentQuantity], " & _
                                        "[ItemClassID], " & _
                                        "[ItemClassDetail1], " & _
                                        "[ItemClassDetail2], " & _
                                        "[ItemClassDetail3], " & _
                                        "[AttributeID], " & _
                                        "[Attribute0], " & _
                                        "[Attribute1], " & _
                                        "[Attribute2], " & _
                                        "[Attribute3], " & _
                                        "[UserFieldID], " & _
                                        "[UserField1], " & _
                                        "[UserField2], " & _
                                        "[UserField3], " & _
                                        "[UserField4], " & _
                                        "[UserField5], " & _
                                        "[Include], " & _
                                        "[Existed], " & _
                                        "[SequenceNo], " & _
                                        "[Alias], " & _
                                        "[ReorderPoint], " & _
                                        "[RestockLevel], " & _
                                        "[Inactive], " & _
                                        "[TaxRate], " & _
                                        "[ItemNotDiscountable] " & _
                                   "FROM [DORREZO_Item] " & _
                                   "WHERE [ID] = @ID" & _
                                   " ORDER BY " & strOrderBy
            ' The command is bound to the caller's connection.
            Using scCommand As New SqlCommand(strSQL, scConnection)
                ' Same 15-second limit.
                scCommand.CommandTimeout = 15
                ' A new int parameter on every call; the caller passes no SqlParameter objects
                ' here.
                scCommand.Parameters.AddWithValue("@ID", intID)
                ' The adapter runs the command.
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    ' A fresh dataset for this call.
                    Dim dsDataSet As New clsDsDORREZO_Item
                    ' Zero matching rows leave the table empty.
                    sdaAdapter.Fill(dsDataSet, "DORREZO_Item")
                    ' The dataset remains valid after the command and adapter are disposed.
                    Return dsDataSet
                End Using
            End Using

        Catch exThrd As System.Threading.ThreadAbortException
            ' A thread abort passes through unwrapped.
            Throw

        Catch exErr As Exception
            ' Uses the GetDataSet prefix, not GetDataSetSort.
            Throw New System.ApplicationException("clsDbDORREZO_Item.GetDataSet: Error retrieving data from table ""DORREZO_Item"": " & exErr.Message, exErr)

        End Try

    End Function
#End Region
#Region "GetRecord"
    ''' <GetRecord_PK>
    ''' <summary>
    ''' Retrieves records from the database as a dataset
    ''' </summary>
    ''' <param name="scConnection">The SqlConnection to operate on</param>
    ''' <param name="intID">The ID to retrieve</param>
    ''' <returns>clsDsDORREZO_Item</returns>
    ''' <remarks>GetDataSet retrieves records from the database that match the
    ''' conditions passed as parameters. It returns a clsDsDORREZO_Item that
    ''' contains the matching row.</remarks>
    ''' </GetRecord_PK>
    Friend Shared Function GetRecord( _
           ByVal scConnection As SqlConnection, _
           ByVal intID As Int32 _
           ) As clsDsDORREZO_Item

        ' Same query as GetDataSet(scConnection, intID); only the method name in the error message
        ' differs. It still returns a dataset, so callers read the first row of the DORREZO_Item table
        ' and must handle an empty table.
        Try
            ' A constant WHERE on [ID], with the value passed as @ID below.
            Dim strSQL As String = "SELECT " & _
                                        "[ID], " & _
                                        "[ItemLookupCode], " & _
                                        "[Description], " & _
                                        "[DepartmentID], " & _
                                        "[CategoryID], " & _
                                        "[SubDescription1], " & _
                                        "[SubDescription2], " & _
                                        "[SubDescription3], " & _
                                        "[Weight], " & _
                                        "[BinLocation], " & _
                                        "[ExtendedDescription], " & _
                                        "[Notes], " & _
                                        "[Price], " & _
                                        "[PriceA], " & _
                                        "[PriceB], " & _
                                        "[PriceC], " & _
                                        "[Cost], " & _
                                        "[ReplacementCost], " & _
                                        "[TaxID], " & _
                                        "[ItemType], " & _
                                        "[SupplierID], " & _
                                        "[SupplierCost], " & _
                                        "[ReorderNumber], " & _
                                        "[MasterPackQuantity], " & _
                                        "[BarcodeFormat], " & _
                                        "[PictureName], " & _
                                        "[TagAlongItem], " & _
                                        "[TagAlongQuantity], " & _
                                        "[ParentItem], " & _
                                        "[ParentQuantity], " & _
                                        "[ItemClassID], " & _
                                        "[ItemClassDetail1], " & _
                                        "[ItemClassDetail2], " & _
                                        "[ItemClassDetail3], " & _
                                        "[AttributeID], " & _
                                        "[Attribute0], " & _
                                        "[Attribute1], " & _
                                        "[Attribute2], " & _
                                        "[Attribute3], " & _
                                        "[UserFieldID], " & _
                                        "[UserField1], " & _
                                        "[UserField2], " & _
                                        "[UserField3], " & _
                                        "[UserField4], " & _
                                        "[UserField5], " & _
                                        "[Include], " & _
                                        "[Existed], " & _
                                        "[SequenceNo], " & _
                                        "[Alias], " & _
                                        "[ReorderPoint], " & _
                                        "[RestockLevel], " & _
                                        "[Inactive], " & _
                                        "[TaxRate], " & _
                                        "[ItemNotDiscountable] " & _
                                   "FROM [DORREZO_Item] " & _
                                   "WHERE [ID] = @ID"
            ' The command is bound to the caller's connection.
            Using scCommand As New SqlCommand(strSQL, scConnection)
                ' Same 15-second limit as the other queries.
                scCommand.CommandTimeout = 15
                ' @ID is created here, typed as int from the Int32 argument.
                scCommand.Parameters.AddWithValue("@ID", intID)
                ' The adapter executes the query.
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    ' A new dataset for this call.
                    Dim dsDataSet As New clsDsDORREZO_Item
                    ' Rows for this ID go into the typed table; the table is empty if there are
                    ' none.
                    sdaAdapter.Fill(dsDataSet, "DORREZO_Item")
                    ' Returned after the command and adapter are disposed.
                    Return dsDataSet
                End Using
            End Using

        Catch exThrd As System.Threading.ThreadAbortException
            ' A thread abort is not wrapped.
            Throw

        Catch exErr As Exception
            ' The GetRecord prefix lets callers tell this failure apart from the GetDataSet ones.
            Throw New System.ApplicationException("clsDbDORREZO_Item.GetRecord: Error retrieving data from table ""DORREZO_Item"": " & exErr.Message, exErr)

        End Try

    End Function
    ''' <GetRecord>
    ''' <summary>
    ''' Retrieves records from the database as a dataset
    ''' </summary>
    ''' <param name="scConnection">The SqlConnection to operate on</param>
    ''' <param name="aspParams">The SqlParameters used as "Where" conditions</param>
    ''' <returns>clsDsDORREZO_Item</returns>
    ''' <remarks>GetDataSet retrieves records from the database that match the
    ''' conditions passed as SqlParameters. It returns a clsDsDORREZO_Item that
    ''' contains the matching rows.</remarks>
    ''' </GetRecord>
    Friend Shared Function GetRecord( _
           ByVal scConnection As SqlConnection, _
           ByVal ParamArray aspParams() As SqlParameter _
           ) As clsDsDORREZO_Item

        ' Despite the name, this runs the same exact-match query as the parameter-based GetDataSet
        ' and returns every matching row, not just one. GetRecord(conn) with no extra arguments
        ' binds here and returns the whole table.
        Try
            ' One "=" condition per parameter.
            Dim aswhere As New List(Of String)
            ' Same columns and FROM clause as the other methods.
            Dim strSQL As String = "SELECT " & _
                                        "[ID], " & _
                                        "[ItemLookupCode], " & _
                                        "[Description], " & _
                                        "[DepartmentID], " & _
                                        "[CategoryID], " & _
                                        "[SubDescription1], " & _
                                        "[SubDescription2], " & _
                                        "[SubDescription3], " & _
                                        "[Weight], " & _
                                        "[BinLocation], " & _
                                        "[ExtendedDescription], " & _
                                        "[Notes], " & _
                                        "[Price], " & _
                                        "[PriceA], " & _
                                        "[PriceB], " & _
                                        "[PriceC], " & _
                                        "[Cost], " & _
                                        "[ReplacementCost], " & _
                                        "[TaxID], " & _
                                        "[ItemType], " & _
                                        "[SupplierID], " & _
                                        "[SupplierCost], " & _
                                        "[ReorderNumber], " & _
                                        "[MasterPackQuantity], " & _
                                        "[BarcodeFormat], " & _
                                        "[PictureName], " & _
                                        "[TagAlongItem], " & _
                                        "[TagAlongQuantity], " & _
                                        "[ParentItem], " & _
                                        "[ParentQuantity], " & _
                                        "[ItemClassID], " & _
                                        "[ItemClassDetail1], " & _
                                        "[ItemClassDetail2], " & _
                                        "[ItemClassDetail3], " & _
                                        "[AttributeID], " & _
                                        "[Attribute0], " & _
                                        "[Attribute1], " & _
                                        "[Attribute2], " & _
                                        "[Attribute3], " & _
                                        "[UserFieldID], " & _
                                        "[UserField1], " & _
                                        "[UserField2], " & _
                                        "[UserField3], " & _
                                        "[UserField4], " & _
                                        "[UserField5], " & _
                                        "[Include], " & _
                                        "[Existed], " & _
                                        "[SequenceNo], " & _
                                        "[Alias], " & _
                                        "[ReorderPoint], " & _
                                        "[RestockLevel], " & _
                                        "[Inactive], " & _
                                        "[TaxRate], " & _
                                        "[ItemNotDiscountable] " & _
                                   "FROM [DORREZO_Item]"
            ' An empty aspParams means no conditions are added.
            For Each spParam As SqlParameter In aspParams
                ' Same '@' rule as the other methods.
                If Not spParam.ParameterName.StartsWith("@") Then
                    ' Wrapped below with the GetRecord prefix.
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' The stripped name becomes the column in brackets, so "@ID" gives "[ID] = @ID",
                ' the same condition the Int32 overload builds.
                aswhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            ' Several parameters are joined with AND.
            If aswhere.Count > 0 Then strSQL &= " WHERE " & Join(aswhere.ToArray, " AND ")
            ' The command is bound to the caller's connection.
            Using scCommand As New SqlCommand(strSQL, scConnection)
                ' Same 15-second limit.
                scCommand.CommandTimeout = 15
                ' The caller's parameter objects are attached here, so fresh ones are needed for
                ' each call.
                scCommand.Parameters.AddRange(aspParams)
                ' The adapter runs the command.
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    ' A fresh typed dataset.
                    Dim dsDataSet As New clsDsDORREZO_Item
                    ' Matching rows go into the "DORREZO_Item" table, which may end up with zero,
                    ' one or many rows.
                    sdaAdapter.Fill(dsDataSet, "DORREZO_Item")
                    ' The dataset outlives the disposed objects.
                    Return dsDataSet
                End Using
            End Using

        Catch exThrd As System.Threading.ThreadAbortException
            ' A thread abort passes through unwrapped.
            Throw

        Catch exErr As Exception
            ' Carries the GetRecord prefix, with the original exception as InnerException.
            Throw New System.ApplicationException("clsDbDORREZO_Item.GetRecord: Error retrieving data from table ""DORREZO_Item"": " & exErr.Message, exErr)

        End Try

    End Function
#End Region
#Region "GetRecordLike"
    ''' <GetRecordLike>
    ''' <summary>
    ''' Retrieves records from the database as a dataset
    ''' </summary>
    ''' <param name="scConnection">The SqlConnection to operate on</param>
    ''' <param name="aspParams">The SqlParameters used as "Where" conditions</param>
    ''' <returns>clsDsDORREZO_Item</returns>
    ''' <remarks>GetDataSet retrieves records from the database that match the
    ''' conditions passed as SqlParameters. It returns a clsDsDORREZO_Item that
    ''' contains the matching rows.</remarks>
    ''' </GetRecordLike>
    Friend Shared Function GetRecordLike( _
           ByVal scConnection As SqlConnection, _
           ByVal ParamArray aspParams() As SqlParameter _
           ) As clsDsDORREZO_Item

        ' Same LIKE-or-equals rules as GetDataSetLike. It can also return several rows.
        Try
            ' Collects the LIKE and "=" conditions in the order the parameters were passed.
            Dim aswhere As New List(Of String)
            ' Same fixed column list and FROM clause.
            Dim strSQL As String = "SELECT " & _
                                        "[ID], " & _
                                        "[ItemLookupCode], " & _
                                        "[Description], " & _
                                        "[DepartmentID], " & _
                                        "[CategoryID], " & _
                                        "[SubDescription1], " & _
                                        "[SubDescription2], " & _
                                        "[SubDescription3], " & _
                                        "[Weight], " & _
                                        "[BinLocation], " & _
                                        "[ExtendedDescription], " & _
                                        "[Notes], " & _
                                        "[Price], " & _
                                        "[PriceA], " & _
                                        "[PriceB], " & _
                                        "[PriceC], " & _
                                        "[Cost], " & _
                                        "[ReplacementCost], " & _
                                        "[TaxID], " & _
                                        "[ItemType], " & _
                                        "[SupplierID], " & _
                                        "[SupplierCost], " & _
                                        "[ReorderNumber], " & _
                                        "[MasterPackQuantity], " & _
                                        "[BarcodeFormat], " & _
                                        "[PictureName], " & _
                                        "[TagAlongItem], " & _
                                        "[TagAlongQuantity], " & _
                                        "[ParentItem], " & _
                                        "[ParentQuantity], " & _
                                        "[ItemClassID], " & _
                                        "[ItemClassDetail1], " & _
                                        "[ItemClassDetail2], " & _
                                        "[ItemClassDetail3], " & _
                                        "[AttributeID], " & _
                                        "[Attribute0], " & _
                                        "[Attribute1], " & _
                                        "[Attribute2], " & _
                                        "[Attribute3], " & _
                                        "[UserFieldID], " & _
                                        "[UserField1], " & _
                                        "[UserField2], " & _
                                        "[UserField3], " & _
                                        "[UserField4], " & _
                                        "[UserField5], " & _
                                        "[Include], " & _
                                        "[Existed], " & _
                                        "[SequenceNo], " & _
                                        "[Alias], " & _
                                        "[ReorderPoint], " & _
                                        "[RestockLevel], " & _
                                        "[Inactive], " & _
                                        "[TaxRate], " & _
                                        "[ItemNotDiscountable] " & _
                                   "FROM [DORREZO_Item]"
            ' No parameters means no WHERE clause and the whole table.
            For Each spParam As SqlParameter In aspParams
                ' Names without a leading '@' are rejected.
                If Not spParam.ParameterName.StartsWith("@") Then
                    ' Wrapped with the GetRecord prefix.
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' Decided by the runtime type of Value. For example, "%Widget" (a String) picks
                ' LIKE, while 7 (an Int32) picks "=".
                If TypeOf spParam.Value Is String Then
                    ' The caller's wildcards decide the breadth of the match. Text without %, _ or
                    ' [ matches only equal text.
                    aswhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    ' Non-string values, DBNull.Value and Nothing get an exact comparison.
                    aswhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            ' All terms are joined with AND.
            If aswhere.Count > 0 Then strSQL &= " WHERE " & Join(aswhere.ToArray, " AND ")
            ' The command is bound to the caller's connection.
            Using scCommand As New SqlCommand(strSQL, scConnection)
                ' Same 15-second limit.
                scCommand.CommandTimeout = 15
                ' The caller's parameter objects are attached to this command and should not be
                ' reused in another call.
                scCommand.Parameters.AddRange(aspParams)
                ' The adapter runs the command.
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    ' A new dataset for this call.
                    Dim dsDataSet As New clsDsDORREZO_Item
                    ' The typed table is filled; it is empty if nothing matched.
                    sdaAdapter.Fill(dsDataSet, "DORREZO_Item")
                    ' Returned after the command and adapter are disposed.
                    Return dsDataSet
                End Using
            End Using

        Catch exThrd As System.Threading.ThreadAbortException
            ' A thread abort is not wrapped.
            Throw

        Catch exErr As Exception
            ' Uses the GetRecord prefix, the same as the exact-match GetRecord methods.
            Throw New System.ApplicationException("clsDbDORREZO_Item.GetRecord: Error retrieving data from table ""DORREZO_Item"": " & exErr.Message, exErr)

        End Try

    End Function
#End Region

#End Region

End Class
