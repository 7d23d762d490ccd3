' Reads rows of the MatrixAttributeDisplayOrder table into either a typed DataTable or a typed
' DataSet, filtered by ID, by caller-supplied parameters, or not at all, and optionally sorted by
' a caller-supplied ORDER BY text. Every method runs on the connection it is given, uses the same
' eight-column SELECT with a 15-second command timeout, and fills its result through a
' SqlDataAdapter. The parameter-driven variants build their WHERE clause from each parameter's
' name: the name without its leading '@' is used as the column. The Like variants compare string
' values with LIKE, while the others always use equality. Every failure except a thread abort is
' rethrown as an ApplicationException that keeps the original as its inner exception.
Option Strict On
Option Explicit On

Imports System
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbMatrixAttributeDisplayOrder

#Region "Select Commands"

    ''' <summary>
    ''' Returns the typed DataTable filtered by any number of parameters, using LIKE for string
    ''' values, and ordered by strOrderBy. With no parameters it returns every row, sorted.
    ''' </summary>
    Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, _
     ByVal ParamArray aspParams() As SqlParameter) As clsDbMatrixAttributeDisplayOrder.clsDtMatrixAttributeDisplayOrder

        Try
            ' Dynamically build the select query depending on which parameters were passed
            Dim strSelect As String
            Dim alWhere As New List(Of String)
            Dim spParam As SqlParameter
            ' The column list is the same in every method here, so that each typed table or
            ' DataSet is filled with the same shape.
            strSelect = "SELECT [ID], [ItemClassID], [Dimension], [Attribute], [Code], [DisplayOrder], [Inactive], [HQID] FROM [MatrixAttributeDisplayOrder]"
            ' Each parameter contributes one condition, and the conditions are joined with AND, so
            ' a row must satisfy all of them.
            For Each spParam In aspParams
                ' Check for the parameter signifier
                If Not spParam.ParameterName.StartsWith("@"c) Then
                    ' This throw is inside the Try, so the general handler below catches it and
                    ' wraps it again. The caller sees the retrieval-error message with this one
                    ' appended.
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' The choice depends on the runtime type of Value, not on SqlDbType. For example,
                ' New SqlParameter("@Code", "AB%") becomes "[Code] LIKE @Code" and matches codes
                ' that start with AB, while an Integer 5 under "@DisplayOrder" becomes
                ' "[DisplayOrder] = @DisplayOrder".
                If TypeOf spParam.Value Is String Then ' LIKE must be used for column comparison
                    ' Trim removes '@' from both ends of the name, so "@Code" yields the column
                    ' name Code. Only the prefix is checked; the rest of the name must match a
                    ' real column, or the server rejects the query.
                    alWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else ' Exact match can be used for column comparison
                    ' A value of Nothing or DBNull is not a String, so it also lands in this
                    ' equality branch.
                    alWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            ' When no parameters are given, ParamArray supplies an empty array, the list stays
            ' empty, and the query has no WHERE clause.
            If alWhere.Count > 0 Then
                strSelect &= " WHERE " & Join(alWhere.ToArray, " AND ")
            End If
            ' strOrderBy is appended exactly as given, for example "[DisplayOrder], [Code]". An
            ' empty value leaves a bare ORDER BY, which the server rejects; that error surfaces as
            ' the wrapped ApplicationException.
            strSelect &= " ORDER BY " & strOrderBy
            Using cmSelect As New SqlCommand(strSelect, scConnection)
                ' The timeout is 15 seconds, overriding the ADO.NET default for this command.
                cmSelect.CommandTimeout = 15
                ' The caller's own SqlParameter objects are attached here, and their names must
                ' match the placeholders built above. A SqlParameter can belong to only one
                ' command's collection, so the same instances cannot be reused on another command
                ' while this one holds them.
                cmSelect.Parameters.AddRange(aspParams)
                Using daTable As New SqlDataAdapter(cmSelect)
                    Dim dtReturn As New clsDbMatrixAttributeDisplayOrder.clsDtMatrixAttributeDisplayOrder
                    ' Fill opens the connection if it is closed and closes it again afterwards. A
                    ' connection that is already open is left open, so the caller keeps ownership
                    ' of it.
                    daTable.Fill(dtReturn)
                    Return dtReturn
                End Using ' daTable
            End Using ' cmSelect
        Catch exThread As System.Threading.ThreadAbortException
            ' Ignore Response.End ThreadAbortExceptions
            Throw
        Catch ex As Exception
            ' This handler catches every other failure, including the prefix check above. The
            ' ThreadAbortException clause comes before it so that an abort is rethrown unchanged
            ' instead of being wrapped here.
            Throw New ApplicationException("clsDbMatrixAttributeDisplayOrder.GetDataTable: Error retrieving data from table ""MatrixAttributeDisplayOrder"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Returns the typed DataTable holding the rows whose ID equals intID. If there is no match,
    ''' the table is returned empty rather than Nothing.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal intID As Integer) _
     As clsDbMatrixAttributeDisplayOrder.clsDtMatrixAttributeDisplayOrder

        Try
            ' ID is bound as a parameter, so only the fixed query text reaches the server.
            Dim strSELECT As String = "SELECT [ID], [ItemClassID], [Dimension], [Attribute], [Code], [DisplayOrder], [Inactive], [HQID] FROM [MatrixAttributeDisplayOrder] WHERE [ID] = @ID"
            Using cmSelect As New SqlCommand(strSELECT, scConnection)
                cmSelect.CommandTimeout = 15
                ' Add values
                cmSelect.Parameters.AddWithValue("@ID", intID)
                Using daTable As New SqlDataAdapter(cmSelect)
                    Dim dtReturn As New clsDbMatrixAttributeDisplayOrder.clsDtMatrixAttributeDisplayOrder
                    ' Fill runs the command and loads the result into the typed table. Connection
                    ' handling is the same as in GetDataTableLikeSort.
                    daTable.Fill(dtReturn)
                    Return dtReturn
                End Using ' daTable
            End Using ' cmSelect
        Catch exThread As System.Threading.ThreadAbortException
            ' Ignore Response.End ThreadAbortExceptions
            Throw
        Catch ex As Exception
            ' The message carries the same method prefix as the other DataTable readers, so the
            ' text does not tell the overloads apart.
            Throw New ApplicationException("clsDbMatrixAttributeDisplayOrder.GetDataTable: Error retrieving data from table ""MatrixAttributeDisplayOrder"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Same as GetDataTable by ID, but with strOrderBy appended verbatim after the ID filter. The
    ''' same empty-string rule applies as in GetDataTableLikeSort.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal intID As Integer) _
     As clsDbMatrixAttributeDisplayOrder.clsDtMatrixAttributeDisplayOrder

        Try
            Dim strSELECT As String = "SELECT [ID], [ItemClassID], [Dimension], [Attribute], [Code], [DisplayOrder], [Inactive], [HQID] FROM [MatrixAttributeDisplayOrder] WHERE [ID] = @ID ORDER BY " & _
             strOrderBy
            Using cmSelect As New SqlCommand(strSELECT, scConnection)
                ' This uses the same 15-second timeout as every other command in this class.
                cmSelect.CommandTimeout = 15
                ' Add values
                cmSelect.Parameters.AddWithValue("@ID", intID)
                Using daTable As New SqlDataAdapter(cmSelect)
                    Dim dtReturn As New clsDbMatrixAttributeDisplayOrder.clsDtMatrixAttributeDisplayOrder
                    ' A new typed table is created on each call, so results from separate calls
                    ' never share rows.
                    daTable.Fill(dtReturn)
                    Return dtReturn
                End Using ' daTable
            End Using ' cmSelect
        Catch exThread As System.Threading.ThreadAbortException
            ' Ignore Response.End ThreadAbortExceptions
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbMatrixAttributeDisplayOrder.GetDataTable: Error retrieving data from table ""MatrixAttributeDisplayOrder"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Returns a typed DataSet holding every row of the table, unfiltered and in whatever order the
    ''' server returns them.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection) As clsDsMatrixAttributeDisplayOrder

        Try
            Dim strSELECT As String = "SELECT [ID], [ItemClassID], [Dimension], [Attribute], [Code], [DisplayOrder], [Inactive], [HQID] FROM [MatrixAttributeDisplayOrder]"
            Using cmSelect As New SqlCommand(strSELECT, scConnection)
                cmSelect.CommandTimeout = 15
                Using daDataAdapter As New SqlDataAdapter(cmSelect)
                    Dim dsReturn As New clsDsMatrixAttributeDisplayOrder
                    ' Rows are loaded into the DataSet table named MatrixAttributeDisplayOrder,
                    ' which is created if it does not exist. Every DataSet method here uses this
                    ' same name, so callers can read the result from that one table.
                    daDataAdapter.Fill(dsReturn, "MatrixAttributeDisplayOrder")
                    Return dsReturn
                End Using ' daDataAdapter
            End Using ' cmSelect
        Catch exThread As System.Threading.ThreadAbortException
            ' Ignore Response.End ThreadAbortExceptions
            Throw
        Catch ex As Exception
            ' The original exception is kept as InnerException, and its message is appended to
            ' this one.
            Throw New ApplicationException("clsDbMatrixAttributeDisplayOrder.GetDataSet: Error retrieving data from table ""MatrixAttributeDisplayOrder"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Returns every row as a typed DataSet, ordered by the verbatim strOrderBy text.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection) As clsDsMatrixAttributeDisplayOrder

        Try
            Dim strSELECT As String = "SELECT [ID], [ItemClassID], [Dimension], [Attribute], [Code], [DisplayOrder], [Inactive], [HQID] FROM [MatrixAttributeDisplayOrder] ORDER BY " & _
             strOrderBy
            Using cmSelect As New SqlCommand(strSELECT, scConnection)
                cmSelect.CommandTimeout = 15
                Using daDataAdapter As New SqlDataAdapter(cmSelect)
                    Dim dsReturn As New clsDsMatrixAttributeDisplayOrder
                    ' Fill applies no ordering of its own, so the row order in the DataSet table
                    ' is the order produced by the ORDER BY above.
                    daDataAdapter.Fill(dsReturn, "MatrixAttributeDisplayOrder")
                    Return dsReturn
                End Using ' daDataAdapter
            End Using ' cmSelect
        Catch exThread As System.Threading.ThreadAbortException
            ' Ignore Response.End ThreadAbortExceptions
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbMatrixAttributeDisplayOrder.GetDataSet: Error retrieving data from table ""MatrixAttributeDisplayOrder"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Returns a typed DataSet filtered by exact equality on every parameter, whatever its value
    ''' type. Unlike GetDataSetLike, a string such as "AB%" is compared literally, so the % is not
    ''' treated as a wildcard.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsMatrixAttributeDisplayOrder

        Try
            ' Dynamically build the select query depending on which parameters were passed
            Dim strSelect As String
            Dim alWhere As New List(Of String)
            Dim spParam As SqlParameter
            strSelect = "SELECT [ID], [ItemClassID], [Dimension], [Attribute], [Code], [DisplayOrder], [Inactive], [HQID] FROM [MatrixAttributeDisplayOrder]"
            For Each spParam In aspParams
                ' Check for the parameter signifier
                If Not spParam.ParameterName.StartsWith("@"c) Then
                    ' As in the other readers, this is caught by the general handler and rethrown
                    ' with the retrieval-error prefix.
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' Each parameter always becomes "[Column] = @Column". For example, @ItemClassID
                ' with value 3 gives "[ItemClassID] = @ItemClassID".
                alWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            ' Passing no parameters produces the same query as the unfiltered GetDataSet.
            If alWhere.Count > 0 Then
                strSelect &= " WHERE " & Join(alWhere.ToArray, " AND ")
            End If
            Using cmSelect As New SqlCommand(strSelect, scConnection)
                cmSelect.CommandTimeout = 15
                ' The parameters added here must be the same objects whose names formed the WHERE
                ' text, so that each placeholder finds its value.
                cmSelect.Parameters.AddRange(aspParams)
                Using daDataAdapter As New SqlDataAdapter(cmSelect)
                    Dim dsReturn As New clsDsMatrixAttributeDisplayOrder
                    daDataAdapter.Fill(dsReturn, "MatrixAttributeDisplayOrder")
                    Return dsReturn
                End Using ' daDataAdapter
            End Using ' cmSelect
        Catch exThread As System.Threading.ThreadAbortException
            ' Ignore Response.End ThreadAbortExceptions
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbMatrixAttributeDisplayOrder.GetDataSet: Error retrieving data from table ""MatrixAttributeDisplayOrder"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Works like the equality-filtered GetDataSet, with strOrderBy added after the WHERE clause,
    ''' which SQL requires to come first.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsMatrixAttributeDisplayOrder

        Try
            ' Dynamically build the select query depending on which parameters were passed
            Dim strSelect As String
            Dim alWhere As New List(Of String)
            Dim spParam As SqlParameter
            strSelect = "SELECT [ID], [ItemClassID], [Dimension], [Attribute], [Code], [DisplayOrder], [Inactive], [HQID] FROM [MatrixAttributeDisplayOrder]"
            For Each spParam In aspParams
                ' Check for the parameter signifier
                If Not spParam.ParameterName.StartsWith("@"c) Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' As in GetDataSet with parameters, every value is compared with "=", never with
                ' LIKE.
                alWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            If alWhere.Count > 0 Then
                strSelect &= " WHERE " & Join(alWhere.ToArray, " AND ")
            End If
            ' ORDER BY is appended last because it must follow any WHERE clause.
            strSelect &= " ORDER BY " & strOrderBy
            Using cmSelect As New SqlCommand(strSelect, scConnection)
                cmSelect.CommandTimeout = 15
                cmSelect.Parameters.AddRange(aspParams)
                Using daDataAdapter As New SqlDataAdapter(cmSelect)
                    Dim dsReturn As New clsDsMatrixAttributeDisplayOrder
                    daDataAdapter.Fill(dsReturn, "MatrixAttributeDisplayOrder")
                    Return dsReturn
                End Using ' daDataAdapter
            End Using ' cmSelect
        Catch exThread As System.Threading.ThreadAbortException
            ' Ignore Response.End ThreadAbortExceptions
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbMatrixAttributeDisplayOrder.GetDataSet: Error retrieving data from table ""MatrixAttributeDisplayOrder"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Works like GetDataTableLikeSort, except that it fills the typed DataSet and applies no ORDER
    ''' BY. String values are matched with LIKE, and all other values are matched with "=".
    ''' </summary>
    Friend Shared Function GetDataSetLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsMatrixAttributeDisplayOrder

        Try
            ' Dynamically build the select query depending on which parameters were passed
            Dim strSelect As String
            Dim alWhere As New List(Of String)
            Dim spParam As SqlParameter
            strSelect = "SELECT [ID], [ItemClassID], [Dimension], [Attribute], [Code], [DisplayOrder], [Inactive], [HQID] FROM [MatrixAttributeDisplayOrder]"
            For Each spParam In aspParams
                ' Check for the parameter signifier
                If Not spParam.ParameterName.StartsWith("@"c) Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' String values use LIKE, so the caller supplies any wildcards. A plain "AB"
                ' without % matches only the exact text, under the column's collation.
                If TypeOf spParam.Value Is String Then ' LIKE must be used for column comparison
                    alWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else ' Exact match can be used for column comparison
                    alWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            If alWhere.Count > 0 Then
                strSelect &= " WHERE " & Join(alWhere.ToArray, " AND ")
            End If
            Using cmSelect As New SqlCommand(strSelect, scConnection)
                cmSelect.CommandTimeout = 15
                ' Attaching the parameters ties these instances to this command, as described in
                ' GetDataTableLikeSort.
                cmSelect.Parameters.AddRange(aspParams)
                Using daDataAdapter As New SqlDataAdapter(cmSelect)
                    Dim dsReturn As New clsDsMatrixAttributeDisplayOrder
                    daDataAdapter.Fill(dsReturn, "MatrixAttributeDisplayOrder")
                    Return dsReturn
                End Using ' daDataAdapter
            End Using ' cmSelect
        Catch exThread As System.Threading.ThreadAbortException
            ' Ignore Response.End ThreadAbortExceptions
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbMatrixAttributeDisplayOrder.GetDataSet: Error retrieving data from table ""MatrixAttributeDisplayOrder"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Combines the GetDataSetLike filtering with strOrderBy ordering, returning a typed DataSet.
    ''' </summary>
    Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsMatrixAttributeDisplayOrder

        Try
            ' Dynamically build the select query depending on which parameters were passed
            Dim strSelect As String
            Dim alWhere As New List(Of String)
            Dim spParam As SqlParameter
            strSelect = "SELECT [ID], [ItemClassID], [Dimension], [Attribute], [Code], [DisplayOrder], [Inactive], [HQID] FROM [MatrixAttributeDisplayOrder]"
            For Each spParam In aspParams
                ' Check for the parameter signifier
                If Not spParam.ParameterName.StartsWith("@"c) Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' This LIKE-or-equality choice is the same one made in GetDataSetLike.
                If TypeOf spParam.Value Is String Then ' LIKE must be used for column comparison
                    alWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else ' Exact match can be used for column comparison
                    alWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            If alWhere.Count > 0 Then
                strSelect &= " WHERE " & Join(alWhere.ToArray, " AND ")
            End If
            ' The order text follows the WHERE clause, or follows the table name directly when no
            ' parameters were given.
            strSelect &= " ORDER BY " & strOrderBy
            Using cmSelect As New SqlCommand(strSelect, scConnection)
                cmSelect.CommandTimeout = 15
                cmSelect.Parameters.AddRange(aspParams)
                Using daDataAdapter As New SqlDataAdapter(cmSelect)
                    Dim dsReturn As New clsDsMatrixAttributeDisplayOrder
                    daDataAdapter.Fill(dsReturn, "MatrixAttributeDisplayOrder")
                    Return dsReturn
                End Using ' daDataAdapter
            End Using ' cmSelect
        Catch exThread As System.Threading.ThreadAbortException
            ' Ignore Response.End ThreadAbortExceptions
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbMatrixAttributeDisplayOrder.GetDataSet: Error retrieving data from table ""MatrixAttributeDisplayOrder"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Returns a typed DataSet holding the rows whose ID equals intID. A call such as
    ''' GetDataSet(conn, 5) picks this overload over the ParamArray one, because Visual Basic
    ''' prefers the non-expanded Integer signature.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDsMatrixAttributeDisplayOrder

        Try
            Dim strSELECT As String = "SELECT [ID], [ItemClassID], [Dimension], [Attribute], [Code], [DisplayOrder], [Inactive], [HQID] FROM [MatrixAttributeDisplayOrder] WHERE [ID] = @ID"
            Using cmSelect As New SqlCommand(strSELECT, scConnection)
                cmSelect.CommandTimeout = 15
                ' Add values
                cmSelect.Parameters.AddWithValue("@ID", intID)
                Using daDataAdapter As New SqlDataAdapter(cmSelect)
                    Dim dsReturn As New clsDsMatrixAttributeDisplayOrder
                    ' If no row matches, the DataSet table is left empty rather than missing.
                    daDataAdapter.Fill(dsReturn, "MatrixAttributeDisplayOrder")
                    Return dsReturn
                End Using ' daDataAdapter
            End Using ' cmSelect
        Catch exThread As System.Threading.ThreadAbortException
            ' Ignore Response.End ThreadAbortExceptions
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbMatrixAttributeDisplayOrder.GetDataSet: Error retrieving data from table ""MatrixAttributeDisplayOrder"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Same as GetDataSet by ID, with the verbatim strOrderBy appended after the ID filter.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDsMatrixAttributeDisplayOrder

        Try
            Dim strSELECT As String = "SELECT [ID], [ItemClassID], [Dimension], [Attribute], [Code], [DisplayOrder], [Inactive], [HQID] FROM [MatrixAttributeDisplayOrder] WHERE [ID] = @ID ORDER BY " & _
             strOrderBy
            Using cmSelect As New SqlCommand(strSELECT, scConnection)
                cmSelect.CommandTimeout = 15
                ' Add values
                cmSelect.Parameters.AddWithValue("@ID", intID)
                Using daDataAdapter As New SqlDataAdapter(cmSelect)
                    Dim dsReturn As New clsDsMatrixAttributeDisplayOrder
                    ' The DataSet is built fresh on each call and handed to the caller.
                    daDataAdapter.Fill(dsReturn, "MatrixAttributeDisplayOrder")
                    Return dsReturn
                End Using ' daDataAdapter
            End Using ' cmSelect
        Catch exThread As System.Threading.ThreadAbortException
            ' Ignore Response.End ThreadAbortExceptions
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbMatrixAttributeDisplayOrder.GetDataSet: Error retrieving data from table ""MatrixAttributeDisplayOrder"": " & ex.Message, ex)
        End Try

    End Function

#End Region

#Region "Legacy method names"

    ''' <summary>
    ''' Runs the same query and fill as GetDataSet by ID. Only the method name in its error message
    ''' differs.
    ''' </summary>
    Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal intID As Integer) _
     As clsDsMatrixAttributeDisplayOrder

        Try
            Dim strSELECT As String = "SELECT [ID], [ItemClassID], [Dimension], [Attribute], [Code], [DisplayOrder], [Inactive], [HQID] FROM [MatrixAttributeDisplayOrder] WHERE [ID] = @ID"
            Using cmSelect As New SqlCommand(strSELECT, scConnection)
                cmSelect.CommandTimeout = 15
                ' Add values
                cmSelect.Parameters.AddWithValue("@ID", intID)
                Using daDataAdapter As New SqlDataAdapter(cmSelect)
                    Dim dsReturn As New clsDsMatrixAttributeDisplayOrder
                    daDataAdapter.Fill(dsReturn, "MatrixAttributeDisplayOrder")
                    Return dsReturn
                End Using ' daDataAdapter
            End Using ' cmSelect
        Catch exThread As System.Threading.ThreadAbortException
            ' Ignore Response.End ThreadAbortExceptions
            Throw
        Catch ex As Exception
            ' The GetRecord prefix in this message lets callers tell these failures apart from the
            ' GetDataSet ones.
            Throw New ApplicationException("clsDbMatrixAttributeDisplayOrder.GetRecord: Error retrieving data from table ""MatrixAttributeDisplayOrder"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Runs the same equality-only parameter filtering as GetDataSet with parameters. With no
    ''' parameters it returns every row, not a single record.
    ''' </summary>
    Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) _
     As clsDsMatrixAttributeDisplayOrder

        Try
            ' Dynamically build the select query depending on which parameters were passed
            Dim strSelect As String
            Dim alWhere As New List(Of String)
            Dim spParam As SqlParameter
            strSelect = "SELECT [ID], [ItemClassID], [Dimension], [Attribute], [Code], [DisplayOrder], [Inactive], [HQID] FROM [MatrixAttributeDisplayOrder]"
            For Each spParam In aspParams
                ' Check for the parameter signifier
                If Not spParam.ParameterName.StartsWith("@"c) Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' Every condition here is an exact match, so string values are compared literally
                ' rather than with LIKE.
                alWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            If alWhere.Count > 0 Then
                strSelect &= " WHERE " & Join(alWhere.ToArray, " AND ")
            End If
            Using cmSelect As New SqlCommand(strSelect, scConnection)
                cmSelect.CommandTimeout = 15
                cmSelect.Parameters.AddRange(aspParams)
                Using daDataAdapter As New SqlDataAdapter(cmSelect)
                    Dim dsReturn As New clsDsMatrixAttributeDisplayOrder
                    ' Rows go into the MatrixAttributeDisplayOrder table, just as they do in the
                    ' GetDataSet methods.
                    daDataAdapter.Fill(dsReturn, "MatrixAttributeDisplayOrder")
                    Return dsReturn
                End Using ' daDataAdapter
            End Using ' cmSelect
        Catch exThread As System.Threading.ThreadAbortException
            ' Ignore Response.End ThreadAbortExceptions
            Throw
        Catch ex As Exception
            ' The original exception stays attached as InnerException, as it does in every other
            ' method of this class.
            Throw New ApplicationException("clsDbMatrixAttributeDisplayOrder.GetRecord: Error retrieving data from table ""MatrixAttributeDisplayOrder"": " & ex.Message, ex)
        End Try

    End Function

#End Region

End Class
