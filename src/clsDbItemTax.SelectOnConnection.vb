' Reads rows of the ItemTax table over a SqlConnection the caller supplies, and returns them in
' the typed containers clsDtItemTax (a table) or clsDsItemTax (a dataset). Each function builds
' one SELECT over the same fixed column list. It narrows the rows either by one integer ID or by a
' WHERE clause built from the names of the SqlParameter objects passed in, and the Sort variants
' then add an ORDER BY that SafeOrderBy has checked. The Like variants compare string-valued
' parameters with LIKE and all other values with equality, while the plain parameter variants use
' equality for every value. Each function wraps failures in an ApplicationException that keeps the
' inner exception, except thread aborts, which pass through untouched.
Option Explicit On
Option Strict On

Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbItemTax

#Region " SELECT "

    Friend Shared Function GetDataTableLike(ByVal scConnection As SqlConnection, _
        ByVal ParamArray aspParams() As SqlParameter) As clsDtItemTax
        Try
            ' Holds one condition per parameter; they are later joined with AND, so each added
            ' parameter can only narrow the result.
            Dim lsWhere As New List(Of String)
            Dim qry As String
            ' The same column list appears in every function, so a column added to the query must
            ' be added to each copy to show up in all results.
            qry = "SELECT [HQID], [ID], [Description], [Options], [TaxID01], [ShowOnReceipt01], [TaxID02], [ShowOnReceipt02], [TaxID03], [ShowOnReceipt03], [TaxID04], [ShowOnReceipt04], [TaxID05], [ShowOnReceipt05], [TaxID06], [ShowOnReceipt06], [TaxID07], [ShowOnReceipt07], [TaxID08], [ShowOnReceipt08], [TaxID09], [ShowOnReceipt09], [TaxID10], [ShowOnReceipt10], [Code], [DBTimeStamp] FROM [ItemTax]"
            For Each sp As SqlParameter In aspParams
                ' The name must start with '@' because the same text goes into the SQL as the
                ' placeholder; without it the name would be read as a column reference, not a
                ' parameter.
                If Not sp.ParameterName.StartsWith("@"c) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                ' Only a value typed as String gets LIKE, so wildcards such as % and _ inside the
                ' value act as patterns; numbers, dates, other types and DBNull all get equality.
                If TypeOf sp.Value Is String Then
                    ' Trim removes '@' from both ends of the name, so "@Code" becomes the column
                    ' "Code".
                    lsWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
                Else
                    lsWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
                End If
            Next
            ' Join is the Visual Basic string function; three conditions A, B and C become "A AND
            ' B AND C".
            If lsWhere.Count > 0 Then qry &= " WHERE " & Join(lsWhere.ToArray, " AND ")
            ' The command and adapter are disposed on leaving the Using blocks, but the connection
            ' belongs to the caller and is not disposed here.
            Using cmdSelect As New SqlCommand(qry, scConnection)
                ' A query still running after 15 seconds fails with a SqlException, which the
                ' general handler below wraps.
                cmdSelect.CommandTimeout = 15 ' default 30 secs
                ' The caller's parameter objects are attached directly, not copied; ADO.NET lets a
                ' SqlParameter belong to only one command's collection, so callers should build
                ' fresh parameters for each call.
                cmdSelect.Parameters.AddRange(aspParams)
                Using adap As New SqlDataAdapter(cmdSelect)
                    Dim dt As New clsDtItemTax
                    ' Fill opens the connection if it is closed and closes it again afterwards,
                    ' while a connection that is already open is left open.
                    adap.Fill(dt)
                    Return dt
                End Using
            End Using
        Catch xTA As Threading.ThreadAbortException
            ' Rethrown as is, so an aborting thread is not disguised as an ApplicationException by
            ' the general handler below.
            Throw
        Catch ex As Exception
            ' The original exception is kept as InnerException, and its message is appended so the
            ' text alone shows the underlying SQL or connection error.
            Throw New ApplicationException("clsDbItemTax.GetDataTable: Error retrieving data from table ""ItemTax"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Uses the same filter as GetDataTableLike, then sorts by strOrderBy; the sort text is pasted
    ''' straight into the SQL, so SafeOrderBy checks it first.
    ''' </summary>
    Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, _
        ByVal ParamArray aspParams() As SqlParameter) As clsDtItemTax
        Try
            Dim lsWhere As New List(Of String)
            Dim qry As String
            qry = "SELECT [HQID], [ID], [Description], [Options], [TaxID01], [ShowOnReceipt01], [TaxID02], [ShowOnReceipt02], [TaxID03], [ShowOnReceipt03], [TaxID04], [ShowOnReceipt04], [TaxID05], [ShowOnReceipt05], [TaxID06], [ShowOnReceipt06], [TaxID07], [ShowOnReceipt07], [TaxID08], [ShowOnReceipt08], [TaxID09], [ShowOnReceipt09], [TaxID10], [ShowOnReceipt10], [Code], [DBTimeStamp] FROM [ItemTax]"
            For Each sp As SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@"c) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                If TypeOf sp.Value Is String Then
                    lsWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
                Else
                    lsWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
                End If
            Next
            If lsWhere.Count > 0 Then qry &= " WHERE " & Join(lsWhere.ToArray, " AND ")
            ' ORDER BY must follow WHERE, so it is appended only after the filter is complete.
            qry &= " ORDER BY " & SafeOrderBy(strOrderBy) ' sortorder not part of sql paramaterisation
            Using cmdSelect As New SqlCommand(qry, scConnection)
                cmdSelect.CommandTimeout = 15 ' default 30 secs
                cmdSelect.Parameters.AddRange(aspParams)
                Using adap As New SqlDataAdapter(cmdSelect)
                    Dim dt As New clsDtItemTax
                    adap.Fill(dt)
                    Return dt
                End Using
            End Using
        Catch xTA As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbItemTax.GetDataTable: Error retrieving data from table ""ItemTax"": " & ex.Message, ex)
        End Try

    End Function

    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, _
         ByVal intID As Integer) As clsDtItemTax

        Try
            Dim qry As String = _
            "SELECT [HQID], [ID], [Description], [Options], [TaxID01], [ShowOnReceipt01], [TaxID02], [ShowOnReceipt02], [TaxID03], [ShowOnReceipt03], [TaxID04], [ShowOnReceipt04], [TaxID05], [ShowOnReceipt05], [TaxID06], [ShowOnReceipt06], [TaxID07], [ShowOnReceipt07], [TaxID08], [ShowOnReceipt08], [TaxID09], [ShowOnReceipt09], [TaxID10], [ShowOnReceipt10], [Code], [DBTimeStamp] FROM [ItemTax] WHERE [ID] = @ID"
            Using cmdSelect As New SqlCommand(qry, scConnection)
                cmdSelect.CommandTimeout = 15 ' default 30 secs
                ' AddWithValue infers the SQL type from the Integer, so @ID is sent as int.
                cmdSelect.Parameters.AddWithValue("@ID", intID)
                Using adap As New SqlDataAdapter(cmdSelect)
                    Dim dt As New clsDtItemTax
                    adap.Fill(dt)
                    Return dt
                End Using
            End Using
        Catch xTA As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbItemTax.GetDataTable: Error retrieving data from table ""ItemTax"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Same ID lookup as GetDataTable with a sort added; here the ORDER BY is part of the initial
    ''' string, so strOrderBy is validated before the command is created.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, _
         ByVal intID As Integer) As clsDtItemTax

        Try
            Dim qry As String = _
            "SELECT [HQID], [ID], [Description], [Options], [TaxID01], [ShowOnReceipt01], [TaxID02], [ShowOnReceipt02], [TaxID03], [ShowOnReceipt03], [TaxID04], [ShowOnReceipt04], [TaxID05], [ShowOnReceipt05], [TaxID06], [ShowOnReceipt06], [TaxID07], [ShowOnReceipt07], [TaxID08], [ShowOnReceipt08], [TaxID09], [ShowOnReceipt09], [TaxID10], [ShowOnReceipt10], [Code], [DBTimeStamp] FROM [ItemTax] WHERE [ID] = @ID ORDER BY " & SafeOrderBy(strOrderBy)
            Using cmdSelect As New SqlCommand(qry, scConnection)
                cmdSelect.CommandTimeout = 15 ' default 30 secs
                cmdSelect.Parameters.AddWithValue("@ID", intID)
                Using adap As New SqlDataAdapter(cmdSelect)
                    Dim dt As New clsDtItemTax
                    adap.Fill(dt)
                    Return dt
                End Using
            End Using
        Catch xTA As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbItemTax.GetDataTable: Error retrieving data from table ""ItemTax"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Loads every ItemTax row, unfiltered and unsorted, into a new typed dataset.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection) As clsDsItemTax
        Try
            Dim qry As String = _
            "SELECT [HQID], [ID], [Description], [Options], [TaxID01], [ShowOnReceipt01], [TaxID02], [ShowOnReceipt02], [TaxID03], [ShowOnReceipt03], [TaxID04], [ShowOnReceipt04], [TaxID05], [ShowOnReceipt05], [TaxID06], [ShowOnReceipt06], [TaxID07], [ShowOnReceipt07], [TaxID08], [ShowOnReceipt08], [TaxID09], [ShowOnReceipt09], [TaxID10], [ShowOnReceipt10], [Code], [DBTimeStamp] FROM [ItemTax]"
            Using cmdSelect As New SqlCommand(qry, scConnection)
                cmdSelect.CommandTimeout = 15 ' default 30 secs
                Using adap As New SqlDataAdapter(cmdSelect)
                    Dim ds As New clsDsItemTax
                    ' The table name sends the rows into the dataset table called ItemTax; if the
                    ' dataset has no such table, the adapter creates one.
                    adap.Fill(ds, "ItemTax")
                    Return ds
                End Using
            End Using
        Catch xTA As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbItemTax.GetDataSet: Error retrieving data from table ""ItemTax"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Full-table load like GetDataSet, ordered by the validated strOrderBy.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection) As clsDsItemTax
        Try
            Dim qry As String = _
            "SELECT [HQID], [ID], [Description], [Options], [TaxID01], [ShowOnReceipt01], [TaxID02], [ShowOnReceipt02], [TaxID03], [ShowOnReceipt03], [TaxID04], [ShowOnReceipt04], [TaxID05], [ShowOnReceipt05], [TaxID06], [ShowOnReceipt06], [TaxID07], [ShowOnReceipt07], [TaxID08], [ShowOnReceipt08], [TaxID09], [ShowOnReceipt09], [TaxID10], [ShowOnReceipt10], [Code], [DBTimeStamp] FROM [ItemTax] ORDER BY " & SafeOrderBy(strOrderBy)
            Using cmdSelect As New SqlCommand(qry, scConnection)
                cmdSelect.CommandTimeout = 15 ' default 30 secs
                Using adap As New SqlDataAdapter(cmdSelect)
                    Dim ds As New clsDsItemTax
                    adap.Fill(ds, "ItemTax")
                    Return ds
                End Using
            End Using
        Catch xTA As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbItemTax.GetDataSet: Error retrieving data from table ""ItemTax"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Unlike the Like variants, every parameter here is compared with equality, strings included,
    ''' so the value "Tax%" matches only that literal text.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, _
        ByVal ParamArray aspParams() As SqlParameter) As clsDsItemTax
        Try
            Dim lsWhere As New List(Of String)
            Dim qry As String
            qry = "SELECT [HQID], [ID], [Description], [Options], [TaxID01], [ShowOnReceipt01], [TaxID02], [ShowOnReceipt02], [TaxID03], [ShowOnReceipt03], [TaxID04], [ShowOnReceipt04], [TaxID05], [ShowOnReceipt05], [TaxID06], [ShowOnReceipt06], [TaxID07], [ShowOnReceipt07], [TaxID08], [ShowOnReceipt08], [TaxID09], [ShowOnReceipt09], [TaxID10], [ShowOnReceipt10], [Code], [DBTimeStamp] FROM [ItemTax]"
            For Each sp As SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@"c) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                ' For example, @Code holding "A1" gives "[Code] = @Code", whatever the value's
                ' type.
                lsWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
            Next
            If lsWhere.Count > 0 Then qry &= " WHERE " & Join(lsWhere.ToArray, " AND ")
            Using cmdSelect As New SqlCommand(qry, scConnection)
                cmdSelect.CommandTimeout = 15 ' default 30 secs
                cmdSelect.Parameters.AddRange(aspParams)
                Using adap As New SqlDataAdapter(cmdSelect)
                    Dim ds As New clsDsItemTax
                    adap.Fill(ds, "ItemTax")
                    Return ds
                End Using
            End Using
        Catch xTA As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbItemTax.GetDataSet: Error retrieving data from table ""ItemTax"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Equality filter as in the parameter overload of GetDataSet, followed by the validated ORDER
    ''' BY.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, _
        ByVal ParamArray aspParams() As SqlParameter) As clsDsItemTax
        Try
            Dim lsWhere As New List(Of String)
            Dim qry As String
            qry = "SELECT [HQID], [ID], [Description], [Options], [TaxID01], [ShowOnReceipt01], [TaxID02], [ShowOnReceipt02], [TaxID03], [ShowOnReceipt03], [TaxID04], [ShowOnReceipt04], [TaxID05], [ShowOnReceipt05], [TaxID06], [ShowOnReceipt06], [TaxID07], [ShowOnReceipt07], [TaxID08], [ShowOnReceipt08], [TaxID09], [ShowOnReceipt09], [TaxID10], [ShowOnReceipt10], [Code], [DBTimeStamp] FROM [ItemTax]"
            For Each sp As SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@"c) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                lsWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
            Next
            If lsWhere.Count > 0 Then qry &= " WHERE " & Join(lsWhere.ToArray, " AND ")
            qry &= " ORDER BY " & SafeOrderBy(strOrderBy) ' sortorder not part of sql paramaterisation
            Using cmdSelect As New SqlCommand(qry, scConnection)
                cmdSelect.CommandTimeout = 15 ' default 30 secs
                cmdSelect.Parameters.AddRange(aspParams)
                Using adap As New SqlDataAdapter(cmdSelect)
                    Dim ds As New clsDsItemTax
                    adap.Fill(ds, "ItemTax")
                    Return ds
                End Using
            End Using
        Catch xTA As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbItemTax.GetDataSet: Error retrieving data from table ""ItemTax"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Dataset counterpart of GetDataTableLike: string values are matched with LIKE and others with
    ''' equality, and the rows go to the dataset's ItemTax table.
    ''' </summary>
    Friend Shared Function GetDataSetLike(ByVal scConnection As SqlConnection, _
         ByVal ParamArray aspParams() As SqlParameter) As clsDsItemTax
        Try
            Dim lsWhere As New List(Of String)
            Dim qry As String
            qry = "SELECT [HQID], [ID], [Description], [Options], [TaxID01], [ShowOnReceipt01], [TaxID02], [ShowOnReceipt02], [TaxID03], [ShowOnReceipt03], [TaxID04], [ShowOnReceipt04], [TaxID05], [ShowOnReceipt05], [TaxID06], [ShowOnReceipt06], [TaxID07], [ShowOnReceipt07], [TaxID08], [ShowOnReceipt08], [TaxID09], [ShowOnReceipt09], [TaxID10], [ShowOnReceipt10], [Code], [DBTimeStamp] FROM [ItemTax]"
            For Each sp As SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@"c) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                If TypeOf sp.Value Is String Then
                    lsWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
                Else
                    lsWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
                End If
            Next
            If lsWhere.Count > 0 Then qry &= " WHERE " & Join(lsWhere.ToArray, " AND ")
            Using cmdSelect As New SqlCommand(qry, scConnection)
                cmdSelect.CommandTimeout = 15 ' default 30 secs
                cmdSelect.Parameters.AddRange(aspParams)
                Using adap As New SqlDataAdapter(cmdSelect)
                    Dim ds As New clsDsItemTax
                    adap.Fill(ds, "ItemTax")
                    Return ds
                End Using
            End Using
        Catch xTA As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbItemTax.GetDataSet: Error retrieving data from table ""ItemTax"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Combines the LIKE-or-equality filter of GetDataSetLike with the validated sort, in that
    ''' order within the SQL.
    ''' </summary>
    Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, _
         ByVal ParamArray aspParams() As SqlParameter) As clsDsItemTax
        Try
            Dim lsWhere As New List(Of String)
            Dim qry As String
            qry = "SELECT [HQID], [ID], [Description], [Options], [TaxID01], [ShowOnReceipt01], [TaxID02], [ShowOnReceipt02], [TaxID03], [ShowOnReceipt03], [TaxID04], [ShowOnReceipt04], [TaxID05], [ShowOnReceipt05], [TaxID06], [ShowOnReceipt06], [TaxID07], [ShowOnReceipt07], [TaxID08], [ShowOnReceipt08], [TaxID09], [ShowOnReceipt09], [TaxID10], [ShowOnReceipt10], [Code], [DBTimeStamp] FROM [ItemTax]"
            For Each sp As SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@"c) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                If TypeOf sp.Value Is String Then
                    lsWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
                Else
                    lsWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
                End If
            Next
            If lsWhere.Count > 0 Then qry &= " WHERE " & Join(lsWhere.ToArray, " AND ")
            qry &= " ORDER BY " & SafeOrderBy(strOrderBy) ' sortorder not part of sql paramaterisation
            Using cmdSelect As New SqlCommand(qry, scConnection)
                cmdSelect.CommandTimeout = 15 ' default 30 secs
                cmdSelect.Parameters.AddRange(aspParams)
                Using adap As New SqlDataAdapter(cmdSelect)
                    Dim ds As New clsDsItemTax
                    adap.Fill(ds, "ItemTax")
                    Return ds
                End Using
            End Using
        Catch xTA As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbItemTax.GetDataSet: Error retrieving data from table ""ItemTax"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Dataset counterpart of GetDataTable; it fetches rows whose ID equals intID into the ItemTax
    ''' table of a new dataset, which stays empty when nothing matches.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, _
     ByVal intID As Integer) As clsDsItemTax
        Try
            Dim qry As String = _
            "SELECT [HQID], [ID], [Description], [Options], [TaxID01], [ShowOnReceipt01], [TaxID02], [ShowOnReceipt02], [TaxID03], [ShowOnReceipt03], [TaxID04], [ShowOnReceipt04], [TaxID05], [ShowOnReceipt05], [TaxID06], [ShowOnReceipt06], [TaxID07], [ShowOnReceipt07], [TaxID08], [ShowOnReceipt08], [TaxID09], [ShowOnReceipt09], [TaxID10], [ShowOnReceipt10], [Code], [DBTimeStamp] FROM [ItemTax] WHERE [ID] = @ID"
            Using cmdSelect As New SqlCommand(qry, scConnection)
                cmdSelect.CommandTimeout = 15 ' default 30 secs
                cmdSelect.Parameters.AddWithValue("@ID", intID)
                Using adap As New SqlDataAdapter(cmdSelect)
                    Dim ds As New clsDsItemTax
                    adap.Fill(ds, "ItemTax")
                    Return ds
                End Using
            End Using
        Catch xTA As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbItemTax.GetDataSet: Error retrieving data from table ""ItemTax"": " & ex.Message, ex)
        End Try

    End Function

    ' sort order can't be a sql parameter, so only column lists are let through
    Private Shared Function SafeOrderBy(ByVal strOrderBy As String) As String
        ' A null or empty sort is returned unchanged without any character check.
        If String.IsNullOrEmpty(strOrderBy) Then Return strOrderBy
        ' Each character must be a letter, digit, space, comma, underscore, period or square
        ' bracket. That admits column lists such as "[Description] DESC, ID" or "ItemTax.Code" but
        ' rejects quotes, semicolons, hyphens and parentheses, so "ID; SELECT 1" throws.
        ' Char.IsLetterOrDigit also admits non-ASCII letters and digits.
        For Each c As Char In strOrderBy
            If Not (Char.IsLetterOrDigit(c) OrElse " ,_.[]".IndexOf(c) >= 0) Then
                Throw New ApplicationException("Invalid sort order: " & strOrderBy)
            End If
        Next
        ' The text is returned exactly as given, never trimmed or rewritten, so whatever passes
        ' the check reaches the SQL word for word.
        Return strOrderBy
    End Function

#End Region

End Class
