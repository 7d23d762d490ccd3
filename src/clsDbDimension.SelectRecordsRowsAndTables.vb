Option Strict Off
Option Explicit On

Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbDimension

#Region "Public Sub GetRecord... To Populate Strongly Typed Dataset"

    ''' <summary>
    ''' Populates a strongly typed dataset with data retrieved from record with supplied id
    ''' </summary>
    ''' <param name="scConnection">An open SqlConnection object.</param>
    ''' <param name="intId">Id of the record to be retrieved from the database.</param>
    ''' <remarks>
    ''' Parameters:
    '''		(@Id int)
    '''		
    ''' SQL:
    ''' SELECT	[Id],
    ''' 		[DimensionName],
    ''' 		[Description],
    ''' 		[DBTimeStamp]
    ''' FROM	[Dimension]
    ''' WHERE	[Id] = @Id
    ''' </remarks>
    ''' <exception cref="System.ApplicationException">Thrown when a database error occurs.</exception>
    Friend Shared Function GetRecord(scConnection As SqlConnection, intId As Integer) As clsDsDimension
        Dim dsDimension As clsDsDimension

        Try
            Const strSql As String = "SELECT [Id], " & _
                    "[DimensionName], " & _
                    "[Description], " & _
                    "[DBTimeStamp] " & _
                "FROM [Dimension] " & _
                "WHERE [Id] = @Id"

            ' This overload takes no transaction, so it cannot run on a connection that has a
            ' local transaction in progress.
            Using cmdTmp As New SqlCommand(strSql, scConnection)
                ' Each statement gets 15 seconds. A slower query raises SqlException, which
                ' reaches the caller as ApplicationException.
                cmdTmp.CommandTimeout = 15
                cmdTmp.Parameters.AddWithValue("@Id", intId)

                Using dadTmp As New SqlDataAdapter(cmdTmp)
                    dsDimension = New clsDsDimension()
                    ' The table name maps the result set to the dataset table called Dimension,
                    ' adding it if absent. Without a name, Fill would use a table called "Table".
                    dadTmp.Fill(dsDimension, "Dimension")
                End Using
            End Using
        Catch exThreadAbort As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbDimension.GetRecord: Error retrieving " & _
                    "data from table ""Dimension"": " & ex.Message, ex)
        End Try
        ' This line is reached only after Fill succeeded, because every failure path throws, so
        ' the dataset is never returned unassigned.
        Return dsDimension
    End Function

    ''' <summary>
    ''' Populates a strongly typed dataset with data retrieved from record that match supplied parameters
    ''' </summary>
    ''' <param name="scConnection">An open SqlConnection object.</param>
    ''' <param name="aspParams">Array of parameters for constructing the WHERE clause.</param>
    ''' <remarks>
    ''' SQL:
    ''' SELECT	[Id], [DimensionName], [Description], [DBTimeStamp]
    ''' FROM	[Dimension]
    ''' WHERE	[Id] = @Id AND [DimensionName] = @DimensionName...
    ''' </remarks>
    ''' <exception cref="System.ApplicationException">Thrown when a database error occurs.</exception>
    Friend Shared Function GetRecord(scConnection As SqlConnection, ParamArray aspParams As SqlParameter()) As clsDsDimension
        Dim dsDimension As clsDsDimension

        Try
            Dim lstWhere As New List(Of String)
            Dim strSql As String = "SELECT [Id], [DimensionName], [Description], [DBTimeStamp] " & _
                    "FROM [Dimension]"

            ' Construct the WHERE clause and add both it and parameters to the SqlCommand object
            For Each param As SqlParameter In aspParams
                ' This throw sits inside the Try, so the caller receives it wrapped in a second
                ' ApplicationException whose message starts with the "Error retrieving data" text.
                If Not param.ParameterName.StartsWith("@") Then Throw New ApplicationException(
                        "Parameter name missing leading '@'. Parameter: " & param.ParameterName)
                ' The parameter name doubles as the column name, so "@DimensionName" becomes
                ' "[DimensionName] = @DimensionName". The name must therefore match a column of
                ' [Dimension] once the "@" is removed, and Trim removes "@" from both ends. Naming
                ' the same column twice declares the same parameter twice, and SQL Server rejects
                ' the batch.
                lstWhere.Add("[" & param.ParameterName.Trim("@"c) & "] = " & param.ParameterName)
            Next

            ' With no parameters the WHERE clause is omitted and every record is returned.
            If lstWhere.Count > 0 Then
                strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If

            Using cmdTmp As New SqlCommand(strSql, scConnection)
                cmdTmp.CommandTimeout = 15
                ' AddRange attaches the caller's own SqlParameter objects. ADO.NET lets a
                ' parameter belong to only one command's collection, so the same objects cannot be
                ' added to another command afterwards.
                cmdTmp.Parameters.AddRange(aspParams)

                Using dadTmp As New SqlDataAdapter(cmdTmp)
                    dsDimension = New clsDsDimension()
                    dadTmp.Fill(dsDimension, "Dimension")
                End Using
            End Using
        Catch exThreadAbort As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbDimension.GetRecord: Error retrieving " & _
                    "data from table ""Dimension"": " & ex.Message, ex)
        End Try
        Return dsDimension
    End Function

    ''' <summary>
    ''' Populates a strongly typed dataset with data retrieved from record that match supplied parameters
    ''' </summary>
    ''' <param name="scConnection">An open SqlConnection object.</param>
    ''' <param name="aspParams">Array of parameters for constructing the WHERE clause.</param>
    ''' <remarks>
    ''' SQL:
    ''' SELECT	[Id], [DimensionName], [Description], [DBTimeStamp]
    ''' FROM	[Dimension]
    ''' WHERE	[Id] = @Id AND [DimensionName] = @DimensionName...
    ''' </remarks>
    ''' <exception cref="System.ApplicationException">Thrown when a database error occurs.</exception>
    Friend Shared Function GetRecordLike(scConnection As SqlConnection, ParamArray aspParams As SqlParameter()) As clsDsDimension
        Dim dsDimension As clsDsDimension

        Try
            Dim lstWhere As New List(Of String)
            Dim strSql As String = "SELECT [Id], [DimensionName], [Description], [DBTimeStamp] " & _
                    "FROM [Dimension]"

            ' Construct the WHERE clause and add both it and parameters to the SqlCommand object
            For Each param As SqlParameter In aspParams
                If Not param.ParameterName.StartsWith("@") Then Throw New ApplicationException(
                        "Parameter name missing leading '@'. Parameter: " & param.ParameterName)

                If TypeOf param.Value Is String Then
                    ' LIKE is chosen only when Value is a String, and any wildcards come from the
                    ' value itself. For example, "Sales%" matches names starting with Sales, while
                    ' "Sales" matches exactly. Non-string values, including Nothing and
                    ' DBNull.Value, fall back to "=".
                    lstWhere.Add("[" & param.ParameterName.Trim("@"c) & "] LIKE " & param.ParameterName)
                Else
                    ' With DBNull.Value this gives "[col] = @col", which never matches a NULL
                    ' under SQL Server's default ANSI_NULLS setting, so no rows come back.
                    lstWhere.Add("[" & param.ParameterName.Trim("@"c) & "] = " & param.ParameterName)
                End If
            Next

            If lstWhere.Count > 0 Then
                strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If

            Using cmdTmp As New SqlCommand(strSql, scConnection)
                cmdTmp.CommandTimeout = 15
                cmdTmp.Parameters.AddRange(aspParams)

                Using dadTmp As New SqlDataAdapter(cmdTmp)
                    dsDimension = New clsDsDimension()
                    dadTmp.Fill(dsDimension, "Dimension")
                End Using
            End Using
        Catch exThreadAbort As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbDimension.GetRecord: Error retrieving " & _
                    "data from table ""Dimension"": " & ex.Message, ex)
        End Try
        Return dsDimension
    End Function

#End Region


#Region "Public Sub GetDataRow... To Populate Database typed Data Row"

    ''' <summary>
    ''' Populates a database typed Data Table with all records in the database table and
    ''' finally returns the first row in the table.  If no records, the row is initialised to nothing.
    ''' </summary>
    ''' <param name="scConnection">An open SqlConnection object.</param>
    ''' <param name="stTransaction">A SqlTransaction object or nothing.</param>
    ''' <remarks>
    ''' SQL:
    ''' SELECT	[Id], [DimensionName], [Description], [DBTimeStamp]
    ''' FROM	[Dimension]
    ''' </remarks>
    ''' <exception cref="System.ApplicationException">Thrown when a database error occurs.</exception>
    Friend Shared Function GetDataRow(scConnection As SqlConnection, stTransaction As SqlTransaction) _
            As clsDbDimension.clsDrDimension
        Dim drDimension As clsDbDimension.clsDrDimension = Nothing

        Try
            Const strSql As String = "SELECT [Id], [DimensionName], [Description], [DBTimeStamp] " & _
                    "FROM [Dimension]"

            ' A Nothing transaction is accepted. If the connection has a local transaction in
            ' progress, however, the command must carry it, or Fill fails with
            ' InvalidOperationException, which is wrapped below.
            Using cmdTmp As New SqlCommand(strSql, scConnection, stTransaction)
                cmdTmp.CommandTimeout = 15

                Using dadTmp As New SqlDataAdapter(cmdTmp)
                    Using dtTmp As New clsDbDimension.clsDtDimension()
                        dadTmp.Fill(dtTmp)
                        ' An empty result leaves drDimension as Nothing, so callers must test for
                        ' Nothing rather than expect an exception.
                        If dtTmp.Rows.Count > 0 Then
                            ' Only the first row is kept and any others are dropped. With no ORDER
                            ' BY, SQL Server does not guarantee which row comes first, so with
                            ' several records the row returned may change between calls. Assigning
                            ' a DataRow to clsDrDimension without a cast compiles only because
                            ' Option Strict is Off.
                            drDimension = dtTmp.Rows(0)
                        End If
                    End Using
                End Using
            End Using
        Catch exThreadAbort As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbDimension.GetDataRow: Error retrieving " & _
                    "data from table ""Dimension"": " & ex.Message, ex)
        End Try
        Return drDimension
    End Function

    ''' <summary>
    ''' Populates a database typed Data Table with the records that match the supplied parameters and
    ''' finally returns the first row in the table.  If no match, the row is initialised to nothing.
    ''' </summary>
    ''' <param name="scConnection">An open SqlConnection object.</param>
    ''' <param name="stTransaction">A SqlTransaction object or nothing.</param>
    ''' <remarks>
    ''' SQL:
    ''' SELECT	[Id], [DimensionName], [Description], [DBTimeStamp]
    ''' FROM	[Dimension]
    ''' WHERE	[Id] = @Id AND [DimensionName] = @DimensionName...
    ''' </remarks>
    ''' <exception cref="System.ApplicationException">Thrown when a database error occurs.</exception>
    Friend Shared Function GetDataRow(scConnection As SqlConnection, stTransaction As SqlTransaction, _
            ParamArray aspParams As SqlParameter()) As clsDbDimension.clsDrDimension
        Dim drDimension As clsDbDimension.clsDrDimension = Nothing

        Try
            Dim lstWhere As New List(Of String)
            Dim strSql As String = "SELECT [Id], [DimensionName], [Description], [DBTimeStamp] " & _
                    "FROM [Dimension]"

            For Each param As SqlParameter In aspParams
                If Not param.ParameterName.StartsWith("@") Then Throw New ApplicationException(
                        "Parameter name missing leading '@'. Parameter: " & param.ParameterName)
                ' This follows the same naming rule as GetRecord: each parameter name minus "@"
                ' must be a column, used once.
                lstWhere.Add("[" & param.ParameterName.Trim("@"c) & "] = " & param.ParameterName)
            Next

            If lstWhere.Count > 0 Then
                strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If

            Using cmdTmp As New SqlCommand(strSql, scConnection, stTransaction)
                cmdTmp.CommandTimeout = 15
                cmdTmp.Parameters.AddRange(aspParams)

                Using dadTmp As New SqlDataAdapter(cmdTmp)
                    Using dtTmp As New clsDbDimension.clsDtDimension()
                        dadTmp.Fill(dtTmp)
                        If dtTmp.Rows.Count > 0 Then
                            ' As above, only the first row is returned, and its choice is
                            ' unspecified when several rows match.
                            drDimension = dtTmp.Rows(0)
                        End If
                    End Using
                End Using
            End Using
        Catch exThreadAbort As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbDimension.GetDataRow: Error retrieving " & _
                    "data from table ""Dimension"": " & ex.Message, ex)
        End Try
        Return drDimension
    End Function

    ''' <summary>
    ''' Populates a database typed Data Table with the records that match the supplied parameters and
    ''' finally returns the first row in the table.  If no match, the row is initialised to nothing.
    ''' </summary>
    ''' <param name="scConnection">An open SqlConnection object.</param>
    ''' <param name="stTransaction">A SqlTransaction object or nothing.</param>
    ''' <remarks>
    ''' SQL:
    ''' SELECT	[Id], [DimensionName], [Description], [DBTimeStamp]
    ''' FROM	[Dimension]
    ''' WHERE	[Id] = @Id AND [DimensionName] = @DimensionName...
    ''' </remarks>
    ''' <exception cref="System.ApplicationException">Thrown when a database error occurs.</exception>
    Friend Shared Function GetDataRowLike(scConnection As SqlConnection, stTransaction As SqlTransaction, _
            ParamArray aspParams As SqlParameter()) As clsDbDimension.clsDrDimension
        Dim drDimension As clsDbDimension.clsDrDimension = Nothing

        Try
            Dim lstWhere As New List(Of String)
            Dim strSql As String = "SELECT [Id], [DimensionName], [Description], [DBTimeStamp] " & _
                    "FROM [Dimension]"

            For Each param As SqlParameter In aspParams
                If Not param.ParameterName.StartsWith("@") Then Throw New ApplicationException(
                        "Parameter name missing leading '@'. Parameter: " & param.ParameterName)

                ' As in GetRecordLike, only String values use LIKE, and the wildcards must already
                ' be in the value.
                If TypeOf param.Value Is String Then
                    lstWhere.Add("[" & param.ParameterName.Trim("@"c) & "] LIKE " & param.ParameterName)
                Else
                    lstWhere.Add("[" & param.ParameterName.Trim("@"c) & "] = " & param.ParameterName)
                End If
            Next

            If lstWhere.Count > 0 Then
                strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If

            Using cmdTmp As New SqlCommand(strSql, scConnection, stTransaction)
                cmdTmp.CommandTimeout = 15
                cmdTmp.Parameters.AddRange(aspParams)

                Using dadTmp As New SqlDataAdapter(cmdTmp)
                    Using dtTmp As New clsDbDimension.clsDtDimension()
                        dadTmp.Fill(dtTmp)
                        If dtTmp.Rows.Count > 0 Then
                            ' As above, only the first row is returned, and its choice is
                            ' unspecified when several rows match.
                            drDimension = dtTmp.Rows(0)
                        End If
                    End Using
                End Using
            End Using
        Catch exThreadAbort As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbDimension.GetDataRow: Error retrieving " & _
                    "data from table ""Dimension"": " & ex.Message, ex)
        End Try
        Return drDimension
    End Function

    ''' <summary>
    ''' Populates a database typed Data Table with a record identified by a supplied parameter and
    ''' finally returns the single row in the table.  If no match, the row is initialised to nothing.
    ''' </summary>
    ''' <param name="scConnection">An open SqlConnection object.</param>
    ''' <param name="stTransaction">A SqlTransaction object or nothing.</param>
    ''' <remarks>
    ''' SQL:
    ''' SELECT	[Id], [DimensionName], [Description], [DBTimeStamp]
    ''' FROM	[Dimension]
    ''' WHERE	[Id] = @Id
    ''' </remarks>
    ''' <exception cref="System.ApplicationException">Thrown when a database error occurs.</exception>
    Friend Shared Function GetDataRow(scConnection As SqlConnection, stTransaction As SqlTransaction, intId As Integer) _
            As clsDbDimension.clsDrDimension
        Dim drDimension As clsDbDimension.clsDrDimension = Nothing

        Try
            Const strSql As String = "SELECT [Id], [DimensionName], [Description], [DBTimeStamp] " & _
                    "FROM [Dimension] " & _
                    "WHERE [Id] = @Id"

            Using cmdTmp As New SqlCommand(strSql, scConnection, stTransaction)
                cmdTmp.CommandTimeout = 15
                cmdTmp.Parameters.AddWithValue("@Id", intId)

                Using dadTmp As New SqlDataAdapter(cmdTmp)
                    Using dtTmp As New clsDbDimension.clsDtDimension()
                        dadTmp.Fill(dtTmp)
                        If dtTmp.Rows.Count > 0 Then
                            drDimension = dtTmp.Rows(0)
                        End If
                    End Using
                End Using
            End Using
        Catch exThreadAbort As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbDimension.GetDataRow: Error retrieving " & _
                    "data from table ""Dimension"": " & ex.Message, ex)
        End Try
        Return drDimension
    End Function

#End Region


#Region "Public Sub GetDataTable... To Populate Database typed Data Table"

    ''' <summary>
    ''' Populates a database typed Data Table with all records in the database table.
    ''' </summary>
    ''' <param name="scConnection">An open SqlConnection object.</param>
    ''' <param name="stTransaction">A SqlTransaction object or nothing.</param>
    ''' <remarks>
    ''' SQL:
    ''' SELECT	[Id], [DimensionName], [Description], [DBTimeStamp]
    ''' FROM	[Dimension]
    ''' </remarks>
    ''' <exception cref="System.ApplicationException">Thrown when a database error occurs.</exception>
    Friend Shared Function GetDataTable(scConnection As SqlConnection, _
            stTransaction As SqlTransaction) As clsDbDimension.clsDtDimension
        Dim dtDimension As clsDbDimension.clsDtDimension

        Try
            Const strSql As String = "SELECT [Id], [DimensionName], [Description], [DBTimeStamp] " & _
                    "FROM [Dimension]"

            Using cmdTmp As New SqlCommand(strSql, scConnection, stTransaction)
                cmdTmp.CommandTimeout = 15

                Using dadTmp As New SqlDataAdapter(cmdTmp)
                    dtDimension = New clsDbDimension.clsDtDimension()
                    dadTmp.Fill(dtDimension)
                End Using
            End Using
        Catch exThreadAbort As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbDimension.GetDataTable: Error retrieving " & _
                    "data from table ""Dimension"": " & ex.Message, ex)
        End Try
        Return dtDimension
    End Function

    ''' <summary>
    ''' Populates a database typed Data Table with all records in the database table.
    ''' </summary>
    ''' <param name="scConnection">An open SqlConnection object.</param>
    ''' <param name="stTransaction">A SqlTransaction object or nothing.</param>
    ''' <remarks>
    ''' SQL:
    ''' SELECT	[Id], [DimensionName], [Description], [DBTimeStamp]
    ''' FROM	[Dimension]
    ''' ORDER BY ...
    ''' </remarks>
    ''' <exception cref="System.ApplicationException">Thrown when a database error occurs.</exception>
    Friend Shared Function GetDataTableSort(strOrderBy As String, scConnection As SqlConnection, _
            stTransaction As SqlTransaction) As clsDbDimension.clsDtDimension
        Dim dtDimension As clsDbDimension.clsDtDimension

        Try
            ' CheckOrderBy runs inside the Try, so an invalid sort list reaches the caller as
            ' ApplicationException carrying the retrieval message prefix.
            Dim strSql As String = "SELECT [Id], [DimensionName], [Description], [DBTimeStamp] " & _
                    "FROM [Dimension] " & _
                    "ORDER BY " & CheckOrderBy(strOrderBy)

            Using cmdTmp As New SqlCommand(strSql, scConnection, stTransaction)
                cmdTmp.CommandTimeout = 15

                Using dadTmp As New SqlDataAdapter(cmdTmp)
                    dtDimension = New clsDbDimension.clsDtDimension()
                    dadTmp.Fill(dtDimension)
                End Using
            End Using
        Catch exThreadAbort As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbDimension.GetDataTable: Error retrieving " & _
                    "data from table ""Dimension"": " & ex.Message, ex)
        End Try
        Return dtDimension
    End Function

    ''' <summary>
    ''' Populates a database typed Data Table with the records that match the supplied parameters.
    ''' </summary>
    ''' <param name="scConnection">An open SqlConnection object.</param>
    ''' <param name="stTransaction">A SqlTransaction object or nothing.</param>
    ''' <remarks>
    ''' SQL:
    ''' SELECT	[Id], [DimensionName], [Description], [DBTimeStamp]
    ''' FROM	[Dimension]
    ''' WHERE	[Id] = @Id AND [DimensionName] = @DimensionName...
    ''' </remarks>
    ''' <exception cref="System.ApplicationException">Thrown when a database error occurs.</exception>
    Friend Shared Function GetDataTable(scConnection As SqlConnection, stTransaction As SqlTransaction, _
            ParamArray aspParams As SqlParameter()) As clsDbDimension.clsDtDimension
        Dim dtDimension As clsDbDimension.clsDtDimension

        Try
            Dim lstWhere As New List(Of String)
            Dim strSql As String = "SELECT [Id], [DimensionName], [Description], [DBTimeStamp] " & _
                    "FROM [Dimension]"

            For Each param As SqlParameter In aspParams
                If Not param.ParameterName.StartsWith("@") Then Throw New ApplicationException(
                        "Parameter name missing leading '@'. Parameter: " & param.ParameterName)
                lstWhere.Add("[" & param.ParameterName.Trim("@"c) & "] = " & param.ParameterName)
            Next

            If lstWhere.Count > 0 Then
                strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If

            Using cmdTmp As New SqlCommand(strSql, scConnection, stTransaction)
                cmdTmp.CommandTimeout = 15
                cmdTmp.Parameters.AddRange(aspParams)

                Using dadTmp As New SqlDataAdapter(cmdTmp)
                    dtDimension = New clsDbDimension.clsDtDimension()
                    dadTmp.Fill(dtDimension)
                End Using
            End Using
        Catch exThreadAbort As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbDimension.GetDataTable: Error retrieving " & _
                    "data from table ""Dimension"": " & ex.Message, ex)
        End Try
        Return dtDimension
    End Function

    ''' <summary>
    ''' Populates a database typed Data Table with the records that match the supplied parameters.
    ''' </summary>
    ''' <param name="scConnection">An open SqlConnection object.</param>
    ''' <param name="stTransaction">A SqlTransaction object or nothing.</param>
    ''' <remarks>
    ''' SQL:
    ''' SELECT	[Id], [DimensionName], [Description], [DBTimeStamp]
    ''' FROM	[Dimension]
    ''' WHERE	[Id] = @Id AND [DimensionName] = @DimensionName...
    ''' </remarks>
    ''' <exception cref="System.ApplicationException">Thrown when a database error occurs.</exception>
    Friend Shared Function GetDataTableSort(strOrderBy As String, scConnection As SqlConnection, _
            stTransaction As SqlTransaction, ParamArray aspParams As SqlParameter()) _
            As clsDbDimension.clsDtDimension
        Dim dtDimension As clsDbDimension.clsDtDimension

        Try
            Dim lstWhere As New List(Of String)
            Dim strSql As String = "SELECT [Id], [DimensionName], [Description], [DBTimeStamp] " & _
                    "FROM [Dimension]"

            For Each param As SqlParameter In aspParams
                If Not param.ParameterName.StartsWith("@") Then Throw New ApplicationException(
                        "Parameter name missing leading '@'. Parameter: " & param.ParameterName)
                ' Parameters become "[column] = @column" conditions, as in GetDataTable; an empty
                ' array leaves the table unfiltered but still sorted.
                lstWhere.Add("[" & param.ParameterName.Trim("@"c) & "] = " & param.ParameterName)
            Next

            If lstWhere.Count > 0 Then
                strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If
            ' ORDER BY has to follow WHERE, so it is appended after the optional filter.
            strSql &= " ORDER BY " & CheckOrderBy(strOrderBy)

            Using cmdTmp As New SqlCommand(strSql, scConnection, stTransaction)
                cmdTmp.CommandTimeout = 15
                cmdTmp.Parameters.AddRange(aspParams)

                Using dadTmp As New SqlDataAdapter(cmdTmp)
                    dtDimension = New clsDbDimension.clsDtDimension()
                    dadTmp.Fill(dtDimension)
                End Using
            End Using
        Catch exThreadAbort As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbDimension.GetDataTable: Error retrieving " & _
                    "data from table ""Dimension"": " & ex.Message, ex)
        End Try
        Return dtDimension
    End Function

    ''' <summary>
    ''' Populates a database typed Data Table with the records that match the supplied parameters.
    ''' </summary>
    ''' <param name="scConnection">An open SqlConnection object.</param>
    ''' <param name="stTransaction">A SqlTransaction object or nothing.</param>
    ''' <remarks>
    ''' SQL:
    ''' SELECT	[Id], [DimensionName], [Description], [DBTimeStamp]
    ''' FROM	[Dimension]
    ''' WHERE	[Id] = @Id AND [DimensionName] = @DimensionName...
    ''' </remarks>
    ''' <exception cref="System.ApplicationException">Thrown when a database error occurs.</exception>
    Friend Shared Function GetDataTableLike(scConnection As SqlConnection, stTransaction As SqlTransaction, _
            ParamArray aspParams As SqlParameter()) As clsDbDimension.clsDtDimension
        Dim dtDimension As clsDbDimension.clsDtDimension

        Try
            Dim lstWhere As New List(Of String)
            Dim strSql As String = "SELECT [Id], [DimensionName], [Description], [DBTimeStamp] " & _
                    "FROM [Dimension]"

            For Each param As SqlParameter In aspParams
                If Not param.ParameterName.StartsWith("@") Then Throw New ApplicationException(
                        "Parameter name missing leading '@'. Parameter: " & param.ParameterName)

                ' LIKE applies only to String values. Numbers, Nothing and DBNull.Value use "=".
                If TypeOf param.Value Is String Then
                    lstWhere.Add("[" & param.ParameterName.Trim("@"c) & "] LIKE " & param.ParameterName)
                Else
                    lstWhere.Add("[" & param.ParameterName.Trim("@"c) & "] = " & param.ParameterName)
                End If
            Next

            If lstWhere.Count > 0 Then
                strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If

            Using cmdTmp As New SqlCommand(strSql, scConnection, stTransaction)
                cmdTmp.CommandTimeout = 15
                cmdTmp.Parameters.AddRange(aspParams)

                Using dadTmp As New SqlDataAdapter(cmdTmp)
                    dtDimension = New clsDbDimension.clsDtDimension()
                    dadTmp.Fill(dtDimension)
                End Using
            End Using
        Catch exThreadAbort As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbDimension.GetDataTable: Error retrieving " & _
                    "data from table ""Dimension"": " & ex.Message, ex)
        End Try
        Return dtDimension
    End Function

    ''' <summary>
    ''' Rebuilds an ORDER BY list from known column names and ASC/DESC only.
    ''' </summary>
    Private Shared Function CheckOrderBy(strOrderBy As String) As String
        ' This list must match the columns selected by the queries above. A new sortable column
        ' has to be added here as well.
        Dim astrColumns As String() = {"Id", "DimensionName", "Description", "DBTimeStamp"}
        Dim lstItems As New List(Of String)

        ' Each comma-separated item must be "column" or "column direction". For example,
        ' "dimensionname desc, [Id]" becomes "[dimensionname] DESC, [Id]"; the column keeps the
        ' caller's casing and the direction is upper-cased.
        For Each strItem As String In strOrderBy.Split(","c)
            ' Only spaces separate words, so a tab between column and direction leaves a single
            ' word that then fails the column check. Repeated spaces are fine because empty
            ' entries are removed.
            Dim astrWords As String() = strItem.Trim().Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
            ' An empty string, or a trailing comma such as "Id,", yields an item with no words and
            ' throws here. A Nothing strOrderBy fails earlier at Split with
            ' NullReferenceException.
            If astrWords.Length < 1 OrElse astrWords.Length > 2 Then Throw New ApplicationException(
                    "Invalid ORDER BY clause: " & strOrderBy)

            ' Trim strips any number of brackets from both ends, so "[Id]" and "Id" are treated
            ' alike.
            Dim strColumn As String = astrWords(0).Trim("["c, "]"c)
            If Not astrColumns.Contains(strColumn, StringComparer.OrdinalIgnoreCase) Then Throw New ApplicationException(
                    "Invalid ORDER BY column: " & strColumn)

            ' Brackets are added back, so the output never depends on how the caller quoted the
            ' name.
            Dim strItemSql As String = "[" & strColumn & "]"
            If astrWords.Length = 2 Then
                Dim strDirection As String = astrWords(1).ToUpperInvariant()
                If strDirection <> "ASC" AndAlso strDirection <> "DESC" Then Throw New ApplicationException(
                        "Invalid ORDER BY direction: " & astrWords(1))
                strItemSql &= " " & strDirection
            End If
            lstItems.Add(strItemSql)
        Next

        Return Join(lstItems.ToArray, ", ")
    End Function

#End Region

End Class
