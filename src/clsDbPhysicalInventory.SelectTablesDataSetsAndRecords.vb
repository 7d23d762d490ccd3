' Reads rows of the PhysicalInventory table into either a typed clsDtPhysicalInventory table or a
' typed clsDsPhysicalInventory data set, whose table is named "PhysicalInventory". Each method
' builds one SELECT over the same nine columns. Depending on the method, it then adds a WHERE
' clause taken from caller-supplied SqlParameters or from a single ID, and appends the caller's
' ORDER BY text. Every call opens, uses and disposes its own connection from
' Settings.RmsConnectionString, so no state is shared between calls and they can be made in any
' order. Failures come back as ApplicationException with the original as the inner exception,
' except ThreadAbortException, which passes through unwrapped.
Option Explicit On
Option Strict On

Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbPhysicalInventory

#Region "Retrieval Methods"

    ''' <summary>
    ''' Get all records of "PhysicalInventory" table that match filters (% wildcard allowed) and place in a data table "clsDtPhysicalInventory".
    ''' </summary>
    ''' <param name="strOrderBy">SQL ORDER BY expression.</param>
    Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtPhysicalInventory

        ' Builds a dynamic filter in which each parameter names both a column and its value.
        ' String values are matched with LIKE, so they may contain % wildcards, and the rows are
        ' sorted by strOrderBy before being loaded into a typed table.
        Try

            ' Holds one predicate per parameter; the predicates are later joined with AND, so a
            ' row must satisfy every filter.
            Dim lstWhere As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [StoreID], [OpenTime], [CloseTime], " & _
             "[Status], [LastRefresh], [Description], [Code], [DBTimeStamp] FROM [PhysicalInventory]"

            ' With no filter arguments the ParamArray is an empty array rather than Nothing, so
            ' the loop is skipped and no WHERE clause is added.
            For Each prm As SqlClient.SqlParameter In aspParams

                ' The parameter name is reused as the column name, so it must start with "@"; a
                ' name such as "Code" is rejected here before any connection is opened.
                If Not prm.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & prm.ParameterName)
                End If

                ' A Nothing or DBNull value is not a String, so it takes the equality branch, as
                ' do numbers and dates. Only string values get LIKE, for example @Code = "AB%"
                ' becomes "[Code] LIKE @Code".
                If (TypeOf prm.Value Is String) Then
                    ' Trim("@"c) strips "@" from both ends of the name, so "@StoreID" becomes the
                    ' bracketed column "[StoreID]". The placeholder text keeps the "@" and so
                    ' matches the attached parameter.
                    lstWhere.Add("[" & prm.ParameterName.Trim("@"c) & "] LIKE " & prm.ParameterName)
                Else
                    lstWhere.Add("[" & prm.ParameterName.Trim("@"c) & "] = " & prm.ParameterName)
                End If

            Next

            ' Checked so that an empty filter list does not leave a dangling " WHERE " with
            ' nothing after it.
            If lstWhere.Count > 0 Then
                ' Two filters @Code="A%" and @StoreID=3 produce " WHERE [Code] LIKE @Code AND
                ' [StoreID] = @StoreID".
                strSQL = strSQL & " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If

            ' Appended after the WHERE clause because SQL requires that order. strOrderBy is
            ' inserted as text, so it must be a non-empty expression valid against these columns,
            ' for example "[OpenTime] DESC".
            strSQL = strSQL & " ORDER BY " & strOrderBy

            ' The Using block disposes the connection even when Open or Fill throws, so no
            ' connection stays open after a failure.
            Using RmsCn As New SqlConnection(Settings.RmsConnectionString)
                RmsCn.Open()

                Using RmsCmd As New SqlCommand(strSQL, RmsCn)
                    ' A query running longer than 15 seconds raises a SqlException, which the
                    ' catch below wraps.
                    RmsCmd.CommandTimeout = 15
                    ' Attaches the same parameter objects whose names were written into the SQL
                    ' text, so every placeholder has a value. A parameter already held by another
                    ' command's collection is rejected by AddRange.
                    RmsCmd.Parameters.AddRange(aspParams)

                    Using RmsDa As New SqlDataAdapter(RmsCmd)
                        ' Assigning to the function name sets the return value. The typed table is
                        ' created before Fill so the rows load into its schema.
                        GetDataTableLikeSort = New clsDtPhysicalInventory
                        ' When no row matches, the result is an empty table rather than Nothing.
                        RmsDa.Fill(GetDataTableLikeSort)

                    End Using
                End Using

                ' Closes explicitly before the Using block ends; disposing the connection at End
                ' Using would also close it.
                RmsCn.Close()

            End Using

        Catch ex As Threading.ThreadAbortException
            ' Rethrown untouched so a thread abort is not disguised as a data error.
            Throw
        Catch ex As Exception
            ' The original exception is kept as InnerException, so the SQL Server error details
            ' stay available to callers.
            Throw New ApplicationException _
               ("clsDbPhysicalInventory.GetDataTable: Error retrieving data from table ""PhysicalInventory"": " & _
               ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Get specified record from "PhysicalInventory" table and place in a data table "clsDtPhysicalInventory".
    ''' </summary>
    ''' <param name="intID">Primary key ID field</param>
    Friend Shared Function GetDataTable(ByVal intID As Integer) As clsDtPhysicalInventory

        ' Loads the rows whose ID equals intID into a typed table. An ID with no matching row
        ' yields an empty table.
        Try

            Dim strSQL As String = "SELECT [ID], [StoreID], [OpenTime], [CloseTime], " & _
             "[Status], [LastRefresh], [Description], [Code], [DBTimeStamp] FROM [PhysicalInventory] WHERE [ID] = @ID"


            Using RmsCn As New SqlConnection(Settings.RmsConnectionString)
                RmsCn.Open()

                Using RmsCmd As New SqlCommand(strSQL, RmsCn)
                    RmsCmd.CommandTimeout = 15

                    ' AddWithValue infers an Int SQL type from the Integer argument. The only SQL
                    ' text built is fixed, so the value never enters it.
                    RmsCmd.Parameters.AddWithValue("@ID", intID)

                    Using RmsDa As New SqlDataAdapter(RmsCmd)
                        GetDataTable = New clsDtPhysicalInventory
                        RmsDa.Fill(GetDataTable)

                    End Using
                End Using

                RmsCn.Close()

            End Using

        Catch ex As Threading.ThreadAbortException
            ' Lets a thread abort pass through instead of being wrapped as a retrieval error.
            Throw
        Catch ex As Exception
            ' Wraps any connection, timeout or SQL failure, keeping the original exception as
            ' InnerException.
            Throw New ApplicationException _
               ("clsDbPhysicalInventory.GetDataTable: Error retrieving data from table ""PhysicalInventory"": " & _
               ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Get specified record from "PhysicalInventory" table and place in a data table "clsDtPhysicalInventory".
    ''' </summary>
    ''' <param name="strOrderBy">SQL ORDER BY expression.</param>
    ''' <param name="intID">Primary key ID field</param>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal intID As Integer) As clsDtPhysicalInventory

        Try

            ' Same ID lookup as GetDataTable, followed by ORDER BY strOrderBy. Because a caller
            ' passing an Integer as the second argument reaches this overload, a value meant as a
            ' filter is not treated as a ParamArray.
            Dim strSQL As String = "SELECT [ID], [StoreID], [OpenTime], [CloseTime], " & _
             "[Status], [LastRefresh], [Description], [Code], [DBTimeStamp] FROM [PhysicalInventory] " & _
             "WHERE [ID] = @ID ORDER BY " & strOrderBy


            Using RmsCn As New SqlConnection(Settings.RmsConnectionString)
                RmsCn.Open()

                Using RmsCmd As New SqlCommand(strSQL, RmsCn)
                    RmsCmd.CommandTimeout = 15

                    ' The ID travels as a parameter, while the ORDER BY text is part of the
                    ' statement itself.
                    RmsCmd.Parameters.AddWithValue("@ID", intID)

                    Using RmsDa As New SqlDataAdapter(RmsCmd)
                        GetDataTableSort = New clsDtPhysicalInventory
                        RmsDa.Fill(GetDataTableSort)

                    End Using
                End Using

                RmsCn.Close()

            End Using

        Catch ex As Threading.ThreadAbortException
            ' Rethrown unchanged, as in the other retrieval methods.
            Throw
        Catch ex As Exception
            Throw New ApplicationException _
               ("clsDbPhysicalInventory.GetDataTable: Error retrieving data from table ""PhysicalInventory"": " & _
               ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Get all records of "PhysicalInventory" table into a data set "clsDsPhysicalInventory".
    ''' </summary>
    Friend Shared Function GetDataSet() As clsDsPhysicalInventory

        Try

            ' No WHERE clause, so every row of the table is returned in whatever order the server
            ' produces.
            Dim strSQL As String = "SELECT [ID], [StoreID], [OpenTime], [CloseTime], " & _
             "[Status], [LastRefresh], [Description], [Code], [DBTimeStamp] FROM [PhysicalInventory]"


            Using RmsCn As New SqlConnection(Settings.RmsConnectionString)
                RmsCn.Open()

                Using RmsCmd As New SqlCommand(strSQL, RmsCn)
                    RmsCmd.CommandTimeout = 15

                    Using RmsDa As New SqlDataAdapter(RmsCmd)
                        GetDataSet = New clsDsPhysicalInventory
                        ' The name "PhysicalInventory" tells Fill which table of the typed data
                        ' set receives the rows, so it must match the table name defined in
                        ' clsDsPhysicalInventory.
                        RmsDa.Fill(GetDataSet, "PhysicalInventory")

                    End Using
                End Using

                RmsCn.Close()

            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' The message prefix names GetDataSet, while the inner exception carries the server
            ' error.
            Throw New ApplicationException _
               ("clsDbPhysicalInventory.GetDataSet: Error retrieving data from table ""PhysicalInventory"": " & _
               ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Get all records of "PhysicalInventory" table into a data set "clsDsPhysicalInventory".
    ''' </summary>
    ''' <param name="strOrderBy">SQL ORDER BY expression.</param>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String) As clsDsPhysicalInventory

        Try

            ' Every row, sorted by the caller's expression. An empty strOrderBy leaves "ORDER BY"
            ' with nothing after it, and the server error then arrives as the wrapped
            ' ApplicationException.
            Dim strSQL As String = "SELECT [ID], [StoreID], [OpenTime], [CloseTime], " & _
             "[Status], [LastRefresh], [Description], [Code], [DBTimeStamp] FROM [PhysicalInventory] " & _
             "ORDER BY " & strOrderBy


            Using RmsCn As New SqlConnection(Settings.RmsConnectionString)
                RmsCn.Open()

                Using RmsCmd As New SqlCommand(strSQL, RmsCn)
                    RmsCmd.CommandTimeout = 15

                    Using RmsDa As New SqlDataAdapter(RmsCmd)
                        GetDataSetSort = New clsDsPhysicalInventory
                        ' Loads into the same named table as every other data-set method, so
                        ' callers can read Tables("PhysicalInventory") whichever method was used.
                        RmsDa.Fill(GetDataSetSort, "PhysicalInventory")

                    End Using
                End Using

                RmsCn.Close()

            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException _
               ("clsDbPhysicalInventory.GetDataSet: Error retrieving data from table ""PhysicalInventory"": " & _
               ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Get all records of "PhysicalInventory" table that match filters into a data set "clsDsPhysicalInventory".
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsPhysicalInventory

        Try

            ' Unlike GetDataSetLike, this overload always uses "=", even for strings, so "A%"
            ' matches only a value that literally reads "A%".
            Dim lstWhere As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [StoreID], [OpenTime], [CloseTime], " & _
             "[Status], [LastRefresh], [Description], [Code], [DBTimeStamp] FROM [PhysicalInventory]"

            ' A call with no arguments resolves to the parameterless GetDataSet overload, and a
            ' single Integer resolves to the ID overload, so this loop runs only for SqlParameter
            ' arguments.
            For Each prm As SqlClient.SqlParameter In aspParams

                If Not prm.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & prm.ParameterName)
                End If

                ' Example: @StoreID = 3 becomes "[StoreID] = @StoreID". A name that matches no
                ' column fails at the server and is wrapped by the catch.
                lstWhere.Add("[" & prm.ParameterName.Trim("@"c) & "] = " & prm.ParameterName)

            Next

            If lstWhere.Count > 0 Then
                strSQL = strSQL & " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If

            Using RmsCn As New SqlConnection(Settings.RmsConnectionString)
                RmsCn.Open()

                Using RmsCmd As New SqlCommand(strSQL, RmsCn)
                    RmsCmd.CommandTimeout = 15
                    ' Every name checked above is attached here, so the placeholders in the WHERE
                    ' text all have values.
                    RmsCmd.Parameters.AddRange(aspParams)

                    Using RmsDa As New SqlDataAdapter(RmsCmd)
                        GetDataSet = New clsDsPhysicalInventory
                        ' Zero matches still return a data set whose "PhysicalInventory" table has
                        ' no rows.
                        RmsDa.Fill(GetDataSet, "PhysicalInventory")

                    End Using
                End Using

                RmsCn.Close()

            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException _
               ("clsDbPhysicalInventory.GetDataSet: Error retrieving data from table ""PhysicalInventory"": " & _
               ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Get all records of "PhysicalInventory" table that match filters into a data set "clsDsPhysicalInventory".
    ''' </summary>
    ''' <param name="strOrderBy">SQL ORDER BY expression.</param>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsPhysicalInventory

        ' Exact-match filters as in the ParamArray GetDataSet, then sorted by strOrderBy.
        Try

            Dim lstWhere As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [StoreID], [OpenTime], [CloseTime], " & _
             "[Status], [LastRefresh], [Description], [Code], [DBTimeStamp] FROM [PhysicalInventory]"

            For Each prm As SqlClient.SqlParameter In aspParams

                If Not prm.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & prm.ParameterName)
                End If

                ' Filters are joined with AND further down, so two parameters on the same column
                ' name would both have to hold.
                lstWhere.Add("[" & prm.ParameterName.Trim("@"c) & "] = " & prm.ParameterName)

            Next

            If lstWhere.Count > 0 Then
                strSQL = strSQL & " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If

            ' ORDER BY is placed after WHERE, or straight after the FROM clause when there are no
            ' filters.
            strSQL = strSQL & " ORDER BY " & strOrderBy

            Using RmsCn As New SqlConnection(Settings.RmsConnectionString)
                RmsCn.Open()

                Using RmsCmd As New SqlCommand(strSQL, RmsCn)
                    RmsCmd.CommandTimeout = 15
                    ' The parameter objects are attached unchanged, so their declared types and
                    ' sizes apply on the server.
                    RmsCmd.Parameters.AddRange(aspParams)

                    Using RmsDa As New SqlDataAdapter(RmsCmd)
                        GetDataSetSort = New clsDsPhysicalInventory
                        RmsDa.Fill(GetDataSetSort, "PhysicalInventory")

                    End Using
                End Using

                RmsCn.Close()

            End Using

        Catch ex As Threading.ThreadAbortException
            ' Rethrown untouched so the abort is not swallowed into an ApplicationException.
            Throw
        Catch ex As Exception
            Throw New ApplicationException _
               ("clsDbPhysicalInventory.GetDataSet: Error retrieving data from table ""PhysicalInventory"": " & _
               ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Get all records of "PhysicalInventory" table that match filters (% wildcard allowed) into a data set "clsDsPhysicalInventory".
    ''' </summary>
    Friend Shared Function GetDataSetLike(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsPhysicalInventory

        ' The data-set counterpart of the LIKE filter used by GetDataTableLikeSort, without
        ' sorting. String values may carry % wildcards, and other values compare exactly.
        Try

            Dim lstWhere As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [StoreID], [OpenTime], [CloseTime], " & _
             "[Status], [LastRefresh], [Description], [Code], [DBTimeStamp] FROM [PhysicalInventory]"

            For Each prm As SqlClient.SqlParameter In aspParams

                If Not prm.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & prm.ParameterName)
                End If

                ' Chooses LIKE only when the runtime value is a String; a numeric StoreID given as
                ' a string would also be compared with LIKE.
                If (TypeOf prm.Value Is String) Then
                    lstWhere.Add("[" & prm.ParameterName.Trim("@"c) & "] LIKE " & prm.ParameterName)
                Else
                    lstWhere.Add("[" & prm.ParameterName.Trim("@"c) & "] = " & prm.ParameterName)
                End If

            Next

            ' With no arguments this returns every row, the same as the parameterless GetDataSet.
            If lstWhere.Count > 0 Then
                strSQL = strSQL & " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If

            Using RmsCn As New SqlConnection(Settings.RmsConnectionString)
                RmsCn.Open()

                Using RmsCmd As New SqlCommand(strSQL, RmsCn)
                    RmsCmd.CommandTimeout = 15
                    ' The WHERE text was built from these same objects, so names and placeholders
                    ' line up one to one.
                    RmsCmd.Parameters.AddRange(aspParams)

                    Using RmsDa As New SqlDataAdapter(RmsCmd)
                        GetDataSetLike = New clsDsPhysicalInventory
                        ' Rows are appended into the fresh data set's "PhysicalInventory" table.
                        RmsDa.Fill(GetDataSetLike, "PhysicalInventory")

                    End Using
                End Using

                RmsCn.Close()

            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' The caller gets one ApplicationException type whatever step failed.
            Throw New ApplicationException _
               ("clsDbPhysicalInventory.GetDataSet: Error retrieving data from table ""PhysicalInventory"": " & _
               ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Get all records of "PhysicalInventory" table that match filters (% wildcard allowed) into a data set "clsDsPhysicalInventory".
    ''' </summary>
    ''' <param name="strOrderBy">SQL ORDER BY expression.</param>
    Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsPhysicalInventory

        ' LIKE filtering for string values and equality for other values, then the caller's sort,
        ' with the rows loaded into the typed data set.
        Try

            Dim lstWhere As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [StoreID], [OpenTime], [CloseTime], " & _
             "[Status], [LastRefresh], [Description], [Code], [DBTimeStamp] FROM [PhysicalInventory]"

            For Each prm As SqlClient.SqlParameter In aspParams

                If Not prm.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & prm.ParameterName)
                End If

                ' Example: @Description = "%count%" becomes "[Description] LIKE @Description",
                ' which matches any description containing "count".
                If (TypeOf prm.Value Is String) Then
                    lstWhere.Add("[" & prm.ParameterName.Trim("@"c) & "] LIKE " & prm.ParameterName)
                Else
                    lstWhere.Add("[" & prm.ParameterName.Trim("@"c) & "] = " & prm.ParameterName)
                End If

            Next

            If lstWhere.Count > 0 Then
                strSQL = strSQL & " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If

            ' The sort comes last, so it orders only the rows the filters let through.
            strSQL = strSQL & " ORDER BY " & strOrderBy

            Using RmsCn As New SqlConnection(Settings.RmsConnectionString)
                RmsCn.Open()

                Using RmsCmd As New SqlCommand(strSQL, RmsCn)
                    RmsCmd.CommandTimeout = 15
                    ' The parameters are attached after the SQL text is complete; the server
                    ' resolves each placeholder by name when the command runs.
                    RmsCmd.Parameters.AddRange(aspParams)

                    Using RmsDa As New SqlDataAdapter(RmsCmd)
                        GetDataSetLikeSort = New clsDsPhysicalInventory
                        RmsDa.Fill(GetDataSetLikeSort, "PhysicalInventory")

                    End Using
                End Using

                RmsCn.Close()

            End Using

        Catch ex As Threading.ThreadAbortException
            ' Rethrown so the abort keeps its own type.
            Throw
        Catch ex As Exception
            Throw New ApplicationException _
               ("clsDbPhysicalInventory.GetDataSet: Error retrieving data from table ""PhysicalInventory"": " & _
               ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Get specified record from "PhysicalInventory" table into a data set "clsDsPhysicalInventory".
    ''' </summary>
    ''' <param name="intID">Primary key ID field</param>
    Friend Shared Function GetDataSet(ByVal intID As Integer) As clsDsPhysicalInventory

        Try

            ' Data-set form of the ID lookup: zero or more rows with that ID, in table
            ' "PhysicalInventory".
            Dim strSQL As String = "SELECT [ID], [StoreID], [OpenTime], [CloseTime], " & _
             "[Status], [LastRefresh], [Description], [Code], [DBTimeStamp] FROM [PhysicalInventory] WHERE [ID] = @ID"


            Using RmsCn As New SqlConnection(Settings.RmsConnectionString)
                RmsCn.Open()

                Using RmsCmd As New SqlCommand(strSQL, RmsCn)
                    RmsCmd.CommandTimeout = 15

                    ' Passing an Integer selects this overload over the ParamArray GetDataSet, so
                    ' the value is treated as an ID filter.
                    RmsCmd.Parameters.AddWithValue("@ID", intID)

                    Using RmsDa As New SqlDataAdapter(RmsCmd)
                        GetDataSet = New clsDsPhysicalInventory
                        RmsDa.Fill(GetDataSet, "PhysicalInventory")

                    End Using
                End Using

                RmsCn.Close()

            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' Keeps the original exception as InnerException for diagnosis.
            Throw New ApplicationException _
               ("clsDbPhysicalInventory.GetDataSet: Error retrieving data from table ""PhysicalInventory"": " & _
               ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Get specified record from "PhysicalInventory" table into a data set "clsDsPhysicalInventory".
    ''' </summary>
    ''' <param name="strOrderBy">SQL ORDER BY expression.</param>
    ''' <param name="intID">Primary key ID field</param>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal intID As Integer) As clsDsPhysicalInventory

        Try

            ' Sorts the rows that match intID. With a single matching row, the sort has no visible
            ' effect.
            Dim strSQL As String = "SELECT [ID], [StoreID], [OpenTime], [CloseTime], " & _
             "[Status], [LastRefresh], [Description], [Code], [DBTimeStamp] FROM [PhysicalInventory] " & _
             "WHERE [ID] = @ID ORDER BY " & strOrderBy


            Using RmsCn As New SqlConnection(Settings.RmsConnectionString)
                RmsCn.Open()

                Using RmsCmd As New SqlCommand(strSQL, RmsCn)
                    RmsCmd.CommandTimeout = 15

                    ' The ID is bound as a parameter while strOrderBy is already part of the
                    ' statement text.
                    RmsCmd.Parameters.AddWithValue("@ID", intID)

                    Using RmsDa As New SqlDataAdapter(RmsCmd)
                        GetDataSetSort = New clsDsPhysicalInventory
                        RmsDa.Fill(GetDataSetSort, "PhysicalInventory")

                    End Using
                End Using

                RmsCn.Close()

            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' Failures surface as ApplicationException carrying the server error as
            ' InnerException.
            Throw New ApplicationException _
               ("clsDbPhysicalInventory.GetDataSet: Error retrieving data from table ""PhysicalInventory"": " & _
               ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Get specified record from "PhysicalInventory" table into a data set "clsDsPhysicalInventory".
    ''' </summary>
    ''' <param name="intID">Primary key ID field</param>
    Friend Shared Function GetRecord(ByVal intID As Integer) As clsDsPhysicalInventory

        Try

            ' Runs the same statement as GetDataSet(intID) and returns the same typed data set;
            ' only the method name in the error message differs.
            Dim strSQL As String = "SELECT [ID], [StoreID], [OpenTime], [CloseTime], " & _
             "[Status], [LastRefresh], [Description], [Code], [DBTimeStamp] FROM [PhysicalInventory] WHERE [ID] = @ID"


            Using RmsCn As New SqlConnection(Settings.RmsConnectionString)
                RmsCn.Open()

                Using RmsCmd As New SqlCommand(strSQL, RmsCn)
                    RmsCmd.CommandTimeout = 15

                    ' A missing ID gives an empty "PhysicalInventory" table, so callers should
                    ' check the row count before reading the first row.
                    RmsCmd.Parameters.AddWithValue("@ID", intID)

                    Using RmsDa As New SqlDataAdapter(RmsCmd)
                        GetRecord = New clsDsPhysicalInventory
                        RmsDa.Fill(GetRecord, "PhysicalInventory")

                    End Using
                End Using

                RmsCn.Close()

            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' The GetRecord prefix identifies this method in the wrapped error.
            Throw New ApplicationException _
               ("clsDbPhysicalInventory.GetRecord: Error retrieving data from table ""PhysicalInventory"": " & _
               ex.Message, ex)
        End Try

    End Function
#End Region

End Class
