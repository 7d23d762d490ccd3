Option Explicit On
Option Strict On

Imports System
Imports System.Data
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbReceipt

#Region " Methods "

    ''' <summary>
    ''' Returns a populated DataTable containing database records from Receipt
    ''' whose column values are all like the values of the SQL parameters supplied.
    ''' </summary>
    ''' <param name="scConnection">The SQL connection to use.</param>
    ''' <param name="aspParams">A variable-length list of parameters, 
    ''' with the first item being a SQL parameter with name corresponding 
    ''' to a column-name and value corresponding to the like-value.</param>
    ''' <remarks>The function ANDs together the like-value criteria.</remarks>
    Friend Shared Function GetDataTableLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDtReceipt
        Try
            Dim strSql As String
            With New List(Of String)()
                ' Every overload selects the same fourteen columns in the same order; a column
                ' added to or removed from one SELECT list should be changed in all of them so the
                ' returned tables stay alike.
                strSql = _
                    "SELECT [ID], [Description], [Title], [TemplateCancel], [TemplateDrop], " & _
                        "[TemplateLayaway], [TemplatePayment], [TemplatePayout], [TemplateQuote], " & _
                        "[TemplateSale], [TemplateWorkOrder], [TemplateReport], [DBTimeStamp], " & _
                        "[StoreID] " & _
                    "FROM [Receipt]"
                ' With no parameters the list stays empty, no WHERE clause is added and every row
                ' of Receipt is returned.
                For Each sqlParam In aspParams
                    ' Check parameter name to protect against SQL injection through the column names.
                    If Not sqlParam.ParameterName.StartsWith("@"c) Then _
                        Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sqlParam.ParameterName)
                    ' Only String values are pattern-matched; numbers, dates and a Nothing value
                    ' fall to the equality branch. A string with no % or _ wildcard matches only
                    ' the same text.
                    If TypeOf sqlParam.Value Is String Then
                        ' The column name is the parameter name with its "@" trimmed, so "@Title"
                        ' with value "Rec%" gives "[Title] LIKE @Title"; the value itself is only
                        ' ever sent as a parameter, never placed in the SQL text.
                        .Add("[" & sqlParam.ParameterName.Trim("@"c) & "] LIKE " & sqlParam.ParameterName)
                    Else
                        .Add("[" & sqlParam.ParameterName.Trim("@"c) & "] = " & sqlParam.ParameterName)
                    End If
                Next
                ' Criteria are joined with AND, so a row must satisfy every parameter; "@Title" =
                ' "Rec%" and "@StoreID" = 1 give "WHERE [Title] LIKE @Title AND [StoreID] =
                ' @StoreID".
                If .Count > 0 Then strSql &= " WHERE " & Join(.ToArray(), " AND ")
            End With
            Using oCmd As New SqlCommand(strSql, scConnection)
                ' Fifteen seconds, half the SqlCommand default of 30; a timeout surfaces as a
                ' SqlException, which the handler below wraps.
                oCmd.CommandTimeout = 15
                ' A SqlParameter can belong to only one parameter collection at a time, so callers
                ' must pass new parameter objects for each call rather than ones already added to
                ' another command.
                oCmd.Parameters.AddRange(aspParams)
                Using oDad As New SqlDataAdapter(oCmd)
                    ' Fill matches result columns to the table's columns by name; by default a
                    ' result column the table lacks is added to it.
                    Dim dt As New clsDtReceipt
                    ' Fill opens the connection if it is closed and closes it again afterwards; a
                    ' connection passed in already open is left open.
                    oDad.Fill(dt)
                    Return dt
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            ' ThreadAbortException is rethrown as is so a thread abort is not wrapped into an
            ' ApplicationException; the runtime raises it again at the end of the catch block in
            ' any case.
            Throw
        Catch ex As Exception
            ' This also catches the missing-"@" exception thrown above, so that message reaches
            ' the caller as the InnerException of this one.
            Throw New ApplicationException("clsDbReceipt.GetDataTable: Error retrieving data from table ""Receipt"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns a sorted, populated DataTable containing database records from Receipt
    ''' whose column values are all like the values of the SQL parameters supplied.
    ''' </summary>
    ''' <param name="scConnection">The SQL connection to use.</param>
    ''' <param name="aspParams">A variable-length list of parameters, 
    ''' with the first item being a SQL parameter with name corresponding 
    ''' to a column-name and value corresponding to the like-value.</param>
    ''' <remarks>The function ANDs together the like-value criteria.</remarks>
    Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDtReceipt
        Try
            Dim strSql As String
            With New List(Of String)
                strSql = "SELECT [ID], [Description], [Title], [TemplateCancel], [TemplateDrop], " & _
                    "[TemplateLayaway], [TemplatePayment], [TemplatePayout], [TemplateQuote], [TemplateSale], " & _
                    "[TemplateWorkOrder], [TemplateReport], [DBTimeStamp], [StoreID] " & _
                "FROM [Receipt]"
                For Each sqlParam In aspParams
                    ' Check parameter names to protect against SQL injection through column names.
                    If Not sqlParam.ParameterName.StartsWith("@"c) Then _
                        Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sqlParam.ParameterName)
                    If TypeOf sqlParam.Value Is String Then
                        .Add("[" & sqlParam.ParameterName.Trim("@"c) & "] LIKE " & sqlParam.ParameterName)
                    Else
                        .Add("[" & sqlParam.ParameterName.Trim("@"c) & "] = " & sqlParam.ParameterName)
                    End If
                Next

                ' The WHERE clause must be added before ORDER BY, since SQL requires that order.
                If .Count > 0 Then strSql &= " WHERE " & Join(.ToArray(), " AND ")
                ' strOrderBy is appended as SQL text, not as a parameter, so it must be a valid
                ' ORDER BY list such as "[Title] ASC, [ID] DESC". An empty string leaves a bare
                ' ORDER BY, which fails on the server and comes back wrapped in
                ' ApplicationException.
                strSql &= " ORDER BY " & strOrderBy
            End With

            Using oCmd As New SqlCommand(strSql, scConnection)
                oCmd.CommandTimeout = 15

                oCmd.Parameters.AddRange(aspParams)

                Using oDad As New SqlDataAdapter(oCmd)
                    Dim dt As New clsDtReceipt
                    oDad.Fill(dt)
                    Return dt
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbReceipt.GetDataTable: Error retrieving data from table ""Receipt"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>Returns a populated DataTable containing all columns and records from Receipt.</summary>
    ''' <param name="scConnection">The SQL connection to use.</param>
    ''' <param name="intID">Record ID of the records to be returned.</param>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDtReceipt
        Try
            Dim strSql As String = _
                    "SELECT [ID], [Description], [Title], [TemplateCancel], [TemplateDrop], " & _
                            "[TemplateLayaway], [TemplatePayment], [TemplatePayout], [TemplateQuote], " & _
                            "[TemplateSale], [TemplateWorkOrder], [TemplateReport], [DBTimeStamp], " & _
                            "[StoreID] " & _
                    "FROM [Receipt] " & _
                    "WHERE [ID] = @ID"
            Using oCmd As New SqlCommand(strSql, scConnection)
                oCmd.CommandTimeout = 15

                ' AddWithValue infers an integer parameter from intID. An ID with no matching row
                ' yields an empty table, not an error.
                oCmd.Parameters.AddWithValue("@ID", intID)

                Using oDad As New SqlDataAdapter(oCmd)
                    Dim dt As New clsDtReceipt
                    oDad.Fill(dt)
                    Return dt
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbReceipt.GetDataTable: Error retrieving data from table ""Receipt"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>Returns a sorted, populated DataTable containing all columns and records from Receipt.</summary>
    ''' <param name="strOrderBy">Column names and order (ASC/DESC) used to sort the rows returned.</param>
    ''' <param name="scConnection">The SQL connection to use.</param>
    ''' <param name="intID">Record ID of the records to be returned.</param>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDtReceipt
        Try
            Dim strSql As String = _
                    "SELECT [ID], [Description], [Title], [TemplateCancel], [TemplateDrop], " & _
                            "[TemplateLayaway], [TemplatePayment], [TemplatePayout], [TemplateQuote], " & _
                            "[TemplateSale], [TemplateWorkOrder], [TemplateReport], [DBTimeStamp], " & _
                            "[StoreID] " & _
                    "FROM [Receipt] " & _
                    "WHERE [ID] = @ID " & _
                    "ORDER BY " & strOrderBy
            Using oCmd As New SqlCommand(strSql, scConnection)
                oCmd.CommandTimeout = 15

                oCmd.Parameters.AddWithValue("@ID", intID)

                Using oDad As New SqlDataAdapter(oCmd)
                    Dim dt As New clsDtReceipt
                    oDad.Fill(dt)
                    Return dt
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbReceipt.GetDataTable: Error retrieving data from table ""Receipt"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>Returns a populated DataSet containing all columns and all records from Receipt.</summary>
    ''' <param name="scConnection">The SQL connection to use.</param>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection) As clsDsReceipt
        Try
            Dim strSql As String = _
                    "SELECT [ID], [Description], [Title], [TemplateCancel], [TemplateDrop], " & _
                            "[TemplateLayaway], [TemplatePayment], [TemplatePayout], [TemplateQuote], " & _
                            "[TemplateSale], [TemplateWorkOrder], [TemplateReport], [DBTimeStamp], " & _
                            "[StoreID] " & _
                    "FROM [Receipt]"
            Using oCmd As New SqlCommand(strSql, scConnection)
                oCmd.CommandTimeout = 15

                Using oDad As New SqlDataAdapter(oCmd)
                    Dim ds As New clsDsReceipt
                    ' The name "Receipt" directs the rows into the data set's table of that name;
                    ' if the data set has no such table, Fill creates one.
                    oDad.Fill(ds, "Receipt")
                    Return ds
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbReceipt.GetDataSet: Error retrieving data from table ""Receipt"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>Returns a sorted, populated DataSet containing all columns and all records from Receipt.</summary>
    ''' <param name="strOrderBy">Column names and order (ASC/DESC) used to sort the rows returned.</param>
    ''' <param name="scConnection">The SQL connection to use.</param>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection) As clsDsReceipt
        Try
            Dim strSql As String = _
                    "SELECT [ID], [Description], [Title], [TemplateCancel], [TemplateDrop], " & _
                            "[TemplateLayaway], [TemplatePayment], [TemplatePayout], [TemplateQuote], " & _
                            "[TemplateSale], [TemplateWorkOrder], [TemplateReport], [DBTimeStamp], " & _
                            "[StoreID] " & _
                    "FROM [Receipt] " & _
                    "ORDER BY " & strOrderBy
            Using oCmd As New SqlCommand(strSql, scConnection)
                oCmd.CommandTimeout = 15

                Using oDad As New SqlDataAdapter(oCmd)
                    Dim ds As New clsDsReceipt
                    oDad.Fill(ds, "Receipt")
                    Return ds
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' The message and original exception are kept, so the server error text stays
            ' available through InnerException.
            Throw New ApplicationException("clsDbReceipt.GetDataSet: Error retrieving data from table ""Receipt"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns a populated DataSet containing database records from Receipt
    ''' whose column values are equal to the values of the SQL parameters supplied.
    ''' </summary>
    ''' <param name="scConnection">The SQL connection to use.</param>
    ''' <param name="aspParams">A variable-length list of parameters, 
    ''' with the first item being a SQL parameter with name corresponding 
    ''' to a column-name and value corresponding to the comparison-value.</param>
    ''' <remarks>The function ANDs together the comparison-value criteria.</remarks>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsReceipt
        Try
            Dim strSql As String
            With New List(Of String)()
                strSql = _
                    "SELECT [ID], [Description], [Title], [TemplateCancel], [TemplateDrop], " & _
                        "[TemplateLayaway], [TemplatePayment], [TemplatePayout], [TemplateQuote], " & _
                        "[TemplateSale], [TemplateWorkOrder], [TemplateReport], [DBTimeStamp], " & _
                        "[StoreID] " & _
                    "FROM [Receipt]"
                For Each sqlParam In aspParams
                    ' Check parameter names to protect against SQL injection through column names.
                    If Not sqlParam.ParameterName.StartsWith("@"c) Then _
                        Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sqlParam.ParameterName)
                    ' This overload always compares with =, even for string values, so % and _ in
                    ' a value are matched as literal characters rather than wildcards.
                    .Add("[" & sqlParam.ParameterName.Trim("@"c) & "] = " & sqlParam.ParameterName)
                Next
                If .Count > 0 Then strSql &= " WHERE " & Join(.ToArray(), " AND ")
            End With

            Using oCmd As New SqlCommand(strSql, scConnection)
                oCmd.CommandTimeout = 15

                oCmd.Parameters.AddRange(aspParams)

                Using oDad As New SqlDataAdapter(oCmd)
                    Dim ds As New clsDsReceipt
                    oDad.Fill(ds, "Receipt")
                    Return ds
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbReceipt.GetDataSet: Error retrieving data from table ""Receipt"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns a sorted, populated DataSet containing database records from Receipt
    ''' whose column values are equal to the values of the SQL parameters supplied.
    ''' </summary>
    ''' <param name="strOrderBy">Column names and order (ASC/DESC) used to sort the rows returned.</param>
    ''' <param name="scConnection">The SQL connection to use.</param>
    ''' <param name="aspParams">A variable-length list of parameters, 
    ''' with the first item being a SQL parameter with name corresponding 
    ''' to a column-name and value corresponding to the comparison-value.</param>
    ''' <remarks>The function ANDs together the comparison-value criteria.</remarks>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsReceipt
        Try
            Dim strSql As String
            With New List(Of String)()
                strSql = _
                    "SELECT [ID], [Description], [Title], [TemplateCancel], [TemplateDrop], " & _
                        "[TemplateLayaway], [TemplatePayment], [TemplatePayout], [TemplateQuote], " & _
                        "[TemplateSale], [TemplateWorkOrder], [TemplateReport], [DBTimeStamp], " & _
                        "[StoreID] " & _
                    "FROM [Receipt]"
                For Each sqlParam In aspParams
                    ' Check parameter names to protect against SQL injection through column names.
                    If Not sqlParam.ParameterName.StartsWith("@"c) Then _
                        Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sqlParam.ParameterName)
                    ' Always equality, as in the unsorted overload; % and _ in a string value are
                    ' not treated as wildcards here.
                    .Add("[" & sqlParam.ParameterName.Trim("@"c) & "] = " & sqlParam.ParameterName)
                Next
                If .Count > 0 Then strSql &= " WHERE " & Join(.ToArray(), " AND ")
                ' Added even when the WHERE list is empty, so an unfiltered call still returns
                ' sorted rows.
                strSql &= " ORDER BY " & strOrderBy
            End With

            Using oCmd As New SqlCommand(strSql, scConnection)
                oCmd.CommandTimeout = 15

                oCmd.Parameters.AddRange(aspParams)

                Using oDad As New SqlDataAdapter(oCmd)
                    Dim ds As New clsDsReceipt
                    oDad.Fill(ds, "Receipt")
                    Return ds
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbReceipt.GetDataSet: Error retrieving data from table ""Receipt"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns a populated DataSet containing database records from Receipt
    ''' whose column values are all like the values of the SQL parameters supplied.
    ''' </summary>
    ''' <param name="scConnection">The SQL connection to use.</param>
    ''' <param name="aspParams">A variable-length list of parameters, 
    ''' with the first item being a SQL parameter with name corresponding 
    ''' to a column-name and value corresponding to the like-value.</param>
    ''' <remarks>The function ANDs together the like-value criteria.</remarks>
    Friend Shared Function GetDataSetLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsReceipt
        Try
            Dim strSql As String
            With New List(Of String)()
                strSql = _
                    "SELECT [ID], [Description], [Title], [TemplateCancel], [TemplateDrop], " & _
                        "[TemplateLayaway], [TemplatePayment], [TemplatePayout], [TemplateQuote], " & _
                        "[TemplateSale], [TemplateWorkOrder], [TemplateReport], [DBTimeStamp], " & _
                        "[StoreID] " & _
                    "FROM [Receipt]"
                For Each sqlParam In aspParams
                    ' Check parameter name to protect against SQL injection through the column names.
                    If Not sqlParam.ParameterName.StartsWith("@"c) Then _
                        Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sqlParam.ParameterName)
                    ' As in the table overloads, string values use LIKE and all others use =.
                    If TypeOf sqlParam.Value Is String Then
                        .Add("[" & sqlParam.ParameterName.Trim("@"c) & "] LIKE " & sqlParam.ParameterName)
                    Else
                        .Add("[" & sqlParam.ParameterName.Trim("@"c) & "] = " & sqlParam.ParameterName)
                    End If
                Next
                If .Count > 0 Then strSql &= " WHERE " & Join(.ToArray(), " AND ")
            End With

            Using oCmd As New SqlCommand(strSql, scConnection)
                oCmd.CommandTimeout = 15

                oCmd.Parameters.AddRange(aspParams)

                Using oDad As New SqlDataAdapter(oCmd)
                    Dim ds As New clsDsReceipt
                    oDad.Fill(ds, "Receipt")
                    Return ds
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbReceipt.GetDataSet: Error retrieving data from table ""Receipt"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns a sorted, populated DataSet containing database records from Receipt
    ''' whose column values are all like the values of the SQL parameters supplied.
    ''' </summary>
    ''' <param name="strOrderBy">Column names and order (ASC/DESC) used to sort the rows returned.</param>
    ''' <param name="scConnection">The SQL connection to use.</param>
    ''' <param name="aspParams">A variable-length list of parameters, 
    ''' with the first item being a SQL parameter with name corresponding 
    ''' to a column-name and value corresponding to the like-value.</param>
    ''' <remarks>The function ANDs together the like-value criteria.</remarks>
    Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsReceipt
        Try
            Dim strSql As String
            With New List(Of String)()
                strSql = _
                    "SELECT [ID], [Description], [Title], [TemplateCancel], [TemplateDrop], " & _
                        "[TemplateLayaway], [TemplatePayment], [TemplatePayout], [TemplateQuote], " & _
                        "[TemplateSale], [TemplateWorkOrder], [TemplateReport], [DBTimeStamp], " & _
                        "[StoreID] " & _
                    "FROM [Receipt]"
                For Each sqlParam In aspParams
                    ' Check parameter names to protect against SQL injection through the column names.
                    If Not sqlParam.ParameterName.StartsWith("@"c) Then _
                        Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sqlParam.ParameterName)
                    If TypeOf sqlParam.Value Is String Then
                        .Add("[" & sqlParam.ParameterName.Trim("@"c) & "] LIKE " & sqlParam.ParameterName)
                    Else
                        .Add("[" & sqlParam.ParameterName.Trim("@"c) & "] = " & sqlParam.ParameterName)
                    End If
                Next

                If .Count > 0 Then strSql &= " WHERE " & Join(.ToArray(), " AND ")
                ' ORDER BY follows the WHERE clause and is always added, so strOrderBy is required
                ' even when no parameters are passed.
                strSql &= " ORDER BY " & strOrderBy
            End With

            Using oCmd As New SqlCommand(strSql, scConnection)
                oCmd.CommandTimeout = 15

                oCmd.Parameters.AddRange(aspParams)

                Using oDad As New SqlDataAdapter(oCmd)
                    Dim ds As New clsDsReceipt
                    oDad.Fill(ds, "Receipt")
                    Return ds
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbReceipt.GetDataSet: Error retrieving data from table ""Receipt"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>Returns a populated DataSet containing all columns and records with matching ID from Receipt.</summary>
    ''' <param name="scConnection">The SQL connection to use.</param>
    ''' <param name="intID">Record ID of the records to be returned.</param>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDsReceipt
        Try
            Dim strSql As String = _
                    "SELECT [ID], [Description], [Title], [TemplateCancel], [TemplateDrop], " & _
                            "[TemplateLayaway], [TemplatePayment], [TemplatePayout], [TemplateQuote], " & _
                            "[TemplateSale], [TemplateWorkOrder], [TemplateReport], [DBTimeStamp], " & _
                            "[StoreID] " & _
                    "FROM [Receipt] " & _
                    "WHERE [ID] = @ID"
            Using oCmd As New SqlCommand(strSql, scConnection)
                oCmd.CommandTimeout = 15

                oCmd.Parameters.AddWithValue("@ID", intID)

                Using oDad As New SqlDataAdapter(oCmd)
                    Dim ds As New clsDsReceipt
                    oDad.Fill(ds, "Receipt")
                    Return ds
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbReceipt.GetDataSet: Error retrieving data from table ""Receipt"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>Returns a sorted, populated DataSet containing all columns and records with matching ID from Receipt.</summary>
    ''' <param name="strOrderBy">Column names and order (ASC/DESC) used to sort the rows returned.</param>
    ''' <param name="scConnection">The SQL connection to use.</param>
    ''' <param name="intID">Record ID of the records to be returned.</param>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDsReceipt
        Try
            Dim strSql As String = _
                    "SELECT [ID], [Description], [Title], [TemplateCancel], [TemplateDrop], " & _
                            "[TemplateLayaway], [TemplatePayment], [TemplatePayout], [TemplateQuote], " & _
                            "[TemplateSale], [TemplateWorkOrder], [TemplateReport], [DBTimeStamp], " & _
                            "[StoreID] " & _
                    "FROM [Receipt] " & _
                    "WHERE [ID] = @ID " & _
                    "ORDER BY " & strOrderBy
            Using oCmd As New SqlCommand(strSql, scConnection)
                oCmd.CommandTimeout = 15

                ' The ID is passed as a parameter, never concatenated into the SQL text.
                oCmd.Parameters.AddWithValue("@ID", intID)

                Using oDad As New SqlDataAdapter(oCmd)
                    Dim ds As New clsDsReceipt
                    oDad.Fill(ds, "Receipt")
                    Return ds
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbReceipt.GetDataSet: Error retrieving data from table ""Receipt"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>Returns a populated DataSet containing all columns and records with matching ID from Receipt.</summary>
    ''' <param name="scConnection">The SQL connection to use.</param>
    Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDsReceipt
        Try
            ' Same query and result as GetDataSet(scConnection, intID); only the error message
            ' text differs.
            Dim strSql As String = _
                    "SELECT [ID], [Description], [Title], [TemplateCancel], [TemplateDrop], " & _
                            "[TemplateLayaway], [TemplatePayment], [TemplatePayout], [TemplateQuote], " & _
                            "[TemplateSale], [TemplateWorkOrder], [TemplateReport], [DBTimeStamp], " & _
                            "[StoreID] " & _
                    "FROM [Receipt] " & _
                    "WHERE [ID] = @ID"
            Using oCmd As New SqlCommand(strSql, scConnection)
                oCmd.CommandTimeout = 15

                oCmd.Parameters.AddWithValue("@ID", intID)

                Using oDad As New SqlDataAdapter(oCmd)
                    Dim ds As New clsDsReceipt
                    oDad.Fill(ds, "Receipt")
                    Return ds
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbReceipt.GetRecord: Error retrieving data from table ""Receipt"": " & ex.Message, ex)
        End Try
    End Function

#End Region

End Class
