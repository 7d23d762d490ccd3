' Reads rows of the [Alias] table into clsDrAlias, clsDtAlias and clsDsAlias objects. Each call
' opens its own connection from Settings.RmsConnectionString and closes it before returning. Every
' query selects the same four columns; the overloads differ only in how the WHERE clause is built
' (none, a fixed ID, or one term per SqlParameter using = or LIKE) and in whether caller ORDER BY
' text, screened by CheckOrderBy, is appended. Filter values always travel as parameters, while
' column names come from the parameter names and sort text is pasted into the SQL. Any failure
' except a thread abort reaches the caller as an ApplicationException that names the method and
' wraps the original error.
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions
Partial Friend NotInheritable Class clsDbAlias

#Region " Methods (14) "

#Region " CheckOrderBy "

    ''' <summary>
    ''' Screens a caller-supplied ORDER BY text before it is pasted into SQL. It cannot be sent as a
    ''' parameter. Returns " ORDER BY " and the text, or an empty string when there is no text.
    ''' </summary>
    Private Shared Function CheckOrderBy(ByVal strOrderBy As String) As String
        ' Allows only a comma-separated list of column names, plain or bracketed and optionally
        ' dotted, each followed by at most ASC or DESC. "[Alias] DESC, [ID]" passes; anything
        ' else, including a quote, semicolon, dash or parenthesis, is rejected. Nothing or blank
        ' text leaves the ORDER BY out.
        If strOrderBy IsNot Nothing AndAlso Not Regex.IsMatch(strOrderBy, _
         "^\s*((\[[\w ]+\]|\w+)(\.(\[[\w ]+\]|\w+))*(\s+(ASC|DESC))?" & _
         "(\s*,\s*(\[[\w ]+\]|\w+)(\.(\[[\w ]+\]|\w+))*(\s+(ASC|DESC))?)*)?\s*$", _
         RegexOptions.IgnoreCase) Then
            ' Every caller runs this inside its Try, so this exception reaches the caller wrapped
            ' in an ApplicationException whose message carries this text.
            Throw New ArgumentException("Invalid ORDER BY clause: " & strOrderBy)
        End If
        ' Because AndAlso short-circuits, Nothing skips the pattern test, and whitespace-only text
        ' matches because the pattern's whole body is optional; both cases end up here.
        If String.IsNullOrWhiteSpace(strOrderBy) Then Return ""
        ' The leading space lets the result follow "FROM [Alias]" or a WHERE clause directly, e.g.
        ' "[Alias] DESC" gives " ORDER BY [Alias] DESC".
        Return " ORDER BY " & strOrderBy
    End Function

#End Region

#Region " GetDataRow "

    ''' <summary>
    ''' Returns the row whose [ID] equals intID, or Nothing when no row matches; if several rows
    ''' came back, only the first one filled would be kept.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal intID As Integer) As clsDrAlias
        Dim drReturn As clsDrAlias = Nothing
        Dim strSQL As String
        strSQL = "SELECT [ID], [ItemID], [Alias], [DBTimeStamp] " & _
         "FROM [Alias] WHERE [ID] = @ID"
        Try
            ' A fresh connection is opened per call and released by the Using blocks, so no
            ' connection state is shared between these methods.
            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cmd As New SqlCommand(strSQL, cn)
                    ' Measured in seconds, and shorter than the 30-second ADO.NET default, so a
                    ' slow query fails sooner and surfaces through the general catch below.
                    cmd.CommandTimeout = 15
                    ' AddWithValue infers the SQL type from the Integer argument, so @ID is sent
                    ' as an int.
                    cmd.Parameters.AddWithValue("@ID", intID)
                    Using da As New SqlDataAdapter(cmd)
                        Using dt As New clsDtAlias
                            da.Fill(dt)
                            If dt.Rows.Count > 0 Then
                                ' The cast succeeds only if the rows clsDtAlias creates are
                                ' clsDrAlias; an InvalidCastException would be wrapped by the
                                ' general catch like any database error.
                                drReturn = CType(dt.Rows(0), clsDrAlias)
                            End If
                        End Using
                    End Using
                End Using
                cn.Close()
            End Using
        Catch tax As System.Threading.ThreadAbortException
            ' Rethrown unchanged so that a thread abort is not turned into an
            ' ApplicationException; this Catch must stay ahead of the general one, because the
            ' first matching Catch wins.
            Throw
        Catch ex As Exception
            ' Wraps every other failure and keeps it as InnerException with its message appended,
            ' e.g. a failed Open yields the "clsDbAlias.GetDataRow: Error retrieving data from
            ' table "Alias": " prefix followed by the SqlException text.
            Throw New ApplicationException( _
             "clsDbAlias.GetDataRow: Error retrieving data from table ""Alias"": " _
             & ex.Message, ex)
        End Try
        ' Reached only after the query succeeds, because both Catch blocks always throw.
        Return drReturn
    End Function

#End Region

#Region " GetDataTable (8x) "

#Region " 1x No Parameters "

    ''' <summary>
    ''' Returns every row of [Alias] with no filter or sort; a table with no rows yields an empty
    ''' clsDtAlias, not Nothing.
    ''' </summary>
    Friend Shared Function GetDataTable() As clsDtAlias
        Dim dtReturn As clsDtAlias
        Dim strSQL As String
        strSQL = "SELECT [ID], [ItemID], [Alias], [DBTimeStamp] " & _
         "FROM [Alias]"
        Try
            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cmd As New SqlCommand(strSQL, cn)
                    cmd.CommandTimeout = 15
                    Using da As New SqlDataAdapter(cmd)
                        dtReturn = New clsDtAlias
                        ' The connection is already open, so Fill leaves it open, and the explicit
                        ' Close below ends it.
                        da.Fill(dtReturn)
                    End Using
                End Using
                cn.Close()
            End Using
        Catch tax As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbAlias.GetDataTable: Error retrieving data from table ""Alias"": " _
             & ex.Message, ex)
        End Try
        Return dtReturn
    End Function

    ''' <summary>
    ''' Same as GetDataTable() plus an optional sort: Nothing or blank strOrderBy returns rows in
    ''' the server's default order, and text that CheckOrderBy rejects fails the whole call.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String) As clsDtAlias
        Dim dtReturn As clsDtAlias
        Dim strSQL As String
        Try
            ' The SQL is built inside the Try so that CheckOrderBy's ArgumentException is wrapped
            ' like every other error.
            strSQL = "SELECT [ID], [ItemID], [Alias], [DBTimeStamp] " & _
             "FROM [Alias]" & CheckOrderBy(strOrderBy)
            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cmd As New SqlCommand(strSQL, cn)
                    cmd.CommandTimeout = 15
                    Using da As New SqlDataAdapter(cmd)
                        dtReturn = New clsDtAlias
                        da.Fill(dtReturn)
                    End Using
                End Using
                cn.Close()
            End Using
        Catch tax As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' All the clsDtAlias overloads share this GetDataTable prefix in their messages.
            Throw New ApplicationException( _
             "clsDbAlias.GetDataTable: Error retrieving data from table ""Alias"": " _
             & ex.Message, ex)
        End Try
        Return dtReturn
    End Function

#End Region

#Region " 1x Query Parameters "

    Friend Shared Function GetDataTable( _
     ByVal ParamArray aspParams() As SqlParameter) _
     As clsDtAlias
        Dim dtReturn As clsDtAlias
        Dim lstTerms As New List(Of String)
        Dim strSQL As String = "SELECT [ID], [ItemID], [Alias], [DBTimeStamp] " & _
         "FROM [Alias]"
        Try
            ' Passing Nothing instead of an array makes For Each throw a NullReferenceException,
            ' which the general catch wraps.
            For Each prm As SqlParameter In aspParams
                ' Checked before any SQL runs, because the name serves as both the placeholder
                ' and, once stripped, the column. This ApplicationException is itself caught below
                ' and wrapped in a second one.
                If Not prm.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                     "Parameter name missing leading '@'. Parameter: " & prm.ParameterName)
                End If
                ' Trim("@"c) removes leading and trailing "@" characters, and the remainder goes
                ' between brackets as the column name; the value itself never enters the SQL text.
                lstTerms.Add("[" & prm.ParameterName.Trim("@"c) & "] = " & prm.ParameterName)
            Next
            If lstTerms.Count > 0 Then
                strSQL &= " WHERE " & Join(lstTerms.ToArray, " AND ")
            End If
            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cmd As New SqlCommand(strSQL, cn)
                    cmd.CommandTimeout = 15
                    ' The caller's SqlParameter objects are attached to this command, and a
                    ' SqlParameter can belong to only one parameter collection at a time, so each
                    ' call needs parameter objects that are not already attached elsewhere.
                    cmd.Parameters.AddRange(aspParams)
                    Using da As New SqlDataAdapter(cmd)
                        dtReturn = New clsDtAlias
                        da.Fill(dtReturn)
                    End Using
                End Using
                cn.Close()
            End Using
        Catch tax As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbAlias.GetDataTable: Error retrieving data from table ""Alias"": " _
             & ex.Message, ex)
        End Try
        Return dtReturn
    End Function

    Friend Shared Function GetDataTableSort( _
     ByVal strOrderBy As String, _
     ByVal ParamArray aspParams() As SqlParameter) _
     As clsDtAlias
        Dim dtReturn As clsDtAlias
        Dim lstTerms As New List(Of String)
        Dim strSQL As String = "SELECT [ID], [ItemID], [Alias], [DBTimeStamp] " & _
         "FROM [Alias]"
        Try
            For Each prm As SqlParameter In aspParams
                If Not prm.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                     "Parameter name missing leading '@'. Parameter: " & prm.ParameterName)
                End If
                lstTerms.Add("[" & prm.ParameterName.Trim("@"c) & "] = " & prm.ParameterName)
            Next
            If lstTerms.Count > 0 Then
                strSQL &= " WHERE " & Join(lstTerms.ToArray, " AND ")
            End If
            ' Appended after the WHERE because SQL requires ORDER BY to follow it, and done inside
            ' the Try so that a rejected sort is wrapped like other errors.
            strSQL &= CheckOrderBy(strOrderBy)
            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cmd As New SqlCommand(strSQL, cn)
                    cmd.CommandTimeout = 15
                    cmd.Parameters.AddRange(aspParams)
                    Using da As New SqlDataAdapter(cmd)
                        dtReturn = New clsDtAlias
                        da.Fill(dtReturn)
                    End Using
                End Using
                cn.Close()
            End Using
        Catch tax As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbAlias.GetDataTable: Error retrieving data from table ""Alias"": " _
             & ex.Message, ex)
        End Try
        Return dtReturn
    End Function

#End Region

#Region " 1x Query LIKE Parameters "

    Friend Shared Function GetDataTableLike( _
     ByVal ParamArray aspParams() As SqlParameter) _
     As clsDtAlias
        Dim dtReturn As clsDtAlias
        Dim lstTerms As New List(Of String)
        Dim strSQL As String = "SELECT [ID], [ItemID], [Alias], [DBTimeStamp] " & _
         "FROM [Alias]"
        Try
            For Each prm As SqlParameter In aspParams
                If Not prm.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                     "Parameter name missing leading '@'. Parameter: " & prm.ParameterName)
                End If
                ' The test is on the runtime value, not on the parameter's SqlDbType, so Nothing,
                ' DBNull or a number all take the = branch.
                If TypeOf prm.Value Is String Then
                    lstTerms.Add("[" & prm.ParameterName.Trim("@"c) & "] LIKE " & prm.ParameterName)
                Else
                    lstTerms.Add("[" & prm.ParameterName.Trim("@"c) & "] = " & prm.ParameterName)
                End If
            Next
            If lstTerms.Count > 0 Then
                strSQL &= " WHERE " & Join(lstTerms.ToArray, " AND ")
            End If
            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cmd As New SqlCommand(strSQL, cn)
                    cmd.CommandTimeout = 15
                    cmd.Parameters.AddRange(aspParams)
                    Using da As New SqlDataAdapter(cmd)
                        dtReturn = New clsDtAlias
                        da.Fill(dtReturn)
                    End Using
                End Using
                cn.Close()
            End Using
        Catch tax As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbAlias.GetDataTable: Error retrieving data from table ""Alias"": " _
             & ex.Message, ex)
        End Try
        Return dtReturn
    End Function

    ''' <summary>
    ''' Combines the LIKE filter of GetDataTableLike with an ORDER BY from CheckOrderBy appended at
    ''' the end; strOrderBy precedes the ParamArray, which must come last.
    ''' </summary>
    Friend Shared Function GetDataTableLikeSort( _
     ByVal strOrderBy As String, _
     ByVal ParamArray aspParams() As SqlParameter) _
     As clsDtAlias
        Dim dtReturn As clsDtAlias
        Dim lstTerms As New List(Of String)
        Dim strSQL As String = "SELECT [ID], [ItemID], [Alias], [DBTimeStamp] " & _
         "FROM [Alias]"
        Try
            For Each prm As SqlParameter In aspParams
                If Not prm.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                     "Parameter name missing leading '@'. Parameter: " & prm.ParameterName)
                End If
                If TypeOf prm.Value Is String Then
                    lstTerms.Add("[" & prm.ParameterName.Trim("@"c) & "] LIKE " & prm.ParameterName)
                Else
                    lstTerms.Add("[" & prm.ParameterName.Trim("@"c) & "] = " & prm.ParameterName)
                End If
            Next
            If lstTerms.Count > 0 Then
                strSQL &= " WHERE " & Join(lstTerms.ToArray, " AND ")
            End If
            ' With an empty term list, the ORDER BY follows "FROM [Alias]" directly.
            strSQL &= CheckOrderBy(strOrderBy)
            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cmd As New SqlCommand(strSQL, cn)
                    cmd.CommandTimeout = 15
                    cmd.Parameters.AddRange(aspParams)
                    Using da As New SqlDataAdapter(cmd)
                        dtReturn = New clsDtAlias
                        da.Fill(dtReturn)
                    End Using
                End Using
                cn.Close()
            End Using
        Catch tax As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbAlias.GetDataTable: Error retrieving data from table ""Alias"": " _
             & ex.Message, ex)
        End Try
        Return dtReturn
    End Function

#End Region

#Region " 1x Unique/Primary Key Parameters "

    ''' <summary>
    ''' Runs the same query as GetDataRow but returns the whole filled table, which is empty rather
    ''' than Nothing when no row has this ID.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal intID As Integer) As clsDtAlias
        Dim dtReturn As clsDtAlias
        Dim strSQL As String
        strSQL = "SELECT [ID], [ItemID], [Alias], [DBTimeStamp] " & _
         "FROM [Alias] WHERE [ID] = @ID"
        Try
            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cmd As New SqlCommand(strSQL, cn)
                    cmd.CommandTimeout = 15
                    cmd.Parameters.AddWithValue("@ID", intID)
                    Using da As New SqlDataAdapter(cmd)
                        dtReturn = New clsDtAlias
                        da.Fill(dtReturn)
                    End Using
                End Using
                cn.Close()
            End Using
        Catch tax As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbAlias.GetDataTable: Error retrieving data from table ""Alias"": " _
             & ex.Message, ex)
        End Try
        Return dtReturn
    End Function

    Friend Shared Function GetDataTableSort( _
     ByVal strOrderBy As String, _
     ByVal intID As Integer) _
     As clsDtAlias
        Dim dtReturn As clsDtAlias
        Dim strSQL As String
        Try
            strSQL = "SELECT [ID], [ItemID], [Alias], [DBTimeStamp] " & _
             "FROM [Alias] WHERE [ID] = @ID" & CheckOrderBy(strOrderBy)
            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cmd As New SqlCommand(strSQL, cn)
                    cmd.CommandTimeout = 15
                    cmd.Parameters.AddWithValue("@ID", intID)
                    Using da As New SqlDataAdapter(cmd)
                        dtReturn = New clsDtAlias
                        da.Fill(dtReturn)
                    End Using
                End Using
                cn.Close()
            End Using
        Catch tax As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbAlias.GetDataTable: Error retrieving data from table ""Alias"": " _
             & ex.Message, ex)
        End Try
        Return dtReturn
    End Function

#End Region

#End Region

#Region " GetDataSet (4x) "

#Region " 1x No Parameters "

    ''' <summary>
    ''' Fills a new clsDsAlias with every row of [Alias], under the table name "Alias".
    ''' </summary>
    Friend Shared Function GetDataSet() As clsDsAlias
        Dim dsReturn As clsDsAlias
        Dim strSQL As String
        strSQL = "SELECT [ID], [ItemID], [Alias], [DBTimeStamp] " & _
         "FROM [Alias]"
        Try
            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cmd As New SqlCommand(strSQL, cn)
                    cmd.CommandTimeout = 15
                    Using da As New SqlDataAdapter(cmd)
                        dsReturn = New clsDsAlias
                        ' The second argument is the source table name, which the adapter's
                        ' default mapping also uses as the DataSet table name, so rows land in the
                        ' data set's "Alias" table; Fill creates that table if the data set has
                        ' none by that name.
                        da.Fill(dsReturn, "Alias")
                    End Using
                End Using
                cn.Close()
            End Using
        Catch tax As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbAlias.GetDataSet: Error retrieving data from table ""Alias"": " _
             & ex.Message, ex)
        End Try
        Return dsReturn
    End Function

    ''' <summary>
    ''' Sorted counterpart of GetDataSet; the same CheckOrderBy rules apply, and error messages name
    ''' GetDataSet.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String) As clsDsAlias
        Dim dsReturn As clsDsAlias
        Dim strSQL As String
        Try
            strSQL = "SELECT [ID], [ItemID], [Alias], [DBTimeStamp] " & _
             "FROM [Alias]" & CheckOrderBy(strOrderBy)
            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cmd As New SqlCommand(strSQL, cn)
                    cmd.CommandTimeout = 15
                    Using da As New SqlDataAdapter(cmd)
                        dsReturn = New clsDsAlias
                        da.Fill(dsReturn, "Alias")
                    End Using
                End Using
                cn.Close()
            End Using
        Catch tax As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbAlias.GetDataSet: Error retrieving data from table ""Alias"": " _
             & ex.Message, ex)
        End Try
        Return dsReturn
    End Function

#End Region

#Region " 1x Query Parameters "

    ''' <summary>
    ''' Uses the same equality filter as the ParamArray GetDataTable (column from each name minus
    ''' "@", terms joined with AND), but the rows go into a clsDsAlias table named "Alias".
    ''' </summary>
    Friend Shared Function GetDataSet( _
     ByVal ParamArray aspParams() As SqlParameter) _
     As clsDsAlias
        Dim dsReturn As clsDsAlias
        Dim lstTerms As New List(Of String)
        Dim strSQL As String = "SELECT [ID], [ItemID], [Alias], [DBTimeStamp] " & _
         "FROM [Alias]"
        Try
            For Each prm As SqlParameter In aspParams
                If Not prm.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                     "Parameter name missing leading '@'. Parameter: " & prm.ParameterName)
                End If
                ' For example, @ItemID yields "[ItemID] = @ItemID", and a second parameter adds "
                ' AND " and its own term.
                lstTerms.Add("[" & prm.ParameterName.Trim("@"c) & "] = " & prm.ParameterName)
            Next
            If lstTerms.Count > 0 Then
                strSQL &= " WHERE " & Join(lstTerms.ToArray, " AND ")
            End If
            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cmd As New SqlCommand(strSQL, cn)
                    cmd.CommandTimeout = 15
                    cmd.Parameters.AddRange(aspParams)
                    Using da As New SqlDataAdapter(cmd)
                        dsReturn = New clsDsAlias
                        da.Fill(dsReturn, "Alias")
                    End Using
                End Using
                cn.Close()
            End Using
        Catch tax As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbAlias.GetDataSet: Error retrieving data from table ""Alias"": " _
             & ex.Message, ex)
        End Try
        Return dsReturn
    End Function

    ''' <summary>
    ''' Applies the equality filter plus a CheckOrderBy sort and fills a clsDsAlias; as with the
    ''' other ParamArray overloads, strOrderBy must come before the parameters.
    ''' </summary>
    Friend Shared Function GetDataSetSort( _
     ByVal strOrderBy As String, _
     ByVal ParamArray aspParams() As SqlParameter) _
     As clsDsAlias
        Dim dsReturn As clsDsAlias
        Dim lstTerms As New List(Of String)
        Dim strSQL As String = "SELECT [ID], [ItemID], [Alias], [DBTimeStamp] " & _
         "FROM [Alias]"
        Try
            For Each prm As SqlParameter In aspParams
                If Not prm.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                     "Parameter name missing leading '@'. Parameter: " & prm.ParameterName)
                End If
                lstTerms.Add("[" & prm.ParameterName.Trim("@"c) & "] = " & prm.ParameterName)
            Next
            If lstTerms.Count > 0 Then
                strSQL &= " WHERE " & Join(lstTerms.ToArray, " AND ")
            End If
            ' The ORDER BY follows the joined WHERE terms, or "FROM [Alias]" when there are none.
            strSQL &= CheckOrderBy(strOrderBy)
            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cmd As New SqlCommand(strSQL, cn)
                    cmd.CommandTimeout = 15
                    ' As in the other overloads, these parameter objects become attached to this
                    ' command's collection.
                    cmd.Parameters.AddRange(aspParams)
                    Using da As New SqlDataAdapter(cmd)
                        dsReturn = New clsDsAlias
                        da.Fill(dsReturn, "Alias")
                    End Using
                End Using
                cn.Close()
            End Using
        Catch tax As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbAlias.GetDataSet: Error retrieving data from table ""Alias"": " _
             & ex.Message, ex)
        End Try
        Return dsReturn
    End Function

#End Region

#End Region

#End Region

End Class
