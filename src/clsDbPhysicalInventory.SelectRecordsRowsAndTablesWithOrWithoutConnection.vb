' Reads rows of the PhysicalInventory table into the typed clsDsPhysicalInventory dataset, a
' clsDtPhysicalInventory table or a single clsDrPhysicalInventory row. Most methods build the same
' nine-column SELECT and turn each SqlParameter passed in into a WHERE term named after that
' parameter, joined with AND. The Like variants use LIKE for string values, and the Sort variants
' append an ORDER BY clause given by the caller. GetRecord and GetRecordLike open and close their
' own connection from Settings.RmsConnectionString, while the rest run on a connection the caller
' supplies. Every method wraps failures in an ApplicationException that keeps the inner exception,
' except ThreadAbortException, which passes through unchanged.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbPhysicalInventory

#Region "GetRecord"
	Friend Shared Function GetRecord(ByVal ParamArray aspParams() As SqlParameter) As clsDsPhysicalInventory
		Dim dsRecord As clsDsPhysicalInventory
		Try
			Dim alstCriteria As New List(Of String)
			Dim strSql As String = "SELECT [ID], [StoreID], [OpenTime], [CloseTime], [Status], [LastRefresh], [Description], [Code], [DBTimeStamp] FROM [PhysicalInventory]"
			For Each spParam As SqlParameter In aspParams
				' The name serves as both the column name and the placeholder, so a missing '@' is
				' refused. This throw is inside the Try, so the caller receives it wrapped again
				' by the generic catch below.
				If Not (spParam.ParameterName.StartsWith("@")) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' Trim removes '@' from both ends of the name. Only the placeholder enters the SQL
				' text, never the value.
				alstCriteria.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
			Next spParam
			If (alstCriteria.Count > 0) Then strSql &= " WHERE " & Join(alstCriteria.ToArray, " AND ")

			' The connection is created and disposed here, so the caller needs no connection of
			' its own. On an exception, the Using disposal alone closes it.
			Using cnMain As New SqlConnection(Settings.RmsConnectionString)
				cnMain.Open()
				Using cmMain As New SqlCommand(strSql, cnMain)
					' The timeout is in seconds. A query that runs longer raises a SqlException,
					' which the catch below wraps.
					cmMain.CommandTimeout = 15
					' The caller's SqlParameter objects themselves go into this command. ADO.NET
					' allows a parameter in only one collection at a time, so each call needs
					' freshly built parameters.
					cmMain.Parameters.AddRange(aspParams)
					Using daMain As New SqlDataAdapter(cmMain)
						dsRecord = New clsDsPhysicalInventory()
						' Fill maps the result onto the dataset's "PhysicalInventory" table, so
						' the column list above has to match that typed table's schema.
						daMain.Fill(dsRecord, "PhysicalInventory")
					End Using
				End Using
				cnMain.Close()
			End Using

		Catch exp As System.Threading.ThreadAbortException
			' Rethrown as is, so a thread abort is not turned into an ApplicationException by the
			' next catch.
			Throw
		Catch exp As Exception
			' Any other failure, including the '@' check above, is wrapped with the table name,
			' and the original is kept as InnerException.
			Throw New ApplicationException("clsDbPhysicalInventory.GetRecord: Error retrieving data from table ""PhysicalInventory"": " & exp.Message, exp)
		End Try
		' Reached only when the Try completed, so dsRecord is always assigned here.
		Return dsRecord
	End Function	'GetRecord

	''' <summary>
	''' Works like GetRecord, except that string-valued parameters are matched with LIKE. The caller
	''' puts any wildcards in the value itself, for example "%North%" for a Description containing
	''' North. A string with no wildcard behaves like equality.
	''' </summary>
	Friend Shared Function GetRecordLike(ByVal ParamArray aspParams() As SqlParameter) As clsDsPhysicalInventory
		Dim dsRecord As clsDsPhysicalInventory
		Try
			Dim alstCriteria As New List(Of String)
			Dim strSql As String = "SELECT [ID], [StoreID], [OpenTime], [CloseTime], [Status], [LastRefresh], [Description], [Code], [DBTimeStamp] FROM [PhysicalInventory]"
			For Each spParam As SqlParameter In aspParams
				If Not (spParam.ParameterName.StartsWith("@")) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' TypeOf returns False for Nothing, DBNull and non-string values such as numbers
				' and dates. Only real String values switch to LIKE; everything else keeps '='.
				If (TypeOf (spParam.Value) Is String) Then
					alstCriteria.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
				Else
					alstCriteria.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
				End If
			Next spParam
			If (alstCriteria.Count > 0) Then strSql &= " WHERE " & Join(alstCriteria.ToArray, " AND ")

			Using cnMain As New SqlConnection(Settings.RmsConnectionString)
				cnMain.Open()
				Using cmMain As New SqlCommand(strSql, cnMain)
					cmMain.CommandTimeout = 15
					cmMain.Parameters.AddRange(aspParams)
					Using daMain As New SqlDataAdapter(cmMain)
						dsRecord = New clsDsPhysicalInventory()
						daMain.Fill(dsRecord, "PhysicalInventory")
					End Using
				End Using
				cnMain.Close()
			End Using

		Catch exp As System.Threading.ThreadAbortException
			Throw
		Catch exp As Exception
			Throw New ApplicationException("clsDbPhysicalInventory.GetRecord: Error retrieving data from table ""PhysicalInventory"": " & exp.Message, exp)
		End Try
		Return dsRecord
	End Function	'GetRecordLike

#End Region

#Region "GetDataRow"

    ''' <summary>
    ''' Returns the first row of the unfiltered table, or Nothing when the table is empty. Without
    ''' ORDER BY, SQL Server does not define which row comes first.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection) As clsDrPhysicalInventory
        Dim drRow As clsDrPhysicalInventory = Nothing
        Try
            Dim strSql As String = "SELECT [ID], [StoreID], [OpenTime], [CloseTime], [Status], [LastRefresh], [Description], [Code], [DBTimeStamp] FROM [PhysicalInventory]"
            ' Runs on the caller's connection. SqlDataAdapter.Fill opens a closed connection and
            ' closes it again afterward, and it leaves an open connection open, so the
            ' connection's state is unchanged.
            Using cmDr As New SqlCommand(strSql, scConnection)
                cmDr.CommandTimeout = 15
                Using daDr As New SqlDataAdapter(cmDr)
                    Using dtDr As New clsDtPhysicalInventory()
                        daDr.Fill(dtDr)
                        If dtDr.Rows.Count > 0 Then
                            ' The typed table creates its rows as clsDrPhysicalInventory, which is
                            ' what lets this cast hold. The row is taken before the table's Using
                            ' block ends.
                            drRow = DirectCast(dtDr.Rows(0), clsDrPhysicalInventory)
                        End If
                    End Using
                End Using
            End Using
        Catch exp As System.Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            Throw New ApplicationException("clsDbPhysicalInventory.GetDataRow: Error retrieving data from table ""PhysicalInventory"": " & exp.Message, exp)
        End Try
        Return drRow
    End Function    'GetDataRow

    ''' <summary>
    ''' Applies the same equality filter as GetRecord, but on the caller's connection, and returns
    ''' only the first matching row. Filtering on ID alone yields the row with that ID, or Nothing.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDrPhysicalInventory
        Dim drRow As clsDrPhysicalInventory = Nothing
        Try
            Dim alstCriteria As New List(Of String)
            Dim strSql As String = "SELECT [ID], [StoreID], [OpenTime], [CloseTime], [Status], [LastRefresh], [Description], [Code], [DBTimeStamp] FROM [PhysicalInventory]"
            For Each spParam As SqlParameter In aspParams
                If Not (spParam.ParameterName.StartsWith("@")) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                alstCriteria.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next spParam
            If (alstCriteria.Count > 0) Then strSql &= " WHERE " & Join(alstCriteria.ToArray, " AND ")

            Using cmDr As New SqlCommand(strSql, scConnection)
                cmDr.CommandTimeout = 15
                ' These parameter instances become attached to this command, just as in GetRecord.
                cmDr.Parameters.AddRange(aspParams)
                Using daDr As New SqlDataAdapter(cmDr)
                    Using dtDr As New clsDtPhysicalInventory()
                        daDr.Fill(dtDr)
                        If dtDr.Rows.Count > 0 Then
                            drRow = DirectCast(dtDr.Rows(0), clsDrPhysicalInventory)
                        End If
                    End Using
                End Using
            End Using
        Catch exp As System.Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            Throw New ApplicationException("clsDbPhysicalInventory.GetDataRow: Error retrieving data from table ""PhysicalInventory"": " & exp.Message, exp)
        End Try
        Return drRow
    End Function    'GetDataRow

    Friend Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDrPhysicalInventory
        Dim drRow As clsDrPhysicalInventory = Nothing
        Try
            Dim alstCriteria As New List(Of String)
            Dim strSql As String = "SELECT [ID], [StoreID], [OpenTime], [CloseTime], [Status], [LastRefresh], [Description], [Code], [DBTimeStamp] FROM [PhysicalInventory]"
            For Each spParam As SqlParameter In aspParams
                If Not (spParam.ParameterName.StartsWith("@")) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                If (TypeOf (spParam.Value) Is String) Then
                    alstCriteria.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    alstCriteria.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next spParam
            If (alstCriteria.Count > 0) Then strSql &= " WHERE " & Join(alstCriteria.ToArray, " AND ")

            Using cmDr As New SqlCommand(strSql, scConnection)
                cmDr.CommandTimeout = 15
                cmDr.Parameters.AddRange(aspParams)
                Using daDr As New SqlDataAdapter(cmDr)
                    Using dtDr As New clsDtPhysicalInventory()
                        daDr.Fill(dtDr)
                        If dtDr.Rows.Count > 0 Then
                            drRow = DirectCast(dtDr.Rows(0), clsDrPhysicalInventory)
                        End If
                    End Using
                End Using
            End Using
        Catch exp As System.Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            Throw New ApplicationException("clsDbPhysicalInventory.GetDataRow: Error retrieving data from table ""PhysicalInventory"": " & exp.Message, exp)
        End Try
        Return drRow
    End Function    'GetDataRowLike

    ''' <summary>
    ''' Looks up the row whose ID equals intID through a fixed query, with no name checks needed.
    ''' Nothing is returned when no row has that ID.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal intID As Int32) As clsDrPhysicalInventory
        Dim drRow As clsDrPhysicalInventory = Nothing
        Try
            Dim strSql As String = "SELECT [ID], [StoreID], [OpenTime], [CloseTime], [Status], [LastRefresh], [Description], [Code], [DBTimeStamp] FROM [PhysicalInventory] WHERE [ID] = @ID"
            Using cmDr As New SqlCommand(strSql, scConnection)
                cmDr.CommandTimeout = 15
                ' AddWithValue infers the SQL type from the Int32 argument, so ID is compared as
                ' an int.
                cmDr.Parameters.AddWithValue("@ID", intID)
                Using daDr As New SqlDataAdapter(cmDr)
                    Using dtDr As New clsDtPhysicalInventory()
                        daDr.Fill(dtDr)
                        If dtDr.Rows.Count > 0 Then
                            drRow = DirectCast(dtDr.Rows(0), clsDrPhysicalInventory)
                        End If
                    End Using
                End Using
            End Using
        Catch exp As System.Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            Throw New ApplicationException("clsDbPhysicalInventory.GetDataRow: Error retrieving data from table ""PhysicalInventory"": " & exp.Message, exp)
        End Try
        Return drRow
    End Function    'GetDataRow

#End Region

#Region "GetDataTable"

    ''' <summary>
    ''' Loads every row of the table into a new typed table on the caller's connection. When there
    ''' are no rows, an empty table is returned, not Nothing.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection) As clsDtPhysicalInventory
        Try
            Dim strSql As String = "SELECT [ID], [StoreID], [OpenTime], [CloseTime], [Status], [LastRefresh], [Description], [Code], [DBTimeStamp] FROM [PhysicalInventory]"
            Using cmDt As New SqlCommand(strSql, scConnection)
                cmDt.CommandTimeout = 15
                Using daDt As New SqlDataAdapter(cmDt)
                    Dim dtRecord As New clsDtPhysicalInventory()
                    daDt.Fill(dtRecord)
                    ' Returning inside the Using blocks disposes the adapter and the command on
                    ' the way out. The table itself goes to the caller, who then owns it.
                    Return dtRecord
                End Using
            End Using
        Catch exp As System.Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            Throw New ApplicationException("clsDbPhysicalInventory.GetDataTable: Error retrieving data from table ""PhysicalInventory"": " & exp.Message, exp)
        End Try
    End Function    'GetDataTable

    ''' <summary>
    ''' Works like the single-argument GetDataTable, but the rows are ordered by strOrderBy, which
    ''' is pasted into the SQL text as written, for example "[OpenTime] DESC, [ID]".
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection) As clsDtPhysicalInventory
        Try
            If strOrderBy IsNot Nothing AndAlso (strOrderBy.Contains(";") OrElse strOrderBy.Contains("--") OrElse strOrderBy.Contains("/*") OrElse strOrderBy.Contains("'")) Then Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
            Dim strSql As String = "SELECT [ID], [StoreID], [OpenTime], [CloseTime], [Status], [LastRefresh], [Description], [Code], [DBTimeStamp] FROM [PhysicalInventory] ORDER BY " & strOrderBy
            Using cmDt As New SqlCommand(strSql, scConnection)
                cmDt.CommandTimeout = 15
                Using daDt As New SqlDataAdapter(cmDt)
                    Dim dtRecord As New clsDtPhysicalInventory()
                    daDt.Fill(dtRecord)
                    Return dtRecord
                End Using
            End Using
        Catch exp As System.Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            Throw New ApplicationException("clsDbPhysicalInventory.GetDataTable: Error retrieving data from table ""PhysicalInventory"": " & exp.Message, exp)
        End Try
    End Function    'GetDataTableSort

    ''' <summary>
    ''' The equality-filtered version of GetDataTable: all matching rows come back. With no
    ''' parameters, it returns the whole table, like the single-argument overload.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDtPhysicalInventory
        Try
            Dim alstCriteria As New List(Of String)
            Dim strSql As String = "SELECT [ID], [StoreID], [OpenTime], [CloseTime], [Status], [LastRefresh], [Description], [Code], [DBTimeStamp] FROM [PhysicalInventory]"
            For Each spParam As SqlParameter In aspParams
                If Not (spParam.ParameterName.StartsWith("@")) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                alstCriteria.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next spParam
            If (alstCriteria.Count > 0) Then strSql &= " WHERE " & Join(alstCriteria.ToArray, " AND ")

            Using cmDt As New SqlCommand(strSql, scConnection)
                cmDt.CommandTimeout = 15
                cmDt.Parameters.AddRange(aspParams)
                Using daDr As New SqlDataAdapter(cmDt)
                    Dim dtRecord As New clsDtPhysicalInventory()
                    daDr.Fill(dtRecord)
                    Return dtRecord
                End Using
            End Using
        Catch exp As System.Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            Throw New ApplicationException("clsDbPhysicalInventory.GetDataTable: Error retrieving data from table ""PhysicalInventory"": " & exp.Message, exp)
        End Try
    End Function    'GetDataTable

    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDtPhysicalInventory
        Try
            Dim alstCriteria As New List(Of String)
            Dim strSql As String = "SELECT [ID], [StoreID], [OpenTime], [CloseTime], [Status], [LastRefresh], [Description], [Code], [DBTimeStamp] FROM [PhysicalInventory]"
            For Each spParam As SqlParameter In aspParams
                If Not (spParam.ParameterName.StartsWith("@")) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                alstCriteria.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next spParam
            If (alstCriteria.Count > 0) Then strSql &= " WHERE " & Join(alstCriteria.ToArray, " AND ")
            If strOrderBy IsNot Nothing AndAlso (strOrderBy.Contains(";") OrElse strOrderBy.Contains("--") OrElse strOrderBy.Contains("/*") OrElse strOrderBy.Contains("'")) Then Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
            strSql &= " ORDER BY " & strOrderBy

            Using cmDt As New SqlCommand(strSql, scConnection)
                cmDt.CommandTimeout = 15
                cmDt.Parameters.AddRange(aspParams)
                Using daDr As New SqlDataAdapter(cmDt)
                    Dim dtRecord As New clsDtPhysicalInventory()
                    daDr.Fill(dtRecord)
                    Return dtRecord
                End Using
            End Using
        Catch exp As System.Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            Throw New ApplicationException("clsDbPhysicalInventory.GetDataTable: Error retrieving data from table ""PhysicalInventory"": " & exp.Message, exp)
        End Try
    End Function    'GetDataTableSort

    Friend Shared Function GetDataTableLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDtPhysicalInventory
        Try
            Dim alstCriteria As New List(Of String)
            Dim strSql As String = "SELECT [ID], [StoreID], [OpenTime], [CloseTime], [Status], [LastRefresh], [Description], [Code], [DBTimeStamp] FROM [PhysicalInventory]"
            For Each spParam As SqlParameter In aspParams
                If Not (spParam.ParameterName.StartsWith("@")) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                If (TypeOf (spParam.Value) Is String) Then
                    alstCriteria.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    alstCriteria.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next spParam
            If (alstCriteria.Count > 0) Then strSql &= " WHERE " & Join(alstCriteria.ToArray, " AND ")

            Using cmDt As New SqlCommand(strSql, scConnection)
                cmDt.CommandTimeout = 15
                ' The same one-collection rule applies here: these parameter objects stay attached
                ' to this command.
                cmDt.Parameters.AddRange(aspParams)
                Using daDr As New SqlDataAdapter(cmDt)
                    Dim dtRecord As New clsDtPhysicalInventory()
                    daDr.Fill(dtRecord)
                    Return dtRecord
                End Using
            End Using
        Catch exp As System.Threading.ThreadAbortException
            Throw
        Catch exp As Exception
            Throw New ApplicationException("clsDbPhysicalInventory.GetDataTable: Error retrieving data from table ""PhysicalInventory"": " & exp.Message, exp)
        End Try
    End Function    'GetDataTableLike

#End Region

End Class	'clsDbPhysicalInventory
