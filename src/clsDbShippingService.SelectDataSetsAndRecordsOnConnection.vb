' Loads rows of the ShippingService table into new clsDsShippingService datasets through a
' SqlConnection supplied by the caller. Every method selects the same column list and can narrow
' it by ID or by a WHERE clause built from the names of caller-built SqlParameter objects. That
' clause uses equality, or LIKE for string values in the Like variants. The Sort variants pass the
' order expression through CheckOrderByClause before appending it. Each method fills a fresh
' dataset with a SqlDataAdapter under a 15-second command timeout and returns it. Failures other
' than a thread abort come back as an ApplicationException carrying the original as
' InnerException.
Option Strict On
Option Explicit On

Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

''' <summary>
'''  This class is designed to handle interaction with the database object<br />
'''  Table/View:    ShippingService
''' </summary>
Partial Friend NotInheritable Class clsDbShippingService

#Region " Public Methods "

    ''' <summary>
    ''' Returns every row of ShippingService, unfiltered and in whatever order the server produces,
    ''' since the SQL has no WHERE or ORDER BY. The connection may be open or closed:
    ''' SqlDataAdapter.Fill opens a closed connection for the call and closes it again afterwards,
    ''' and leaves an already open one open.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection) As clsDsShippingService

        ' Everything from here runs inside the Try, including building the SQL, so any failure
        ' ends in one of the two catches below.
        Try

            '****************************
            '* Define SQL 
            '****************************
            Const strSQL As String = "" & _
             "SELECT [ID], [CarrierID], [Name], [ChargeByWeight], [Interpolate], [Value1], [Charge1], [Value2], [Charge2], [Value3], [Charge3], [Value4], [Charge4], [Value5], [Charge5], [Value6], [Charge6], [Value7], [Charge7], [Value8], [Charge8], [Value9], [Charge9], [Value10], [Charge10], [Value11], [Charge11], [Value12], [Charge12], [Value13], [Charge13], [Value14], [Charge14], [Value15], [Charge15], [LastUpdated], [DBTimeStamp], [HQID], [Code]" & _
             " FROM [ShippingService]" & ""

            '****************************
            '* Create objects
            '****************************
            Using scCommand As SqlCommand = New SqlCommand(strSQL, scConnection)
                ' CommandTimeout is in seconds; a query that runs past 15 raises a SqlException,
                ' which the outer catch wraps like any other failure.
                scCommand.CommandTimeout = 15
                ' The adapter runs scCommand as its SelectCommand. Fill puts the result rows into
                ' the dataset table named ShippingService, adding such a table if the dataset has
                ' none. A query that matches nothing leaves that table empty rather than raising
                ' an error.
                Using sdaDataAdapter As SqlDataAdapter = New SqlDataAdapter(scCommand)
                    ' A new dataset is made on each call, so results of separate calls never share
                    ' rows.
                    Dim dsDataSet As clsDsShippingService = New clsDsShippingService()

                    '*************************
                    '* Execute query
                    '*************************
                    sdaDataAdapter.Fill(dsDataSet, "ShippingService")
                    ' Returning from inside both Using blocks still disposes the adapter and the
                    ' command first; the dataset is not tied to either and stays usable.
                    Return dsDataSet

                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            ' A ThreadAbortException is rethrown unchanged, so the general catch below does not
            ' turn an aborting thread into an ApplicationException.
            Throw
        Catch ex As Exception
            ' Every other failure, whether from the connection, the SQL text or the timeout, is
            ' wrapped with the method and table named in the message and the original kept as
            ' InnerException, so callers see one exception type from these methods.
            Throw New ApplicationException("clsDbShippingService.GetDataSet: " & _
             "Error retrieving data from table ""ShippingService"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Same query as the unfiltered GetDataSet, with strOrderBy appended after ORDER BY. For
    ''' example, strOrderBy "[Name] DESC" produces "... FROM [ShippingService] ORDER BY [Name]
    ''' DESC".
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection) As clsDsShippingService

        Try

            ' CheckOrderByClause lets Nothing and an empty string through and otherwise accepts
            ' only comma-separated column names with an optional ASC or DESC. "[Name] DESC,
            ' [ID]" is accepted, while quotes, semicolons, parentheses, dashes and further words
            ' are refused. The expression is spliced into the SQL text as is, so this check is
            ' the only one applied to it.
            CheckOrderByClause(strOrderBy)

            '****************************
            '* Define SQL 
            '****************************
            Dim strSQL As String = "" & _
             "SELECT [ID], [CarrierID], [Name], [ChargeByWeight], [Interpolate], [Value1], [Charge1], [Value2], [Charge2], [Value3], [Charge3], [Value4], [Charge4], [Value5], [Charge5], [Value6], [Charge6], [Value7], [Charge7], [Value8], [Charge8], [Value9], [Charge9], [Value10], [Charge10], [Value11], [Charge11], [Value12], [Charge12], [Value13], [Charge13], [Value14], [Charge14], [Value15], [Charge15], [LastUpdated], [DBTimeStamp], [HQID], [Code]" & _
             " FROM [ShippingService]" & _
             " ORDER BY " & strOrderBy & ""

            '****************************
            '* Create objects
            '****************************
            Using scCommand As SqlCommand = New SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                Using sdaDataAdapter As SqlDataAdapter = New SqlDataAdapter(scCommand)
                    Dim dsDataSet As clsDsShippingService = New clsDsShippingService()

                    '*************************
                    '* Execute query
                    '*************************
                    sdaDataAdapter.Fill(dsDataSet, "ShippingService")
                    Return dsDataSet

                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbShippingService.GetDataSet: " & _
             "Error retrieving data from table ""ShippingService"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Filters by equality on one column per parameter, each column name taken from the parameter
    ''' name with its '@' removed. With an empty array no WHERE is added and the whole table is
    ''' returned, as from the unfiltered overload.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, _
     ByVal ParamArray aspParams() As SqlParameter) As clsDsShippingService

        Try

            '****************************
            '* Define SQL 
            '****************************
            Dim lstWhereParams As New List(Of String)
            Dim strSQL As String = "" & _
             "SELECT [ID], [CarrierID], [Name], [ChargeByWeight], [Interpolate], [Value1], [Charge1], [Value2], [Charge2], [Value3], [Charge3], [Value4], [Charge4], [Value5], [Charge5], [Value6], [Charge6], [Value7], [Charge7], [Value8], [Charge8], [Value9], [Charge9], [Value10], [Charge10], [Value11], [Charge11], [Value12], [Charge12], [Value13], [Charge13], [Value14], [Charge14], [Value15], [Charge15], [LastUpdated], [DBTimeStamp], [HQID], [Code]" & _
             " FROM [ShippingService]" & ""
            ' Example: parameters @CarrierID = 4 and @Code = "GRD" yield " WHERE [CarrierID] =
            ' @CarrierID AND [Code] = @Code", so a row must satisfy every condition.
            For Each prmParameter As SqlParameter In aspParams
                ' The name must start with '@' because the same text serves both as the
                ' placeholder in the SQL and as the name SqlClient binds the value to. This throw
                ' sits inside the Try, so it reaches the caller wrapped again, with the message
                ' beginning "clsDbShippingService.GetDataSet: Error retrieving data from table".
                If Not (prmParameter.ParameterName.StartsWith("@")) Then _
                 Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
                 prmParameter.ParameterName)
                ' Trim removes '@' from both ends, so "@Name" gives "[Name] = @Name". Any other
                ' text in the name, spaces included, becomes part of the bracketed column name. A
                ' name with no matching column fails only when the server runs the query.
                lstWhereParams.Add("[" & prmParameter.ParameterName.Trim("@"c) & _
                 "] = " & prmParameter.ParameterName)
            Next
            ' WHERE is added only when there is at least one condition, since "WHERE" with nothing
            ' after it is invalid SQL.
            If lstWhereParams.Count > 0 Then _
             strSQL &= " WHERE " & Join(lstWhereParams.ToArray, " AND ")

            '****************************
            '* Create objects
            '****************************
            Using scCommand As SqlCommand = New SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                ' AddRange attaches the caller's own SqlParameter objects to this command, and
                ' their names match the placeholders written into the SQL because both came from
                ' the same ParameterName. A SqlParameter can belong to only one parameter
                ' collection at a time, so an object still held by another command's collection
                ' makes this call throw.
                scCommand.Parameters.AddRange(aspParams)
                Using sdaDataAdapter As SqlDataAdapter = New SqlDataAdapter(scCommand)
                    Dim dsDataSet As clsDsShippingService = New clsDsShippingService()

                    '*************************
                    '* Execute query
                    '*************************
                    sdaDataAdapter.Fill(dsDataSet, "ShippingService")
                    Return dsDataSet

                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbShippingService.GetDataSet: " & _
             "Error retrieving data from table ""ShippingService"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Combines the parameter filter of the previous overload with a sort. CheckOrderByClause runs
    ''' first, then the WHERE clause is built, then ORDER BY is appended.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, _
     ByVal scConnection As SqlConnection, _
     ByVal ParamArray aspParams() As SqlParameter) As clsDsShippingService

        Try

            ' The check runs before any SQL is built or sent. A refused expression therefore
            ' throws inside the Try and comes back wrapped as an ApplicationException, with
            ' nothing executed.
            CheckOrderByClause(strOrderBy)

            '****************************
            '* Define SQL 
            '****************************
            Dim lstWhereParams As New List(Of String)
            Dim strSQL As String = "" & _
             "SELECT [ID], [CarrierID], [Name], [ChargeByWeight], [Interpolate], [Value1], [Charge1], [Value2], [Charge2], [Value3], [Charge3], [Value4], [Charge4], [Value5], [Charge5], [Value6], [Charge6], [Value7], [Charge7], [Value8], [Charge8], [Value9], [Charge9], [Value10], [Charge10], [Value11], [Charge11], [Value12], [Charge12], [Value13], [Charge13], [Value14], [Charge14], [Value15], [Charge15], [LastUpdated], [DBTimeStamp], [HQID], [Code]" & _
             " FROM [ShippingService]" & ""
            For Each prmParameter As SqlParameter In aspParams
                If Not (prmParameter.ParameterName.StartsWith("@")) Then _
                 Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
                 prmParameter.ParameterName)
                lstWhereParams.Add("[" & prmParameter.ParameterName.Trim("@"c) & _
                 "] = " & prmParameter.ParameterName)
            Next
            If lstWhereParams.Count > 0 Then _
             strSQL &= " WHERE " & Join(lstWhereParams.ToArray, " AND ")
            ' ORDER BY must follow the WHERE clause in SQL, which is why it is appended only after
            ' the conditions. Example: @HQID = 2 with "[ID]" gives "... WHERE [HQID] = @HQID ORDER
            ' BY [ID]".
            strSQL &= " ORDER BY " & strOrderBy

            '****************************
            '* Create objects
            '****************************
            Using scCommand As SqlCommand = New SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                ' Parameters are attached after the SQL text is complete; SqlClient binds them by
                ' name, so their order in the array does not matter.
                scCommand.Parameters.AddRange(aspParams)
                Using sdaDataAdapter As SqlDataAdapter = New SqlDataAdapter(scCommand)
                    Dim dsDataSet As clsDsShippingService = New clsDsShippingService()

                    '*************************
                    '* Execute query
                    '*************************
                    sdaDataAdapter.Fill(dsDataSet, "ShippingService")
                    Return dsDataSet

                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbShippingService.GetDataSet: " & _
             "Error retrieving data from table ""ShippingService"": " & ex.Message, ex)
        End Try

    End Function

    ' DataSetLike

    Friend Shared Function GetDataSetLike(ByVal scConnection As SqlConnection, _
     ByVal ParamArray aspParams() As SqlParameter) As clsDsShippingService

        ' Works like the parameter overload of GetDataSet, except that a parameter whose Value is
        ' a String is compared with LIKE, so % and _ wildcards in the value take effect; other
        ' values keep "=".
        Try

            '****************************
            '* Define SQL 
            '****************************
            Dim lstWhereParams As New List(Of String)
            Dim strSQL As String = "" & _
             "SELECT [ID], [CarrierID], [Name], [ChargeByWeight], [Interpolate], [Value1], [Charge1], [Value2], [Charge2], [Value3], [Charge3], [Value4], [Charge4], [Value5], [Charge5], [Value6], [Charge6], [Value7], [Charge7], [Value8], [Charge8], [Value9], [Charge9], [Value10], [Charge10], [Value11], [Charge11], [Value12], [Charge12], [Value13], [Charge13], [Value14], [Charge14], [Value15], [Charge15], [LastUpdated], [DBTimeStamp], [HQID], [Code]" & _
             " FROM [ShippingService]" & ""
            For Each prmParameter As SqlParameter In aspParams
                If Not (prmParameter.ParameterName.StartsWith("@")) Then _
                 Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
                 prmParameter.ParameterName)
                ' The test looks at the runtime type of Value, not at SqlDbType. A string value
                ' always gets LIKE, while a value of Nothing or DBNull.Value is not a String and
                ' gets "=". Example: @Name = "Ground%" and @CarrierID = 3 give "WHERE [Name] LIKE
                ' @Name AND [CarrierID] = @CarrierID", matching names starting with Ground for
                ' carrier 3.
                If TypeOf prmParameter.Value Is String Then
                    lstWhereParams.Add("[" & prmParameter.ParameterName.Trim("@"c) & _
                     "] LIKE " & prmParameter.ParameterName)
                Else
                    lstWhereParams.Add("[" & prmParameter.ParameterName.Trim("@"c) & _
                     "] = " & prmParameter.ParameterName)
                End If
            Next
            If lstWhereParams.Count > 0 Then _
             strSQL &= " WHERE " & Join(lstWhereParams.ToArray, " AND ")

            '****************************
            '* Create objects
            '****************************
            Using scCommand As SqlCommand = New SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                ' The values travel as parameters, so any wildcards reach the server as data
                ' inside the LIKE pattern. A caller that wants a literal % or _ must escape it in
                ' the value itself, for example as [%].
                scCommand.Parameters.AddRange(aspParams)
                Using sdaDataAdapter As SqlDataAdapter = New SqlDataAdapter(scCommand)
                    Dim dsDataSet As clsDsShippingService = New clsDsShippingService()

                    '*************************
                    '* Execute query
                    '*************************
                    sdaDataAdapter.Fill(dsDataSet, "ShippingService")
                    Return dsDataSet

                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbShippingService.GetDataSet: " & _
             "Error retrieving data from table ""ShippingService"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Combines the LIKE filtering of GetDataSetLike with the checked ORDER BY of GetDataSetSort,
    ''' built in this order: check, then WHERE, then ORDER BY.
    ''' </summary>
    Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, _
     ByVal scConnection As SqlConnection, _
     ByVal ParamArray aspParams() As SqlParameter) As clsDsShippingService

        Try

            CheckOrderByClause(strOrderBy)

            '****************************
            '* Define SQL 
            '****************************
            Dim lstWhereParams As New List(Of String)
            Dim strSQL As String = "" & _
             "SELECT [ID], [CarrierID], [Name], [ChargeByWeight], [Interpolate], [Value1], [Charge1], [Value2], [Charge2], [Value3], [Charge3], [Value4], [Charge4], [Value5], [Charge5], [Value6], [Charge6], [Value7], [Charge7], [Value8], [Charge8], [Value9], [Charge9], [Value10], [Charge10], [Value11], [Charge11], [Value12], [Charge12], [Value13], [Charge13], [Value14], [Charge14], [Value15], [Charge15], [LastUpdated], [DBTimeStamp], [HQID], [Code]" & _
             " FROM [ShippingService]" & ""
            For Each prmParameter As SqlParameter In aspParams
                If Not (prmParameter.ParameterName.StartsWith("@")) Then _
                 Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
                 prmParameter.ParameterName)
                ' Same rule as in GetDataSetLike: String values get LIKE, and every other value,
                ' Nothing included, gets "=".
                If TypeOf prmParameter.Value Is String Then
                    lstWhereParams.Add("[" & prmParameter.ParameterName.Trim("@"c) & _
                     "] LIKE " & prmParameter.ParameterName)
                Else
                    lstWhereParams.Add("[" & prmParameter.ParameterName.Trim("@"c) & _
                     "] = " & prmParameter.ParameterName)
                End If
            Next
            If lstWhereParams.Count > 0 Then _
             strSQL &= " WHERE " & Join(lstWhereParams.ToArray, " AND ")
            ' Example: @Code = "G%" with "[Name] ASC" gives "... WHERE [Code] LIKE @Code ORDER BY
            ' [Name] ASC".
            strSQL &= " ORDER BY " & strOrderBy

            '****************************
            '* Create objects
            '****************************
            Using scCommand As SqlCommand = New SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)
                Using sdaDataAdapter As SqlDataAdapter = New SqlDataAdapter(scCommand)
                    Dim dsDataSet As clsDsShippingService = New clsDsShippingService()

                    '*************************
                    '* Execute query
                    '*************************
                    sdaDataAdapter.Fill(dsDataSet, "ShippingService")
                    Return dsDataSet

                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbShippingService.GetDataSet: " & _
             "Error retrieving data from table ""ShippingService"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Selects the rows whose ID equals intID. When none match, the returned dataset holds an empty
    ''' ShippingService table rather than raising an error.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, _
     ByVal intID As Integer) As clsDsShippingService

        Try

            '****************************
            '* Define SQL 
            '****************************
            Const strSQL As String = "" & _
             "SELECT [ID], [CarrierID], [Name], [ChargeByWeight], [Interpolate], [Value1], [Charge1], [Value2], [Charge2], [Value3], [Charge3], [Value4], [Charge4], [Value5], [Charge5], [Value6], [Charge6], [Value7], [Charge7], [Value8], [Charge8], [Value9], [Charge9], [Value10], [Charge10], [Value11], [Charge11], [Value12], [Charge12], [Value13], [Charge13], [Value14], [Charge14], [Value15], [Charge15], [LastUpdated], [DBTimeStamp], [HQID], [Code]" & _
             " FROM [ShippingService]" & _
             " WHERE [ID] = @ID"

            '****************************
            '* Create objects
            '****************************
            Using scCommand As SqlCommand = New SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                ' AddWithValue infers the parameter type from the Integer argument, so @ID is sent
                ' as an int and the SQL text stays the same across calls.
                scCommand.Parameters.AddWithValue("@ID", intID)
                Using sdaDataAdapter As SqlDataAdapter = New SqlDataAdapter(scCommand)
                    Dim dsDataSet As clsDsShippingService = New clsDsShippingService()

                    '*************************
                    '* Execute query
                    '*************************
                    sdaDataAdapter.Fill(dsDataSet, "ShippingService")
                    Return dsDataSet

                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbShippingService.GetDataSet: " & _
             "Error retrieving data from table ""ShippingService"": " & ex.Message, ex)
        End Try

    End Function


    ''' <summary>
    ''' Same ID filter with a sort appended after the WHERE clause. The SQL is a Dim rather than a
    ''' Const because strOrderBy is known only at run time.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, _
     ByVal scConnection As SqlConnection, _
     ByVal intID As Integer) As clsDsShippingService

        Try

            CheckOrderByClause(strOrderBy)

            '****************************
            '* Define SQL 
            '****************************
            Dim strSQL As String = "" & _
             "SELECT [ID], [CarrierID], [Name], [ChargeByWeight], [Interpolate], [Value1], [Charge1], [Value2], [Charge2], [Value3], [Charge3], [Value4], [Charge4], [Value5], [Charge5], [Value6], [Charge6], [Value7], [Charge7], [Value8], [Charge8], [Value9], [Charge9], [Value10], [Charge10], [Value11], [Charge11], [Value12], [Charge12], [Value13], [Charge13], [Value14], [Charge14], [Value15], [Charge15], [LastUpdated], [DBTimeStamp], [HQID], [Code]" & _
             " FROM [ShippingService]" & _
             " WHERE [ID] = @ID ORDER BY " & strOrderBy & ""

            '****************************
            '* Create objects
            '****************************
            Using scCommand As SqlCommand = New SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddWithValue("@ID", intID)
                Using sdaDataAdapter As SqlDataAdapter = New SqlDataAdapter(scCommand)
                    Dim dsDataSet As clsDsShippingService = New clsDsShippingService()

                    '*************************
                    '* Execute query
                    '*************************
                    sdaDataAdapter.Fill(dsDataSet, "ShippingService")
                    Return dsDataSet

                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbShippingService.GetDataSet: " & _
             "Error retrieving data from table ""ShippingService"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Runs the same query as the intID overload of GetDataSet and returns the same dataset type;
    ''' only the method name in the error message differs. Every matching row comes back, none
    ''' included, since nothing here limits the result to one row.
    ''' </summary>
    Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, _
     ByVal intID As Integer) As clsDsShippingService

        Try

            '****************************
            '* Define SQL 
            '****************************
            Const strSQL As String = "" & _
             "SELECT [ID], [CarrierID], [Name], [ChargeByWeight], [Interpolate], [Value1], [Charge1], [Value2], [Charge2], [Value3], [Charge3], [Value4], [Charge4], [Value5], [Charge5], [Value6], [Charge6], [Value7], [Charge7], [Value8], [Charge8], [Value9], [Charge9], [Value10], [Charge10], [Value11], [Charge11], [Value12], [Charge12], [Value13], [Charge13], [Value14], [Charge14], [Value15], [Charge15], [LastUpdated], [DBTimeStamp], [HQID], [Code]" & _
             " FROM [ShippingService]" & _
             " WHERE [ID] = @ID"

            '****************************
            '* Create objects
            '****************************
            Using scCommand As SqlCommand = New SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddWithValue("@ID", intID)
                Using sdaDataAdapter As SqlDataAdapter = New SqlDataAdapter(scCommand)
                    Dim dsDataSet As clsDsShippingService = New clsDsShippingService()

                    '*************************
                    '* Execute query
                    '*************************
                    sdaDataAdapter.Fill(dsDataSet, "ShippingService")
                    Return dsDataSet

                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' The GetRecord prefix in this message is what tells a caller's log that the failure
            ' came from this method rather than from a GetDataSet overload.
            Throw New ApplicationException("clsDbShippingService.GetRecord: " & _
             "Error retrieving data from table ""ShippingService"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Builds its equality filter from the parameter names exactly as the matching GetDataSet
    ''' overload does. With no parameters the whole table comes back.
    ''' </summary>
    Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, _
     ByVal ParamArray aspParams() As SqlParameter) As clsDsShippingService

        Try

            '****************************
            '* Define SQL 
            '****************************
            Dim lstWhereParams As New List(Of String)
            Dim strSQL As String = "" & _
             "SELECT [ID], [CarrierID], [Name], [ChargeByWeight], [Interpolate], [Value1], [Charge1], [Value2], [Charge2], [Value3], [Charge3], [Value4], [Charge4], [Value5], [Charge5], [Value6], [Charge6], [Value7], [Charge7], [Value8], [Charge8], [Value9], [Charge9], [Value10], [Charge10], [Value11], [Charge11], [Value12], [Charge12], [Value13], [Charge13], [Value14], [Charge14], [Value15], [Charge15], [LastUpdated], [DBTimeStamp], [HQID], [Code]" & _
             " FROM [ShippingService]" & ""
            For Each prmParameter As SqlParameter In aspParams
                If Not (prmParameter.ParameterName.StartsWith("@")) Then _
                 Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
                 prmParameter.ParameterName)
                ' Example: "@ID" becomes "[ID] = @ID", and several conditions are joined with "
                ' AND ", so every one of them must hold.
                lstWhereParams.Add("[" & prmParameter.ParameterName.Trim("@"c) & _
                 "] = " & prmParameter.ParameterName)
            Next
            If lstWhereParams.Count > 0 Then _
             strSQL &= " WHERE " & Join(lstWhereParams.ToArray, " AND ")

            '****************************
            '* Create objects
            '****************************
            Using scCommand As SqlCommand = New SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)
                Using sdaDataAdapter As SqlDataAdapter = New SqlDataAdapter(scCommand)
                    Dim dsDataSet As clsDsShippingService = New clsDsShippingService()

                    '*************************
                    '* Execute query
                    '*************************
                    sdaDataAdapter.Fill(dsDataSet, "ShippingService")
                    Return dsDataSet

                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbShippingService.GetRecord: " & _
             "Error retrieving data from table ""ShippingService"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' LIKE variant of GetRecord, building its WHERE clause the same way as GetDataSetLike.
    ''' </summary>
    Friend Shared Function GetRecordLike(ByVal scConnection As SqlConnection, _
     ByVal ParamArray aspParams() As SqlParameter) As clsDsShippingService

        Try

            '****************************
            '* Define SQL 
            '****************************
            Dim lstWhereParams As New List(Of String)
            Dim strSQL As String = "" & _
             "SELECT [ID], [CarrierID], [Name], [ChargeByWeight], [Interpolate], [Value1], [Charge1], [Value2], [Charge2], [Value3], [Charge3], [Value4], [Charge4], [Value5], [Charge5], [Value6], [Charge6], [Value7], [Charge7], [Value8], [Charge8], [Value9], [Charge9], [Value10], [Charge10], [Value11], [Charge11], [Value12], [Charge12], [Value13], [Charge13], [Value14], [Charge14], [Value15], [Charge15], [LastUpdated], [DBTimeStamp], [HQID], [Code]" & _
             " FROM [ShippingService]" & ""
            For Each prmParameter As SqlParameter In aspParams
                If Not (prmParameter.ParameterName.StartsWith("@")) Then _
                 Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
                 prmParameter.ParameterName)
                ' A String value without % or _, such as "Ground", still goes through LIKE, which
                ' then matches only the whole value.
                If TypeOf prmParameter.Value Is String Then
                    lstWhereParams.Add("[" & prmParameter.ParameterName.Trim("@"c) & _
                     "] LIKE " & prmParameter.ParameterName)
                Else
                    lstWhereParams.Add("[" & prmParameter.ParameterName.Trim("@"c) & _
                     "] = " & prmParameter.ParameterName)
                End If
            Next
            ' With an empty parameter array no WHERE is added and every row of the table is
            ' returned.
            If lstWhereParams.Count > 0 Then _
             strSQL &= " WHERE " & Join(lstWhereParams.ToArray, " AND ")

            '****************************
            '* Create objects
            '****************************
            Using scCommand As SqlCommand = New SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)
                Using sdaDataAdapter As SqlDataAdapter = New SqlDataAdapter(scCommand)
                    Dim dsDataSet As clsDsShippingService = New clsDsShippingService()

                    '*************************
                    '* Execute query
                    '*************************
                    sdaDataAdapter.Fill(dsDataSet, "ShippingService")
                    Return dsDataSet

                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' The wrapped message carries the GetRecord prefix, as in the other GetRecord
            ' overloads.
            Throw New ApplicationException("clsDbShippingService.GetRecord: " & _
             "Error retrieving data from table ""ShippingService"": " & ex.Message, ex)
        End Try

    End Function

#End Region
End Class
