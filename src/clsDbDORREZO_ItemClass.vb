' Writes and reads rows of the DORREZO_ItemClass table through parameterized SQL Server commands.
' Insert and Update each come in three forms: one opens its own connection from
' Settings.RmsConnectionString, one runs on a caller's open connection, and one also enlists in a
' caller's transaction. Update also has ParamArray forms that build the SET list from the
' parameter names. GetDataRow loads the table into a clsDtDORREZO_ItemClass and returns its first
' row, or Nothing. Every method lets ThreadAbortException pass through as is and wraps any other
' failure in an ApplicationException that names the method and keeps the original as
' InnerException.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbDORREZO_ItemClass
    ''' <summary>
    ''' Adds one row with all fifteen columns on a connection this method opens and disposes itself.
    ''' With SQL Server's default autocommit, the insert commits on its own and cannot be grouped
    ''' with other statements in one transaction.
    ''' </summary>
    Friend Shared Sub Insert(ByVal intID As Integer, _
                      ByVal strItemLookupCode As String, _
                      ByVal strDescription As String, _
                      ByVal shtDimensions As Short, _
                      ByVal strTitle1 As String, _
                      ByVal strTitle2 As String, _
                      ByVal strTitle3 As String, _
                      ByVal shtClassType As Short, _
                      ByVal blnUseComponentPrice As Boolean, _
                      ByVal strAttribLookupCode As String, _
                      ByVal shtAttribDim As Short, _
                      ByVal shtAttributes As Short, _
                      ByVal strAttribute1 As String, _
                      ByVal strAttribute2 As String, _
                      ByVal strAttribute3 As String)
        ' Opening the connection also sits inside Try, so a bad connection string or an
        ' unreachable server surfaces as the same wrapped ApplicationException as a failed insert.
        ' The 15-second CommandTimeout bounds only running the statement, not opening the
        ' connection.
        Try
            'Build sql (INSERT).
            Dim strSQL As String = "INSERT INTO [DORREZO_ItemClass] ([ID], [ItemLookupCode], [Description], [Dimensions], [Title1], [Title2], [Title3], [ClassType], [UseComponentPrice], [AttribLookupCode], [AttribDim], [Attributes], [Attribute1], [Attribute2], [Attribute3]) VALUES (@ID, @ItemLookupCode, @Description, @Dimensions, @Title1, @Title2, @Title3, @ClassType, @UseComponentPrice, @AttribLookupCode, @AttribDim, @Attributes, @Attribute1, @Attribute2, @Attribute3)"

            'Create connection.
            Using SqlConn As New SqlConnection(Settings.RmsConnectionString)

                'Open connection.
                SqlConn.Open()

                'Create command.
                Using SqlCmd As New SqlCommand(strSQL, SqlConn)

                    'Set timeout.
                    SqlCmd.CommandTimeout = 15

                    'Parameterize the command.
                    SqlCmd.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    ' NVarChar is added without a size, so ADO.NET sizes each string parameter
                    ' from its value; a value longer than the column allows fails on the server
                    ' and is wrapped by the Catch below.
                    SqlCmd.Parameters.Add("@ItemLookupCode", SqlDbType.NVarChar).Value = strItemLookupCode
                    ' No argument is mapped to DBNull.Value here, so this overload has no way to
                    ' write SQL NULL into a string column.
                    SqlCmd.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                    ' Short covers exactly SmallInt's range of -32768 to 32767, so no Short value
                    ' can overflow the parameter type.
                    SqlCmd.Parameters.Add("@Dimensions", SqlDbType.SmallInt).Value = shtDimensions
                    SqlCmd.Parameters.Add("@Title1", SqlDbType.NVarChar).Value = strTitle1
                    SqlCmd.Parameters.Add("@Title2", SqlDbType.NVarChar).Value = strTitle2
                    SqlCmd.Parameters.Add("@Title3", SqlDbType.NVarChar).Value = strTitle3
                    SqlCmd.Parameters.Add("@ClassType", SqlDbType.SmallInt).Value = shtClassType
                    ' Boolean maps to Bit and is sent as 1 for True and 0 for False.
                    SqlCmd.Parameters.Add("@UseComponentPrice", SqlDbType.Bit).Value = blnUseComponentPrice
                    SqlCmd.Parameters.Add("@AttribLookupCode", SqlDbType.NVarChar).Value = strAttribLookupCode
                    SqlCmd.Parameters.Add("@AttribDim", SqlDbType.SmallInt).Value = shtAttribDim
                    SqlCmd.Parameters.Add("@Attributes", SqlDbType.SmallInt).Value = shtAttributes
                    SqlCmd.Parameters.Add("@Attribute1", SqlDbType.NVarChar).Value = strAttribute1
                    SqlCmd.Parameters.Add("@Attribute2", SqlDbType.NVarChar).Value = strAttribute2
                    SqlCmd.Parameters.Add("@Attribute3", SqlDbType.NVarChar).Value = strAttribute3

                    'Execute the query.
                    SqlCmd.ExecuteNonQuery()

                End Using

                'Close connection.
                SqlConn.Close()

            End Using

        Catch ex As Threading.ThreadAbortException
            'Do not log thread abort.
            Throw

        Catch ex As Exception
            'Throw new error message that includes current error message.
            Throw New ApplicationException("clsDbDORREZO_ItemClass.Insert: Error inserting record to table ""DORREZO_ItemClass"": " & ex.Message, ex)

        End Try

    End Sub

    ''' <summary>
    ''' Performs the same insert as the overload above, but on scConnection, which the caller owns.
    ''' It must already be open, and this method never opens, closes or disposes it. If the caller
    ''' has begun a transaction on that connection, use the transaction overload, because SqlCommand
    ''' refuses to run on a connection with a pending local transaction unless the command is given
    ''' that transaction.
    ''' </summary>
    Friend Shared Sub Insert(ByVal scConnection As SqlConnection, _
                      ByVal intID As Integer, _
                      ByVal strItemLookupCode As String, _
                      ByVal strDescription As String, _
                      ByVal shtDimensions As Short, _
                      ByVal strTitle1 As String, _
                      ByVal strTitle2 As String, _
                      ByVal strTitle3 As String, _
                      ByVal shtClassType As Short, _
                      ByVal blnUseComponentPrice As Boolean, _
                      ByVal strAttribLookupCode As String, _
                      ByVal shtAttribDim As Short, _
                      ByVal shtAttributes As Short, _
                      ByVal strAttribute1 As String, _
                      ByVal strAttribute2 As String, _
                      ByVal strAttribute3 As String)
        ' Using disposes only the command; after a failure the caller's connection is left as it
        ' was, so any cleanup is the caller's job.
        Try
            'Build sql (INSERT).
            Dim strSQL As String = "INSERT INTO [DORREZO_ItemClass] ([ID], [ItemLookupCode], [Description], [Dimensions], [Title1], [Title2], [Title3], [ClassType], [UseComponentPrice], [AttribLookupCode], [AttribDim], [Attributes], [Attribute1], [Attribute2], [Attribute3]) VALUES (@ID, @ItemLookupCode, @Description, @Dimensions, @Title1, @Title2, @Title3, @ClassType, @UseComponentPrice, @AttribLookupCode, @AttribDim, @Attributes, @Attribute1, @Attribute2, @Attribute3)"

            'Create command.
            Using SqlCmd As New SqlCommand(strSQL, scConnection)

                'Set timeout.
                SqlCmd.CommandTimeout = 15

                'Parameterize the command.
                SqlCmd.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                ' Parameter names must match the placeholders in strSQL exactly. A new column
                ' needs an entry in the column list, in the VALUES list and one Add here, in each
                ' of the three Insert overloads.
                SqlCmd.Parameters.Add("@ItemLookupCode", SqlDbType.NVarChar).Value = strItemLookupCode
                SqlCmd.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                SqlCmd.Parameters.Add("@Dimensions", SqlDbType.SmallInt).Value = shtDimensions
                SqlCmd.Parameters.Add("@Title1", SqlDbType.NVarChar).Value = strTitle1
                SqlCmd.Parameters.Add("@Title2", SqlDbType.NVarChar).Value = strTitle2
                SqlCmd.Parameters.Add("@Title3", SqlDbType.NVarChar).Value = strTitle3
                SqlCmd.Parameters.Add("@ClassType", SqlDbType.SmallInt).Value = shtClassType
                SqlCmd.Parameters.Add("@UseComponentPrice", SqlDbType.Bit).Value = blnUseComponentPrice
                SqlCmd.Parameters.Add("@AttribLookupCode", SqlDbType.NVarChar).Value = strAttribLookupCode
                SqlCmd.Parameters.Add("@AttribDim", SqlDbType.SmallInt).Value = shtAttribDim
                SqlCmd.Parameters.Add("@Attributes", SqlDbType.SmallInt).Value = shtAttributes
                SqlCmd.Parameters.Add("@Attribute1", SqlDbType.NVarChar).Value = strAttribute1
                SqlCmd.Parameters.Add("@Attribute2", SqlDbType.NVarChar).Value = strAttribute2
                SqlCmd.Parameters.Add("@Attribute3", SqlDbType.NVarChar).Value = strAttribute3

                'Execute the query.
                SqlCmd.ExecuteNonQuery()

            End Using

        Catch ex As Threading.ThreadAbortException
            'Do not log thread abort.
            Throw

        Catch ex As Exception
            'Throw new error message that includes current error message.
            Throw New ApplicationException("clsDbDORREZO_ItemClass.Insert: Error inserting record to table ""DORREZO_ItemClass"": " & ex.Message, ex)

        End Try

    End Sub

    ''' <summary>
    ''' Inserts within stTransaction, so the row becomes permanent only when the caller commits and
    ''' is undone if the caller rolls back. stTransaction must belong to scConnection; ADO.NET
    ''' rejects a command whose transaction was started on a different connection.
    ''' </summary>
    Friend Shared Sub Insert(ByVal scConnection As SqlConnection, _
                      ByVal stTransaction As SqlTransaction, _
                      ByVal intID As Integer, _
                      ByVal strItemLookupCode As String, _
                      ByVal strDescription As String, _
                      ByVal shtDimensions As Short, _
                      ByVal strTitle1 As String, _
                      ByVal strTitle2 As String, _
                      ByVal strTitle3 As String, _
                      ByVal shtClassType As Short, _
                      ByVal blnUseComponentPrice As Boolean, _
                      ByVal strAttribLookupCode As String, _
                      ByVal shtAttribDim As Short, _
                      ByVal shtAttributes As Short, _
                      ByVal strAttribute1 As String, _
                      ByVal strAttribute2 As String, _
                      ByVal strAttribute3 As String)
        ' A failure here neither commits nor rolls back stTransaction; the wrapped exception
        ' reaches the caller, who decides what to do with the transaction.
        Try
            'Build sql (INSERT).
            Dim strSQL As String = "INSERT INTO [DORREZO_ItemClass] ([ID], [ItemLookupCode], [Description], [Dimensions], [Title1], [Title2], [Title3], [ClassType], [UseComponentPrice], [AttribLookupCode], [AttribDim], [Attributes], [Attribute1], [Attribute2], [Attribute3]) VALUES (@ID, @ItemLookupCode, @Description, @Dimensions, @Title1, @Title2, @Title3, @ClassType, @UseComponentPrice, @AttribLookupCode, @AttribDim, @Attributes, @Attribute1, @Attribute2, @Attribute3)"

            'Create command.
            Using SqlCmd As New SqlCommand(strSQL, scConnection, stTransaction)

                'Set timeout.
                SqlCmd.CommandTimeout = 15

                'Parameterize the command.
                SqlCmd.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                ' Same names, types and order as the other Insert overloads; keep all three in
                ' step when a column changes.
                SqlCmd.Parameters.Add("@ItemLookupCode", SqlDbType.NVarChar).Value = strItemLookupCode
                SqlCmd.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                SqlCmd.Parameters.Add("@Dimensions", SqlDbType.SmallInt).Value = shtDimensions
                SqlCmd.Parameters.Add("@Title1", SqlDbType.NVarChar).Value = strTitle1
                SqlCmd.Parameters.Add("@Title2", SqlDbType.NVarChar).Value = strTitle2
                SqlCmd.Parameters.Add("@Title3", SqlDbType.NVarChar).Value = strTitle3
                SqlCmd.Parameters.Add("@ClassType", SqlDbType.SmallInt).Value = shtClassType
                SqlCmd.Parameters.Add("@UseComponentPrice", SqlDbType.Bit).Value = blnUseComponentPrice
                SqlCmd.Parameters.Add("@AttribLookupCode", SqlDbType.NVarChar).Value = strAttribLookupCode
                SqlCmd.Parameters.Add("@AttribDim", SqlDbType.SmallInt).Value = shtAttribDim
                SqlCmd.Parameters.Add("@Attributes", SqlDbType.SmallInt).Value = shtAttributes
                SqlCmd.Parameters.Add("@Attribute1", SqlDbType.NVarChar).Value = strAttribute1
                SqlCmd.Parameters.Add("@Attribute2", SqlDbType.NVarChar).Value = strAttribute2
                SqlCmd.Parameters.Add("@Attribute3", SqlDbType.NVarChar).Value = strAttribute3

                'Execute the query.
                SqlCmd.ExecuteNonQuery()

            End Using

        Catch ex As Threading.ThreadAbortException
            'Do not log thread abort.
            Throw

        Catch ex As Exception
            'Throw new error message that includes current error message.
            Throw New ApplicationException("clsDbDORREZO_ItemClass.Insert: Error inserting record to table ""DORREZO_ItemClass"": " & ex.Message, ex)

        End Try

    End Sub

    ''' <summary>
    ''' Overwrites every column except ID on the row whose ID equals intID, using its own
    ''' connection. Every column is set from the arguments even if unchanged, so the caller must
    ''' pass the full current row. The ParamArray overloads set only the columns they name.
    ''' </summary>
    Friend Shared Sub Update(ByVal intID As Integer, _
                      ByVal strItemLookupCode As String, _
                      ByVal strDescription As String, _
                      ByVal shtDimensions As Short, _
                      ByVal strTitle1 As String, _
                      ByVal strTitle2 As String, _
                      ByVal strTitle3 As String, _
                      ByVal shtClassType As Short, _
                      ByVal blnUseComponentPrice As Boolean, _
                      ByVal strAttribLookupCode As String, _
                      ByVal shtAttribDim As Short, _
                      ByVal shtAttributes As Short, _
                      ByVal strAttribute1 As String, _
                      ByVal strAttribute2 As String, _
                      ByVal strAttribute3 As String)
        ' If no row has this ID, the UPDATE affects zero rows. ExecuteNonQuery's count is
        ' discarded, so that case completes without any error.
        Try
            'Build sql (UPDATE).
            Dim strSQL As String = "UPDATE [DORREZO_ItemClass] SET [ItemLookupCode] = @ItemLookupCode, [Description] = @Description, [Dimensions] = @Dimensions, [Title1] = @Title1, [Title2] = @Title2, [Title3] = @Title3, [ClassType] = @ClassType, [UseComponentPrice] = @UseComponentPrice, [AttribLookupCode] = @AttribLookupCode, [AttribDim] = @AttribDim, [Attributes] = @Attributes, [Attribute1] = @Attribute1, [Attribute2] = @Attribute2, [Attribute3] = @Attribute3 WHERE [ID] = @ID"

            'Create connection.
            Using SqlConn As New SqlConnection(Settings.RmsConnectionString)

                'Open connection.
                SqlConn.Open()

                'Create command.
                Using SqlCmd As New SqlCommand(strSQL, SqlConn)

                    'Set timeout.
                    SqlCmd.CommandTimeout = 15

                    'Parameterize the command.
                    SqlCmd.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    ' @ID appears only in the WHERE clause; the ID column itself is never
                    ' assigned, so a row cannot be renumbered through this statement.
                    SqlCmd.Parameters.Add("@ItemLookupCode", SqlDbType.NVarChar).Value = strItemLookupCode
                    SqlCmd.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                    SqlCmd.Parameters.Add("@Dimensions", SqlDbType.SmallInt).Value = shtDimensions
                    SqlCmd.Parameters.Add("@Title1", SqlDbType.NVarChar).Value = strTitle1
                    SqlCmd.Parameters.Add("@Title2", SqlDbType.NVarChar).Value = strTitle2
                    SqlCmd.Parameters.Add("@Title3", SqlDbType.NVarChar).Value = strTitle3
                    SqlCmd.Parameters.Add("@ClassType", SqlDbType.SmallInt).Value = shtClassType
                    ' Bit again: True is stored as 1 and False as 0.
                    SqlCmd.Parameters.Add("@UseComponentPrice", SqlDbType.Bit).Value = blnUseComponentPrice
                    SqlCmd.Parameters.Add("@AttribLookupCode", SqlDbType.NVarChar).Value = strAttribLookupCode
                    SqlCmd.Parameters.Add("@AttribDim", SqlDbType.SmallInt).Value = shtAttribDim
                    SqlCmd.Parameters.Add("@Attributes", SqlDbType.SmallInt).Value = shtAttributes
                    SqlCmd.Parameters.Add("@Attribute1", SqlDbType.NVarChar).Value = strAttribute1
                    SqlCmd.Parameters.Add("@Attribute2", SqlDbType.NVarChar).Value = strAttribute2
                    SqlCmd.Parameters.Add("@Attribute3", SqlDbType.NVarChar).Value = strAttribute3

                    'Execute the query.
                    SqlCmd.ExecuteNonQuery()

                End Using

                'Close connection.
                SqlConn.Close()

            End Using

        Catch ex As Threading.ThreadAbortException
            'Do not log thread abort.
            Throw

        Catch ex As Exception
            'Throw new error message that includes current error message.
            Throw New ApplicationException("clsDbDORREZO_ItemClass.Update: Error updating record in table ""DORREZO_ItemClass"": " & ex.Message, ex)

        End Try

    End Sub

    Friend Shared Sub Update(ByVal intID As Integer, ByVal ParamArray aspParams() As SqlParameter)
        'Create a list of column names for the sql statement.
        Dim lstColumns As New List(Of String)
        ' lstColumns is filled inside Try, so the missing-'@' ApplicationException below is caught
        ' by the general Catch and wrapped again. For a parameter named Title1, the caller sees
        ' 'clsDbDORREZO_ItemClass.Update: Error updating record in table "DORREZO_ItemClass":
        ' Parameter name missing leading '@'. Parameter: Title1'.
        Try
            ' An empty aspParams leaves lstColumns empty, so the statement becomes 'UPDATE
            ' [DORREZO_ItemClass] SET  WHERE [ID] = @ID'; the server rejects it as a syntax error,
            ' and the error reaches the caller wrapped.
            For Each sp As SqlParameter In aspParams
                ' The check runs before any SQL is built or any connection is opened, so a bad
                ' name fails without touching the database.
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                End If
                ' TrimStart strips every leading '@' to get the bracketed column name. For @Title1
                ' and @Dimensions the loop builds '[Title1] = @Title1' and '[Dimensions] =
                ' @Dimensions', which are joined into 'SET [Title1] = @Title1, [Dimensions] =
                ' @Dimensions WHERE [ID] = @ID'. Whether each column exists is checked only by the
                ' server.
                lstColumns.Add("[" & sp.ParameterName.TrimStart("@"c) & "] = " & sp.ParameterName)
            Next

            'Build sql (UPDATE).
            Dim strSQL As String = "UPDATE [DORREZO_ItemClass] SET " & String.Join(", ", lstColumns.ToArray()) & " WHERE [ID] = @ID"

            'Create connection.
            Using SqlConn As New SqlConnection(Settings.RmsConnectionString)

                'Open connection.
                SqlConn.Open()

                'Create command.
                Using SqlCmd As New SqlCommand(strSQL, SqlConn)

                    'Set timeout.
                    SqlCmd.CommandTimeout = 15

                    'Parameterize the command.
                    SqlCmd.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    ' AddRange attaches the caller's SqlParameter objects after @ID, so each name
                    ' in the SET list resolves to its own entry; the SqlDbType and Value are
                    ' whatever the caller set on them.
                    SqlCmd.Parameters.AddRange(aspParams)

                    'Execute the query.
                    SqlCmd.ExecuteNonQuery()

                End Using

                'Close connection.
                SqlConn.Close()

            End Using

        Catch ex As Threading.ThreadAbortException
            'Do not log thread abort.
            Throw

        Catch ex As Exception
            'Throw new error message that includes current error message.
            Throw New ApplicationException("clsDbDORREZO_ItemClass.Update: Error updating record in table ""DORREZO_ItemClass"": " & ex.Message, ex)

        End Try

    End Sub

    ''' <summary>
    ''' Full-row update like the connection-owning overload, but on the caller's open scConnection,
    ''' which stays open and undisposed afterwards. It cannot run while the caller has a pending
    ''' transaction on that connection.
    ''' </summary>
    Friend Shared Sub Update( _
      ByVal scConnection As SqlConnection, _
      ByVal intID As Integer, _
      ByVal strItemLookupCode As String, _
      ByVal strDescription As String, _
      ByVal shtDimensions As Short, _
      ByVal strTitle1 As String, _
      ByVal strTitle2 As String, _
      ByVal strTitle3 As String, _
      ByVal shtClassType As Short, _
      ByVal blnUseComponentPrice As Boolean, _
      ByVal strAttribLookupCode As String, _
      ByVal shtAttribDim As Short, _
      ByVal shtAttributes As Short, _
      ByVal strAttribute1 As String, _
      ByVal strAttribute2 As String, _
      ByVal strAttribute3 As String)
        ' The 15-second CommandTimeout applies only to this command; the caller's connection
        ' settings are left unchanged.
        Try
            'Build sql (UPDATE).
            Dim strSQL As String = "UPDATE [DORREZO_ItemClass] SET [ItemLookupCode] = @ItemLookupCode, [Description] = @Description, [Dimensions] = @Dimensions, [Title1] = @Title1, [Title2] = @Title2, [Title3] = @Title3, [ClassType] = @ClassType, [UseComponentPrice] = @UseComponentPrice, [AttribLookupCode] = @AttribLookupCode, [AttribDim] = @AttribDim, [Attributes] = @Attributes, [Attribute1] = @Attribute1, [Attribute2] = @Attribute2, [Attribute3] = @Attribute3 WHERE [ID] = @ID"

            'Create command.
            Using SqlCmd As New SqlCommand(strSQL, scConnection)

                'Set timeout.
                SqlCmd.CommandTimeout = 15

                'Parameterize the command.
                SqlCmd.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                ' Names and types mirror the other full-row Update overloads; keep all three
                ' identical when a column changes.
                SqlCmd.Parameters.Add("@ItemLookupCode", SqlDbType.NVarChar).Value = strItemLookupCode
                SqlCmd.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                SqlCmd.Parameters.Add("@Dimensions", SqlDbType.SmallInt).Value = shtDimensions
                SqlCmd.Parameters.Add("@Title1", SqlDbType.NVarChar).Value = strTitle1
                SqlCmd.Parameters.Add("@Title2", SqlDbType.NVarChar).Value = strTitle2
                SqlCmd.Parameters.Add("@Title3", SqlDbType.NVarChar).Value = strTitle3
                SqlCmd.Parameters.Add("@ClassType", SqlDbType.SmallInt).Value = shtClassType
                SqlCmd.Parameters.Add("@UseComponentPrice", SqlDbType.Bit).Value = blnUseComponentPrice
                SqlCmd.Parameters.Add("@AttribLookupCode", SqlDbType.NVarChar).Value = strAttribLookupCode
                SqlCmd.Parameters.Add("@AttribDim", SqlDbType.SmallInt).Value = shtAttribDim
                SqlCmd.Parameters.Add("@Attributes", SqlDbType.SmallInt).Value = shtAttributes
                SqlCmd.Parameters.Add("@Attribute1", SqlDbType.NVarChar).Value = strAttribute1
                SqlCmd.Parameters.Add("@Attribute2", SqlDbType.NVarChar).Value = strAttribute2
                SqlCmd.Parameters.Add("@Attribute3", SqlDbType.NVarChar).Value = strAttribute3

                'Execute the query.
                SqlCmd.ExecuteNonQuery()

            End Using

        Catch ex As Threading.ThreadAbortException
            'Do not log thread abort.
            Throw

        Catch ex As Exception
            'Throw new error message that includes current error message.
            Throw New ApplicationException("clsDbDORREZO_ItemClass.Update: Error updating record in table ""DORREZO_ItemClass"": " & ex.Message, ex)

        End Try

    End Sub

    ''' <summary>
    ''' Partial update on the caller's open scConnection, with the same name-to-column rule and '@'
    ''' check as the connection-owning ParamArray overload.
    ''' </summary>
    Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal intID As Integer, ByVal ParamArray aspParams() As SqlParameter)
        'Create a list of column names for the sql statement.
        Dim lstColumns As New List(Of String)
        ' Validation and SQL building happen before any command is created, so a rejected name
        ' never sends anything over scConnection.
        Try
            ' Names are not deduplicated, so naming the same column twice puts it twice in SET,
            ' which SQL Server rejects as a column specified more than once.
            For Each sp As SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                End If
                ' For a single parameter @UseComponentPrice, the full statement becomes 'UPDATE
                ' [DORREZO_ItemClass] SET [UseComponentPrice] = @UseComponentPrice WHERE [ID] =
                ' @ID'.
                lstColumns.Add("[" & sp.ParameterName.TrimStart("@"c) & "] = " & sp.ParameterName)
            Next

            'Build sql (UPDATE).
            Dim strSQL As String = "UPDATE [DORREZO_ItemClass] SET " & String.Join(", ", lstColumns.ToArray()) & " WHERE [ID] = @ID"

            'Create command.
            Using SqlCmd As New SqlCommand(strSQL, scConnection)

                'Set timeout.
                SqlCmd.CommandTimeout = 15

                'Parameterize the command.
                SqlCmd.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                ' @ID is always added by this method, so the caller's parameters only need to
                ' cover the columns being changed.
                SqlCmd.Parameters.AddRange(aspParams)

                'Execute the query.
                SqlCmd.ExecuteNonQuery()

            End Using

        Catch ex As Threading.ThreadAbortException
            'Do not log thread abort.
            Throw

        Catch ex As Exception
            'Throw new error message that includes current error message.
            Throw New ApplicationException("clsDbDORREZO_ItemClass.Update: Error updating record in table ""DORREZO_ItemClass"": " & ex.Message, ex)

        End Try

    End Sub

    ''' <summary>
    ''' Full-row update enlisted in stTransaction on scConnection. It becomes permanent only when
    ''' the caller commits, and rolling back restores the row's previous values.
    ''' </summary>
    Friend Shared Sub Update( _
      ByVal scConnection As SqlConnection, _
      ByVal stTransaction As SqlTransaction, _
      ByVal intID As Integer, _
      ByVal strItemLookupCode As String, _
      ByVal strDescription As String, _
      ByVal shtDimensions As Short, _
      ByVal strTitle1 As String, _
      ByVal strTitle2 As String, _
      ByVal strTitle3 As String, _
      ByVal shtClassType As Short, _
      ByVal blnUseComponentPrice As Boolean, _
      ByVal strAttribLookupCode As String, _
      ByVal shtAttribDim As Short, _
      ByVal shtAttributes As Short, _
      ByVal strAttribute1 As String, _
      ByVal strAttribute2 As String, _
      ByVal strAttribute3 As String)
        ' After a failure stTransaction stays open and uncommitted; whether to roll back or commit
        ' remains the caller's decision.
        Try
            'Build sql (UPDATE).
            Dim strSQL As String = "UPDATE [DORREZO_ItemClass] SET [ItemLookupCode] = @ItemLookupCode, [Description] = @Description, [Dimensions] = @Dimensions, [Title1] = @Title1, [Title2] = @Title2, [Title3] = @Title3, [ClassType] = @ClassType, [UseComponentPrice] = @UseComponentPrice, [AttribLookupCode] = @AttribLookupCode, [AttribDim] = @AttribDim, [Attributes] = @Attributes, [Attribute1] = @Attribute1, [Attribute2] = @Attribute2, [Attribute3] = @Attribute3 WHERE [ID] = @ID"

            'Create command.
            Using SqlCmd As New SqlCommand(strSQL, scConnection, stTransaction)

                'Set timeout.
                SqlCmd.CommandTimeout = 15

                'Parameterize the command.
                SqlCmd.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                ' The same fourteen SET parameters as the other full-row Update overloads,
                ' matching the placeholders in strSQL.
                SqlCmd.Parameters.Add("@ItemLookupCode", SqlDbType.NVarChar).Value = strItemLookupCode
                SqlCmd.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                SqlCmd.Parameters.Add("@Dimensions", SqlDbType.SmallInt).Value = shtDimensions
                SqlCmd.Parameters.Add("@Title1", SqlDbType.NVarChar).Value = strTitle1
                SqlCmd.Parameters.Add("@Title2", SqlDbType.NVarChar).Value = strTitle2
                SqlCmd.Parameters.Add("@Title3", SqlDbType.NVarChar).Value = strTitle3
                SqlCmd.Parameters.Add("@ClassType", SqlDbType.SmallInt).Value = shtClassType
                SqlCmd.Parameters.Add("@UseComponentPrice", SqlDbType.Bit).Value = blnUseComponentPrice
                SqlCmd.Parameters.Add("@AttribLookupCode", SqlDbType.NVarChar).Value = strAttribLookupCode
                SqlCmd.Parameters.Add("@AttribDim", SqlDbType.SmallInt).Value = shtAttribDim
                SqlCmd.Parameters.Add("@Attributes", SqlDbType.SmallInt).Value = shtAttributes
                SqlCmd.Parameters.Add("@Attribute1", SqlDbType.NVarChar).Value = strAttribute1
                SqlCmd.Parameters.Add("@Attribute2", SqlDbType.NVarChar).Value = strAttribute2
                SqlCmd.Parameters.Add("@Attribute3", SqlDbType.NVarChar).Value = strAttribute3

                'Execute the query.
                SqlCmd.ExecuteNonQuery()

            End Using

        Catch ex As Threading.ThreadAbortException
            'Do not log thread abort.
            Throw

        Catch ex As Exception
            'Throw new error message that includes current error message.
            Throw New ApplicationException("clsDbDORREZO_ItemClass.Update: Error updating record in table ""DORREZO_ItemClass"": " & ex.Message, ex)

        End Try

    End Sub

    ''' <summary>
    ''' Partial update that combines the ParamArray SET-list building with enlistment in the
    ''' caller's stTransaction on scConnection.
    ''' </summary>
    Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer, ByVal ParamArray aspParams() As SqlParameter)
        'Create a list of column names for the sql statement.
        Dim lstColumns As New List(Of String)
        ' As in the other ParamArray overloads, the name check throws inside Try, so its message
        ' reaches the caller wrapped a second time.
        Try
            ' With @Attribute1 and @Attribute2, the loop produces '[Attribute1] = @Attribute1,
            ' [Attribute2] = @Attribute2' as the SET list.
            For Each sp As SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                End If
                ' The column name comes only from the parameter name, so the parameter must be
                ' spelled exactly as the column, apart from the leading '@'.
                lstColumns.Add("[" & sp.ParameterName.TrimStart("@"c) & "] = " & sp.ParameterName)
            Next

            'Build sql (UPDATE).
            Dim strSQL As String = "UPDATE [DORREZO_ItemClass] SET " & String.Join(", ", lstColumns.ToArray()) & " WHERE [ID] = @ID"

            'Create command.
            Using SqlCmd As New SqlCommand(strSQL, scConnection, stTransaction)

                'Set timeout.
                SqlCmd.CommandTimeout = 15

                'Parameterize the command.
                SqlCmd.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                ' Because the command carries stTransaction, these changes commit or roll back
                ' together with everything else the caller runs in that transaction.
                SqlCmd.Parameters.AddRange(aspParams)

                'Execute the query.
                SqlCmd.ExecuteNonQuery()

            End Using

        Catch ex As Threading.ThreadAbortException
            'Do not log thread abort.
            Throw

        Catch ex As Exception
            'Throw new error message that includes current error message.
            Throw New ApplicationException("clsDbDORREZO_ItemClass.Update: Error updating record in table ""DORREZO_ItemClass"": " & ex.Message, ex)

        End Try

    End Sub

    ''' <summary>
    ''' Retrieve data from table.
    ''' </summary>
    ''' <returns>First record from table.</returns>
    Friend Shared Function GetDataRow() As clsDrDORREZO_ItemClass
        ' Starts as Nothing, so an empty table makes the function return Nothing instead of a row;
        ' callers must check for it.
        Dim drReturn As clsDrDORREZO_ItemClass = Nothing
        ' The SELECT has no WHERE or ORDER BY, so the whole table is read into dtTemp even though
        ' only one row is kept. Without ORDER BY, SQL Server does not guarantee which row comes
        ' first, so repeated calls on the same data may return different rows.
        Try
            'Build sql (SELECT).
            Dim strSQL As String = "SELECT [ID], [ItemLookupCode], [Description], [Dimensions], [Title1], [Title2], [Title3], [ClassType], [UseComponentPrice], [AttribLookupCode], [AttribDim], [Attributes], [Attribute1], [Attribute2], [Attribute3] FROM [DORREZO_ItemClass]"

            'Create connection.
            Using sqlConn As New SqlConnection(Settings.RmsConnectionString)
                'Open connection.
                sqlConn.Open()

                'Create command.
                Using sqlCmd As New SqlCommand(strSQL, sqlConn)

                    'Set timeout.
                    sqlCmd.CommandTimeout = 15

                    'Use a data adapter to fill the datatable.
                    Using daTemp As New SqlDataAdapter(sqlCmd)

                        'Fill table.
                        Using dtTemp As New clsDtDORREZO_ItemClass
                            ' DirectCast below relies on clsDtDORREZO_ItemClass producing
                            ' clsDrDORREZO_ItemClass rows. Otherwise it throws InvalidCastException,
                            ' which is wrapped like any other failure.
                            daTemp.Fill(dtTemp)

                            'Copy first row.
                            If dtTemp.Rows.Count > 0 Then drReturn = DirectCast(dtTemp.Rows(0), clsDrDORREZO_ItemClass)

                        End Using 'dtTemp

                    End Using 'daTemp

                End Using 'sqlCmd

                'Close connection.
                sqlConn.Close()
            End Using 'sqlConn

        Catch ex As Threading.ThreadAbortException
            'Do not log thread abort.
            Throw

        Catch ex As Exception
            'Throw new error message that includes current error message.
            Throw New ApplicationException("clsDbDORREZO_ItemClass.GetDataRow: Error retrieving data from table ""DORREZO_ItemClass"": " & ex.Message, ex)

        End Try

        'Return data row.
        Return drReturn

    End Function

End Class
