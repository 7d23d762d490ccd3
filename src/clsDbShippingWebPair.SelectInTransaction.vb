Option Explicit On
Option Strict On

Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbShippingWebPair

#Region "Methods"

#Region "GetDataRowLike[...] Methods"

    ''' <summary>
    ''' Retrieve a specific record from the database using the unique identifier.
    ''' </summary>
    ''' <param name="scConnection">Open SQL Connection to use to retrieve the data.</param>
    ''' <param name="stTransaction">Current SQL Transaction in progress (or Nothing if none).</param>
    ''' <returns>Returns a populated data row object for the ShippingWebPair record, and Nothing if record not found.</returns>
    ''' <remarks></remarks>
    Friend Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDrShippingWebPair
        ' Stays Nothing unless a row is found.
        Dim drwShippingWebPair As clsDrShippingWebPair = Nothing

        Try
            ' Setup the SQL statement to get the data
            Dim lst As New List(Of String)
            ' Fill matches result columns to the typed table by name. If a column here is
            ' renamed without changing the typed table, Fill adds it as an extra untyped
            ' column and the typed column stays empty.
            Dim strSql As String = "SELECT " & _
                    "[ID], " & _
                    "[CarrierID], " & _
                    "[Variable], " & _
                    "[Value], " & _
                    "[LastUpdated], " & _
                    "[DBTimeStamp], " & _
                    "[URL], " & _
                    "[Direction] " & _
                    "FROM [ShippingWebPair]"
            ' Bug in MySql (vsn 5.1.32-community-nt) - Can't use placeholders with lower/upper case! (Have to use LIKE @a to avoid problems.)
            For Each sp As SqlParameter In aspParams
                ' Each parameter name, less its '@', is used as the column name, so
                ' "@CarrierID" filters on [CarrierID]. This check runs inside the Try, so a
                ' bad name reaches the caller wrapped by the generic Catch below, not as this
                ' exception alone.
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                End If
                ' String values are compared with LIKE, so a caller may put '%' or '_'
                ' wildcards in them, e.g. "@Variable" = "acc%". Any other type, including
                ' DBNull, is compared with '='. A DBNull compared with '=' matches no row
                ' under the ANSI null handling SqlClient uses by default.
                If TypeOf sp.Value Is String Then
                    lst.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
                Else
                    lst.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
                End If
            Next sp
            If lst.Count > 0 Then
                ' Example: "@CarrierID" = 5 and "@Variable" = "acc%" give " WHERE [CarrierID]
                ' = @CarrierID AND [Variable] LIKE @Variable". With no parameters there is no
                ' WHERE and the whole table is read.
                strSql &= " WHERE " & Join(lst.ToArray(), " AND ")
            End If
            ' Setup the command and parameters
            Using cmdSelect As New SqlCommand(strSql, scConnection, stTransaction)
                ' Fifteen seconds, half the SqlCommand default of 30. A query that runs longer
                ' fails with a timeout, which is wrapped below.
                cmdSelect.CommandTimeout = 15
                ' The caller's own SqlParameter objects are attached to this command. A
                ' parameter already held by another command's collection is rejected, so build
                ' new parameter objects for each call.
                cmdSelect.Parameters.AddRange(aspParams)
                ' Create the DataAdapter & DataTable
                Using daTemp As New SqlDataAdapter(cmdSelect)
                    Using dt As New clsDtShippingWebPair()
                        ' Retrieve the data from the database (should be a single record)
                        daTemp.Fill(dt)

                        ' Check we got a record - if so get the clsDrShippingWebPair object
                        If dt.Rows.Count > 0 Then
                            ' Only the first row is kept. A LIKE pattern or an empty parameter
                            ' list can match several rows, and without ORDER BY which one
                            ' comes first is not defined. The cast needs clsDtShippingWebPair
                            ' to create clsDrShippingWebPair rows; if it does not, the
                            ' InvalidCastException is wrapped below.
                            drwShippingWebPair = DirectCast(dt.Rows(0), clsDrShippingWebPair)
                        End If
                    End Using
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' Every other failure is wrapped with the original as InnerException: the
            ' missing-'@' check, a timeout, a cast failure or a bad column name. Callers
            ' therefore see only ApplicationException from this method.
            Throw New ApplicationException("clsDbShippingWebPair.GetDataRow: Error retrieving data from table ""ShippingWebPair"": " & ex.Message, ex)
        End Try

        ' Nothing when no row matched. Callers must test for it before use.
        Return drwShippingWebPair
    End Function

#End Region

#Region "GetDataRow[...] Methods"

    ''' <summary>
    ''' Retrieve a specific record from the database using the unique identifier.
    ''' </summary>
    ''' <param name="scConnection">Open SQL Connection to use to retrieve the data.</param>
    ''' <param name="stTransaction">Current SQL Transaction in progress (or Nothing if none).</param>
    ''' <param name="intID">[Integer] Unique identifier</param>
    ''' <returns>Returns a populated data row object for the ShippingWebPair record, and Nothing if record not found.</returns>
    ''' <remarks></remarks>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, _
                            ByVal intID As Integer) As clsDrShippingWebPair
        ' Stays Nothing unless a row with this ID is found.
        Dim drwShippingWebPair As clsDrShippingWebPair = Nothing

        Try
            ' Setup the SQL statement to get the data
            Dim strSql As String = "SELECT " & _
                    "[ID], " & _
                    "[CarrierID], " & _
                    "[Variable], " & _
                    "[Value], " & _
                    "[LastUpdated], " & _
                    "[DBTimeStamp], " & _
                    "[URL], " & _
                    "[Direction] " & _
                    "FROM [ShippingWebPair] " & _
                    "WHERE [ID] = @ID"
            ' Setup the command and parameters
            Using cmdSelect As New SqlCommand(strSql, scConnection, stTransaction)
                cmdSelect.CommandTimeout = 15
                ' AddWithValue infers SqlDbType.Int from the Integer argument, so the
                ' comparison with [ID] needs no conversion.
                cmdSelect.Parameters.AddWithValue("@ID", intID)
                ' Create the DataAdapter & DataTable
                Using daTemp As New SqlDataAdapter(cmdSelect)
                    Using dt As New clsDtShippingWebPair()
                        ' Retrieve the data from the database (should be a single record)
                        daTemp.Fill(dt)

                        ' Check we got a record - if so get the clsDrShippingWebPair object
                        If dt.Rows.Count > 0 Then
                            drwShippingWebPair = DirectCast(dt.Rows(0), clsDrShippingWebPair)
                        End If
                    End Using
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbShippingWebPair.GetDataRow: Error retrieving data from table ""ShippingWebPair"": " & ex.Message, ex)
        End Try

        ' Nothing when no row has this ID.
        Return drwShippingWebPair
    End Function

#End Region

#Region "GetDataTable[...] Methods"

#Region "GetDataTable Methods"

    ''' <summary>
    ''' Deprecated. Please use GetDataTableSort() or GetDataTableLikeSort() instead of GetDataTable() and 
    ''' GetDataTableLike() to ensure you have a specific sort order.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDtShippingWebPair
        ' There is no ORDER BY, so the rows come back in whatever order the server chooses,
        ' and that order may change between calls.
        Try
            ' Setup the SQL statement to get the data
            Dim strSql As String = "SELECT " & _
                    "[ID], " & _
                    "[CarrierID], " & _
                    "[Variable], " & _
                    "[Value], " & _
                    "[LastUpdated], " & _
                    "[DBTimeStamp], " & _
                    "[URL], " & _
                    "[Direction] " & _
                    "FROM [ShippingWebPair]"
            ' Setup the command and parameters
            Using cmdSelect As New SqlCommand(strSql, scConnection, stTransaction)
                cmdSelect.CommandTimeout = 15
                ' Create the DataAdapter & DataTable
                Using daTemp As New SqlDataAdapter(cmdSelect)
                    ' Not in a Using block, because the table is returned. The caller owns it
                    ' and must dispose it.
                    Dim dt As New clsDtShippingWebPair()
                    ' Retrieve the data from the database
                    daTemp.Fill(dt)
                    ' An empty table, not Nothing, when the table has no rows.
                    Return dt
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbShippingWebPair.GetDataTable: Error retrieving data from table ""ShippingWebPair"": " & ex.Message, ex)
        End Try
    End Function

#End Region

#Region "GetDataTableSort Methods"

    ''' <summary>
    ''' Retrieve all records from the database.
    ''' </summary>
    ''' <param name="strOrderBy">[String] ORDER BY clause</param>
    ''' <param name="scConnection">Open SQL Connection to use to retrieve the data.</param>
    ''' <param name="stTransaction">Current SQL Transaction in progress (or Nothing if none).</param>
    ''' <returns>Returns a populated data table object for the ShippingWebPair records.</returns>
    ''' <remarks></remarks>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDtShippingWebPair
        Try
            ' Setup the SQL statement to get the data
            Dim strSql As String = "SELECT " & _
                    "[ID], " & _
                    "[CarrierID], " & _
                    "[Variable], " & _
                    "[Value], " & _
                    "[LastUpdated], " & _
                    "[DBTimeStamp], " & _
                    "[URL], " & _
                    "[Direction] " & _
                    "FROM [ShippingWebPair] " & _
                    "ORDER BY " & strOrderBy
            ' Setup the command and parameters
            Using cmdSelect As New SqlCommand(strSql, scConnection, stTransaction)
                cmdSelect.CommandTimeout = 15
                ' Create the DataAdapter & DataTable
                Using daTemp As New SqlDataAdapter(cmdSelect)
                    Dim dt As New clsDtShippingWebPair()
                    ' Retrieve the data from the database
                    daTemp.Fill(dt)
                    Return dt
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbShippingWebPair.GetDataTable: Error retrieving data from table ""ShippingWebPair"": " & ex.Message, ex)
        End Try
    End Function

#End Region

#Region "GetDataTable with Params Methods"

    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, _
            ByVal ParamArray aspParams() As SqlParameter) As clsDtShippingWebPair
        Try
            ' Setup the SQL statement to get the data
            Dim lst As New List(Of String)
            Dim strSql As String = "SELECT " & _
                    "[ID], " & _
                    "[CarrierID], " & _
                    "[Variable], " & _
                    "[Value], " & _
                    "[LastUpdated], " & _
                    "[DBTimeStamp], " & _
                    "[URL], " & _
                    "[Direction] " & _
                    "FROM [ShippingWebPair]"
            ' The same name-to-column rule as GetDataRowLike applies: "@Direction" filters
            ' [Direction], and several parameters are joined with AND.
            For Each sp As SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                End If
                ' Unlike the Like variants, every value here uses '=', so a '%' in a string
                ' value is matched literally.
                lst.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
            Next sp
            If lst.Count > 0 Then
                strSql &= " WHERE " & Join(lst.ToArray(), " AND ")
            End If
            ' Setup the command and parameters
            Using cmdSelect As New SqlCommand(strSql, scConnection, stTransaction)
                cmdSelect.CommandTimeout = 15
                cmdSelect.Parameters.AddRange(aspParams)
                ' Create the DataAdapter & DataTable
                Using daTemp As New SqlDataAdapter(cmdSelect)
                    Dim dt As New clsDtShippingWebPair()
                    ' Retrieve the data from the database
                    daTemp.Fill(dt)
                    ' An empty table, not Nothing, when no row matches the filters.
                    Return dt
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbShippingWebPair.GetDataTable: Error retrieving data from table ""ShippingWebPair"": " & ex.Message, ex)
        End Try
    End Function

#End Region

#Region "GetDataTableSort with Params Methods"

    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, _
            ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDtShippingWebPair
        Try
            ' Setup the SQL statement to get the data
            Dim lst As New List(Of String)
            Dim strSql As String = "SELECT " & _
                    "[ID], " & _
                    "[CarrierID], " & _
                    "[Variable], " & _
                    "[Value], " & _
                    "[LastUpdated], " & _
                    "[DBTimeStamp], " & _
                    "[URL], " & _
                    "[Direction] " & _
                    "FROM [ShippingWebPair]"
            ' These are equality filters only. Use GetDataTableLikeSort for wildcard matching
            ' on string values.
            For Each sp As SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                End If
                lst.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
            Next sp
            ' The WHERE clause must be added before ORDER BY. SQL Server rejects the reverse
            ' order.
            If lst.Count > 0 Then
                strSql &= " WHERE " & Join(lst.ToArray(), " AND ")
            End If
            ' Add the sort order clause
            strSql &= " ORDER BY " & strOrderBy
            ' Setup the command and parameters
            Using cmdSelect As New SqlCommand(strSql, scConnection, stTransaction)
                cmdSelect.CommandTimeout = 15
                cmdSelect.Parameters.AddRange(aspParams)
                ' Create the DataAdapter & DataTable
                Using daTemp As New SqlDataAdapter(cmdSelect)
                    Dim dt As New clsDtShippingWebPair()
                    ' Retrieve the data from the database
                    daTemp.Fill(dt)
                    Return dt
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbShippingWebPair.GetDataTable: Error retrieving data from table ""ShippingWebPair"": " & ex.Message, ex)
        End Try
    End Function

#End Region

#Region "GetDataTableLike with Params Methods"

    Friend Shared Function GetDataTableLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, _
            ByVal ParamArray aspParams() As SqlParameter) As clsDtShippingWebPair
        Try
            ' Setup the SQL statement to get the data
            Dim lst As New List(Of String)
            Dim strSql As String = "SELECT " & _
                    "[ID], " & _
                    "[CarrierID], " & _
                    "[Variable], " & _
                    "[Value], " & _
                    "[LastUpdated], " & _
                    "[DBTimeStamp], " & _
                    "[URL], " & _
                    "[Direction] " & _
                    "FROM [ShippingWebPair]"
            ' Bug in MySql (vsn 5.1.32-community-nt) - Can't use placeholders with lower/upper case! (Have to use LIKE @a to avoid problems.)
            For Each sp As SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                End If
                ' Wildcards work only when Value is a String at run time. A string held as
                ' another type, such as a SqlString, is compared with '='.
                If TypeOf sp.Value Is String Then
                    lst.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
                Else
                    lst.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
                End If
            Next sp
            If lst.Count > 0 Then
                strSql &= " WHERE " & Join(lst.ToArray(), " AND ")
            End If
            ' Setup the command and parameters
            Using cmdSelect As New SqlCommand(strSql, scConnection, stTransaction)
                cmdSelect.CommandTimeout = 15
                cmdSelect.Parameters.AddRange(aspParams)
                ' Create the DataAdapter & DataTable
                Using daTemp As New SqlDataAdapter(cmdSelect)
                    Dim dt As New clsDtShippingWebPair()
                    ' Retrieve the data from the database
                    daTemp.Fill(dt)
                    Return dt
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbShippingWebPair.GetDataTable: Error retrieving data from table ""ShippingWebPair"": " & ex.Message, ex)
        End Try
    End Function

#End Region

#Region "GetDataTableLikeSort with Params Methods"

    Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, _
            ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDtShippingWebPair
        Try
            ' Setup the SQL statement to get the data
            Dim lst As New List(Of String)
            Dim strSql As String = "SELECT " & _
                    "[ID], " & _
                    "[CarrierID], " & _
                    "[Variable], " & _
                    "[Value], " & _
                    "[LastUpdated], " & _
                    "[DBTimeStamp], " & _
                    "[URL], " & _
                    "[Direction] " & _
                    "FROM [ShippingWebPair]"
            ' Bug in MySql (vsn 5.1.32-community-nt) - Can't use placeholders with lower/upper case! (Have to use LIKE @a to avoid problems.)
            For Each sp As SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                End If
                If TypeOf sp.Value Is String Then
                    lst.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
                Else
                    lst.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
                End If
            Next sp
            ' With no parameters this returns every row in the requested order.
            If lst.Count > 0 Then
                strSql &= " WHERE " & Join(lst.ToArray(), " AND ")
            End If
            ' Add the sort order clause
            strSql &= " ORDER BY " & strOrderBy
            ' Setup the command and parameters
            Using cmdSelect As New SqlCommand(strSql, scConnection, stTransaction)
                cmdSelect.CommandTimeout = 15
                cmdSelect.Parameters.AddRange(aspParams)
                ' Create the DataAdapter & DataTable
                Using daTemp As New SqlDataAdapter(cmdSelect)
                    Dim dt As New clsDtShippingWebPair()
                    ' Retrieve the data from the database
                    daTemp.Fill(dt)
                    Return dt
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbShippingWebPair.GetDataTable: Error retrieving data from table ""ShippingWebPair"": " & ex.Message, ex)
        End Try
    End Function

#End Region

#Region "GetDataTable[...] for a Related Table Methods"

    ''' <summary>
    ''' Retrieve all records related to ShippingWebPair record in a DataTable.
    ''' </summary>
    ''' <param name="scConnection">Open SQL Connection to use to retrieve the data.</param>
    ''' <param name="stTransaction">Current SQL Transaction in progress (or Nothing if none).</param>
    ''' <returns>Returns a populated data table object for the ShippingWebPair record related to intID.</returns>
    ''' <remarks></remarks>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, _
                            ByVal intID As Integer) As clsDtShippingWebPair
        ' Returns a table rather than a single row, so a missing ID gives an empty table
        ' instead of Nothing.
        Try
            ' Setup the SQL statement to get the data
            Dim strSql As String = "SELECT " & _
                    "[ID], " & _
                    "[CarrierID], " & _
                    "[Variable], " & _
                    "[Value], " & _
                    "[LastUpdated], " & _
                    "[DBTimeStamp], " & _
                    "[URL], " & _
                    "[Direction] " & _
                    "FROM [ShippingWebPair] " & _
                    "WHERE [ID] = @ID"
            ' Setup the command and parameters
            Using cmdSelect As New SqlCommand(strSql, scConnection, stTransaction)
                cmdSelect.CommandTimeout = 15
                ' Same Integer-typed parameter as GetDataRow. The only filter is [ID].
                cmdSelect.Parameters.AddWithValue("@ID", intID)
                ' Create the DataAdapter & DataTable
                Using daTemp As New SqlDataAdapter(cmdSelect)
                    Dim dt As New clsDtShippingWebPair()
                    ' Retrieve the data from the database
                    daTemp.Fill(dt)
                    Return dt
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbShippingWebPair.GetDataTable: Error retrieving data from table ""ShippingWebPair"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Retrieve all records related to ShippingWebPair record in a DataTable.
    ''' </summary>
    ''' <param name="strOrderBy">[String] ORDER BY clause</param>
    ''' <param name="scConnection">Open SQL Connection to use to retrieve the data.</param>
    ''' <param name="stTransaction">Current SQL Transaction in progress (or Nothing if none).</param>
    ''' <returns>Returns a populated data table object for the ShippingWebPair record related to intID.</returns>
    ''' <remarks></remarks>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, _
                            ByVal intID As Integer) As clsDtShippingWebPair
        Try
            ' Setup the SQL statement to get the data
            Dim strSql As String = "SELECT " & _
                    "[ID], " & _
                    "[CarrierID], " & _
                    "[Variable], " & _
                    "[Value], " & _
                    "[LastUpdated], " & _
                    "[DBTimeStamp], " & _
                    "[URL], " & _
                    "[Direction] " & _
                    "FROM [ShippingWebPair] " & _
                    "WHERE [ID] = @ID " & _
                    "ORDER BY " & strOrderBy
            ' Setup the command and parameters
            Using cmdSelect As New SqlCommand(strSql, scConnection, stTransaction)
                cmdSelect.CommandTimeout = 15
                cmdSelect.Parameters.AddWithValue("@ID", intID)
                ' Create the DataAdapter & DataTable
                Using daTemp As New SqlDataAdapter(cmdSelect)
                    Dim dt As New clsDtShippingWebPair()
                    ' Retrieve the data from the database
                    daTemp.Fill(dt)
                    Return dt
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbShippingWebPair.GetDataTable: Error retrieving data from table ""ShippingWebPair"": " & ex.Message, ex)
        End Try
    End Function

#End Region

#End Region

#Region "GetDataSet[...] Methods"

#Region "GetDataSet Methods"

    ''' <summary>
    ''' Retrieve all records from the database.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDsShippingWebPair
        ' Unfiltered and unsorted. Every row in the table is loaded into memory.
        Try
            ' Setup the SQL statement to get the data
            Dim strSql As String = "SELECT " & _
                    "[ID], " & _
                    "[CarrierID], " & _
                    "[Variable], " & _
                    "[Value], " & _
                    "[LastUpdated], " & _
                    "[DBTimeStamp], " & _
                    "[URL], " & _
                    "[Direction] " & _
                    "FROM [ShippingWebPair]"
            ' Setup the command and parameters
            Using cmdSelect As New SqlCommand(strSql, scConnection, stTransaction)
                cmdSelect.CommandTimeout = 15
                ' Create the DataAdapter & DataSet
                Using daTemp As New SqlDataAdapter(cmdSelect)
                    ' Rows go into the dataset table named "ShippingWebPair". If the dataset
                    ' has no table by that name, the adapter adds one, so the name must match
                    ' the typed table for the typed columns to be filled.
                    Dim ds As New clsDsShippingWebPair()
                    ' Retrieve the data from the database
                    daTemp.Fill(ds, "ShippingWebPair")
                    Return ds
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbShippingWebPair.GetDataSet: Error retrieving data from table ""ShippingWebPair"": " & ex.Message, ex)
        End Try
    End Function

#End Region

#Region "GetDataSetSort Methods"

    ''' <summary>
    ''' Retrieve all records from the database.
    ''' </summary>
    ''' <param name="strOrderBy">[String] ORDER BY clause</param>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDsShippingWebPair
        Try
            ' Setup the SQL statement to get the data
            Dim strSql As String = "SELECT " & _
                    "[ID], " & _
                    "[CarrierID], " & _
                    "[Variable], " & _
                    "[Value], " & _
                    "[LastUpdated], " & _
                    "[DBTimeStamp], " & _
                    "[URL], " & _
                    "[Direction] " & _
                    "FROM [ShippingWebPair] " & _
                    "ORDER BY " & strOrderBy
            ' Setup the command and parameters
            Using cmdSelect As New SqlCommand(strSql, scConnection, stTransaction)
                cmdSelect.CommandTimeout = 15
                ' Create the DataAdapter & DataSet
                Using daTemp As New SqlDataAdapter(cmdSelect)
                    ' The rows are ordered as strOrderBy gives them. The same rules on its
                    ' text apply as in GetDataTableSort.
                    Dim ds As New clsDsShippingWebPair()
                    ' Retrieve the data from the database
                    daTemp.Fill(ds, "ShippingWebPair")
                    Return ds
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbShippingWebPair.GetDataSet: Error retrieving data from table ""ShippingWebPair"": " & ex.Message, ex)
        End Try
    End Function

#End Region

#Region "GetDataSet with Params Methods"

    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, _
            ByVal ParamArray aspParams() As SqlParameter) As clsDsShippingWebPair
        Try
            ' Setup the SQL statement to get the data
            Dim lst As New List(Of String)
            Dim strSql As String = "SELECT " & _
                    "[ID], " & _
                    "[CarrierID], " & _
                    "[Variable], " & _
                    "[Value], " & _
                    "[LastUpdated], " & _
                    "[DBTimeStamp], " & _
                    "[URL], " & _
                    "[Direction] " & _
                    "FROM [ShippingWebPair]"
            ' Equality filters only, as in GetDataTable with parameters. There is no LIKE
            ' variant for data sets.
            For Each sp As SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                End If
                ' Example: "@CarrierID" = 3 gives " WHERE [CarrierID] = @CarrierID".
                lst.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
            Next sp
            If lst.Count > 0 Then
                strSql &= " WHERE " & Join(lst.ToArray(), " AND ")
            End If
            ' Setup the command and parameters
            Using cmdSelect As New SqlCommand(strSql, scConnection, stTransaction)
                cmdSelect.CommandTimeout = 15
                ' The same rule applies here: each SqlParameter object may be attached to only
                ' one command at a time.
                cmdSelect.Parameters.AddRange(aspParams)
                ' Create the DataAdapter & DataSet
                Using daTemp As New SqlDataAdapter(cmdSelect)
                    Dim ds As New clsDsShippingWebPair()
                    ' Retrieve the data from the database
                    daTemp.Fill(ds, "ShippingWebPair")
                    Return ds
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbShippingWebPair.GetDataSet: Error retrieving data from table ""ShippingWebPair"": " & ex.Message, ex)
        End Try
    End Function

#End Region

#End Region

#End Region

End Class
