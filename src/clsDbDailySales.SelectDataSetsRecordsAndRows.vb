Option Strict On
Option Explicit On

Imports System.Data.SqlClient
Imports System.Collections.Generic
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbDailySales

#Region " SELECT "

    ''' <summary>
    ''' Queries the database for all records in the DailySales table in the set of records.
    ''' </summary>
    ''' <param name="aspParams">An array of SqlParamters, to be used as a WHERE clause.</param>
    ''' <returns>A clsDsDailySales containing the set of records.</returns>
    ''' <remarks>The rows in the DailySales table should not be considered sorted.</remarks>
    Friend Shared Function GetDataSet(ByVal ParamArray aspParams() As SqlParameter) As clsDsDailySales
        Try
            Dim lstrWhereClauseParts As New List(Of String)
            Dim strSql As String = "SELECT [ID], [Date], [Type], [TypeID], [Total], [DBTimeStamp], [StoreID] FROM [DailySales]"

            'Build the where clause as a list of parameter values
            For Each sp As SqlParameter In aspParams
                ' The name must start with "@" because it is used twice: trimmed as the column
                ' name and kept whole as the placeholder. For example, "@StoreID" gives "[StoreID]
                ' = @StoreID". A name without "@" throws here, before any connection is opened.
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
                     sp.ParameterName)
                End If

                ' The column name comes from the parameter name, so every name must match a
                ' DailySales column. An unknown name fails on the server and reaches the caller
                ' wrapped in the ApplicationException below. Trim removes "@" from both ends of
                ' the name.
                lstrWhereClauseParts.Add( _
                    "[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
            Next

            'If there is a where clause params then append it
            If lstrWhereClauseParts.Count > 0 Then
                ' Conditions are joined with AND, so every parameter must match. With no
                ' parameters there is no WHERE clause and every row in the table is returned.
                strSql &= " WHERE " & Join(lstrWhereClauseParts.ToArray, " AND ")

            End If

            'Create the connection and command to execute the the dataset
            Using lscConnection As New SqlConnection(Settings.RmsConnectionString)
                lscConnection.Open()
                Using lscmSelect As New SqlCommand(strSql, lscConnection)
                    ' Fifteen seconds, half the ADO.NET default of 30. A slower query raises a
                    ' timeout, which is rethrown as an ApplicationException.
                    lscmSelect.CommandTimeout = 15

                    ' These are the caller's SqlParameter objects, not copies. A SqlParameter can
                    ' belong to only one command's collection, so pass new parameter objects on
                    ' each call.
                    lscmSelect.Parameters.AddRange(aspParams)
                    Using sda As New SqlDataAdapter(lscmSelect)
                        GetDataSet = New clsDsDailySales
                        sda.Fill(GetDataSet, "DailySales")
                    End Using

                End Using
                lscConnection.Close()

            End Using

        Catch ex As System.Threading.ThreadAbortException
            'Do not log these errors
            Throw

        Catch ex As Exception
            ' The original exception is kept as InnerException, and its message is added to this
            ' one. The ThreadAbortException catch must stay above this one; otherwise a thread
            ' abort would be wrapped as an ordinary error.
            Throw New ApplicationException("clsDbDailySales.GetDataSet: Error retrieving data from table """ & _
                "DailySales" & """: " & ex.Message, ex)

        End Try
    End Function 'GetDataSet


    ''' <summary>
    ''' Queries the database for all records in the DailySales table in the set of records.
    ''' </summary>
    ''' <param name="aspParams">An array of SqlParamters, to be used as a WHERE clause.</param>
    ''' <param name="strOrderBy">Order By clause for sql statement</param>
    ''' <returns>A clsDsDailySales containing the set of records.</returns>
    ''' <remarks>The rows in the DailySales table should not be considered sorted.</remarks>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDsDailySales
        Try
            Dim lstrWhereClauseParts As New List(Of String)
            Dim strSql As String = "SELECT [ID], [Date], [Type], [TypeID], [Total], [DBTimeStamp], [StoreID] FROM [DailySales]"

            'Build the where clause as a list of parameter values
            For Each sp As SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
                     sp.ParameterName)
                End If

                lstrWhereClauseParts.Add( _
                    "[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
            Next

            'If there is a where clause params then append it
            If lstrWhereClauseParts.Count > 0 Then
                strSql &= " WHERE " & Join(lstrWhereClauseParts.ToArray, " AND ")

            End If

            'Set the order
            If Not IsValidOrderBy(strOrderBy) Then
                Throw New ApplicationException("Invalid ORDER BY clause.")
            End If
            ' The WHERE clause is built before this, so ORDER BY always ends the statement.
            strSql &= " ORDER BY " & strOrderBy

            'Create the connection and command to execute the the dataset
            Using lscConnection As New SqlConnection(Settings.RmsConnectionString)
                lscConnection.Open()
                Using lscmSelect As New SqlCommand(strSql, lscConnection)
                    lscmSelect.CommandTimeout = 15

                    lscmSelect.Parameters.AddRange(aspParams)
                    Using sda As New SqlDataAdapter(lscmSelect)
                        GetDataSetSort = New clsDsDailySales
                        sda.Fill(GetDataSetSort, "DailySales")
                    End Using

                End Using
                lscConnection.Close()

            End Using

        Catch ex As System.Threading.ThreadAbortException
            'Do not log these errors
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbDailySales.GetDataSet: Error retrieving data from table """ & _
                "DailySales" & """: " & ex.Message, ex)

        End Try
    End Function 'GetDataSetSort

    ''' <summary>
    ''' Queries the database for all records in the DailySales table LIKE the set of records.
    ''' </summary>
    ''' <param name="aspParams">An array of SqlParamters, to be used as a WHERE clause.</param>
    ''' <returns>A clsDsDailySales containing the set of records.</returns>
    ''' <remarks>The rows in the DailySales table should not be considered sorted.</remarks>
    Friend Shared Function GetDataSetLike(ByVal ParamArray aspParams() As SqlParameter) As clsDsDailySales
        Try
            Dim lstrWhereClauseParts As New List(Of String)
            Dim strSql As String = "SELECT [ID], [Date], [Type], [TypeID], [Total], [DBTimeStamp], [StoreID] FROM [DailySales]"

            'Build the where clause as a list of parameter values
            For Each sp As SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
                     sp.ParameterName)
                End If

                ' Only string values are compared with LIKE, and any % or _ wildcards must already
                ' be in the value. A string without wildcards works like equality under the
                ' column's collation. Any other type, including DBNull.Value, uses "=". Under the
                ' default ANSI_NULLS setting, "= NULL" matches no rows.
                If TypeOf sp.Value Is String Then
                    lstrWhereClauseParts.Add( _
                        "[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)

                Else
                    ' Non-string values, such as dates, numbers and DBNull, are compared for exact
                    ' equality.
                    lstrWhereClauseParts.Add( _
                        "[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)

                End If
            Next

            'If there is a where clause params then append it
            If lstrWhereClauseParts.Count > 0 Then
                strSql &= " WHERE " & Join(lstrWhereClauseParts.ToArray, " AND ")
            End If

            'Create the connection and command to execute the the dataset
            Using lscConnection As New SqlConnection(Settings.RmsConnectionString)
                lscConnection.Open()
                Using lscmSelect As New SqlCommand(strSql, lscConnection)
                    lscmSelect.CommandTimeout = 15

                    lscmSelect.Parameters.AddRange(aspParams)
                    Using sda As New SqlDataAdapter(lscmSelect)
                        GetDataSetLike = New clsDsDailySales
                        sda.Fill(GetDataSetLike, "DailySales")
                    End Using

                End Using
                lscConnection.Close()

            End Using

        Catch ex As System.Threading.ThreadAbortException
            'Do not log these errors
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbDailySales.GetDataSet: Error retrieving data from table """ & _
                "DailySales" & """: " & ex.Message, ex)

        End Try
    End Function 'GetDataSetLike

    ''' <summary>
    ''' Queries the database for all records in the DailySales table LIKE the set of records.
    ''' </summary>
    ''' <param name="aspParams">An array of SqlParamters, to be used as a WHERE clause.</param>
    ''' <param name="strOrderBy">Order By clause for sql statement</param>
    ''' <returns>A clsDsDailySales containing the set of records.</returns>
    ''' <remarks>The rows in the DailySales table should not be considered sorted.</remarks>
    Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDsDailySales
        Try
            Dim lstrWhereClauseParts As New List(Of String)
            Dim strSql As String = "SELECT [ID], [Date], [Type], [TypeID], [Total], [DBTimeStamp], [StoreID] FROM [DailySales]"

            'Build the where clause as a list of parameter values
            For Each sp As SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
                     sp.ParameterName)
                End If

                ' The same LIKE rule as GetDataSetLike applies: string values use LIKE, everything
                ' else uses "=".
                If TypeOf sp.Value Is String Then
                    lstrWhereClauseParts.Add( _
                        "[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)

                Else
                    lstrWhereClauseParts.Add( _
                        "[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)

                End If
            Next

            'If there is a where clause params then append it
            If lstrWhereClauseParts.Count > 0 Then
                strSql &= " WHERE " & Join(lstrWhereClauseParts.ToArray, " AND ")
            End If

            'Set the order
            If Not IsValidOrderBy(strOrderBy) Then
                Throw New ApplicationException("Invalid ORDER BY clause.")
            End If
            strSql &= " ORDER BY " & strOrderBy

            'Create the connection and command to execute the the dataset
            Using lscConnection As New SqlConnection(Settings.RmsConnectionString)
                lscConnection.Open()
                Using lscmSelect As New SqlCommand(strSql, lscConnection)
                    lscmSelect.CommandTimeout = 15

                    lscmSelect.Parameters.AddRange(aspParams)
                    Using sda As New SqlDataAdapter(lscmSelect)
                        GetDataSetLikeSort = New clsDsDailySales
                        sda.Fill(GetDataSetLikeSort, "DailySales")
                    End Using

                End Using
                lscConnection.Close()

            End Using

        Catch ex As System.Threading.ThreadAbortException
            'Do not log these errors
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbDailySales.GetDataSet: Error retrieving data from table """ & _
                "DailySales" & """: " & ex.Message, ex)

        End Try
    End Function 'GetDataSetLikeSort

    ''' <summary>
    ''' Queries the database for all records in the DailySales table in the set of records.
    ''' </summary>
    ''' <param name="intID">The value of the ID used to build the WHERE clause.</param>
    ''' <returns>A clsDsDailySales containing the set of records.</returns>
    ''' <remarks>The rows in the DailySales table should not be considered sorted.</remarks>
    Friend Shared Function GetDataSet(ByVal intID As Integer) As clsDsDailySales

        'Get the sql statement that will return the data rows
        Try
            ' The filter is fixed to the primary ID, so at most one row is expected. A missing ID
            ' gives an empty table, not Nothing.
            Dim strSql As String = "SELECT [ID], [Date], [Type], [TypeID], [Total], [DBTimeStamp], [StoreID] FROM [DailySales] WHERE [ID] = @ID"

            'Create the connection and command to execute the the dataset
            Using lscConnection As New SqlConnection(Settings.RmsConnectionString)
                lscConnection.Open()
                Using lscmSelect As New SqlCommand(strSql, lscConnection)
                    lscmSelect.CommandTimeout = 15

                    ' AddWithValue infers SqlDbType.Int from the Integer argument.
                    lscmSelect.Parameters.AddWithValue("@ID", intID)
                    Using sda As New SqlDataAdapter(lscmSelect)
                        GetDataSet = New clsDsDailySales
                        sda.Fill(GetDataSet, "DailySales")
                    End Using

                End Using
                lscConnection.Close()

            End Using

        Catch ex As System.Threading.ThreadAbortException
            'Do not log these errors
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbDailySales.GetDataSet: Error retrieving data from table """ & _
                "DailySales" & """: " & ex.Message, ex)

        End Try
    End Function 'GetDataSet

    ''' <summary>
    ''' Queries the database for all records in the DailySales table in the set of records.
    ''' </summary>
    ''' <param name="strOrderBy">Order By clause for sql statement</param>
    ''' <param name="intID">The value of the ID used to build the WHERE clause.</param>
    ''' <returns>A clsDsDailySales containing the set of records.</returns>
    ''' <remarks>The rows in the DailySales table should not be considered sorted.</remarks>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal intID As Integer) As clsDsDailySales

        'Get the sql statement that will return the data rows
        Try
            ' The order text is checked before the SQL is built. Nothing or an empty string fails
            ' the check and throws.
            If Not IsValidOrderBy(strOrderBy) Then
                Throw New ApplicationException("Invalid ORDER BY clause.")
            End If
            ' ORDER BY only affects the result if ID matches more than one row.
            Dim strSql As String = "SELECT [ID], [Date], [Type], [TypeID], [Total], [DBTimeStamp], [StoreID] FROM [DailySales] WHERE [ID] = @ID ORDER BY " & strOrderBy

            'Create the connection and command to execute the the dataset
            Using lscConnection As New SqlConnection(Settings.RmsConnectionString)
                lscConnection.Open()
                Using lscmSelect As New SqlCommand(strSql, lscConnection)
                    lscmSelect.CommandTimeout = 15

                    lscmSelect.Parameters.AddWithValue("@ID", intID)
                    Using sda As New SqlDataAdapter(lscmSelect)
                        GetDataSetSort = New clsDsDailySales
                        sda.Fill(GetDataSetSort, "DailySales")
                    End Using

                End Using
                lscConnection.Close()

            End Using

        Catch ex As System.Threading.ThreadAbortException
            'Do not log these errors
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbDailySales.GetDataSet: Error retrieving data from table """ & _
                "DailySales" & """: " & ex.Message, ex)

        End Try
    End Function 'GetDataSetSort

    ''' <summary>
    ''' Gets a strongly typed data set populated with a record from the database
    ''' </summary>
    ''' <param name="intID">The value of the [ID] field for the record to retrieve.</param>
    ''' <returns>A strongly typed data set containing the record.</returns>
    Friend Shared Function GetRecord(ByVal intID As Integer) As clsDsDailySales

        'Get the sql statement that will return the data rows
        Try
            Dim strSql As String = "SELECT [ID], [Date], [Type], [TypeID], [Total], [DBTimeStamp], [StoreID] FROM [DailySales] WHERE [ID] = @ID"

            'Create the connection and command to execute the the dataset
            Using lscConnection As New SqlConnection(Settings.RmsConnectionString)
                lscConnection.Open()
                Using lscmSelect As New SqlCommand(strSql, lscConnection)
                    lscmSelect.CommandTimeout = 15

                    lscmSelect.Parameters.AddWithValue("@ID", intID)
                    Using sda As New SqlDataAdapter(lscmSelect)
                        ' An unmatched ID returns an empty DailySales table rather than Nothing,
                        ' so callers must check the row count.
                        GetRecord = New clsDsDailySales

                        sda.Fill(GetRecord, "DailySales")
                    End Using

                End Using
                lscConnection.Close()

            End Using

        Catch ex As System.Threading.ThreadAbortException
            'Do not log these errors
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbDailySales.GetRecord: Error retrieving data from table """ & _
                "DailySales" & """: " & ex.Message, ex)

        End Try
    End Function 'GetRecord

    ''' <summary>
    ''' Queries the database for all records in the DailySales table in the set of records.
    ''' </summary>
    ''' <param name="aspParams">An array of SqlParamters, to be used as a WHERE clause.</param>
    ''' <returns>A clsDsDailySales containing the set of records.</returns>
    ''' <remarks>The rows in the DailySales table should not be considered sorted.</remarks>
    Friend Shared Function GetRecord(ByVal ParamArray aspParams() As SqlParameter) As clsDsDailySales
        ' Same exact-match filter as the ParamArray GetDataSet overload. No row limit is applied,
        ' so several rows can come back.
        Try
            Dim lstrWhereClauseParts As New List(Of String)
            Dim strSql As String = "SELECT [ID], [Date], [Type], [TypeID], [Total], [DBTimeStamp], [StoreID] FROM [DailySales]"

            'Build the where clause as a list of parameter values
            For Each sp As SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
                     sp.ParameterName)
                End If

                lstrWhereClauseParts.Add( _
                    "[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
            Next

            'If there is a where clause params then append it
            If lstrWhereClauseParts.Count > 0 Then
                strSql &= " WHERE " & Join(lstrWhereClauseParts.ToArray, " AND ")

            End If

            'Create the connection and command to execute the the dataset
            Using lscConnection As New SqlConnection(Settings.RmsConnectionString)
                lscConnection.Open()
                Using lscmSelect As New SqlCommand(strSql, lscConnection)
                    lscmSelect.CommandTimeout = 15

                    lscmSelect.Parameters.AddRange(aspParams)
                    Using sda As New SqlDataAdapter(lscmSelect)
                        GetRecord = New clsDsDailySales
                        sda.Fill(GetRecord, "DailySales")
                    End Using

                End Using
                lscConnection.Close()

            End Using

        Catch ex As System.Threading.ThreadAbortException
            'Do not log these errors
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbDailySales.GetRecord: Error retrieving data from table """ & _
                "DailySales" & """: " & ex.Message, ex)

        End Try
    End Function 'GetRecord

    ''' <summary>
    ''' Queries the database for all records in the DailySales table LIKE the set of records.
    ''' </summary>
    ''' <param name="aspParams">An array of SqlParamters, to be used as a WHERE clause.</param>
    ''' <returns>A clsDsDailySales containing the set of records.</returns>
    ''' <remarks>The rows in the DailySales table should not be considered sorted.</remarks>
    Friend Shared Function GetRecordLike(ByVal ParamArray aspParams() As SqlParameter) As clsDsDailySales
        Try
            Dim lstrWhereClauseParts As New List(Of String)
            Dim strSql As String = "SELECT [ID], [Date], [Type], [TypeID], [Total], [DBTimeStamp], [StoreID] FROM [DailySales]"

            'Build the where clause as a list of parameter values
            For Each sp As SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
                     sp.ParameterName)
                End If

                ' Strings use LIKE and other types use "=", as in GetDataSetLike.
                If TypeOf sp.Value Is String Then
                    lstrWhereClauseParts.Add( _
                        "[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)

                Else
                    lstrWhereClauseParts.Add( _
                        "[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)

                End If
            Next

            'If there is a where clause params then append it
            If lstrWhereClauseParts.Count > 0 Then
                strSql &= " WHERE " & Join(lstrWhereClauseParts.ToArray, " AND ")
            End If

            'Create the connection and command to execute the the dataset
            Using lscConnection As New SqlConnection(Settings.RmsConnectionString)
                lscConnection.Open()
                Using lscmSelect As New SqlCommand(strSql, lscConnection)
                    lscmSelect.CommandTimeout = 15

                    lscmSelect.Parameters.AddRange(aspParams)
                    Using sda As New SqlDataAdapter(lscmSelect)
                        GetRecordLike = New clsDsDailySales
                        sda.Fill(GetRecordLike, "DailySales")
                    End Using

                End Using
                lscConnection.Close()

            End Using

        Catch ex As System.Threading.ThreadAbortException
            'Do not log these errors
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbDailySales.GetRecord: Error retrieving data from table """ & _
                "DailySales" & """: " & ex.Message, ex)

        End Try
    End Function 'GetRecordLike


    'This function returns the first object matching the criteria in the
    'given connection
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection) As clsDrDailySales

        'Default to nothing
        Dim rValue As clsDrDailySales = Nothing

        Try
            'Define the sql string
            Dim strSql As String = "SELECT [ID], [Date], [Type], [TypeID], [Total], [DBTimeStamp], [StoreID] FROM [DailySales]"

            'Create the command with the specified connection
            Using scmData As New SqlCommand(strSql, scConnection)
                ' The timeout applies to this command only. The connection's own settings are left
                ' unchanged.
                scmData.CommandTimeout = 15

                'Create the adapter using the command
                Using sdaData As New SqlDataAdapter(scmData)
                    'Fill the data table.  Don't check the number of rows in the data 
                    'table because the data adapter will do it (it's expensive)
                    Using dtData As New clsDtDailySales
                        ' There is no WHERE or ORDER BY, so the "first" row is whichever row the
                        ' server returns first, and that order is not defined.
                        sdaData.Fill(dtData)

                        'Take the first row if there is one
                        If dtData.Rows.Count > 0 Then
                            ' This cast relies on clsDtDailySales producing clsDrDailySales rows.
                            ' Any other row type raises InvalidCastException, which is wrapped
                            ' below.
                            rValue = DirectCast(dtData.Rows(0), clsDrDailySales)

                        End If

                    End Using
                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            'Do not log these errors
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbDailySales.GetDataRow: Error retrieving data from table """ & _
                "DailySales" & """: " & ex.Message, ex)

        End Try

        ' Nothing means the query returned no rows. It does not indicate an error, because errors
        ' throw.
        Return rValue
    End Function 'GetDataRow


    ''' <summary>
    ''' Returns the first row that matches every parameter exactly, using the caller's connection
    ''' with the same ownership rules as the overload above.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDrDailySales

        'Default to nothing
        Dim rValue As clsDrDailySales = Nothing

        Try
            Dim lstrWhereClauseParts As New List(Of String)
            Dim strSql As String = "SELECT [ID], [Date], [Type], [TypeID], [Total], [DBTimeStamp], [StoreID] FROM [DailySales]"

            'Build the where clause as a list of parameter values
            For Each sp As SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
                     sp.ParameterName)
                End If

                lstrWhereClauseParts.Add( _
                    "[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
            Next

            'If there is a where clause params then append it
            If lstrWhereClauseParts.Count > 0 Then
                strSql &= " WHERE " & Join(lstrWhereClauseParts.ToArray, " AND ")
            End If

            'Create the command with the specified connection
            Using scmData As New SqlCommand(strSql, scConnection)
                scmData.CommandTimeout = 15

                ' These are the caller's parameter objects, so pass new instances for each call.
                scmData.Parameters.AddRange(aspParams)

                'Create the adapter using the command
                Using sdaData As New SqlDataAdapter(scmData)
                    'Fill the data table.  Don't check the number of rows in the data 
                    'table because the data adapter will do it (it's expensive)
                    Using dtData As New clsDtDailySales
                        sdaData.Fill(dtData)

                        'Take the first row if there is one
                        If dtData.Rows.Count > 0 Then
                            ' If several rows match, the one taken is undefined because there is
                            ' no ORDER BY.
                            rValue = DirectCast(dtData.Rows(0), clsDrDailySales)

                        End If

                    End Using
                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            'Do not log these errors
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbDailySales.GetDataRow: Error retrieving data from table """ & _
                "DailySales" & """: " & ex.Message, ex)

        End Try

        Return rValue

    End Function 'GetDataRow

    'Accepts only column names, optionally bracketed or table-qualified, each with ASC or DESC
    Private Shared Function IsValidOrderBy(ByVal strOrderBy As String) As Boolean
        ' Regex.IsMatch throws on a Nothing input, so Nothing is rejected here and treated as
        ' invalid.
        If strOrderBy Is Nothing Then
            Return False
        End If

        ' The pattern accepts a comma-separated list of names. Each name may be bracketed and may
        ' have a one-part prefix, and each may be followed by ASC or DESC in any case. For
        ' example, "[DailySales].[Date] DESC, Total" passes, but "Total * 2" and "Date DESC NULLS"
        ' fail. Names containing spaces are rejected because \w does not match a space. The
        ' pattern checks only the form of the text, so an unknown column name passes here and then
        ' fails on the server.
        Return Regex.IsMatch(strOrderBy, _
            "^\s*(\[?\w+\]?\.)?\[?\w+\]?(\s+(ASC|DESC))?(\s*,\s*(\[?\w+\]?\.)?\[?\w+\]?(\s+(ASC|DESC))?)*\s*$", _
            RegexOptions.IgnoreCase)
    End Function 'IsValidOrderBy

#End Region

End Class
