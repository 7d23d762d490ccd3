Partial Friend NotInheritable Class clsDbItemClass

#Region " Update Methods "

    ''' --- Update Method ----------------------------------------------------------
    ''' <summary>
    ''' Update an existing record in the ItemClass table.
    ''' </summary>
    ''' <param name="intID">Primary Key.</param>
    ''' <param name="strDescription"></param>
    ''' <param name="shtDimensions"></param>
    ''' <param name="strTitle1"></param>
    ''' <param name="strTitle2"></param>
    ''' <param name="strTitle3"></param>
    ''' <param name="shtClassType"></param>
    ''' <param name="blnUseComponentPrice"></param>
    ''' <param name="intHQID"></param>
    ''' <param name="strItemLookupCode"></param>
    ''' <param name="strNotes"></param>
    ''' <param name="intDepartmentID"></param>
    ''' <param name="intCategoryID"></param>
    ''' <param name="decPrice"></param>
    ''' <param name="decCost"></param>
    ''' <param name="intSupplierID"></param>
    ''' <param name="shtBarcodeFormat"></param>
    ''' <param name="strSubDescription1"></param>
    ''' <param name="strSubDescription2"></param>
    ''' <param name="strSubDescription3"></param>
    ''' <param name="intTaxID"></param>
    ''' <remarks></remarks>
    Friend Shared Sub Update( _
     ByVal intID As Int32, _
     ByVal strDescription As String, _
     ByVal shtDimensions As Int16, _
     ByVal strTitle1 As String, _
     ByVal strTitle2 As String, _
     ByVal strTitle3 As String, _
     ByVal shtClassType As Int16, _
     ByVal blnUseComponentPrice As Boolean, _
     ByVal intHQID As Int32, _
     ByVal strItemLookupCode As String, _
     ByVal strNotes As String, _
     ByVal intDepartmentID As Int32, _
     ByVal intCategoryID As Int32, _
     ByVal decPrice As Decimal, _
     ByVal decCost As Decimal, _
     ByVal intSupplierID As Int32, _
     ByVal shtBarcodeFormat As Int16, _
     ByVal strSubDescription1 As String, _
     ByVal strSubDescription2 As String, _
     ByVal strSubDescription3 As String, _
     ByVal intTaxID As Int32)

        ' Overwrites every column except ID and DBTimeStamp on the row whose ID is intID. It uses
        ' its own connection, which is closed on exit. An ID with no matching row updates zero
        ' rows and raises no error.
        Try
            ' Build the SQL text
            Dim strSql As String = _
             "UPDATE [ItemClass] SET [Description] = @Description, [Dimensions] = @Dimensions, [Title1] = @Title1, [Title2] = @Title2, [Title3] = @Title3, [ClassType] = @ClassType, [UseComponentPrice] = @UseComponentPrice, [HQID] = @HQID, [ItemLookupCode] = @ItemLookupCode, [Notes] = @Notes, [DepartmentID] = @DepartmentID, [CategoryID] = @CategoryID, [Price] = @Price, [Cost] = @Cost, [SupplierID] = @SupplierID, [BarcodeFormat] = @BarcodeFormat, [SubDescription1] = @SubDescription1, [SubDescription2] = @SubDescription2, [SubDescription3] = @SubDescription3, [TaxID] = @TaxID WHERE [ID] = @ID"

            ' Create a new connection
            Using scConnection As New SqlClient.SqlConnection(modDeclarations.Settings.RMSConnectionString)

                ' Open the connection
                scConnection.Open()

                ' Create a new command object using the SQL text and the connection object.
                Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)

                    ' Prepare the SQL for execution
                    scCommand.CommandTimeout = 15

                    ' Add the parameters
                    scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    ' Description and the other NVarChar parameters are given no explicit size, so
                    ' SqlClient sizes each one from the length of its value.
                    scCommand.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                    scCommand.Parameters.Add("@Dimensions", SqlDbType.SmallInt).Value = shtDimensions
                    scCommand.Parameters.Add("@Title1", SqlDbType.NVarChar).Value = strTitle1
                    scCommand.Parameters.Add("@Title2", SqlDbType.NVarChar).Value = strTitle2
                    scCommand.Parameters.Add("@Title3", SqlDbType.NVarChar).Value = strTitle3
                    scCommand.Parameters.Add("@ClassType", SqlDbType.SmallInt).Value = shtClassType
                    scCommand.Parameters.Add("@UseComponentPrice", SqlDbType.Bit).Value = blnUseComponentPrice
                    scCommand.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                    scCommand.Parameters.Add("@ItemLookupCode", SqlDbType.NVarChar).Value = strItemLookupCode
                    ' Notes is the only text field here that turns Nothing into a database NULL.
                    ' For every other string, a Nothing value leaves its parameter without a value
                    ' and the server rejects the statement. Callers must pass empty strings for
                    ' those fields instead.
                    If strNotes Is Nothing Then
                        scCommand.Parameters.Add("@Notes", SqlDbType.NVarChar).Value = DBNull.Value
                    Else
                        scCommand.Parameters.Add("@Notes", SqlDbType.NVarChar).Value = strNotes
                    End If
                    scCommand.Parameters.Add("@DepartmentID", SqlDbType.Int).Value = intDepartmentID
                    scCommand.Parameters.Add("@CategoryID", SqlDbType.Int).Value = intCategoryID
                    ' Money keeps four decimal places and ranges up to about ±922 trillion. A
                    ' Decimal outside that range fails when the command executes, and the failure
                    ' surfaces as the wrapped ApplicationException below.
                    scCommand.Parameters.Add("@Price", SqlDbType.Money).Value = decPrice
                    scCommand.Parameters.Add("@Cost", SqlDbType.Money).Value = decCost
                    scCommand.Parameters.Add("@SupplierID", SqlDbType.Int).Value = intSupplierID
                    scCommand.Parameters.Add("@BarcodeFormat", SqlDbType.SmallInt).Value = shtBarcodeFormat
                    scCommand.Parameters.Add("@SubDescription1", SqlDbType.NVarChar).Value = strSubDescription1
                    scCommand.Parameters.Add("@SubDescription2", SqlDbType.NVarChar).Value = strSubDescription2
                    scCommand.Parameters.Add("@SubDescription3", SqlDbType.NVarChar).Value = strSubDescription3
                    scCommand.Parameters.Add("@TaxID", SqlDbType.Int).Value = intTaxID

                    ' Execute the query
                    scCommand.ExecuteNonQuery()

                End Using

                ' Close the connection.  (Not strictly necessary when employing the Using block,
                ' but a good safeguard to release the connection back to the connection pool as
                ' soon as possible.)
                scConnection.Close()

            End Using

        Catch ex As System.Threading.ThreadAbortException
            ' ThreadAbortException is rethrown unchanged ahead of the general handler. Without
            ' this, an aborted thread would be reported as an ordinary ApplicationException.
            Throw

        Catch ex As Exception
            ' Every other failure is wrapped with the method and table name. This includes
            ' connection, timeout, conversion and constraint errors. The original exception stays
            ' available as InnerException.
            Throw New ApplicationException("clsDbItemClass.Update: Error updating record in table ""ItemClass"": " & ex.Message, ex)
        Finally

        End Try
    End Sub

#Region " LINQ: Update "

    ''' --- Update Method ----------------------------------------------------------
    ''' <summary>
    ''' Update an existing record in the ItemClass table.
    ''' </summary>
    ''' <param name="intID">Primary Key.</param>
    ''' <param name="aspParams">An array of SqlClient.SqlParameter objects.</param>
    ''' <remarks></remarks>
    Friend Shared Sub Update(ByVal intID As Int32, ByVal ParamArray aspParams() As SqlClient.SqlParameter)

        ' LINQ the field names
        Dim lstFields As New List(Of String)

        ' Sets only the columns named in aspParams, on the row whose ID is intID, using a
        ' connection of its own. At least one parameter is required: with none, SET is followed
        ' directly by WHERE and the server rejects the statement. An ID with no matching row
        ' updates nothing and raises no error.
        Try
            ' Every name is checked before any SQL is built or a connection is opened, so a bad
            ' name fails without touching the database. The ApplicationException thrown here is
            ' caught and wrapped again by the general handler below.
            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' The parameter name doubles as the column name. For example, "@Price" becomes
                ' "[Price] = @Price". Every name must therefore match an ItemClass column exactly
                ' once the leading '@' is removed.
                lstFields.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
            Next

            ' Build the SQL text
            Dim strSql As String = _
             "UPDATE [ItemClass] SET " & String.Join(", ", lstFields.ToArray()) & " WHERE [ID] = @ID"

            ' Create a new connection
            Using scConnection As New SqlClient.SqlConnection(modDeclarations.Settings.RMSConnectionString)

                ' Open the connection
                scConnection.Open()

                ' Create a new command object using the SQL text and the connection object.
                Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)

                    ' Prepare the SQL for execution
                    scCommand.CommandTimeout = 15

                    ' Add the parameters
                    scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    ' Each SqlParameter passed in joins this command's parameter collection, and
                    ' SqlClient lets a parameter belong to only one collection at a time. Callers
                    ' must therefore build fresh parameter objects for every call rather than
                    ' reuse them. aspParams must also not carry a parameter named @ID, since @ID
                    ' is already added above.
                    scCommand.Parameters.AddRange(aspParams)

                    ' Execute the query
                    scCommand.ExecuteNonQuery()

                End Using

                ' Close the connection.  (Not strictly necessary when employing the Using block,
                ' but a good safeguard to release the connection back to the connection pool as
                ' soon as possible.)
                scConnection.Close()

            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbItemClass.Update: Error updating record in table ""ItemClass"": " & ex.Message, ex)
        Finally

        End Try
    End Sub

#End Region

#Region " Explicit Transaction: Update "

    ''' --- Update Method ----------------------------------------------------------
    ''' <summary>
    ''' Update an existing record in the ItemClass table.
    ''' </summary>
    ''' <param name="scConnection">The SqlClient.SqlConnection object to use to access the database.</param>
    ''' <param name="intID">Primary Key.</param>
    ''' <param name="strDescription"></param>
    ''' <param name="shtDimensions"></param>
    ''' <param name="strTitle1"></param>
    ''' <param name="strTitle2"></param>
    ''' <param name="strTitle3"></param>
    ''' <param name="shtClassType"></param>
    ''' <param name="blnUseComponentPrice"></param>
    ''' <param name="intHQID"></param>
    ''' <param name="strItemLookupCode"></param>
    ''' <param name="strNotes"></param>
    ''' <param name="intDepartmentID"></param>
    ''' <param name="intCategoryID"></param>
    ''' <param name="decPrice"></param>
    ''' <param name="decCost"></param>
    ''' <param name="intSupplierID"></param>
    ''' <param name="shtBarcodeFormat"></param>
    ''' <param name="strSubDescription1"></param>
    ''' <param name="strSubDescription2"></param>
    ''' <param name="strSubDescription3"></param>
    ''' <param name="intTaxID"></param>
    ''' <remarks></remarks>
    Friend Shared Sub Update( _
     ByVal scConnection As SqlClient.SqlConnection, _
     ByVal intID As Int32, _
     ByVal strDescription As String, _
     ByVal shtDimensions As Int16, _
     ByVal strTitle1 As String, _
     ByVal strTitle2 As String, _
     ByVal strTitle3 As String, _
     ByVal shtClassType As Int16, _
     ByVal blnUseComponentPrice As Boolean, _
     ByVal intHQID As Int32, _
     ByVal strItemLookupCode As String, _
     ByVal strNotes As String, _
     ByVal intDepartmentID As Int32, _
     ByVal intCategoryID As Int32, _
     ByVal decPrice As Decimal, _
     ByVal decCost As Decimal, _
     ByVal intSupplierID As Int32, _
     ByVal shtBarcodeFormat As Int16, _
     ByVal strSubDescription1 As String, _
     ByVal strSubDescription2 As String, _
     ByVal strSubDescription3 As String, _
     ByVal intTaxID As Int32)

        ' Same full update, but it runs on the caller's connection. That connection must already
        ' be open, and it is left open. This overload sets no transaction on the command, so it
        ' cannot run on a connection with a pending local transaction; use the SqlTransaction
        ' overload in that case.
        Try
            ' Build the SQL text
            Dim strSql As String = _
             "UPDATE [ItemClass] SET [Description] = @Description, [Dimensions] = @Dimensions, [Title1] = @Title1, [Title2] = @Title2, [Title3] = @Title3, [ClassType] = @ClassType, [UseComponentPrice] = @UseComponentPrice, [HQID] = @HQID, [ItemLookupCode] = @ItemLookupCode, [Notes] = @Notes, [DepartmentID] = @DepartmentID, [CategoryID] = @CategoryID, [Price] = @Price, [Cost] = @Cost, [SupplierID] = @SupplierID, [BarcodeFormat] = @BarcodeFormat, [SubDescription1] = @SubDescription1, [SubDescription2] = @SubDescription2, [SubDescription3] = @SubDescription3, [TaxID] = @TaxID WHERE [ID] = @ID"

            ' Create a new command object using the SQL text and the connection object.
            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)

                ' Prepare the SQL for execution
                scCommand.CommandTimeout = 15

                ' Add the parameters
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                scCommand.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                scCommand.Parameters.Add("@Dimensions", SqlDbType.SmallInt).Value = shtDimensions
                scCommand.Parameters.Add("@Title1", SqlDbType.NVarChar).Value = strTitle1
                scCommand.Parameters.Add("@Title2", SqlDbType.NVarChar).Value = strTitle2
                scCommand.Parameters.Add("@Title3", SqlDbType.NVarChar).Value = strTitle3
                scCommand.Parameters.Add("@ClassType", SqlDbType.SmallInt).Value = shtClassType
                scCommand.Parameters.Add("@UseComponentPrice", SqlDbType.Bit).Value = blnUseComponentPrice
                scCommand.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                scCommand.Parameters.Add("@ItemLookupCode", SqlDbType.NVarChar).Value = strItemLookupCode
                ' The same Nothing-to-NULL rule as the own-connection overload: only Notes accepts
                ' Nothing.
                If strNotes Is Nothing Then
                    scCommand.Parameters.Add("@Notes", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@Notes", SqlDbType.NVarChar).Value = strNotes
                End If
                scCommand.Parameters.Add("@DepartmentID", SqlDbType.Int).Value = intDepartmentID
                scCommand.Parameters.Add("@CategoryID", SqlDbType.Int).Value = intCategoryID
                scCommand.Parameters.Add("@Price", SqlDbType.Money).Value = decPrice
                scCommand.Parameters.Add("@Cost", SqlDbType.Money).Value = decCost
                scCommand.Parameters.Add("@SupplierID", SqlDbType.Int).Value = intSupplierID
                scCommand.Parameters.Add("@BarcodeFormat", SqlDbType.SmallInt).Value = shtBarcodeFormat
                scCommand.Parameters.Add("@SubDescription1", SqlDbType.NVarChar).Value = strSubDescription1
                scCommand.Parameters.Add("@SubDescription2", SqlDbType.NVarChar).Value = strSubDescription2
                scCommand.Parameters.Add("@SubDescription3", SqlDbType.NVarChar).Value = strSubDescription3
                scCommand.Parameters.Add("@TaxID", SqlDbType.Int).Value = intTaxID

                ' Execute the query
                scCommand.ExecuteNonQuery()

            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbItemClass.Update: Error updating record in table ""ItemClass"": " & ex.Message, ex)
        Finally

        End Try
    End Sub

#End Region

#Region " Explicit Transaction: LINQ: Update "

    ''' --- Update Method ----------------------------------------------------------
    ''' <summary>
    ''' Update an existing record in the ItemClass table.
    ''' </summary>
    ''' <param name="scConnection">The SqlClient.SqlConnection object to use to access the database.</param>
    ''' <param name="intID">Primary Key.</param>
    ''' <param name="aspParams">An array of SqlClient.SqlParameter objects.</param>
    ''' <remarks></remarks>
    Friend Shared Sub Update(ByVal scConnection As SqlClient.SqlConnection, ByVal intID As Int32, ByVal ParamArray aspParams() As SqlClient.SqlParameter)

        ' LINQ the field names
        Dim lstFields As New List(Of String)

        ' Partial update on the caller's open connection, which is left open. The same rules apply
        ' as for the own-connection form: at least one parameter, names equal to column names, no
        ' @ID, and no pending local transaction on scConnection.
        Try
            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                lstFields.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
            Next

            ' Build the SQL text
            Dim strSql As String = _
             "UPDATE [ItemClass] SET " & String.Join(", ", lstFields.ToArray()) & " WHERE [ID] = @ID"

            ' Create a new command object using the SQL text and the connection object.
            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)

                ' Prepare the SQL for execution
                scCommand.CommandTimeout = 15

                ' Add the parameters
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                ' The parameter objects in aspParams become owned by this command's collection.
                ' Pass new objects on each call.
                scCommand.Parameters.AddRange(aspParams)

                ' Execute the query
                scCommand.ExecuteNonQuery()

            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbItemClass.Update: Error updating record in table ""ItemClass"": " & ex.Message, ex)
        Finally

        End Try
    End Sub

#End Region
#End Region

#Region " Get Data Row Methods "

#Region " LINQ: GetDataRow Method "

    ''' --- GetDataRow Method ------------------------------------------------------
    ''' <summary>
    ''' Return a single row from the ItemClass table.
    ''' </summary>
    ''' <returns>A clsDbItemClass.clsDrItemClass object.</returns>
    ''' <remarks>No parameters will return the first table row.</remarks>
    Friend Shared Function GetDataRow() As clsDrItemClass

        ' Stays Nothing when the query returns no rows, so callers must check for Nothing before
        ' reading fields.
        Dim drData As clsDrItemClass = Nothing

        ' The query has no WHERE and no ORDER BY. The whole table is read into memory, and the row
        ' returned is whichever one the server sends first. That order is not guaranteed to be the
        ' same from one call to the next.
        Try
            ' Build the SQL text
            Dim strSQL As String = _
             "SELECT [ID], [Description], [Dimensions], [Title1], [Title2], [Title3], [ClassType], [DBTimeStamp], [UseComponentPrice], [HQID], [ItemLookupCode], [Notes], [DepartmentID], [CategoryID], [Price], [Cost], [SupplierID], [BarcodeFormat], [SubDescription1], [SubDescription2], [SubDescription3], [TaxID] FROM [ItemClass]"

            ' Create a new connection
            Using scConnection As New SqlClient.SqlConnection(modDeclarations.Settings.RMSConnectionString)

                ' Open the connection
                scConnection.Open()

                ' Create a new command object using the SQL text and the connection object.
                Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)

                    ' Prepare the SQL for execution
                    scCommand.CommandTimeout = 15

                    ' Create a new data adapter based on the command object
                    Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)

                        ' Create and fill a DataTable
                        Using dt As New clsDtItemClass()
                            ' Fill leaves the connection in the state it found it, here open, so
                            ' the Close call below still applies.
                            sdaAdapter.Fill(dt)

                            ' Return the first row
                            If dt.Rows.Count > 0 Then drData = CType(dt.Rows(0), clsDrItemClass)

                        End Using
                    End Using
                End Using

                ' Close the connection.  (Not strictly necessary when employing the Using block,
                ' but a good safeguard to release the connection back to the connection pool as
                ' soon as possible.)
                scConnection.Close()

            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbItemClass.GetDataRow: Error retrieving data from table ""ItemClass"": " & ex.Message, ex)
        Finally

        End Try
        ' Returns Nothing when the table is empty. Otherwise it returns a row typed as
        ' clsDrItemClass.
        Return drData
    End Function

    ''' --- GetDataRow Method ------------------------------------------------------
    ''' <summary>
    ''' Return a row from the ItemClass table.
    ''' </summary>
    ''' <returns>A clsDbItemClass.clsDrItemClass object.</returns>
    ''' <remarks></remarks>
    Friend Shared Function GetDataRow(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDrItemClass

        ' Returns the first row whose columns equal every parameter value, with the conditions
        ' joined by AND. It returns Nothing when no row matches. With no parameters there is no
        ' WHERE clause, and it behaves like the parameterless overload.
        Dim drData As clsDrItemClass = Nothing

        Try
            ' LINQ the field names
            Dim lstFields As New List(Of String)
            ' Names are validated before the connection opens, so a name without a leading '@'
            ' fails without any database round trip.
            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' Trim strips '@' from both ends, so "@TaxID" becomes "[TaxID] = @TaxID". Under
                ' the default ANSI_NULLS setting, a parameter whose value is DBNull never matches,
                ' because NULL = NULL is not true in SQL.
                lstFields.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next

            ' Build the SQL text
            Dim strSQL As String = _
             "SELECT [ID], [Description], [Dimensions], [Title1], [Title2], [Title3], [ClassType], [DBTimeStamp], [UseComponentPrice], [HQID], [ItemLookupCode], [Notes], [DepartmentID], [CategoryID], [Price], [Cost], [SupplierID], [BarcodeFormat], [SubDescription1], [SubDescription2], [SubDescription3], [TaxID] FROM [ItemClass]"

            ' Example: parameters @DepartmentID and @SupplierID produce "WHERE [DepartmentID] =
            ' @DepartmentID AND [SupplierID] = @SupplierID".
            If lstFields.Count > 0 Then strSQL &= " WHERE " & Join(lstFields.ToArray(), " AND ")

            ' Create a new connection
            Using scConnection As New SqlClient.SqlConnection(modDeclarations.Settings.RMSConnectionString)

                ' Open the connection
                scConnection.Open()

                ' Create a new command object using the SQL text and the connection object.
                Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)

                    ' Prepare the SQL for execution
                    scCommand.CommandTimeout = 15
                    ' The same parameter objects that named the WHERE columns also supply their
                    ' values, so the names and values cannot drift apart. These objects join this
                    ' command's collection and cannot be passed to another call.
                    scCommand.Parameters.AddRange(aspParams)

                    ' Create a new data adapter based on the command object
                    Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)

                        ' Create and fill a DataTable
                        Using dt As New clsDtItemClass()
                            sdaAdapter.Fill(dt)

                            ' Return the first row
                            If dt.Rows.Count > 0 Then drData = CType(dt.Rows(0), clsDrItemClass)

                        End Using
                    End Using
                End Using

                ' Close the connection.  (Not strictly necessary when employing the Using block,
                ' but a good safeguard to release the connection back to the connection pool as
                ' soon as possible.)
                scConnection.Close()

            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbItemClass.GetDataRow: Error retrieving data from table ""ItemClass"": " & ex.Message, ex)
        Finally

        End Try
        ' Nothing here means no row matched all the conditions. It does not mean an error
        ' occurred, since errors throw instead.
        Return drData
    End Function

    ''' --- GetDataRowLike Method --------------------------------------------------
    ''' <summary>
    ''' Return a row from the ItemClass table.
    ''' </summary>
    ''' <returns>An clsDbItemClass.clsDrItemClass object.</returns>
    ''' <remarks>String parameters use LIKE matching.</remarks>
    Friend Shared Function GetDataRowLike(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDrItemClass

        ' Returns the first row matching every parameter, or Nothing when none matches. String
        ' values compare with LIKE, so the caller supplies any wildcards, for example "%shirt%".
        ' Without a wildcard, LIKE matches the whole value. Non-string values compare with "=".
        Dim drData As clsDrItemClass = Nothing

        Try
            ' LINQ the field names
            Dim lstFields As New List(Of String)
            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' The choice depends on the runtime type of Value, not on the parameter's
                ' SqlDbType. An NVarChar parameter whose Value is DBNull therefore uses "=", not
                ' LIKE.
                If TypeOf spParam.Value Is String Then
                    ' The characters %, _ and [ in the value act as LIKE patterns, not literal
                    ' text.
                    lstFields.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    lstFields.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            ' Build the SQL text
            Dim strSQL As String = _
             "SELECT [ID], [Description], [Dimensions], [Title1], [Title2], [Title3], [ClassType], [DBTimeStamp], [UseComponentPrice], [HQID], [ItemLookupCode], [Notes], [DepartmentID], [CategoryID], [Price], [Cost], [SupplierID], [BarcodeFormat], [SubDescription1], [SubDescription2], [SubDescription3], [TaxID] FROM [ItemClass]"

            ' Example: @Description = "Blue%" and @TaxID = 2 produce "WHERE [Description] LIKE
            ' @Description AND [TaxID] = @TaxID". That matches any description that starts with
            ' Blue and has tax ID 2.
            If lstFields.Count > 0 Then strSQL &= " WHERE " & Join(lstFields.ToArray(), " AND ")

            ' Create a new connection
            Using scConnection As New SqlClient.SqlConnection(modDeclarations.Settings.RMSConnectionString)

                ' Open the connection
                scConnection.Open()

                ' Create a new command object using the SQL text and the connection object.
                Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)

                    ' Prepare the SQL for execution
                    scCommand.CommandTimeout = 15
                    ' As with the other lookups, the passed parameter objects become part of this
                    ' command's collection.
                    scCommand.Parameters.AddRange(aspParams)

                    ' Create a new data adapter based on the command object
                    Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)

                        ' Create and fill a DataTable
                        Using dt As New clsDtItemClass()
                            sdaAdapter.Fill(dt)

                            ' Return the first row
                            If dt.Rows.Count > 0 Then drData = CType(dt.Rows(0), clsDrItemClass)

                        End Using
                    End Using
                End Using

                ' Close the connection.  (Not strictly necessary when employing the Using block,
                ' but a good safeguard to release the connection back to the connection pool as
                ' soon as possible.)
                scConnection.Close()

            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbItemClass.GetDataRow: Error retrieving data from table ""ItemClass"": " & ex.Message, ex)
        Finally

        End Try
        ' Nothing here means no row matched all the LIKE and equality conditions.
        Return drData
    End Function

#End Region
#End Region

#Region " SqlTransaction: Update Methods "

    ''' --- Update Method ----------------------------------------------------------
    ''' <summary>
    ''' Update an existing record in the ItemClass table.
    ''' </summary>
    ''' <param name="scConnection">The SqlClient.SqlConnection object to use to access the database.</param>
    ''' <param name="stTransaction">The SqlClient.SqlTransaction object to use to access the database.</param>
    ''' <param name="intID">Primary Key.</param>
    ''' <param name="strDescription"></param>
    ''' <param name="shtDimensions"></param>
    ''' <param name="strTitle1"></param>
    ''' <param name="strTitle2"></param>
    ''' <param name="strTitle3"></param>
    ''' <param name="shtClassType"></param>
    ''' <param name="blnUseComponentPrice"></param>
    ''' <param name="intHQID"></param>
    ''' <param name="strItemLookupCode"></param>
    ''' <param name="strNotes"></param>
    ''' <param name="intDepartmentID"></param>
    ''' <param name="intCategoryID"></param>
    ''' <param name="decPrice"></param>
    ''' <param name="decCost"></param>
    ''' <param name="intSupplierID"></param>
    ''' <param name="shtBarcodeFormat"></param>
    ''' <param name="strSubDescription1"></param>
    ''' <param name="strSubDescription2"></param>
    ''' <param name="strSubDescription3"></param>
    ''' <param name="intTaxID"></param>
    ''' <remarks></remarks>
    Friend Shared Sub Update( _
     ByVal scConnection As SqlClient.SqlConnection, _
     ByVal stTransaction As SqlClient.SqlTransaction, _
     ByVal intID As Int32, _
     ByVal strDescription As String, _
     ByVal shtDimensions As Int16, _
     ByVal strTitle1 As String, _
     ByVal strTitle2 As String, _
     ByVal strTitle3 As String, _
     ByVal shtClassType As Int16, _
     ByVal blnUseComponentPrice As Boolean, _
     ByVal intHQID As Int32, _
     ByVal strItemLookupCode As String, _
     ByVal strNotes As String, _
     ByVal intDepartmentID As Int32, _
     ByVal intCategoryID As Int32, _
     ByVal decPrice As Decimal, _
     ByVal decCost As Decimal, _
     ByVal intSupplierID As Int32, _
     ByVal shtBarcodeFormat As Int16, _
     ByVal strSubDescription1 As String, _
     ByVal strSubDescription2 As String, _
     ByVal strSubDescription3 As String, _
     ByVal intTaxID As Int32)

        ' Runs inside the caller's transaction, and stTransaction must belong to scConnection.
        ' Commit and rollback are left to the caller. When this method throws, the transaction
        ' stays open, and the caller decides whether to roll it back.
        Try
            ' Build the SQL text
            Dim strSql As String = _
             "UPDATE [ItemClass] SET [Description] = @Description, [Dimensions] = @Dimensions, [Title1] = @Title1, [Title2] = @Title2, [Title3] = @Title3, [ClassType] = @ClassType, [UseComponentPrice] = @UseComponentPrice, [HQID] = @HQID, [ItemLookupCode] = @ItemLookupCode, [Notes] = @Notes, [DepartmentID] = @DepartmentID, [CategoryID] = @CategoryID, [Price] = @Price, [Cost] = @Cost, [SupplierID] = @SupplierID, [BarcodeFormat] = @BarcodeFormat, [SubDescription1] = @SubDescription1, [SubDescription2] = @SubDescription2, [SubDescription3] = @SubDescription3, [TaxID] = @TaxID WHERE [ID] = @ID"

            ' Create a new command object using the SQL text, connection object and transaction object.
            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)

                ' Prepare the SQL for execution
                scCommand.CommandTimeout = 15

                ' Add the parameters
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                scCommand.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
                scCommand.Parameters.Add("@Dimensions", SqlDbType.SmallInt).Value = shtDimensions
                scCommand.Parameters.Add("@Title1", SqlDbType.NVarChar).Value = strTitle1
                scCommand.Parameters.Add("@Title2", SqlDbType.NVarChar).Value = strTitle2
                scCommand.Parameters.Add("@Title3", SqlDbType.NVarChar).Value = strTitle3
                scCommand.Parameters.Add("@ClassType", SqlDbType.SmallInt).Value = shtClassType
                scCommand.Parameters.Add("@UseComponentPrice", SqlDbType.Bit).Value = blnUseComponentPrice
                scCommand.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
                scCommand.Parameters.Add("@ItemLookupCode", SqlDbType.NVarChar).Value = strItemLookupCode
                ' Only Notes maps Nothing to NULL here. The other string arguments must not be
                ' Nothing.
                If strNotes Is Nothing Then
                    scCommand.Parameters.Add("@Notes", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@Notes", SqlDbType.NVarChar).Value = strNotes
                End If
                scCommand.Parameters.Add("@DepartmentID", SqlDbType.Int).Value = intDepartmentID
                scCommand.Parameters.Add("@CategoryID", SqlDbType.Int).Value = intCategoryID
                scCommand.Parameters.Add("@Price", SqlDbType.Money).Value = decPrice
                scCommand.Parameters.Add("@Cost", SqlDbType.Money).Value = decCost
                scCommand.Parameters.Add("@SupplierID", SqlDbType.Int).Value = intSupplierID
                scCommand.Parameters.Add("@BarcodeFormat", SqlDbType.SmallInt).Value = shtBarcodeFormat
                scCommand.Parameters.Add("@SubDescription1", SqlDbType.NVarChar).Value = strSubDescription1
                scCommand.Parameters.Add("@SubDescription2", SqlDbType.NVarChar).Value = strSubDescription2
                scCommand.Parameters.Add("@SubDescription3", SqlDbType.NVarChar).Value = strSubDescription3
                scCommand.Parameters.Add("@TaxID", SqlDbType.Int).Value = intTaxID

                ' Execute the query
                scCommand.ExecuteNonQuery()

            End Using

        Catch ex As System.Threading.ThreadAbortException
            ' The abort passes through unwrapped so it is not mistaken for a database error while
            ' the caller's transaction is still open.
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbItemClass.Update: Error updating record in table ""ItemClass"": " & ex.Message, ex)
        Finally

        End Try
    End Sub

#Region " LINQ: Update Methods "

    ''' --- Update Method ----------------------------------------------------------
    ''' <summary>
    ''' Update an existing record in the ItemClass table.
    ''' </summary>
    ''' <param name="scConnection">The SqlClient.SqlConnection object to use to access the database.</param>
    ''' <param name="stTransaction">The SqlClient.SqlTransaction object to use to access the database.</param>
    ''' <param name="intID">Primary Key.</param>
    ''' <param name="aspParams">An array of SqlClient.SqlParameter objects.</param>
    ''' <remarks></remarks>
    Friend Shared Sub Update(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal intID As Int32, ByVal ParamArray aspParams() As SqlClient.SqlParameter)

        ' LINQ the field names
        Dim lstFields As New List(Of String)

        ' Partial update inside the caller's transaction. It needs at least one parameter, and
        ' every name must match an ItemClass column. Commit and rollback stay with the caller.
        Try
            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                lstFields.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
            Next

            ' Build the SQL text
            Dim strSql As String = _
             "UPDATE [ItemClass] SET " & String.Join(", ", lstFields.ToArray()) & " WHERE [ID] = @ID"

            ' Create a new command object using the SQL text, connection object and transaction object.
            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)

                ' Prepare the SQL for execution
                scCommand.CommandTimeout = 15

                ' Add the parameters
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                ' @ID is already in the collection, so aspParams must not repeat it. The passed
                ' objects cannot be reused in another command.
                scCommand.Parameters.AddRange(aspParams)

                ' Execute the query
                scCommand.ExecuteNonQuery()

            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbItemClass.Update: Error updating record in table ""ItemClass"": " & ex.Message, ex)
        Finally

        End Try
    End Sub

#End Region
#End Region

End Class
