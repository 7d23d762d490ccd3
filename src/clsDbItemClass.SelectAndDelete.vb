Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbItemClass

#Region "Methods"

    ''' <summary>
    ''' '''     Retrieve data from table [ItemClass] into a <see cref="clsDsItemClass" /> instance
    ''' </summary>
    ''' <param name="scConnection">Connection</param>
    ''' <param name="aspParams">Filter parameters (optional)</param>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, _
                                                           ByVal stTransaction As SqlTransaction, _
ByVal ParamArray aspParams() As SqlParameter) As clsDsItemClass

        ' A ThreadAbortException is caught first and rethrown unchanged, so an abort reaches the
        ' caller as itself. Every other failure is wrapped in an ApplicationException that keeps
        ' the original as InnerException.
        Try
            Dim aList As New List(Of String)

            ' Build SELECT command
            Dim strSQL As String = "SELECT [ID], [Description], [Dimensions], [Title1], [Title2], [Title3], [ClassType], [DBTimeStamp], [UseComponentPrice], [HQID], [ItemLookupCode], [Notes], [DepartmentID], [CategoryID], [Price], [Cost], [SupplierID], [BarcodeFormat], [SubDescription1], [SubDescription2], [SubDescription3], [TaxID] FROM [ItemClass]"

            ' Build WHERE clause
            For Each Param As SqlParameter In aspParams
                ' The parameter name does two jobs here. It is the SQL parameter, and without its
                ' '@' it is also the column name. So a name without the leading '@' cannot build a
                ' valid condition and is rejected before any SQL is sent.
                If Not Param.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & Param.ParameterName)
                End If

                ' For example, "@DepartmentID" becomes "[DepartmentID] = @DepartmentID". The
                ' bracketed column must exist in [ItemClass], or the query fails when it runs.
                aList.Add("[" & Param.ParameterName.Trim("@"c) & "] = " & Param.ParameterName)
            Next

            ' Append WHERE clause
            If aList.Count > 0 Then
                ' Every filter must match, because conditions are joined with AND. Two parameters
                ' give " WHERE [A] = @A AND [B] = @B". With no parameters there is no WHERE
                ' clause, and the whole table is returned.
                strSQL &= " WHERE " & Join(aList.ToArray, " AND ")
            End If
           
            ' The command is given the caller's transaction. SqlCommand refuses to run on a
            ' connection with a pending transaction unless that transaction is set on it. Fill
            ' opens a closed connection and closes it again. It leaves an already open connection
            ' open.
            Using cmdSelect As New SqlCommand(strSQL, scConnection, stTransaction)
                ' A query running past 15 seconds fails with a SqlException. The catch below wraps
                ' it.
                cmdSelect.CommandTimeout = 15

                ' Add parameters
                cmdSelect.Parameters.AddRange(aspParams)

                Using daAdapter As New SqlDataAdapter(cmdSelect)
                    Dim ds As New clsDsItemClass
                    ' The rows are loaded into the typed "ItemClass" table of the new dataset. No
                    ' match gives an empty table, not Nothing.
                    daAdapter.Fill(ds, "ItemClass")
                    Return ds
                End Using
            End Using
            
        Catch ex As Threading.ThreadAbortException
            ' Do not log - we have done nothing wrong
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbItemClass.GetDataSet: Error retrieving data from table ""ItemClass"": " & ex.Message, ex)
        End Try
    End Function


    ''' <summary>
    ''' '''     Retrieve data from table [ItemClass] into a <see cref="clsDsItemClass" /> instance
    ''' </summary>
     ''' <param name="scConnection">Connection</param>
     ''' <param name="strOrderBy">ORDER BY expression</param>
    ''' <param name="aspParams">Filter parameters (optional)</param>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, _
     ByVal stTransaction As SqlTransaction, _
                                         ByVal ParamArray aspParams() As SqlParameter) As clsDsItemClass

        Try
            Dim aList As New List(Of String)

            ' Build SELECT command
            Dim strSQL As String = "SELECT [ID], [Description], [Dimensions], [Title1], [Title2], [Title3], [ClassType], [DBTimeStamp], [UseComponentPrice], [HQID], [ItemLookupCode], [Notes], [DepartmentID], [CategoryID], [Price], [Cost], [SupplierID], [BarcodeFormat], [SubDescription1], [SubDescription2], [SubDescription3], [TaxID] FROM [ItemClass]"

            ' Build WHERE clause
            For Each Param As SqlParameter In aspParams
                If Not Param.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & Param.ParameterName)
                End If

                aList.Add("[" & Param.ParameterName.Trim("@"c) & "] = " & Param.ParameterName)
            Next

            ' Append WHERE clause
            If aList.Count > 0 Then
                ' The sort is appended after any WHERE clause. strOrderBy goes into the SQL as
                ' text, not as a parameter. It must therefore be a valid ORDER BY expression over
                ' [ItemClass] columns, such as "[Description], [ID] DESC". An empty string leaves
                ' a bare ORDER BY and the query fails.
                strSQL &= " WHERE " & Join(aList.ToArray, " AND ")
            End If

            ' Append Sort Order
            strSQL &= " ORDER BY " & strOrderBy

            Using cmdSelect As New SqlCommand(strSQL, scConnection, stTransaction)
                cmdSelect.CommandTimeout = 15

                ' Add parameters
                cmdSelect.Parameters.AddRange(aspParams)

                Using daAdapter As New SqlDataAdapter(cmdSelect)
                    Dim ds As New clsDsItemClass
                    daAdapter.Fill(ds, "ItemClass")
                    Return ds
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            ' Do not log - we have done nothing wrong
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbItemClass.GetDataSet: Error retrieving data from table ""ItemClass"": " & ex.Message, ex)
        End Try
    End Function


    ''' <summary>
    ''' '''     Retrieve data from table [ItemClass] into a <see cref="clsDsItemClass" /> instance
    ''' </summary>
    ''' <param name="scConnection">Connection</param>
    ''' <param name="aspParams">Filter parameters (optional)</param>
    ''' <remarks>Use LIKE instead of = for STRING parameters</remarks>
    Friend Shared Function GetDataSetLike(ByVal scConnection As SqlConnection, _
                                                           ByVal stTransaction As SqlTransaction, _
ByVal ParamArray aspParams() As SqlParameter) As clsDsItemClass

        Try
            Dim aList As New List(Of String)

            ' Build SELECT command
            Dim strSQL As String = "SELECT [ID], [Description], [Dimensions], [Title1], [Title2], [Title3], [ClassType], [DBTimeStamp], [UseComponentPrice], [HQID], [ItemLookupCode], [Notes], [DepartmentID], [CategoryID], [Price], [Cost], [SupplierID], [BarcodeFormat], [SubDescription1], [SubDescription2], [SubDescription3], [TaxID] FROM [ItemClass]"

            ' Build WHERE clause
            For Each Param As SqlParameter In aspParams
                If Not Param.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & Param.ParameterName)

                ' Only String values use LIKE, so the caller supplies any wildcards. "A%" matches
                ' values starting with A. Without wildcards, LIKE matches the same rows as
                ' equality, except where the text itself holds %, _ or [ ]. All other value types
                ' keep "=".
                If TypeOf Param.Value Is String Then
                    aList.Add("[" & Param.ParameterName.Trim("@"c) & "] LIKE " & Param.ParameterName)
                Else
                    aList.Add("[" & Param.ParameterName.Trim("@"c) & "] = " & Param.ParameterName)
                End If
            Next

            ' Append WHERE clause
            If aList.Count > 0 Then
                strSQL &= " WHERE " & Join(aList.ToArray, " AND ")
            End If

            Using cmdSelect As New SqlCommand(strSQL, scConnection, stTransaction)
                cmdSelect.CommandTimeout = 15

                ' Add parameters
                cmdSelect.Parameters.AddRange(aspParams)

                Using daAdapter As New SqlDataAdapter(cmdSelect)
                    Dim ds As New clsDsItemClass
                    daAdapter.Fill(ds, "ItemClass")
                    Return ds
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            ' Do not log - we have done nothing wrong
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbItemClass.GetDataSet: Error retrieving data from table ""ItemClass"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' '''     Retrieve data from table [ItemClass] into a <see cref="clsDsItemClass" /> instance
    ''' </summary>
      ''' <param name="scConnection">Connection</param>
    ''' <param name="strOrderBy">ORDER BY expression</param>
   ''' <param name="aspParams">Filter parameters (optional)</param>
    ''' <remarks>Use LIKE instead of = for STRING parameters</remarks>
    Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, _
                                                           ByVal stTransaction As SqlTransaction, _
ByVal ParamArray aspParams() As SqlParameter) As clsDsItemClass

        Try
            Dim aList As New List(Of String)

            ' Build SELECT command
            Dim strSQL As String = "SELECT [ID], [Description], [Dimensions], [Title1], [Title2], [Title3], [ClassType], [DBTimeStamp], [UseComponentPrice], [HQID], [ItemLookupCode], [Notes], [DepartmentID], [CategoryID], [Price], [Cost], [SupplierID], [BarcodeFormat], [SubDescription1], [SubDescription2], [SubDescription3], [TaxID] FROM [ItemClass]"

            ' Build WHERE clause
            For Each Param As SqlParameter In aspParams
                If Not Param.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & Param.ParameterName)

                ' The same LIKE rule as in GetDataSetLike applies here. The ORDER BY is added only
                ' after the filter is complete.
                If TypeOf Param.Value Is String Then
                    aList.Add("[" & Param.ParameterName.Trim("@"c) & "] LIKE " & Param.ParameterName)
                Else
                    aList.Add("[" & Param.ParameterName.Trim("@"c) & "] = " & Param.ParameterName)
                End If
            Next

            ' Append WHERE clause
            If aList.Count > 0 Then
                strSQL &= " WHERE " & Join(aList.ToArray, " AND ")
            End If

            ' Append Sort Order
            strSQL &= " ORDER BY " & strOrderBy

            Using cmdSelect As New SqlCommand(strSQL, scConnection, stTransaction)
                cmdSelect.CommandTimeout = 15

                ' Add parameters
                cmdSelect.Parameters.AddRange(aspParams)

                Using daAdapter As New SqlDataAdapter(cmdSelect)
                    Dim ds As New clsDsItemClass
                    daAdapter.Fill(ds, "ItemClass")
                    Return ds
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            ' Do not log - we have done nothing wrong
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbItemClass.GetDataSet: Error retrieving data from table ""ItemClass"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' '''     Retrieve data from table [ItemClass] into a <see cref="clsDsItemClass" /> instance
    ''' </summary>
     ''' <param name="scConnection">Connection</param>
  ''' <param name="intID">Value to go into parameter @ID</param>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, _
                                                           ByVal stTransaction As SqlTransaction, _
 ByVal intID As Integer) As clsDsItemClass

        ' This overload filters on [ID] only. It returns the same columns as the parameter-array
        ' overloads.
        Try

            ' Build SELECT command
            Dim strSQL As String = "SELECT [ID], [Description], [Dimensions], [Title1], [Title2], [Title3], [ClassType], [DBTimeStamp], [UseComponentPrice], [HQID], [ItemLookupCode], [Notes], [DepartmentID], [CategoryID], [Price], [Cost], [SupplierID], [BarcodeFormat], [SubDescription1], [SubDescription2], [SubDescription3], [TaxID] FROM [ItemClass] WHERE [ID] = @ID"

            Using cmdSelect As New SqlCommand(strSQL, scConnection, stTransaction)
                cmdSelect.CommandTimeout = 15

                ' Add parameter [@ID]
                cmdSelect.Parameters.AddWithValue("@ID", intID)


                Using daAdapter As New SqlDataAdapter(cmdSelect)
                    Dim ds As New clsDsItemClass
                    daAdapter.Fill(ds, "ItemClass")
                    Return ds
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            ' Do not log - we have done nothing wrong
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbItemClass.GetDataSet: Error retrieving data from table ""ItemClass"": " & ex.Message, ex)
        End Try
    End Function


	'''  <summary>
	'''  	Fill a <see cref="clsDsItemClass" /> instance, selecting records on primary key.
	'''  </summary>
     ''' <param name="scConnection">Connection</param>
	'''  <param name="intID">Value to go into parameter @ID</param>
    Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, _
                                                           ByVal stTransaction As SqlTransaction, _
intID As Integer) As clsDsItemClass

        ' The summary calls [ID] the primary key, so the table holds at most one row. An unknown
        ' ID gives an empty table.
        Try

            ' Build SELECT command
            Dim strSQL As String = "SELECT [ID], [Description], [Dimensions], [Title1], [Title2], [Title3], [ClassType], [DBTimeStamp], [UseComponentPrice], [HQID], [ItemLookupCode], [Notes], [DepartmentID], [CategoryID], [Price], [Cost], [SupplierID], [BarcodeFormat], [SubDescription1], [SubDescription2], [SubDescription3], [TaxID] FROM [ItemClass] WHERE [ID] = @ID"

            Using cmdSelect As New SqlCommand(strSQL, scConnection, stTransaction)
                cmdSelect.CommandTimeout = 15

                ' Add parameter [@ID]
                cmdSelect.Parameters.AddWithValue("@ID", intID)


                Using daAdapter As New SqlDataAdapter(cmdSelect)
                    Dim ds As New clsDsItemClass
                    daAdapter.Fill(ds, "ItemClass")
                    Return ds
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            ' Do not log - we have done nothing wrong
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbItemClass.GetRecord: Error retrieving data from table ""ItemClass"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' '''     Retrieve data from table [ItemClass] into a <see cref="clsDsItemClass" /> instance
    ''' </summary>
       ''' <param name="scConnection">Connection</param>
   ''' <param name="aspParams">Filter parameters</param>
    Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, _
                                                           ByVal stTransaction As SqlTransaction, _
ByVal ParamArray aspParams() As SqlParameter) As clsDsItemClass

        ' This is the same as GetDataSet with filter parameters. It does not check that only one
        ' row matched, so a non-unique filter returns every matching row.
        Try
            Dim aList As New List(Of String)

            ' Build SELECT command
            Dim strSQL As String = "SELECT [ID], [Description], [Dimensions], [Title1], [Title2], [Title3], [ClassType], [DBTimeStamp], [UseComponentPrice], [HQID], [ItemLookupCode], [Notes], [DepartmentID], [CategoryID], [Price], [Cost], [SupplierID], [BarcodeFormat], [SubDescription1], [SubDescription2], [SubDescription3], [TaxID] FROM [ItemClass]"

            ' Build WHERE clause
            For Each Param As SqlParameter In aspParams
                If Not Param.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & Param.ParameterName)
                End If

                aList.Add("[" & Param.ParameterName.Trim("@"c) & "] = " & Param.ParameterName)
            Next

            ' Append WHERE clause
            If aList.Count > 0 Then
                strSQL &= " WHERE " & Join(aList.ToArray, " AND ")
            End If

            Using cmdSelect As New SqlCommand(strSQL, scConnection, stTransaction)
                cmdSelect.CommandTimeout = 15

                ' Add parameters
                cmdSelect.Parameters.AddRange(aspParams)

                Using daAdapter As New SqlDataAdapter(cmdSelect)
                    Dim ds As New clsDsItemClass
                    daAdapter.Fill(ds, "ItemClass")
                    Return ds
                End Using
            End Using
            
        Catch ex As Threading.ThreadAbortException
            ' Do not log - we have done nothing wrong
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbItemClass.GetRecord: Error retrieving data from table ""ItemClass"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' '''     Retrieve data from table [ItemClass] into a <see cref="clsDsItemClass" /> instance
    ''' </summary>
   ''' <param name="scConnection">Connection</param>
    ''' <param name="aspParams">Filter parameters</param>
    ''' <remarks>Use LIKE instead of = for STRING parameters</remarks>
    Friend Shared Function GetRecordLike(ByVal scConnection As SqlConnection, _
   ByVal stTransaction As SqlTransaction, _
 ByVal ParamArray aspParams() As SqlParameter) As clsDsItemClass

        Try
            Dim aList As New List(Of String)

            ' Build SELECT command
            Dim strSQL As String = "SELECT [ID], [Description], [Dimensions], [Title1], [Title2], [Title3], [ClassType], [DBTimeStamp], [UseComponentPrice], [HQID], [ItemLookupCode], [Notes], [DepartmentID], [CategoryID], [Price], [Cost], [SupplierID], [BarcodeFormat], [SubDescription1], [SubDescription2], [SubDescription3], [TaxID] FROM [ItemClass]"

            ' Build WHERE clause
            For Each Param As SqlParameter In aspParams
                If Not Param.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & Param.ParameterName)
                End If

                ' A String value compares with LIKE and any other value with "=", as in
                ' GetDataSetLike.
                If TypeOf Param.Value Is String Then
                    aList.Add("[" & Param.ParameterName.Trim("@"c) & "] LIKE " & Param.ParameterName)
                Else
                    aList.Add("[" & Param.ParameterName.Trim("@"c) & "] = " & Param.ParameterName)
                End If
            Next

            ' Append WHERE clause
            If aList.Count > 0 Then
                strSQL &= " WHERE " & Join(aList.ToArray, " AND ")
            End If

            Using cmdSelect As New SqlCommand(strSQL, scConnection, stTransaction)
                cmdSelect.CommandTimeout = 15

                ' Add parameters
                cmdSelect.Parameters.AddRange(aspParams)

                Using daAdapter As New SqlDataAdapter(cmdSelect)
                    Dim ds As New clsDsItemClass
                    daAdapter.Fill(ds, "ItemClass")
                    Return ds
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            ' Do not log - we have done nothing wrong
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbItemClass.GetRecord: Error retrieving data from table ""ItemClass"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    '''     Delete one record from the database, selecting record on primary key
    ''' </summary>
    Friend Shared Sub Delete(ByVal intID As Integer)

        Try
            Dim strSQL As String = "DELETE FROM [ItemClass] WHERE [ID] = @ID"

            ' This overload opens its own connection from Settings.RmsConnectionString. The delete
            ' therefore runs outside any transaction the caller holds, and it commits on its own.
            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                Using cmdSave As New SqlCommand(strSQL, scConnection)
                    cmdSave.CommandTimeout = 15

                    ' Add parameter [@ID]
                    cmdSave.Parameters.AddWithValue("@ID", intID)

                    ' The affected-row count is not checked. Deleting an ID that does not exist
                    ' changes nothing and raises no error.
                    cmdSave.ExecuteNonQuery()
                End Using
                scConnection.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            ' Do not log - we have done nothing wrong
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbItemClass.Delete: Error deleting data from table ""ItemClass"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    '''     Delete one record from the database, selecting record on primary key
    ''' </summary>
    ''' <param name="scConnection">Connection</param>
    Friend Shared Sub Delete(ByVal scConnection As SqlConnection, ByVal intID As Integer)
        Try
            Dim strSQL As String = "DELETE FROM [ItemClass] WHERE [ID] = @ID"

            ' The connection must already be open, because ExecuteNonQuery does not open it. If
            ' the connection has a pending transaction, use the overload that takes it. Without
            ' it, SqlCommand refuses to run and the error comes back wrapped.
            Using cmdSave As New SqlCommand(strSQL, scConnection)
                cmdSave.CommandTimeout = 15

                ' Add parameter [@ID]
                cmdSave.Parameters.AddWithValue("@ID", intID)

                cmdSave.ExecuteNonQuery()
            End Using

        Catch ex As Threading.ThreadAbortException
            ' Do not log - we have done nothing wrong
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbItemClass.Delete: Error deleting data from table ""ItemClass"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    '''     Delete one record from the database, selecting record on primary key
    ''' </summary>
    ''' <param name="scConnection">Connection</param>
    Friend Shared Sub Delete(ByVal scConnection As SqlConnection, _
                                               ByVal stTransaction As SqlTransaction, _
  ByVal intID As Integer)
        Try
            Dim strSQL As String = "DELETE FROM [ItemClass] WHERE [ID] = @ID"

            ' The delete belongs to stTransaction. It takes effect only if the caller commits.
            Using cmdSave As New SqlCommand(strSQL, scConnection, stTransaction)
                cmdSave.CommandTimeout = 15

                ' Add parameter [@ID]
                cmdSave.Parameters.AddWithValue("@ID", intID)

                cmdSave.ExecuteNonQuery()
            End Using

        Catch ex As Threading.ThreadAbortException
            ' Do not log - we have done nothing wrong
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbItemClass.Delete: Error deleting data from table ""ItemClass"": " & ex.Message, ex)
        End Try
    End Sub

	'''  <summary>
	'''  	Locate a single <see cref="clsDrItemClass" /> instance in a <see cref="clsDtItemClass" /> instance.
	'''  </summary>
    Friend Shared Function LookupDataRowFromTable(ByVal dtTable As clsDtItemClass, _
                                                                                      ByVal ParamArray aspParams() As SqlParameter) As clsDrItemClass

        ' This builds a DataTable.Select filter expression, not SQL. It runs against rows already
        ' in memory, with no database call.
        Dim aList As New List(Of String)

        Try
            ' Build filter
            For Each Param As SqlParameter In aspParams
                ' The name minus its '@' is used as a bare column name in the expression. It must
                ' be a column of dtTable that needs no brackets.
                If Not Param.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & Param.ParameterName)
                End If

                ' Append this parameter in filter expression
                If TypeOf Param.Value Is String Then
                    ' Quotes in the value are doubled so it stays one literal. For example, O'Neil
                    ' becomes 'O''Neil'.
                    aList.Add(Param.ParameterName.Substring(1) & " = '" & CStr(Param.Value).Replace("'", "''") & "'")
                ElseIf TypeOf Param.Value Is Boolean Then
                    ' CStr gives "True" or "False", so the filter reads as Flag = 'True'.
                    aList.Add(Param.ParameterName.Substring(1) & " = '" & CStr(CBool(Param.Value)) & "'")
                ElseIf TypeOf Param.Value Is Date Then
                    ' Dates are written as #...# in the invariant culture. Parsing the filter then
                    ' does not depend on the current regional settings.
                    aList.Add(String.Format(System.Globalization.CultureInfo.InvariantCulture.DateTimeFormat, Param.ParameterName.Substring(1) & " = #{0}#", Param.Value))
                ElseIf IsNumeric(Param.Value) Then
                    ' Invariant formatting keeps a dot as the decimal separator. 12.5 is written
                    ' as "12.5", never "12,5". Strings are caught earlier, so only non-string
                    ' numeric values reach this branch.
                    aList.Add(String.Format(System.Globalization.CultureInfo.InvariantCulture.NumberFormat, Param.ParameterName.Substring(1) & " = {0}", Param.Value))
                Else
                    ' Any other type cannot be expressed in the filter, DBNull included, so it is
                    ' rejected.
                    Throw New ApplicationException("Cannot select by data type '" & Param.Value.GetType.ToString & "' on field [" & Param.ParameterName.Substring(1) & "]")
                End If
            Next

            ' Select matching rows
            Dim adrTarget() As clsDrItemClass = DirectCast(dtTable.Select(String.Join(" AND ", aList.ToArray)), clsDrItemClass())
            ' No match returns Nothing rather than throwing. With no parameters, the joined filter
            ' is empty and Select returns every row. The first row of the table then comes back.
            If adrTarget Is Nothing OrElse adrTarget.Length = 0 Then
                Return Nothing
            End If

            ' Only the first match is returned. Any further rows matching the same filter are
            ' ignored.
            Return adrTarget(0)

        Catch ex As Threading.ThreadAbortException
            ' Do not log - we have done nothing wrong
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbItemClass.LookupDataRowFromTable: Error filtering data in table ""ItemClass"": " & ex.Message, ex)
        End Try
    End Function

#End Region

End Class
