Partial Friend NotInheritable Class clsDbReceipt


#Region " Retrieve Methods "

    Friend Shared Function GetRecord(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsReceipt

        ' Fill opens a closed connection and closes it again afterwards, and it leaves an open
        ' connection open. Callers may pass either.
        Try

            'Create list to store criteria
            Dim aConditions As New System.Collections.Generic.List(Of String)

            'Create sql statement
            Dim strSql As String = "SELECT [ID], [Description], [Title], [TemplateCancel], [TemplateDrop], " & _
                "[TemplateLayaway], [TemplatePayment], [TemplatePayout], [TemplateQuote], [TemplateSale], " & _
                "[TemplateWorkOrder], [TemplateReport], [DBTimeStamp], [StoreID] FROM [Receipt]"

            'Interate through the parameters and create the sql string
            For Each spParam As System.Data.SqlClient.SqlParameter In aspParams

                'Check for leading "@"
                If Not spParam.ParameterName.StartsWith("@") Then
                    ' This throw is inside the Try, so the general handler below wraps it in a
                    ' second ApplicationException. The original text appears in both the outer and
                    ' the inner message.
                    Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                'Add paramter name to criteria list
                aConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)

            Next

            'Add criteria to sql statement
            If aConditions.Count > 0 Then
                ' Conditions are joined with AND, so a row must match every parameter. For
                ' example, "@StoreID" and "@Title" give " WHERE [StoreID] = @StoreID AND [Title] =
                ' @Title".
                strSql &= " WHERE " & Join(aConditions.ToArray, " AND ")
            End If

            'Create the command
            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)

                'Set the command timeout
                scCommand.CommandTimeout = 15

                'Add the parameters
                scCommand.Parameters.AddRange(aspParams)

                'Create the adapter
                Using daAdapter As New SqlClient.SqlDataAdapter(scCommand)

                    'Create the dataset
                    Dim dsReceipt As New clsDsReceipt

                    'Fill the dataset
                    daAdapter.Fill(dsReceipt, "Receipt")

                    'Return the dataset
                    Return dsReceipt

                End Using

            End Using

        Catch ex As System.Threading.ThreadAbortException

            'Do nothing on thread abort exception as it is caused
            'by the thread being killed. This exception is thrown
            'in .net 2.0+. Previous versions killed the thread
            'silently.

            'Rethrow the thread abort exception
            Throw

        Catch ex As Exception

            ' The original exception is kept as the inner exception. ThreadAbortException is
            ' caught first so it is not wrapped here, and that catch must stay ahead of this one.
            Throw New System.ApplicationException("clsDbReceipt.GetRecord: Error retrieving data from table ""Receipt"": " & ex.Message, ex)

        End Try

    End Function

    ''' <summary>
    ''' Works like GetRecord, except that a parameter whose value is a String is compared with LIKE.
    ''' The caller therefore supplies any wildcards, for example "Sale%" for values starting with
    ''' "Sale". Values of any other type, including Nothing and DBNull, are compared with "=".
    ''' </summary>
    Friend Shared Overloads Function GetRecordLike(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsReceipt

        Try

            'Create list to store criteria
            Dim aConditions As New System.Collections.Generic.List(Of String)

            'Create sql statement
            Dim strSql As String = "SELECT [ID], [Description], [Title], [TemplateCancel], [TemplateDrop], " & _
                "[TemplateLayaway], [TemplatePayment], [TemplatePayout], [TemplateQuote], [TemplateSale], " & _
                "[TemplateWorkOrder], [TemplateReport], [DBTimeStamp], [StoreID] FROM [Receipt]"

            'Interate through the parameters and create the sql string
            For Each spParam As System.Data.SqlClient.SqlParameter In aspParams

                'Check for leading "@"
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                'Check for string type
                If TypeOf spParam.Value Is String Then

                    'Add check for string!
                    aConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)

                Else

                    'Add standard field
                    aConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)

                End If

            Next

            'Add criteria to sql statement
            If aConditions.Count > 0 Then
                ' LIKE and "=" conditions are mixed freely and are still combined with AND, so
                ' every one must hold.
                strSql &= " WHERE " & Join(aConditions.ToArray, " AND ")
            End If

            'Create the command
            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)

                'Set the command timeout
                scCommand.CommandTimeout = 15

                'Add the parameters
                scCommand.Parameters.AddRange(aspParams)

                'Create the adapter
                Using daAdapter As New SqlClient.SqlDataAdapter(scCommand)

                    'Create the dataset
                    Dim dsReceipt As New clsDsReceipt

                    'Fill the dataset
                    daAdapter.Fill(dsReceipt, "Receipt")

                    'Return the dataset
                    Return dsReceipt

                End Using

            End Using

        Catch ex As System.Threading.ThreadAbortException

            'Do nothing on thread abort exception as it is caused
            'by the thread being killed. This exception is thrown
            'in .net 2.0+. Previous versions killed the thread
            'silently.

            'Rethrow the thread abort exception
            Throw

        Catch ex As Exception

            Throw New System.ApplicationException("clsDbReceipt.GetRecord: Error retrieving data from table ""Receipt"": " & ex.Message, ex)

        End Try

    End Function


    ''' <summary>
    ''' Returns the first row of the whole Receipt table, or Nothing when the table is empty. There
    ''' is no ORDER BY, so SQL Server does not guarantee which row comes first when there are
    ''' several. All rows are read into the table before one is taken.
    ''' </summary>
    Friend Shared Overloads Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction) As clsDrReceipt

        'Declare variables
        Dim drReturn As clsDrReceipt = Nothing

        ' The command joins stTransaction, which must belong to scConnection. Nothing is accepted
        ' when the connection has no pending transaction.
        Try

            'Create sql statement
            Dim strSql As String = "SELECT [ID], [Description], [Title], [TemplateCancel], [TemplateDrop], " & _
                "[TemplateLayaway], [TemplatePayment], [TemplatePayout], [TemplateQuote], [TemplateSale], " & _
                "[TemplateWorkOrder], [TemplateReport], [DBTimeStamp], [StoreID] FROM [Receipt]"

            'Create command object
            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)

                'Set command timeout
                scCommand.CommandTimeout = 15

                'Create adapter
                Using daAdapter As New SqlClient.SqlDataAdapter(scCommand)

                    'Create table
                    Using dtReceipt As New clsDtReceipt

                        'Fill table
                        daAdapter.Fill(dtReceipt)

                        'Make sure a row is returned
                        If dtReceipt.Rows.Count > 0 Then
                            ' Only the first row is kept, and any further rows are dropped without
                            ' notice.
                            drReturn = dtReceipt.Rows(0)
                        End If

                    End Using

                End Using

            End Using

        Catch ex As System.Threading.ThreadAbortException

            'Do nothing on thread abort exception as it is caused
            'by the thread being killed. This exception is thrown
            'in .net 2.0+. Previous versions killed the thread
            'silently.

            'Rethrow the thread abort exception
            Throw

        Catch ex As Exception

            Throw New System.ApplicationException("clsDbReceipt.GetDataRow: Error retrieving data from table ""Receipt"": " & ex.Message, ex)

        End Try

        'Return the row
        Return drReturn

    End Function

    ''' <summary>
    ''' Filtered form of GetDataRow. Each parameter name without "@" names a column, and the
    ''' conditions are joined with AND. The result is the first matching row, or Nothing when no row
    ''' matches.
    ''' </summary>
    Friend Shared Overloads Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDrReceipt

        'Declare variables
        Dim drReturn As clsDrReceipt = Nothing

        Try

            'Create list to store criteria
            Dim aConditions As New System.Collections.Generic.List(Of String)

            'Create sql statement
            Dim strSql As String = "SELECT [ID], [Description], [Title], [TemplateCancel], [TemplateDrop], " & _
                "[TemplateLayaway], [TemplatePayment], [TemplatePayout], [TemplateQuote], [TemplateSale], " & _
                "[TemplateWorkOrder], [TemplateReport], [DBTimeStamp], [StoreID] FROM [Receipt]"

            'Interate through the parameters and create the sql string
            For Each spParam As System.Data.SqlClient.SqlParameter In aspParams

                'Check for leading "@"
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                'Add paramter name to criteria list
                aConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)

            Next

            'Add criteria to sql statement
            If aConditions.Count > 0 Then
                strSql &= " WHERE " & Join(aConditions.ToArray, " AND ")
            End If

            'Create command object
            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)

                'Set command timeout
                scCommand.CommandTimeout = 15

                'Add parameters
                scCommand.Parameters.AddRange(aspParams)

                'Create adapter
                Using daAdapter As New SqlClient.SqlDataAdapter(scCommand)

                    'Create table
                    Using dtReceipt As New clsDtReceipt

                        'Fill table
                        daAdapter.Fill(dtReceipt)

                        'Make sure a row is returned
                        If dtReceipt.Rows.Count > 0 Then
                            drReturn = dtReceipt.Rows(0)
                        End If

                    End Using

                End Using

            End Using

        Catch ex As System.Threading.ThreadAbortException

            'Do nothing on thread abort exception as it is caused
            'by the thread being killed. This exception is thrown
            'in .net 2.0+. Previous versions killed the thread
            'silently.

            'Rethrow the thread abort exception
            Throw

        Catch ex As Exception

            Throw New System.ApplicationException("clsDbReceipt.GetDataRow: Error retrieving data from table ""Receipt"": " & ex.Message, ex)

        End Try

        'Return the row
        Return drReturn

    End Function

    ''' <summary>
    ''' Same as the filtered GetDataRow, except that String values are matched with LIKE. A wildcard
    ''' pattern can match several rows, and only the first is returned, in no guaranteed order.
    ''' </summary>
    Friend Shared Overloads Function GetDataRowLike(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDrReceipt

        'Declare variables
        Dim drReturn As clsDrReceipt = Nothing

        Try

            'Create list to store criteria
            Dim aConditions As New System.Collections.Generic.List(Of String)

            'Create sql statement
            Dim strSql As String = "SELECT [ID], [Description], [Title], [TemplateCancel], [TemplateDrop], " & _
                "[TemplateLayaway], [TemplatePayment], [TemplatePayout], [TemplateQuote], [TemplateSale], " & _
                "[TemplateWorkOrder], [TemplateReport], [DBTimeStamp], [StoreID] FROM [Receipt]"

            'Interate through the parameters and create the sql string
            For Each spParam As System.Data.SqlClient.SqlParameter In aspParams

                'Check for leading "@"
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                'Check for string type
                If TypeOf spParam.Value Is String Then

                    'Add check for string!
                    aConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)

                Else

                    'Add standard field
                    aConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)

                End If

            Next

            'Add criteria to sql statement
            If aConditions.Count > 0 Then
                strSql &= " WHERE " & Join(aConditions.ToArray, " AND ")
            End If

            'Create command object
            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)

                'Set command timeout
                scCommand.CommandTimeout = 15

                'Add parameters
                scCommand.Parameters.AddRange(aspParams)

                'Create adapter
                Using daAdapter As New SqlClient.SqlDataAdapter(scCommand)

                    'Create table
                    Using dtReceipt As New clsDtReceipt

                        'Fill table
                        daAdapter.Fill(dtReceipt)

                        'Make sure a row is returned
                        If dtReceipt.Rows.Count > 0 Then
                            drReturn = dtReceipt.Rows(0)
                        End If

                    End Using

                End Using

            End Using

        Catch ex As System.Threading.ThreadAbortException

            'Do nothing on thread abort exception as it is caused
            'by the thread being killed. This exception is thrown
            'in .net 2.0+. Previous versions killed the thread
            'silently.

            'Rethrow the thread abort exception
            Throw

        Catch ex As Exception

            Throw New System.ApplicationException("clsDbReceipt.GetDataRow: Error retrieving data from table ""Receipt"": " & ex.Message, ex)

        End Try

        'Return the row
        Return drReturn

    End Function

    ''' <summary>
    ''' Looks up a row by [ID]. intID is passed as a parameter, and AddWithValue infers an integer
    ''' type from it. The result is Nothing when no row has this ID.
    ''' </summary>
    Friend Shared Overloads Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal intID As Integer) As clsDrReceipt

        'Declare variables
        Dim drReturn As clsDrReceipt = Nothing

        ' The criterion text is fixed; only the @ID value changes between calls.
        Try

            'Create criteria string
            Dim strCriteria As String = "[ID] = @ID"

            'Create sql statement
            Dim strSql As String = "SELECT [ID], [Description], [Title], [TemplateCancel], [TemplateDrop], " & _
                "[TemplateLayaway], [TemplatePayment], [TemplatePayout], [TemplateQuote], [TemplateSale], " & _
                "[TemplateWorkOrder], [TemplateReport], [DBTimeStamp], [StoreID] FROM [Receipt] WHERE " & strCriteria

            'Create command object
            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)

                'Set command timeout
                scCommand.CommandTimeout = 15

                'Add parameters
                scCommand.Parameters.AddWithValue("@ID", intID)

                'Create adapter
                Using daAdapter As New SqlClient.SqlDataAdapter(scCommand)

                    'Create table
                    Using dtReceipt As New clsDtReceipt

                        'Fill table
                        daAdapter.Fill(dtReceipt)

                        'Make sure a row is returned
                        If dtReceipt.Rows.Count > 0 Then
                            drReturn = dtReceipt.Rows(0)
                        End If

                    End Using

                End Using

            End Using

        Catch ex As System.Threading.ThreadAbortException

            'Do nothing on thread abort exception as it is caused
            'by the thread being killed. This exception is thrown
            'in .net 2.0+. Previous versions killed the thread
            'silently.

            'Rethrow the thread abort exception
            Throw

        Catch ex As Exception

            Throw New System.ApplicationException("clsDbReceipt.GetDataRow: Error retrieving data from table ""Receipt"": " & ex.Message, ex)

        End Try

        'Return the row
        Return drReturn

    End Function


    ''' <summary>
    ''' Returns every Receipt row as a typed table. When Receipt is empty the result is an empty
    ''' table; this method never returns Nothing and throws instead on failure.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction) As clsDtReceipt

        ' CommandTimeout is in seconds. A query running longer than 15 seconds fails, and the
        ' caller receives the wrapped exception below.
        Try

            'Create sql statement
            Dim strSql As String = "SELECT [ID], [Description], [Title], [TemplateCancel], [TemplateDrop], " & _
                "[TemplateLayaway], [TemplatePayment], [TemplatePayout], [TemplateQuote], [TemplateSale], " & _
                "[TemplateWorkOrder], [TemplateReport], [DBTimeStamp], [StoreID] FROM [Receipt]"

            'Create command object
            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)

                'Set command timeout
                scCommand.CommandTimeout = 15

                'Create adapter
                Using daAdapter As New SqlClient.SqlDataAdapter(scCommand)

                    'Create table
                    Dim dtReceipt As New clsDtReceipt

                    'Fill table
                    daAdapter.Fill(dtReceipt)

                    'Return the table
                    Return dtReceipt

                End Using

            End Using

        Catch ex As System.Threading.ThreadAbortException

            'Do nothing on thread abort exception as it is caused
            'by the thread being killed. This exception is thrown
            'in .net 2.0+. Previous versions killed the thread
            'silently.

            'Rethrow the thread abort exception
            Throw

        Catch ex As Exception

            Throw New System.ApplicationException("clsDbReceipt.GetDataTable: Error retrieving data from table ""Receipt"": " & ex.Message, ex)

        End Try

    End Function

    ''' <summary>
    ''' strOrderBy is appended as given after ORDER BY. It must be a valid SQL Server sort list over
    ''' Receipt columns, for example "[Title], [ID] DESC". An empty string leaves a bare "ORDER BY",
    ''' which the server rejects, and the caller gets that error wrapped in ApplicationException.
    ''' Unlike the other methods, the sort string is the first argument.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction) As clsDtReceipt

        Try

            'Create sql statement
            Dim strSql As String = "SELECT [ID], [Description], [Title], [TemplateCancel], [TemplateDrop], " & _
                "[TemplateLayaway], [TemplatePayment], [TemplatePayout], [TemplateQuote], [TemplateSale], " & _
                "[TemplateWorkOrder], [TemplateReport], [DBTimeStamp], [StoreID] FROM [Receipt]" & " ORDER BY " & strOrderBy

            'Create command object
            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)

                'Set command timeout
                scCommand.CommandTimeout = 15

                'Create adapter
                Using daAdapter As New SqlClient.SqlDataAdapter(scCommand)

                    'Create table
                    Dim dtReceipt As New clsDtReceipt

                    'Fill table
                    daAdapter.Fill(dtReceipt)

                    'Return the table
                    Return dtReceipt

                End Using

            End Using

        Catch ex As System.Threading.ThreadAbortException

            'Do nothing on thread abort exception as it is caused
            'by the thread being killed. This exception is thrown
            'in .net 2.0+. Previous versions killed the thread
            'silently.

            'Rethrow the thread abort exception
            Throw

        Catch ex As Exception

            Throw New System.ApplicationException("clsDbReceipt.GetDataTable: Error retrieving data from table ""Receipt"": " & ex.Message, ex)

        End Try

    End Function


    ''' <summary>
    ''' Filtered typed table, with parameter names mapped to columns as in GetRecord. With no
    ''' parameters the whole table is returned; with no matches the table is empty, not Nothing.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtReceipt

        Try

            'Create list to store criteria
            Dim aConditions As New System.Collections.Generic.List(Of String)

            'Create sql statement
            Dim strSql As String = "SELECT [ID], [Description], [Title], [TemplateCancel], [TemplateDrop], " & _
                "[TemplateLayaway], [TemplatePayment], [TemplatePayout], [TemplateQuote], [TemplateSale], " & _
                "[TemplateWorkOrder], [TemplateReport], [DBTimeStamp], [StoreID] FROM [Receipt]"

            'Interate through the parameters and create the sql string
            For Each spParam As System.Data.SqlClient.SqlParameter In aspParams

                'Check for leading "@"
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                'Add paramter name to criteria list
                aConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)

            Next

            'Add criteria to sql statement
            If aConditions.Count > 0 Then
                strSql &= " WHERE " & Join(aConditions.ToArray, " AND ")
            End If

            'Create command object
            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)

                'Set command timeout
                scCommand.CommandTimeout = 15

                'Add parameters
                scCommand.Parameters.AddRange(aspParams)

                'Create adapter
                Using daAdapter As New SqlClient.SqlDataAdapter(scCommand)

                    'Create table
                    Dim dtReceipt As New clsDtReceipt

                    'Fill table
                    daAdapter.Fill(dtReceipt)

                    'Return the table
                    Return dtReceipt

                End Using

            End Using

        Catch ex As System.Threading.ThreadAbortException

            'Do nothing on thread abort exception as it is caused
            'by the thread being killed. This exception is thrown
            'in .net 2.0+. Previous versions killed the thread
            'silently.

            'Rethrow the thread abort exception
            Throw

        Catch ex As Exception

            Throw New System.ApplicationException("clsDbReceipt.GetDataTable: Error retrieving data from table ""Receipt"": " & ex.Message, ex)

        End Try

    End Function

    ''' <summary>
    ''' Filters first, then sorts. strOrderBy follows the same rules as in the unfiltered
    ''' GetDataTableSort.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtReceipt

        Try

            'Create list to store criteria
            Dim aConditions As New System.Collections.Generic.List(Of String)

            'Create sql statement
            Dim strSql As String = "SELECT [ID], [Description], [Title], [TemplateCancel], [TemplateDrop], " & _
                "[TemplateLayaway], [TemplatePayment], [TemplatePayout], [TemplateQuote], [TemplateSale], " & _
                "[TemplateWorkOrder], [TemplateReport], [DBTimeStamp], [StoreID] FROM [Receipt]"

            'Interate through the parameters and create the sql string
            For Each spParam As System.Data.SqlClient.SqlParameter In aspParams

                'Check for leading "@"
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                'Add paramter name to criteria list
                aConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)

            Next

            'Add criteria to sql statement
            If aConditions.Count > 0 Then
                ' ORDER BY must follow WHERE in the statement, so the sort is appended only after
                ' the criteria.
                strSql &= " WHERE " & Join(aConditions.ToArray, " AND ")
            End If

            'Add sort order to statement
            strSql &= " ORDER BY " & strOrderBy

            'Create command object
            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)

                'Set command timeout
                scCommand.CommandTimeout = 15

                'Add parameters
                scCommand.Parameters.AddRange(aspParams)

                'Create adapter
                Using daAdapter As New SqlClient.SqlDataAdapter(scCommand)

                    'Create table
                    Dim dtReceipt As New clsDtReceipt

                    'Fill table
                    daAdapter.Fill(dtReceipt)

                    'Return the table
                    Return dtReceipt

                End Using

            End Using

        Catch ex As System.Threading.ThreadAbortException

            'Do nothing on thread abort exception as it is caused
            'by the thread being killed. This exception is thrown
            'in .net 2.0+. Previous versions killed the thread
            'silently.

            'Rethrow the thread abort exception
            Throw

        Catch ex As Exception

            Throw New System.ApplicationException("clsDbReceipt.GetDataTable: Error retrieving data from table ""Receipt"": " & ex.Message, ex)

        End Try

    End Function

    ''' <summary>
    ''' Typed-table form of GetRecordLike. String values use LIKE, other values use "=", and all
    ''' conditions must hold.
    ''' </summary>
    Friend Shared Function GetDataTableLike(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtReceipt

        Try

            'Create list to store criteria
            Dim aConditions As New System.Collections.Generic.List(Of String)

            'Create sql statement
            Dim strSql As String = "SELECT [ID], [Description], [Title], [TemplateCancel], [TemplateDrop], " & _
                "[TemplateLayaway], [TemplatePayment], [TemplatePayout], [TemplateQuote], [TemplateSale], " & _
                "[TemplateWorkOrder], [TemplateReport], [DBTimeStamp], [StoreID] FROM [Receipt]"

            'Interate through the parameters and create the sql string
            For Each spParam As System.Data.SqlClient.SqlParameter In aspParams

                'Check for leading "@"
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                'Check for string type
                If TypeOf spParam.Value Is String Then

                    'Add check for string!
                    aConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)

                Else

                    'Add standard field
                    aConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)

                End If

            Next

            'Add criteria to sql statement
            If aConditions.Count > 0 Then
                strSql &= " WHERE " & Join(aConditions.ToArray, " AND ")
            End If

            'Create command object
            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)

                'Set command timeout
                scCommand.CommandTimeout = 15

                'Add parameters
                scCommand.Parameters.AddRange(aspParams)

                'Create adapter
                Using daAdapter As New SqlClient.SqlDataAdapter(scCommand)

                    'Create table
                    Dim dtReceipt As New clsDtReceipt

                    'Fill table
                    daAdapter.Fill(dtReceipt)

                    'Return the table
                    Return dtReceipt

                End Using

            End Using

        Catch ex As System.Threading.ThreadAbortException

            'Do nothing on thread abort exception as it is caused
            'by the thread being killed. This exception is thrown
            'in .net 2.0+. Previous versions killed the thread
            'silently.

            'Rethrow the thread abort exception
            Throw

        Catch ex As Exception

            Throw New System.ApplicationException("clsDbReceipt.GetDataTable: Error retrieving data from table ""Receipt"": " & ex.Message, ex)

        End Try

    End Function

#End Region

End Class
