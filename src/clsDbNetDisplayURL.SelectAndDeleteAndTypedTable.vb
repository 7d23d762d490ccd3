Option Strict Off
Option Explicit On

Imports System.Data
Imports System.Data.Sql
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbNetDisplayURL

#Region "Partial Data Table"

    Partial Friend Class clsDtNetDisplayURL
        Inherits TypedTableBase(Of clsDrNetDisplayURL)

        Private m_dcID As DataColumn
        Private m_dcChannelID As DataColumn
        Private m_dcURL As DataColumn
        Private m_dcSeconds As DataColumn
        Private m_dcLastUpdated As DataColumn
        Private m_dcOrderPosition As DataColumn
        Private m_dcDBTimeStamp As DataColumn

        Public Event NetDisplayURLRowChanging As NetDisplayURLRowChangeEventHandler
        Public Event NetDisplayURLRowChanged As NetDisplayURLRowChangeEventHandler
        Public Event NetDisplayURLRowDeleting As NetDisplayURLRowChangeEventHandler
        Public Event NetDisplayURLRowDeleted As NetDisplayURLRowChangeEventHandler

        Public Sub New()
            Me.TableName = "NetDisplayURL"
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub

        Friend Sub New(ByVal table As DataTable)
            Me.TableName = table.TableName
            If table.CaseSensitive <> table.DataSet.CaseSensitive Then
                Me.CaseSensitive = table.CaseSensitive
            End If
            If table.Locale.ToString() <> table.DataSet.Locale.ToString() Then
                Me.Locale = table.Locale
            End If
            If table.Namespace <> table.DataSet.Namespace Then
                Me.Namespace = table.Namespace
            End If
            Me.Prefix = table.Prefix
            Me.MinimumCapacity = table.MinimumCapacity
        End Sub

        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
            Me.InitVars()
        End Sub

        Public ReadOnly Property IDColumn() As DataColumn
            Get
                Return m_dcID
            End Get
        End Property

        Public ReadOnly Property ChannelIDColumn() As DataColumn
            Get
                Return m_dcChannelID
            End Get
        End Property

        Public ReadOnly Property URLColumn() As DataColumn
            Get
                Return m_dcURL
            End Get
        End Property

        Public ReadOnly Property SecondsColumn() As DataColumn
            Get
                Return m_dcSeconds
            End Get
        End Property

        Public ReadOnly Property LastUpdatedColumn() As DataColumn
            Get
                Return m_dcLastUpdated
            End Get
        End Property

        Public ReadOnly Property OrderPositionColumn() As DataColumn
            Get
                Return m_dcOrderPosition
            End Get
        End Property

        Public ReadOnly Property DBTimeStampColumn() As DataColumn
            Get
                Return m_dcDBTimeStamp
            End Get
        End Property

    End Class

#End Region

#Region "Get Data Set"

    ''' <summary>
    ''' Get table data set of displayurl
    ''' </summary>
    ''' <param name="scConnection">SQL server connection (must be open)</param>
    ''' <param name="stTransaction">Optional SQL transaction</param>
    ''' <param name="aspParams">Select parameters</param>
    ''' <returns>Typed table containing the selected records</returns>
    Friend Shared Function GetDataSetLike(ByVal scConnection As SqlConnection, stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsNetDisplayURL
        Try
            ' Build list of parameters
            Dim liParams As List(Of String) = New List(Of String)()
            For Each spNext As SqlParameter In aspParams
                If Not spNext.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spNext.ParameterName)
                End If
                If TypeOf (spNext.Value) Is String Then
                    ' Use LIKE operator for string fields
                    liParams.Add("[" & spNext.ParameterName.Trim("@"c) & "] LIKE " & spNext.ParameterName)
                Else
                    liParams.Add("[" & spNext.ParameterName.Trim("@"c) & "] = " & spNext.ParameterName)
                End If
            Next

            ' Build SELECT command
            Dim strSQL As String = "SELECT [ID], [ChannelID], [URL], [Seconds], [LastUpdated], [OrderPosition], [DBTimeStamp] FROM [NetDisplayURL]"
            If liParams.Count > 0 Then
                strSQL = strSQL & " WHERE " & Join(liParams.ToArray(), " AND ")
            End If

            ' Make and fill data set
            Using cmSelect As SqlCommand = New SqlCommand(strSQL, scConnection, stTransaction)
                cmSelect.CommandTimeout = 15
                cmSelect.Parameters.AddRange(aspParams)
                Using daAdapter As SqlDataAdapter = New SqlDataAdapter(cmSelect)
                    GetDataSetLike = New clsDsNetDisplayURL()
                    daAdapter.Fill(GetDataSetLike, "NetDisplayURL")
                End Using
            End Using

        Catch Ex As System.Threading.ThreadAbortException
            Throw
        Catch Ex As Exception
            Throw New ApplicationException("clsDbNetDisplayURL.GetDataSet: Error retrieving data from table ""NetDisplayURL"": " & Ex.Message, Ex)
        End Try
    End Function

    ''' <summary>
    ''' Get displayurl data set (with order by option)
    ''' </summary>
    ''' <param name="strOrderBy">Order by clause</param>
    ''' <param name="scConnection">SQL server connection (must be open)</param>
    ''' <param name="stTransaction">Optional SQL transaction</param>
    ''' <param name="aspParams">Select parameters</param>
    ''' <returns>Typed table containing the selected records</returns>
    Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsNetDisplayURL
        Try
            ' Build list of parameters
            Dim liParams As List(Of String) = New List(Of String)()
            For Each spNext As SqlParameter In aspParams
                If Not spNext.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spNext.ParameterName)
                End If
                If TypeOf (spNext.Value) Is String Then
                    ' Use LIKE operator for string fields
                    liParams.Add("[" & spNext.ParameterName.Trim("@"c) & "] LIKE " & spNext.ParameterName)
                Else
                    liParams.Add("[" & spNext.ParameterName.Trim("@"c) & "] = " & spNext.ParameterName)
                End If
            Next

            ' Build SELECT command
            Dim strSQL As String = "SELECT [ID], [ChannelID], [URL], [Seconds], [LastUpdated], [OrderPosition], [DBTimeStamp] FROM [NetDisplayURL]"
            If liParams.Count > 0 Then
                strSQL = strSQL & " WHERE " & Join(liParams.ToArray(), " AND ")
            End If
            strSQL = strSQL & " ORDER BY " & strOrderBy

            ' Make and fill data set
            Using cmSelect As SqlCommand = New SqlCommand(strSQL, scConnection, stTransaction)
                cmSelect.CommandTimeout = 15
                cmSelect.Parameters.AddRange(aspParams)
                Using daAdapter As SqlDataAdapter = New SqlDataAdapter(cmSelect)
                    GetDataSetLikeSort = New clsDsNetDisplayURL()
                    daAdapter.Fill(GetDataSetLikeSort, "NetDisplayURL")
                End Using
            End Using

        Catch Ex As System.Threading.ThreadAbortException
            Throw
        Catch Ex As Exception
            Throw New ApplicationException("clsDbNetDisplayURL.GetDataSet: Error retrieving data from table ""NetDisplayURL"": " & Ex.Message, Ex)
        End Try
    End Function

    ''' <summary>
    ''' Get table data set of displayurl for a particular master key
    ''' </summary>
    ''' <param name="scConnection">SQL server connection (must be open)</param>
    ''' <param name="stTransaction">Optional SQL transaction</param>
    ''' <param name="intID">Table primary key: ID</param>
    ''' <returns>Typed table containing the selected records</returns>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer) As clsDsNetDisplayURL
        Try
            ' Build SELECT command
            Dim strSQL As String = "SELECT [ID], [ChannelID], [URL], [Seconds], [LastUpdated], [OrderPosition], [DBTimeStamp] FROM [NetDisplayURL] WHERE [ID] = @ID"

            ' Make and fill data set
            Using cmSelect As SqlCommand = New SqlCommand(strSQL, scConnection, stTransaction)
                cmSelect.CommandTimeout = 15
                cmSelect.Parameters.AddWithValue("@ID", intID)
                Using daAdapter As SqlDataAdapter = New SqlDataAdapter(cmSelect)
                    GetDataSet = New clsDsNetDisplayURL()
                    daAdapter.Fill(GetDataSet, "NetDisplayURL")
                End Using
            End Using

        Catch Ex As System.Threading.ThreadAbortException
            Throw
        Catch Ex As Exception
            Throw New ApplicationException("clsDbNetDisplayURL.GetDataSet: Error retrieving data from table ""NetDisplayURL"": " & Ex.Message, Ex)
        End Try

    End Function

    ''' <summary>
    ''' Get table data set of displayurl for a particular master key
    ''' </summary>
    ''' <param name="scConnection">SQL server connection (must be open)</param>
    ''' <param name="stTransaction">Optional SQL transaction</param>
    ''' <param name="intID">Table primary key: ID</param>
    ''' <returns>Typed table containing the selected records</returns>
    Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, stTransaction As SqlTransaction, ByVal intID As Integer) As clsDsNetDisplayURL
        Try
            ' Build SELECT command
            Dim strSQL As String = "SELECT [ID], [ChannelID], [URL], [Seconds], [LastUpdated], [OrderPosition], [DBTimeStamp] FROM [NetDisplayURL] WHERE [ID] = @ID"

            ' Make and fill data set
            Using cmSelect As SqlCommand = New SqlCommand(strSQL, scConnection, stTransaction)
                cmSelect.CommandTimeout = 15
                cmSelect.Parameters.AddWithValue("@ID", intID)
                Using daAdapter As SqlDataAdapter = New SqlDataAdapter(cmSelect)
                    GetRecord = New clsDsNetDisplayURL()
                    daAdapter.Fill(GetRecord, "NetDisplayURL")
                End Using
            End Using

        Catch Ex As System.Threading.ThreadAbortException
            Throw
        Catch Ex As Exception
            Throw New ApplicationException("clsDbNetDisplayURL.GetRecord: Error retrieving data from table ""NetDisplayURL"": " & Ex.Message, Ex)
        End Try

    End Function

    ''' <summary>
    ''' Get table record of displayurl for given parameters
    ''' </summary>
    ''' <param name="scConnection">SQL server connection (must be open)</param>
    ''' <param name="stTransaction">Optional SQL transaction</param>
    ''' <param name="aspParams">Select parameters</param>
    ''' <returns>Typed table containing the selected records</returns>
    Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsNetDisplayURL
        Try
            ' Build list of parameters
            Dim liParams As List(Of String) = New List(Of String)()
            For Each spNext As SqlParameter In aspParams
                If Not spNext.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spNext.ParameterName)
                End If
                liParams.Add("[" & spNext.ParameterName.Trim("@"c) & "] = " & spNext.ParameterName)
            Next

            ' Build SELECT command
            Dim strSQL As String = "SELECT [ID], [ChannelID], [URL], [Seconds], [LastUpdated], [OrderPosition], [DBTimeStamp] FROM [NetDisplayURL]"
            If liParams.Count > 0 Then
                strSQL = strSQL & " WHERE " & Join(liParams.ToArray(), " AND ")
            End If

            ' Make and fill data set
            Using cmSelect As SqlCommand = New SqlCommand(strSQL, scConnection, stTransaction)
                cmSelect.CommandTimeout = 15
                cmSelect.Parameters.AddRange(aspParams)
                Using daAdapter As SqlDataAdapter = New SqlDataAdapter(cmSelect)
                    GetRecord = New clsDsNetDisplayURL()
                    daAdapter.Fill(GetRecord, "NetDisplayURL")
                End Using
            End Using

        Catch Ex As System.Threading.ThreadAbortException
            Throw
        Catch Ex As Exception
            Throw New ApplicationException("clsDbNetDisplayURL.GetRecord: Error retrieving data from table ""NetDisplayURL"": " & Ex.Message, Ex)
        End Try
    End Function

    ''' <summary>
    ''' Get table record of displayurl for given parameters
    ''' </summary>
    ''' <param name="scConnection">SQL server connection (must be open)</param>
    ''' <param name="stTransaction">Optional SQL transaction</param>
    ''' <param name="aspParams">Select parameters</param>
    ''' <returns>Typed table containing the selected records</returns>
    Friend Shared Function GetRecordLike(ByVal scConnection As SqlConnection, stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter) As clsDsNetDisplayURL
        Try
            ' Build list of parameters
            Dim liParams As List(Of String) = New List(Of String)()
            For Each spNext As SqlParameter In aspParams
                If Not spNext.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spNext.ParameterName)
                End If
                If TypeOf (spNext.Value) Is String Then
                    ' Use LIKE operator for string fields
                    liParams.Add("[" & spNext.ParameterName.Trim("@"c) & "] LIKE " & spNext.ParameterName)
                Else
                    liParams.Add("[" & spNext.ParameterName.Trim("@"c) & "] = " & spNext.ParameterName)
                End If
            Next

            ' Build SELECT command
            Dim strSQL As String = "SELECT [ID], [ChannelID], [URL], [Seconds], [LastUpdated], [OrderPosition], [DBTimeStamp] FROM [NetDisplayURL]"
            If liParams.Count > 0 Then
                strSQL = strSQL & " WHERE " & Join(liParams.ToArray(), " AND ")
            End If

            ' Make and fill data set
            Using cmSelect As SqlCommand = New SqlCommand(strSQL, scConnection, stTransaction)
                cmSelect.CommandTimeout = 15
                cmSelect.Parameters.AddRange(aspParams)
                Using daAdapter As SqlDataAdapter = New SqlDataAdapter(cmSelect)
                    GetRecordLike = New clsDsNetDisplayURL()
                    daAdapter.Fill(GetRecordLike, "NetDisplayURL")
                End Using
            End Using

        Catch Ex As System.Threading.ThreadAbortException
            Throw
        Catch Ex As Exception
            Throw New ApplicationException("clsDbNetDisplayURL.GetRecord: Error retrieving data from table ""NetDisplayURL"": " & Ex.Message, Ex)
        End Try
    End Function

#End Region

#Region "Delete"

    ''' <summary>
    ''' Delete a record from the displayurl table by its primary key
    ''' </summary>
    ''' <param name="intID">Table primary key: ID</param>
    ''' <remarks>AUTO GENERATED - DO NOT EDIT!</remarks>
    Friend Shared Sub Delete(ByVal intID As Integer)
        Try
            ' Build DELETE command
            Dim strSQL As String = "DELETE FROM [NetDisplayURL] WHERE [ID] = @ID"

            ' Open connection and execute query
            Using scConnection As SqlConnection = New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                scConnection.Open()
                Using cmDelete As SqlCommand = New SqlCommand(strSQL, scConnection)
                    cmDelete.CommandTimeout = 15
                    cmDelete.Parameters.AddWithValue("@ID", intID)
                    cmDelete.ExecuteNonQuery()
                End Using
                scConnection.Close()
            End Using

        Catch Ex As System.Threading.ThreadAbortException
            Throw
        Catch Ex As Exception
            Throw New ApplicationException("clsDbNetDisplayURL.Delete: Error deleting data from table ""NetDisplayURL"": " & Ex.Message, Ex)
        End Try
    End Sub

    ''' <summary>
    ''' Delete a record from the displayurl table by its primary key
    ''' </summary>
    ''' <param name="scConnection">SQL server connection (must be open)</param>
    ''' <param name="intID">Table primary key: ID</param>
    Friend Shared Sub Delete(ByVal scConnection As SqlConnection, ByVal intID As Integer)
        Try
            ' Build DELETE command
            Dim strSQL As String = "DELETE FROM [NetDisplayURL] WHERE [ID] = @ID"

            ' Execute query
            Using cmDelete As SqlCommand = New SqlCommand(strSQL, scConnection)
                cmDelete.CommandTimeout = 15
                cmDelete.Parameters.AddWithValue("@ID", intID)
                cmDelete.ExecuteNonQuery()
            End Using

        Catch Ex As System.Threading.ThreadAbortException
            Throw
        Catch Ex As Exception
            Throw New ApplicationException("clsDbNetDisplayURL.Delete: Error deleting data from table ""NetDisplayURL"": " & Ex.Message, Ex)
        End Try
    End Sub

    ''' <summary>
    ''' Delete a record from the displayurl table by its primary key
    ''' </summary>
    ''' <param name="scConnection">SQL server connection (must be open)</param>
    ''' <param name="stTransaction">SQL transaction</param>
    ''' <param name="intID">Table primary key: ID</param>
    Friend Shared Sub Delete(ByVal scConnection As SqlConnection, stTransaction As SqlTransaction, ByVal intID As Integer)
        Try
            ' Build DELETE command
            Dim strSQL As String = "DELETE FROM [NetDisplayURL] WHERE [ID] = @ID"

            ' Execute query
            Using cmDelete As SqlCommand = New SqlCommand(strSQL, scConnection, stTransaction)
                cmDelete.CommandTimeout = 15
                cmDelete.Parameters.AddWithValue("@ID", intID)
                cmDelete.ExecuteNonQuery()
            End Using

        Catch Ex As System.Threading.ThreadAbortException
            Throw
        Catch Ex As Exception
            Throw New ApplicationException("clsDbNetDisplayURL.Delete: Error deleting data from table ""NetDisplayURL"": " & Ex.Message, Ex)
        End Try
    End Sub
#End Region


#Region "Lookup"

    ''' <summary>
    ''' Lookup a displayurl as a data row by one or more fields, and return it
    ''' </summary>
    ''' <param name="dtTable">Data table to search</param>
    ''' <param name="aspParams">Lookup parameters</param>
    ''' <returns>Data row result</returns>
    Friend Shared Function LookupDataRowFromTable(ByVal dtTable As clsDtNetDisplayURL, ByVal ParamArray aspParams() As SqlParameter) As clsDrNetDisplayURL
        Dim liParams As List(Of String) = New List(Of String)()
        Try
            ' Build list of parameters
            For Each spNext As SqlParameter In aspParams
                If Not spNext.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spNext.ParameterName)
                End If
                If TypeOf (spNext.Value) Is String Then
                    liParams.Add(spNext.ParameterName.Substring(1) & " = '" & CStr(spNext.Value).Replace("'", "''") & "'")
                ElseIf TypeOf (spNext.Value) Is Boolean Then
                    liParams.Add(spNext.ParameterName.Substring(1) & " = '" & CStr(CBool(spNext.Value)) & "'")
                ElseIf TypeOf (spNext.Value) Is Date Then
                    liParams.Add(String.Format(System.Globalization.CultureInfo.InvariantCulture.DateTimeFormat, spNext.ParameterName.Substring(1) & " = #{0}#", spNext.Value))
                ElseIf IsNumeric(spNext.Value) Then
                    liParams.Add(String.Format(System.Globalization.CultureInfo.InvariantCulture.NumberFormat, spNext.ParameterName.Substring(1) & " = {0}", spNext.Value))
                Else
                    Throw New ApplicationException("Cannot select by data type '" & spNext.Value.GetType().ToString & "' on field [" & spNext.ParameterName.Substring(1) & "]")
                End If
            Next

            Dim drarResults As clsDrNetDisplayURL() = dtTable.Select(Join(liParams.ToArray(), " AND "))
            If drarResults Is Nothing OrElse drarResults.Length = 0 Then
                Return Nothing
            End If
            Return drarResults(0)
        Catch Ex As System.Threading.ThreadAbortException
            Throw
        Catch Ex As Exception
            Throw New ApplicationException("clsDbNetDisplayURL.LookupDataRowFromTable: Error filtering data in table ""NetDisplayURL"": " & Ex.Message, Ex)
        End Try
    End Function

    ''' <summary>
    ''' Lookup displayurl data as a data table by one or more fields
    ''' </summary>
    ''' <param name="dtTable">Data table to search</param>
    ''' <param name="aspParams">Lookup parameters</param>
    ''' <returns>Typed table containing the selected records</returns>
    Friend Shared Function LookupDataTableFromTable(ByVal dtTable As clsDtNetDisplayURL, ByVal ParamArray aspParams() As SqlParameter) As clsDtNetDisplayURL
        Dim liParams As List(Of String) = New List(Of String)()
        Try
            Dim drarResults As clsDrNetDisplayURL()

            ' Filter the table
            LookupDataTableFromTable = New clsDtNetDisplayURL()
            For Each spNext As SqlParameter In aspParams
                If Not spNext.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spNext.ParameterName)
                End If
                If TypeOf (spNext.Value) Is String Then
                    liParams.Add(spNext.ParameterName.Substring(1) & " = '" & CStr(spNext.Value).Replace("'", "''") & "'")
                ElseIf TypeOf (spNext.Value) Is Boolean Then
                    liParams.Add(spNext.ParameterName.Substring(1) & " = '" & CStr(CBool(spNext.Value)) & "'")
                ElseIf TypeOf (spNext.Value) Is Date Then
                    liParams.Add(String.Format(System.Globalization.CultureInfo.InvariantCulture.DateTimeFormat, spNext.ParameterName.Substring(1) & " = #{0}#", spNext.Value))
                ElseIf IsNumeric(spNext.Value) Then
                    liParams.Add(String.Format(System.Globalization.CultureInfo.InvariantCulture.NumberFormat, spNext.ParameterName.Substring(1) & " = {0}", spNext.Value))
                Else
                    Throw New ApplicationException("Cannot select by data type '" & spNext.Value.GetType().ToString & "' on field [" & spNext.ParameterName.Substring(1) & "]")
                End If
            Next
            drarResults = dtTable.Select(Join(liParams.ToArray(), " AND "))
            If Not drarResults Is Nothing Then
                For Each drNext As clsDrNetDisplayURL In drarResults
                    LookupDataTableFromTable.ImportRow(drNext)
                Next
            End If
        Catch Ex As System.Threading.ThreadAbortException
            Throw
        Catch Ex As Exception
            Throw New ApplicationException("clsDbNetDisplayURL.LookupDataTableFromTable: Error filtering data in table ""NetDisplayURL"": " & Ex.Message, Ex)
        End Try
    End Function

#End Region

End Class
