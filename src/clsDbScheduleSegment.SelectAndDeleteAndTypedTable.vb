' Reads and deletes rows of the ScheduleSegment table through ADO.NET, and filters rows already
' loaded in memory. Each query method builds a SELECT over the same eight columns, adds a WHERE
' clause made from the caller's SqlParameters, and fills a new clsDsScheduleSegment. It uses the
' caller's connection and transaction. Database errors are wrapped in an ApplicationException that
' carries the method name, except ThreadAbortException, which passes through unchanged. The two
' Lookup methods never touch the database: they turn the same kind of parameters into a
' DataTable.Select expression over an already filled clsDtScheduleSegment.
Imports System.Data.SqlClient
Imports System.Runtime.Serialization

Partial Friend NotInheritable Class clsDbScheduleSegment

#Region "Typed Datatable and Datarow"
  Partial Friend Class clsDtScheduleSegment
    Inherits TypedTableBase(Of clsDrScheduleSegment)

    ''' <summary>
    ''' Gives the table the name "ScheduleSegment", the same name every Fill call below targets.
    ''' InitClass runs between BeginInit and EndInit, so the table's initialisation is bracketed as
    ''' one unit.
    ''' </summary>
    Public Sub New()
      MyBase.New()
      Me.TableName = "ScheduleSegment"
      Me.BeginInit()
      Me.InitClass()
      Me.EndInit()
    End Sub

    ''' <summary>
    ''' Copies settings from an existing table. CaseSensitive, Locale and Namespace are set only
    ''' when they differ from the owning DataSet's values, so values the table would inherit stay
    ''' inherited. The table must belong to a DataSet, because table.DataSet is read without a
    ''' check.
    ''' </summary>
    Friend Sub New(ByVal table As DataTable)
      MyBase.New()
      Me.TableName = table.TableName
      If (table.CaseSensitive <> table.DataSet.CaseSensitive) Then
        Me.CaseSensitive = table.CaseSensitive
      End If
      If (table.Locale.ToString <> table.DataSet.Locale.ToString) Then
        Me.Locale = table.Locale
      End If
      If (table.Namespace <> table.DataSet.Namespace) Then
        Me.Namespace = table.Namespace
      End If
      Me.Prefix = table.Prefix
      Me.MinimumCapacity = table.MinimumCapacity
    End Sub

    ''' <summary>
    ''' Used when deserialising: the base constructor restores the table from info, then InitVars
    ''' runs.
    ''' </summary>
    Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
      MyBase.New(info, context)
      Me.InitVars()
    End Sub

#Region "Columns"
    ''' <summary>
    ''' Each column property returns a stored DataColumn, one per column listed in the SELECT
    ''' statements below.
    ''' </summary>
    Public ReadOnly Property IDColumn() As DataColumn
      Get
        Return m_dcID
      End Get
    End Property

    Public ReadOnly Property HQIDColumn() As DataColumn
      Get
        Return m_dcHQID
      End Get
    End Property

    Public ReadOnly Property ScheduleIDColumn() As DataColumn
      Get
        Return m_dcScheduleID
      End Get
    End Property

    Public ReadOnly Property StartDayColumn() As DataColumn
      Get
        Return m_dcStartDay
      End Get
    End Property

    Public ReadOnly Property EndDayColumn() As DataColumn
      Get
        Return m_dcEndDay
      End Get
    End Property

    Public ReadOnly Property StartTimeColumn() As DataColumn
      Get
        Return m_dcStartTime
      End Get
    End Property

    Public ReadOnly Property EndTimeColumn() As DataColumn
      Get
        Return m_dcEndTime
      End Get
    End Property

    Public ReadOnly Property DBTimeStampColumn() As DataColumn
      Get
        Return m_dcDBTimeStamp
      End Get
    End Property
#End Region

#Region "Public members"

#End Region

  End Class
#End Region

  Friend Shared Function GetDataSetLike(scConnection As SqlConnection, stTransaction As SqlTransaction, ParamArray aspParams() As SqlParameter) As clsDsScheduleSegment
    Dim dsScheduleSegment As clsDsScheduleSegment
    Try
      Dim collWhere As New List(Of String)
      Dim strSQL As String = "SELECT [ID], [HQID], [ScheduleID], [StartDay], [EndDay], [StartTime], [EndTime], [DBTimeStamp] FROM [ScheduleSegment]"
      For Each pParam As SqlParameter In aspParams
        ' This check runs inside the Try, so its ApplicationException is caught below and wrapped
        ' in a second ApplicationException.
        If Not pParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & pParam.ParameterName)
        End If
        If TypeOf pParam.Value Is String Then
          collWhere.Add("[" & pParam.ParameterName.Trim("@"c) & "] LIKE " & pParam.ParameterName)
        Else
          collWhere.Add("[" & pParam.ParameterName.Trim("@"c) & "] = " & pParam.ParameterName)
        End If
      Next
      If collWhere.Count > 0 Then
        strSQL &= " WHERE " & Join(collWhere.ToArray, " AND ")
      End If
      Using cmdSelect As New SqlCommand(strSQL, scConnection, stTransaction)
        cmdSelect.CommandTimeout = 15
        ' The caller's parameter objects themselves are attached to this command, so the
        ' placeholders in the WHERE text bind to exactly the values that were inspected above.
        cmdSelect.Parameters.AddRange(aspParams)
        Using adData As New SqlDataAdapter(cmdSelect)
          dsScheduleSegment = New clsDsScheduleSegment()
          ' Rows go into the dataset table named "ScheduleSegment". If nothing matches, that table
          ' is left empty and the dataset is still returned.
          adData.Fill(dsScheduleSegment, "ScheduleSegment")
        End Using
      End Using
    Catch exc As Threading.ThreadAbortException
      Throw
    Catch exc As Exception
      Throw New ApplicationException("clsDbScheduleSegment.GetDataSet: Error retrieving data from table ""ScheduleSegment"": " & exc.Message, exc)
    End Try

    Return dsScheduleSegment
  End Function

  ''' <summary>
  ''' Same filtering as GetDataSetLike, then strOrderBy is appended as raw SQL text after ORDER BY,
  ''' not as a parameter. It must therefore be a complete ORDER BY expression such as "[StartDay],
  ''' [StartTime]". An empty string leaves "ORDER BY" with nothing after it, and the query fails.
  ''' </summary>
  Friend Shared Function GetDataSetLikeSort(strOrderBy As String, scConnection As SqlConnection, stTransaction As SqlTransaction, ParamArray aspParams() As SqlParameter) As clsDsScheduleSegment
    Dim dsScheduleSegment As clsDsScheduleSegment
    Try
      Dim collWhere As New List(Of String)
      Dim strSQL As String = "SELECT [ID], [HQID], [ScheduleID], [StartDay], [EndDay], [StartTime], [EndTime], [DBTimeStamp] FROM [ScheduleSegment]"
      For Each pParam As SqlParameter In aspParams
        If Not pParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & pParam.ParameterName)
        End If
        If TypeOf pParam.Value Is String Then
          collWhere.Add("[" & pParam.ParameterName.Trim("@"c) & "] LIKE " & pParam.ParameterName)
        Else
          collWhere.Add("[" & pParam.ParameterName.Trim("@"c) & "] = " & pParam.ParameterName)
        End If
      Next
      If collWhere.Count > 0 Then
        strSQL &= " WHERE " & Join(collWhere.ToArray, " AND ")
      End If
      strSQL &= " ORDER BY " & strOrderBy

      Using cmdSelect As New SqlCommand(strSQL, scConnection, stTransaction)
        cmdSelect.CommandTimeout = 15
        cmdSelect.Parameters.AddRange(aspParams)
        Using adData As New SqlDataAdapter(cmdSelect)
          dsScheduleSegment = New clsDsScheduleSegment()
          adData.Fill(dsScheduleSegment, "ScheduleSegment")
        End Using
      End Using
    Catch exc As Threading.ThreadAbortException
      Throw
    Catch exc As Exception
      Throw New ApplicationException("clsDbScheduleSegment.GetDataSet: Error retrieving data from table ""ScheduleSegment"": " & exc.Message, exc)
    End Try

    Return dsScheduleSegment
  End Function

  Friend Shared Function GetDataSet(scConnection As SqlConnection, stTransaction As SqlTransaction, intID As Int32) As clsDsScheduleSegment
    Dim dsScheduleSegment As clsDsScheduleSegment
    Try
      Dim strSQL As String = "SELECT [ID], [HQID], [ScheduleID], [StartDay], [EndDay], [StartTime], [EndTime], [DBTimeStamp] FROM [ScheduleSegment] WHERE [ID] = @ID"
      Using cmdSelect As New SqlCommand(strSQL, scConnection, stTransaction)
        cmdSelect.CommandTimeout = 15
        cmdSelect.Parameters.AddWithValue("@ID", intID)
        Using adData As New SqlDataAdapter(cmdSelect)
          dsScheduleSegment = New clsDsScheduleSegment()
          adData.Fill(dsScheduleSegment, "ScheduleSegment")
        End Using
      End Using
    Catch exc As Threading.ThreadAbortException
      Throw
    Catch exc As Exception
      Throw New ApplicationException("clsDbScheduleSegment.GetDataSet: Error retrieving data from table ""ScheduleSegment"": " & exc.Message, exc)
    End Try

    Return dsScheduleSegment
  End Function

  ''' <summary>
  ''' Runs the same query as GetDataSet for one ID; only the method name in the error message
  ''' differs.
  ''' </summary>
  Friend Shared Function GetRecord(scConnection As SqlConnection, stTransaction As SqlTransaction, intID As Int32) As clsDsScheduleSegment
    Dim dsScheduleSegment As clsDsScheduleSegment
    Try
      Dim strSQL As String = "SELECT [ID], [HQID], [ScheduleID], [StartDay], [EndDay], [StartTime], [EndTime], [DBTimeStamp] FROM [ScheduleSegment] WHERE [ID] = @ID"
      Using cmdSelect As New SqlCommand(strSQL, scConnection, stTransaction)
        cmdSelect.CommandTimeout = 15
        cmdSelect.Parameters.AddWithValue("@ID", intID)
        Using adData As New SqlDataAdapter(cmdSelect)
          dsScheduleSegment = New clsDsScheduleSegment()
          adData.Fill(dsScheduleSegment, "ScheduleSegment")
        End Using
      End Using
    Catch exc As Threading.ThreadAbortException
      Throw
    Catch exc As Exception
      Throw New ApplicationException("clsDbScheduleSegment.GetRecord: Error retrieving data from table ""ScheduleSegment"": " & exc.Message, exc)
    End Try

    Return dsScheduleSegment
  End Function

  ''' <summary>
  ''' Every parameter is matched with =, even string values, so a value such as "M%" is compared
  ''' literally instead of as a pattern.
  ''' </summary>
  Friend Shared Function GetRecord(scConnection As SqlConnection, stTransaction As SqlTransaction, ParamArray aspParams() As SqlParameter) As clsDsScheduleSegment
    Dim dsScheduleSegment As clsDsScheduleSegment
    Try
      Dim collWhere As New List(Of String)
      Dim strSQL As String = "SELECT [ID], [HQID], [ScheduleID], [StartDay], [EndDay], [StartTime], [EndTime], [DBTimeStamp] FROM [ScheduleSegment]"
      For Each pParam As SqlParameter In aspParams
        If Not pParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & pParam.ParameterName)
        End If
        collWhere.Add("[" & pParam.ParameterName.Trim("@"c) & "] = " & pParam.ParameterName)
      Next
      If collWhere.Count > 0 Then
        strSQL &= " WHERE " & Join(collWhere.ToArray, " AND ")
      End If
      Using cmdSelect As New SqlCommand(strSQL, scConnection, stTransaction)
        cmdSelect.CommandTimeout = 15
        cmdSelect.Parameters.AddRange(aspParams)
        Using adData As New SqlDataAdapter(cmdSelect)
          dsScheduleSegment = New clsDsScheduleSegment()
          adData.Fill(dsScheduleSegment, "ScheduleSegment")
        End Using
      End Using
    Catch exc As Threading.ThreadAbortException
      Throw
    Catch exc As Exception
      Throw New ApplicationException("clsDbScheduleSegment.GetRecord: Error retrieving data from table ""ScheduleSegment"": " & exc.Message, exc)
    End Try

    Return dsScheduleSegment
  End Function

  ''' <summary>
  ''' Uses the LIKE-for-strings, equals-for-other-values rule of GetDataSetLike.
  ''' </summary>
  Friend Shared Function GetRecordLike(scConnection As SqlConnection, stTransaction As SqlTransaction, ParamArray aspParams() As SqlParameter) As clsDsScheduleSegment
    Dim dsScheduleSegment As clsDsScheduleSegment
    Try
      Dim collWhere As New List(Of String)
      Dim strSQL As String = "SELECT [ID], [HQID], [ScheduleID], [StartDay], [EndDay], [StartTime], [EndTime], [DBTimeStamp] FROM [ScheduleSegment]"
      For Each pParam As SqlParameter In aspParams
        If Not pParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & pParam.ParameterName)
        End If
        If TypeOf pParam.Value Is String Then
          collWhere.Add("[" & pParam.ParameterName.Trim("@"c) & "] LIKE " & pParam.ParameterName)
        Else
          collWhere.Add("[" & pParam.ParameterName.Trim("@"c) & "] = " & pParam.ParameterName)
        End If
      Next
      If collWhere.Count > 0 Then
        strSQL &= " WHERE " & Join(collWhere.ToArray, " AND ")
      End If
      Using cmdSelect As New SqlCommand(strSQL, scConnection, stTransaction)
        cmdSelect.CommandTimeout = 15
        cmdSelect.Parameters.AddRange(aspParams)
        Using adData As New SqlDataAdapter(cmdSelect)
          dsScheduleSegment = New clsDsScheduleSegment()
          adData.Fill(dsScheduleSegment, "ScheduleSegment")
        End Using
      End Using
    Catch exc As Threading.ThreadAbortException
      Throw
    Catch exc As Exception
      Throw New ApplicationException("clsDbScheduleSegment.GetRecord: Error retrieving data from table ""ScheduleSegment"": " & exc.Message, exc)
    End Try

    Return dsScheduleSegment
  End Function

  ''' <summary>
  ''' Opens its own connection from Settings.RmsConnectionString, with no transaction, so the delete
  ''' commits on its own. The row count from ExecuteNonQuery is ignored, so an ID that does not
  ''' exist deletes nothing and raises no error.
  ''' </summary>
  Friend Shared Sub Delete(intID As Int32)
    Try
      Dim strSQL As String = "DELETE FROM [ScheduleSegment] WHERE [ID] = @ID"
      Using scConnection As New SqlConnection(Settings.RmsConnectionString)
        scConnection.Open()
        Using cmdDelete As New SqlCommand(strSQL, scConnection)
          cmdDelete.CommandTimeout = 15
          cmdDelete.Parameters.AddWithValue("@ID", intID)
          cmdDelete.ExecuteNonQuery()
        End Using
        scConnection.Close()
      End Using
    Catch exc As Threading.ThreadAbortException
      Throw
    Catch exc As Exception
      Throw New ApplicationException("clsDbScheduleSegment.Delete: Error deleting data from table ""ScheduleSegment"": " & exc.Message, exc)
    End Try
  End Sub

  ''' <summary>
  ''' Runs on the caller's already open connection without a transaction. A connection with a
  ''' pending local transaction makes SqlClient reject this command, so use the overload that takes
  ''' stTransaction in that case.
  ''' </summary>
  Friend Shared Sub Delete(scConnection As SqlConnection, intID As Int32)
    Try
      Dim strSQL As String = "DELETE FROM [ScheduleSegment] WHERE [ID] = @ID"
      Using cmdDelete As New SqlCommand(strSQL, scConnection)
        cmdDelete.CommandTimeout = 15
        cmdDelete.Parameters.AddWithValue("@ID", intID)
        cmdDelete.ExecuteNonQuery()
      End Using
    Catch exc As Threading.ThreadAbortException
      Throw
    Catch exc As Exception
      Throw New ApplicationException("clsDbScheduleSegment.Delete: Error deleting data from table ""ScheduleSegment"": " & exc.Message, exc)
    End Try
  End Sub

  ''' <summary>
  ''' The delete is enlisted in stTransaction, so it commits or rolls back with the caller's other
  ''' work.
  ''' </summary>
  Friend Shared Sub Delete(scConnection As SqlConnection, stTransaction As SqlTransaction, intID As Int32)
    Try
      Dim strSQL As String = "DELETE FROM [ScheduleSegment] WHERE [ID] = @ID"
      Using cmdDelete As New SqlCommand(strSQL, scConnection, stTransaction)
        cmdDelete.CommandTimeout = 15
        cmdDelete.Parameters.AddWithValue("@ID", intID)
        cmdDelete.ExecuteNonQuery()
      End Using
    Catch exc As Threading.ThreadAbortException
      Throw
    Catch exc As Exception
      Throw New ApplicationException("clsDbScheduleSegment.Delete: Error deleting data from table ""ScheduleSegment"": " & exc.Message, exc)
    End Try
  End Sub

  ''' <summary>
  ''' Filters rows already in memory by building a DataTable.Select expression. The column name is
  ''' the parameter name with its first character removed. Strings are quoted with single quotes
  ''' doubled: O'Brien becomes 'O''Brien'. Booleans are compared as 'True' or 'False', dates are
  ''' written between # marks, and numbers use invariant formatting, so 1.5 stays "1.5" whatever the
  ''' current culture. Any other type throws. A value of Nothing fails on GetType and ends up in the
  ''' wrapped exception.
  ''' </summary>
  Friend Shared Function LookupDataRowFromTable(dtTable As clsDtScheduleSegment, ParamArray aspParams() As SqlParameter) As clsDrScheduleSegment
    Dim collWhere As New List(Of String)
    Try
      For Each pParam As SqlParameter In aspParams
        If Not pParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & pParam.ParameterName)
        End If
        If TypeOf pParam.Value Is String Then
          collWhere.Add(pParam.ParameterName.Substring(1) & " = '" & CStr(pParam.Value).Replace("'", "''") & "'")
        ElseIf TypeOf pParam.Value Is Boolean Then
          collWhere.Add(pParam.ParameterName.Substring(1) & " = '" & CBool(pParam.Value) & "'")
        ElseIf TypeOf pParam.Value Is Date Then
          ' The invariant DateTimeFormat makes {0} render as month/day/year with the time, the
          ' form the Select expression parser reads between # marks.
          collWhere.Add(String.Format(Globalization.CultureInfo.InvariantCulture.DateTimeFormat, pParam.ParameterName.Substring(1) & " = #{0}#", pParam.Value))
        ElseIf IsNumeric(pParam.Value) Then
          ' IsNumeric also accepts numeric strings, but strings are already handled by the first
          ' branch, so this branch only sees non-string values.
          collWhere.Add(String.Format(Globalization.CultureInfo.InvariantCulture.NumberFormat, pParam.ParameterName.Substring(1) & " = {0}", pParam.Value))
        Else
          Throw New ApplicationException("Cannot select by data type '" & pParam.Value.GetType.ToString & "' on field [" & pParam.ParameterName.Substring(1) & "]")
        End If
      Next
      ' The conditions are joined with AND. With no parameters the filter is an empty string,
      ' which Select treats as "all rows", so the first row of the table is returned.
      Dim drScheduleSegment As clsDrScheduleSegment() = CType(dtTable.Select(String.Join(" AND ", collWhere.ToArray)), clsDrScheduleSegment())
      ' No match gives Nothing. When several rows match, only the first element of the Select
      ' result is returned.
      If drScheduleSegment Is Nothing OrElse drScheduleSegment.Length = 0 Then
        Return Nothing
      End If
      Return drScheduleSegment(0)
    Catch exc As Threading.ThreadAbortException
      Throw
    Catch exc As Exception
      Throw New ApplicationException("clsDbScheduleSegment.LookupDataRowFromTable: Error filtering data in table ""ScheduleSegment"": " & exc.Message, exc)
    End Try
  End Function

  ''' <summary>
  ''' Applies the same filter-expression rules as LookupDataRowFromTable, but copies every matching
  ''' row into a new clsDtScheduleSegment. The result is an empty table, not Nothing, when nothing
  ''' matches.
  ''' </summary>
  Friend Shared Function LookupDataTableFromTable(dtTable As clsDtScheduleSegment, ParamArray aspParams() As SqlParameter) As clsDtScheduleSegment
    Dim collWhere As New List(Of String)
    Dim dtScheduleSegment As clsDtScheduleSegment
    Try
      dtScheduleSegment = New clsDtScheduleSegment()
      For Each pParam As SqlParameter In aspParams
        If Not pParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & pParam.ParameterName)
        End If
        If TypeOf pParam.Value Is String Then
          collWhere.Add(pParam.ParameterName.Substring(1) & " = '" & CStr(pParam.Value).Replace("'", "''") & "'")
        ElseIf TypeOf pParam.Value Is Boolean Then
          collWhere.Add(pParam.ParameterName.Substring(1) & " = '" & CBool(pParam.Value) & "'")
        ElseIf TypeOf pParam.Value Is Date Then
          collWhere.Add(String.Format(Globalization.CultureInfo.InvariantCulture.DateTimeFormat, pParam.ParameterName.Substring(1) & " = #{0}#", pParam.Value))
        ElseIf IsNumeric(pParam.Value) Then
          collWhere.Add(String.Format(Globalization.CultureInfo.InvariantCulture.NumberFormat, pParam.ParameterName.Substring(1) & " = {0}", pParam.Value))
        Else
          Throw New ApplicationException("Cannot select by data type '" & pParam.Value.GetType.ToString & "' on field [" & pParam.ParameterName.Substring(1) & "]")
        End If
      Next
      Dim drScheduleSegment As clsDrScheduleSegment() = CType(dtTable.Select(String.Join(" AND ", collWhere.ToArray)), clsDrScheduleSegment())
      If drScheduleSegment IsNot Nothing Then
        For Each drSourceRow As clsDrScheduleSegment In drScheduleSegment
          ' ImportRow copies the row into the new table, so changes made to the returned table do
          ' not alter the rows in dtTable.
          dtScheduleSegment.ImportRow(drSourceRow)
        Next
      End If
    Catch exc As Threading.ThreadAbortException
      Throw
    Catch exc As Exception
      Throw New ApplicationException("clsDbScheduleSegment.LookupDataTableFromTable: Error filtering data in table ""ScheduleSegment"": " & exc.Message, exc)
    End Try
    Return dtScheduleSegment
  End Function

End Class
