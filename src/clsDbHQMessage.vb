Option Strict On
Option Explicit On
Option Infer Off

Imports System.Data
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbHQMessage
#Region "Database Access Methods"
    ''' <summary>
    ''' Inserts (adds) a record to the database table "HQMessage".
    ''' </summary>
    ''' <param name="intID">The ID.</param>
    ''' <param name="shtStatus">The Status.</param>
    ''' <param name="strTitle">The Title.</param>
    ''' <param name="strMessage">The Message.</param>
    ''' <param name="shtStyle">The Style.</param>
    ''' <param name="intFromStoreID">The FromStoreID.</param>
    ''' <param name="intToStoreID">The ToStoreID.</param>
    ''' <param name="intAttachmentID">The AttachmentID.</param>
    ''' <param name="dtDateSent">The DateSent.</param>
    ''' <param name="dtDateReceived">The DateReceived.</param>
    Friend Overloads Shared Sub Insert(ByVal intID As Integer, ByVal shtStatus As Short, ByVal strTitle As String, ByVal strMessage As String, ByVal shtStyle As Short, ByVal intFromStoreID As Integer, ByVal intToStoreID As Integer, ByVal intAttachmentID As Integer, ByVal dtDateSent As Date?, ByVal dtDateReceived As Date?)
        Const strSqlInsert As String = "INSERT INTO [HQMessage] ([ID], [Status], [Title], [Message], [Style], [FromStoreID], [ToStoreID], [AttachmentID], [DateSent], [DateReceived]) VALUES (@ID, @Status, @Title, @Message, @Style, @FromStoreID, @ToStoreID, @AttachmentID, @DateSent, @DateReceived)"

        Try
            ' Open connection to database.
            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                ' The connection is opened here, and the Using block releases it even when the
                ' insert throws.
                scConnection.Open()

                ' Define INSERT command.
                Using scCommand As New SqlCommand(strSqlInsert, scConnection)
                    ' The limit is 15 seconds, half the ADO.NET default of 30. A statement running
                    ' longer ends with a timeout SqlException, which is wrapped below.
                    scCommand.CommandTimeout = 15

                    ' Add parameters and values.
                    scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    scCommand.Parameters.Add("@Status", SqlDbType.SmallInt).Value = shtStatus
                    ' Title and Message are passed as given and, unlike the dates, are not mapped
                    ' to DBNull, so they must not be Nothing. NVarChar with no size lets the size
                    ' follow each string's length.
                    scCommand.Parameters.Add("@Title", SqlDbType.NVarChar).Value = strTitle
                    scCommand.Parameters.Add("@Message", SqlDbType.NVarChar).Value = strMessage
                    scCommand.Parameters.Add("@Style", SqlDbType.SmallInt).Value = shtStyle
                    scCommand.Parameters.Add("@FromStoreID", SqlDbType.Int).Value = intFromStoreID
                    scCommand.Parameters.Add("@ToStoreID", SqlDbType.Int).Value = intToStoreID
                    scCommand.Parameters.Add("@AttachmentID", SqlDbType.Int).Value = intAttachmentID
                    ' A Nothing date becomes DBNull.Value because ADO.NET treats a parameter whose
                    ' Value is Nothing as not supplied, and the statement then fails. A present
                    ' date is passed as a Date.
                    If Not dtDateSent.HasValue Then scCommand.Parameters.Add("@DateSent", SqlDbType.DateTime).Value = DBNull.Value Else scCommand.Parameters.Add("@DateSent", SqlDbType.DateTime).Value = dtDateSent

                    If Not dtDateReceived.HasValue Then scCommand.Parameters.Add("@DateReceived", SqlDbType.DateTime).Value = DBNull.Value Else scCommand.Parameters.Add("@DateReceived", SqlDbType.DateTime).Value = dtDateReceived


                    ' Execute query.
                    scCommand.ExecuteNonQuery()

                End Using ' scCommand

                ' Dispose at End Using would also close the connection, including when an
                ' exception skips this line.
                scConnection.Close()

            End Using ' scConnection

        Catch exThreadAbort As System.Threading.ThreadAbortException
            ' Rethrown unchanged so a thread abort reaches the caller as itself instead of being
            ' wrapped by the general handler below.
            Throw

        Catch ex As Exception
            ' The original exception is kept as InnerException, so SqlException details such as
            ' the error number stay available to the caller.
            Throw New ApplicationException("clsDbHQMessage.Insert: Error inserting record to table ""HQMessage"": " & ex.Message, ex)

        End Try

    End Sub ' Insert

    ''' <summary>
    ''' Inserts (adds) a record to the database table "HQMessage".
    ''' </summary>
    ''' <param name="scConnection">SQL connection to use for query.</param>
    ''' <param name="intID">The ID.</param>
    ''' <param name="shtStatus">The Status.</param>
    ''' <param name="strTitle">The Title.</param>
    ''' <param name="strMessage">The Message.</param>
    ''' <param name="shtStyle">The Style.</param>
    ''' <param name="intFromStoreID">The FromStoreID.</param>
    ''' <param name="intToStoreID">The ToStoreID.</param>
    ''' <param name="intAttachmentID">The AttachmentID.</param>
    ''' <param name="dtDateSent">The DateSent.</param>
    ''' <param name="dtDateReceived">The DateReceived.</param>
    Friend Overloads Shared Sub Insert(ByVal scConnection As SqlConnection, ByVal intID As Integer, ByVal shtStatus As Short, ByVal strTitle As String, ByVal strMessage As String, ByVal shtStyle As Short, ByVal intFromStoreID As Integer, ByVal intToStoreID As Integer, ByVal intAttachmentID As Integer, ByVal dtDateSent As Date?, ByVal dtDateReceived As Date?)
        Const strSqlInsert As String = "INSERT INTO [HQMessage] ([ID], [Status], [Title], [Message], [Style], [FromStoreID], [ToStoreID], [AttachmentID], [DateSent], [DateReceived]) VALUES (@ID, @Status, @Title, @Message, @Style, @FromStoreID, @ToStoreID, @AttachmentID, @DateSent, @DateReceived)"

        ' The caller owns scConnection: it must already be open, and it is neither opened nor
        ' closed here. If a local transaction is pending on it, use the transaction overload,
        ' because SqlCommand refuses to execute without that transaction.
        Try
            ' Define INSERT command.
            Using scCommand As New SqlCommand(strSqlInsert, scConnection)
                scCommand.CommandTimeout = 15

                ' Add parameters and values.
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                scCommand.Parameters.Add("@Status", SqlDbType.SmallInt).Value = shtStatus
                scCommand.Parameters.Add("@Title", SqlDbType.NVarChar).Value = strTitle
                scCommand.Parameters.Add("@Message", SqlDbType.NVarChar).Value = strMessage
                scCommand.Parameters.Add("@Style", SqlDbType.SmallInt).Value = shtStyle
                scCommand.Parameters.Add("@FromStoreID", SqlDbType.Int).Value = intFromStoreID
                scCommand.Parameters.Add("@ToStoreID", SqlDbType.Int).Value = intToStoreID
                scCommand.Parameters.Add("@AttachmentID", SqlDbType.Int).Value = intAttachmentID
                If Not dtDateSent.HasValue Then scCommand.Parameters.Add("@DateSent", SqlDbType.DateTime).Value = DBNull.Value Else scCommand.Parameters.Add("@DateSent", SqlDbType.DateTime).Value = dtDateSent
                If Not dtDateReceived.HasValue Then scCommand.Parameters.Add("@DateReceived", SqlDbType.DateTime).Value = DBNull.Value Else scCommand.Parameters.Add("@DateReceived", SqlDbType.DateTime).Value = dtDateReceived

                ' Execute query.
                scCommand.ExecuteNonQuery()

            End Using ' scCommand


        Catch exThreadAbort As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbHQMessage.Insert: Error inserting record to table ""HQMessage"": " & ex.Message, ex)

        End Try

    End Sub ' Insert

    ''' <summary>
    '''Inserts (adds) a record to the database table "HQMessage".
    ''' </summary>
    ''' <param name="scConnection">SQL connection to use for query.</param>
    ''' <param name="stTransaction">SQL transaction object.</param>
    ''' <param name="intID">The ID.</param>
    ''' <param name="shtStatus">The Status.</param>
    ''' <param name="strTitle">The Title.</param>
    ''' <param name="strMessage">The Message.</param>
    ''' <param name="shtStyle">The Style.</param>
    ''' <param name="intFromStoreID">The FromStoreID.</param>
    ''' <param name="intToStoreID">The ToStoreID.</param>
    ''' <param name="intAttachmentID">The AttachmentID.</param>
    ''' <param name="dtDateSent">The DateSent.</param>
    ''' <param name="dtDateReceived">The DateReceived.</param>
    Friend Overloads Shared Sub Insert(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer, ByVal shtStatus As Short, ByVal strTitle As String, ByVal strMessage As String, ByVal shtStyle As Short, ByVal intFromStoreID As Integer, ByVal intToStoreID As Integer, ByVal intAttachmentID As Integer, ByVal dtDateSent As Date?, ByVal dtDateReceived As Date?)
        Const strSqlInsert As String = "INSERT INTO [HQMessage] ([ID], [Status], [Title], [Message], [Style], [FromStoreID], [ToStoreID], [AttachmentID], [DateSent], [DateReceived]) VALUES (@ID, @Status, @Title, @Message, @Style, @FromStoreID, @ToStoreID, @AttachmentID, @DateSent, @DateReceived)"

        ' stTransaction must belong to scConnection. The row is committed or rolled back only
        ' through it, by the caller.
        Try
            ' Define INSERT command.
            Using scCommand As New SqlCommand(strSqlInsert, scConnection, stTransaction)
                scCommand.CommandTimeout = 15

                ' Add parameters and values.
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                scCommand.Parameters.Add("@Status", SqlDbType.SmallInt).Value = shtStatus
                scCommand.Parameters.Add("@Title", SqlDbType.NVarChar).Value = strTitle
                scCommand.Parameters.Add("@Message", SqlDbType.NVarChar).Value = strMessage
                scCommand.Parameters.Add("@Style", SqlDbType.SmallInt).Value = shtStyle
                scCommand.Parameters.Add("@FromStoreID", SqlDbType.Int).Value = intFromStoreID
                scCommand.Parameters.Add("@ToStoreID", SqlDbType.Int).Value = intToStoreID
                scCommand.Parameters.Add("@AttachmentID", SqlDbType.Int).Value = intAttachmentID
                If Not dtDateSent.HasValue Then scCommand.Parameters.Add("@DateSent", SqlDbType.DateTime).Value = DBNull.Value Else scCommand.Parameters.Add("@DateSent", SqlDbType.DateTime).Value = dtDateSent
                If Not dtDateReceived.HasValue Then scCommand.Parameters.Add("@DateReceived", SqlDbType.DateTime).Value = DBNull.Value Else scCommand.Parameters.Add("@DateReceived", SqlDbType.DateTime).Value = dtDateReceived

                ' Execute query.
                scCommand.ExecuteNonQuery()

            End Using ' scCommand


        Catch exThreadAbort As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbHQMessage.Insert: Error inserting record to table ""HQMessage"": " & ex.Message, ex)

        End Try

    End Sub ' Insert

    ''' <summary>
    '''  Updates (alters) the values of specified row in the database table "HQMessage".
    ''' </summary>
    ''' <param name="intID">The ID.</param>
    ''' <param name="shtStatus">The Status.</param>
    ''' <param name="strTitle">The Title.</param>
    ''' <param name="strMessage">The Message.</param>
    ''' <param name="shtStyle">The Style.</param>
    ''' <param name="intFromStoreID">The FromStoreID.</param>
    ''' <param name="intToStoreID">The ToStoreID.</param>
    ''' <param name="intAttachmentID">The AttachmentID.</param>
    ''' <param name="dtDateSent">The DateSent.</param>
    ''' <param name="dtDateReceived">The DateReceived.</param>
    Friend Overloads Shared Sub Update(ByVal intID As Integer, ByVal shtStatus As Short, ByVal strTitle As String, ByVal strMessage As String, ByVal shtStyle As Short, ByVal intFromStoreID As Integer, ByVal intToStoreID As Integer, ByVal intAttachmentID As Integer, ByVal dtDateSent As Date?, ByVal dtDateReceived As Date?)
        ' Every column except DBTimeStamp is set from the arguments, ID included, so all ten
        ' values must be supplied even when only one changes.
        Const strSqlUpdate As String = "UPDATE [HQMessage] SET [ID] = @ID, [Status] = @Status, [Title] = @Title, [Message] = @Message, [Style] = @Style, [FromStoreID] = @FromStoreID, [ToStoreID] = @ToStoreID, [AttachmentID] = @AttachmentID, [DateSent] = @DateSent, [DateReceived] = @DateReceived WHERE [ID] = @ID"

        Try
            ' Open connection to database.
            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                ' The connection is opened per call, and the Using block releases it on success or
                ' failure.
                scConnection.Open()

                ' Define UPDATE command.
                Using scCommand As New SqlCommand(strSqlUpdate, scConnection)
                    scCommand.CommandTimeout = 15

                    ' Add parameters and values.
                    scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    scCommand.Parameters.Add("@Status", SqlDbType.SmallInt).Value = shtStatus
                    scCommand.Parameters.Add("@Title", SqlDbType.NVarChar).Value = strTitle
                    scCommand.Parameters.Add("@Message", SqlDbType.NVarChar).Value = strMessage
                    scCommand.Parameters.Add("@Style", SqlDbType.SmallInt).Value = shtStyle
                    scCommand.Parameters.Add("@FromStoreID", SqlDbType.Int).Value = intFromStoreID
                    scCommand.Parameters.Add("@ToStoreID", SqlDbType.Int).Value = intToStoreID
                    scCommand.Parameters.Add("@AttachmentID", SqlDbType.Int).Value = intAttachmentID
                    If Not dtDateSent.HasValue Then scCommand.Parameters.Add("@DateSent", SqlDbType.DateTime).Value = DBNull.Value Else scCommand.Parameters.Add("@DateSent", SqlDbType.DateTime).Value = dtDateSent
                    If Not dtDateReceived.HasValue Then scCommand.Parameters.Add("@DateReceived", SqlDbType.DateTime).Value = DBNull.Value Else scCommand.Parameters.Add("@DateReceived", SqlDbType.DateTime).Value = dtDateReceived

                    ' Execute query.
                    scCommand.ExecuteNonQuery()

                End Using ' scCommand

                scConnection.Close()

            End Using ' scConnection

        Catch exThreadAbort As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbHQMessage.Update: Error updating record in table ""HQMessage"": " & ex.Message, ex)

        End Try

    End Sub ' Update

    ''' <summary>
    ''' Updates (alters) the values of specified row in the database table "HQMessage".
    ''' </summary>
    ''' <param name="aspParams">Array of Parameters which specify the row to update.</param>
    Friend Overloads Shared Sub Update(ByVal ParamArray aspParams() As SqlParameter)
        ' Each entry becomes one "[Column] = @Column" assignment, built only from parameter names;
        ' values travel only as parameters.
        Dim lstSetList As New List(Of String) ' Parameters/values to alter.
        Dim strSqlUpdate As String ' Text of UPDATE command.

        Try
            ' Construct SET list.
            For Each spCurrent As SqlParameter In aspParams
                ' Make sure parameter name is correct.
                If Not spCurrent.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spCurrent.ParameterName)
                ' Add field/parameter/value to SET list.
                lstSetList.Add("[" & spCurrent.ParameterName.TrimStart("@"c) & "] = " & spCurrent.ParameterName)
            Next ' spCurrent [aspParams]

            ' Construct UPDATE command.
            strSqlUpdate = "UPDATE [HQMessage] SET " & String.Join(", ", lstSetList.ToArray) & If(lstSetList.Contains("[ID] = @ID"), " WHERE [ID] = @ID", "")

            ' Open connection to database.
            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                ' The statement text is complete before the connection opens, so a bad name never
                ' opens one.
                scConnection.Open()

                ' Define UPDATE command.
                Using scCommand As New SqlCommand(strSqlUpdate, scConnection)
                    scCommand.CommandTimeout = 15

                    ' Add parameters and values to query.
                    scCommand.Parameters.AddRange(aspParams)

                    ' Execute query.
                    scCommand.ExecuteNonQuery()

                End Using ' scCommand

                scConnection.Close()

            End Using ' scConnection

        Catch exThreadAbort As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbHQMessage.Update: Error updating record in table ""HQMessage"": " & ex.Message, ex)

        End Try

    End Sub ' Update

    ''' <summary>
    '''  Updates (alters) the values of specified row in the database table "HQMessage".
    ''' </summary>
    ''' <param name="scConnection">SQL connection to use for query.</param>
    ''' <param name="intID">The ID.</param>
    ''' <param name="shtStatus">The Status.</param>
    ''' <param name="strTitle">The Title.</param>
    ''' <param name="strMessage">The Message.</param>
    ''' <param name="shtStyle">The Style.</param>
    ''' <param name="intFromStoreID">The FromStoreID.</param>
    ''' <param name="intToStoreID">The ToStoreID.</param>
    ''' <param name="intAttachmentID">The AttachmentID.</param>
    ''' <param name="dtDateSent">The DateSent.</param>
    ''' <param name="dtDateReceived">The DateReceived.</param>
    Friend Overloads Shared Sub Update(ByVal scConnection As SqlConnection, ByVal intID As Integer, ByVal shtStatus As Short, ByVal strTitle As String, ByVal strMessage As String, ByVal shtStyle As Short, ByVal intFromStoreID As Integer, ByVal intToStoreID As Integer, ByVal intAttachmentID As Integer, ByVal dtDateSent As Date?, ByVal dtDateReceived As Date?)
        Const strSqlUpdate As String = "UPDATE [HQMessage] SET [ID] = @ID, [Status] = @Status, [Title] = @Title, [Message] = @Message, [Style] = @Style, [FromStoreID] = @FromStoreID, [ToStoreID] = @ToStoreID, [AttachmentID] = @AttachmentID, [DateSent] = @DateSent, [DateReceived] = @DateReceived WHERE [ID] = @ID"

        ' The caller owns scConnection: it must be open, and it stays open afterwards. If a local
        ' transaction is pending on it, use the overload that takes stTransaction.
        Try
            ' Define UPDATE command.
            Using scCommand As New SqlCommand(strSqlUpdate, scConnection)
                scCommand.CommandTimeout = 15

                ' Add parameters and values.
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                scCommand.Parameters.Add("@Status", SqlDbType.SmallInt).Value = shtStatus
                scCommand.Parameters.Add("@Title", SqlDbType.NVarChar).Value = strTitle
                scCommand.Parameters.Add("@Message", SqlDbType.NVarChar).Value = strMessage
                scCommand.Parameters.Add("@Style", SqlDbType.SmallInt).Value = shtStyle
                scCommand.Parameters.Add("@FromStoreID", SqlDbType.Int).Value = intFromStoreID
                scCommand.Parameters.Add("@ToStoreID", SqlDbType.Int).Value = intToStoreID
                scCommand.Parameters.Add("@AttachmentID", SqlDbType.Int).Value = intAttachmentID
                If Not dtDateSent.HasValue Then scCommand.Parameters.Add("@DateSent", SqlDbType.DateTime).Value = DBNull.Value Else scCommand.Parameters.Add("@DateSent", SqlDbType.DateTime).Value = dtDateSent
                If Not dtDateReceived.HasValue Then scCommand.Parameters.Add("@DateReceived", SqlDbType.DateTime).Value = DBNull.Value Else scCommand.Parameters.Add("@DateReceived", SqlDbType.DateTime).Value = dtDateReceived

                ' Execute query.
                scCommand.ExecuteNonQuery()

            End Using ' scCommand


        Catch exThreadAbort As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbHQMessage.Update: Error updating record in table ""HQMessage"": " & ex.Message, ex)

        End Try

    End Sub ' Update

    ''' <summary>
    ''' Updates (alters) the values of specified row in the database table "HQMessage".
    ''' </summary>
    ''' <param name="scConnection">SQL connection to use for query.</param>
    ''' <param name="aspParams">Array of Parameters which specify the row to update.</param>
    Friend Overloads Shared Sub Update(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter)
        ' Each entry becomes one "[Column] = @Column" assignment taken from a parameter name.
        Dim lstSetList As New List(Of String) ' Parameters/values to alter.
        Dim strSqlUpdate As String ' Text of UPDATE command.

        Try
            ' Construct SET list.
            For Each spCurrent As SqlParameter In aspParams
                ' Make sure parameter name is correct.
                If Not spCurrent.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spCurrent.ParameterName)
                ' Add field/parameter/value to SET list.
                lstSetList.Add("[" & spCurrent.ParameterName.TrimStart("@"c) & "] = " & spCurrent.ParameterName)
            Next ' spCurrent [aspParams]

            ' Construct UPDATE command.
            strSqlUpdate = "UPDATE [HQMessage] SET " & String.Join(", ", lstSetList.ToArray) & If(lstSetList.Contains("[ID] = @ID"), " WHERE [ID] = @ID", "")

            ' Define UPDATE command.
            Using scCommand As New SqlCommand(strSqlUpdate, scConnection)
                scCommand.CommandTimeout = 15

                ' Add parameters and values to query.
                scCommand.Parameters.AddRange(aspParams)

                ' Execute query.
                scCommand.ExecuteNonQuery()

            End Using ' scCommand

        Catch exThreadAbort As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbHQMessage.Update: Error updating record in table ""HQMessage"": " & ex.Message, ex)

        End Try

    End Sub ' Update

    ''' <summary>
    '''  Updates (alters) the values of specified row in the database table "HQMessage".
    ''' </summary>
    ''' <param name="scConnection">SQL connection to use for query.</param>
    ''' <param name="stTransaction">SQL transaction object.</param>
    ''' <param name="intID">The ID.</param>
    ''' <param name="shtStatus">The Status.</param>
    ''' <param name="strTitle">The Title.</param>
    ''' <param name="strMessage">The Message.</param>
    ''' <param name="shtStyle">The Style.</param>
    ''' <param name="intFromStoreID">The FromStoreID.</param>
    ''' <param name="intToStoreID">The ToStoreID.</param>
    ''' <param name="intAttachmentID">The AttachmentID.</param>
    ''' <param name="dtDateSent">The DateSent.</param>
    ''' <param name="dtDateReceived">The DateReceived.</param>
    Friend Overloads Shared Sub Update(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer, ByVal shtStatus As Short, ByVal strTitle As String, ByVal strMessage As String, ByVal shtStyle As Short, ByVal intFromStoreID As Integer, ByVal intToStoreID As Integer, ByVal intAttachmentID As Integer, ByVal dtDateSent As Date?, ByVal dtDateReceived As Date?)
        Const strSqlUpdate As String = "UPDATE [HQMessage] SET [ID] = @ID, [Status] = @Status, [Title] = @Title, [Message] = @Message, [Style] = @Style, [FromStoreID] = @FromStoreID, [ToStoreID] = @ToStoreID, [AttachmentID] = @AttachmentID, [DateSent] = @DateSent, [DateReceived] = @DateReceived WHERE [ID] = @ID"

        Try
            ' Define UPDATE command.
            Using scCommand As New SqlCommand(strSqlUpdate, scConnection, stTransaction)
                scCommand.CommandTimeout = 15

                ' Add parameters and values.
                scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                scCommand.Parameters.Add("@Status", SqlDbType.SmallInt).Value = shtStatus
                scCommand.Parameters.Add("@Title", SqlDbType.NVarChar).Value = strTitle
                scCommand.Parameters.Add("@Message", SqlDbType.NVarChar).Value = strMessage
                scCommand.Parameters.Add("@Style", SqlDbType.SmallInt).Value = shtStyle
                scCommand.Parameters.Add("@FromStoreID", SqlDbType.Int).Value = intFromStoreID
                scCommand.Parameters.Add("@ToStoreID", SqlDbType.Int).Value = intToStoreID
                scCommand.Parameters.Add("@AttachmentID", SqlDbType.Int).Value = intAttachmentID
                If Not dtDateSent.HasValue Then scCommand.Parameters.Add("@DateSent", SqlDbType.DateTime).Value = DBNull.Value Else scCommand.Parameters.Add("@DateSent", SqlDbType.DateTime).Value = dtDateSent
                If Not dtDateReceived.HasValue Then scCommand.Parameters.Add("@DateReceived", SqlDbType.DateTime).Value = DBNull.Value Else scCommand.Parameters.Add("@DateReceived", SqlDbType.DateTime).Value = dtDateReceived

                ' Execute query.
                scCommand.ExecuteNonQuery()

            End Using ' scCommand


        Catch exThreadAbort As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbHQMessage.Update: Error updating record in table ""HQMessage"": " & ex.Message, ex)

        End Try

    End Sub ' Update

    ''' <summary>
    ''' Updates (alters) the values of specified row in the database table "HQMessage".
    ''' </summary>
    ''' <param name="scConnection">SQL connection to use for query.</param>
    ''' <param name="stTransaction">SQL transaction object.</param>
    ''' <param name="aspParams">Array of Parameters which specify the row to update.</param>
    Friend Overloads Shared Sub Update(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlParameter)
        ' Each entry becomes one "[Column] = @Column" assignment; the command runs inside the
        ' caller's transaction.
        Dim lstSetList As New List(Of String) ' Parameters/values to alter.
        Dim strSqlUpdate As String ' Text of UPDATE command.

        Try
            ' Construct SET list.
            For Each spCurrent As SqlParameter In aspParams
                ' Make sure parameter name is correct.
                If Not spCurrent.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spCurrent.ParameterName)
                ' Add field/parameter/value to SET list.
                lstSetList.Add("[" & spCurrent.ParameterName.TrimStart("@"c) & "] = " & spCurrent.ParameterName)
            Next ' spCurrent [aspParams]

            ' Construct UPDATE command.
            strSqlUpdate = "UPDATE [HQMessage] SET " & String.Join(", ", lstSetList.ToArray) & If(lstSetList.Contains("[ID] = @ID"), " WHERE [ID] = @ID", "")

            ' Define UPDATE command.
            Using scCommand As New SqlCommand(strSqlUpdate, scConnection, stTransaction)
                scCommand.CommandTimeout = 15

                ' Add parameters and values to query.
                scCommand.Parameters.AddRange(aspParams)

                ' Execute query.
                scCommand.ExecuteNonQuery()

            End Using ' scCommand

        Catch exThreadAbort As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbHQMessage.Update: Error updating record in table ""HQMessage"": " & ex.Message, ex)

        End Try

    End Sub ' Update
#End Region

#Region "Database Helper Methods"
    ''' <summary>
    ''' Retrieves a data row from the database table "HQMessage" with no WHERE clause.
    ''' </summary>
    ''' <returns>The data row (LINQ pre-compilation syntax) or Nothing if no row returned.</returns>
    Friend Overloads Shared Function GetDataRow() As clsDrHQMessage
        ' The result stays Nothing when the table has no rows.
        Dim drHQMessage As clsDrHQMessage = Nothing ' Table row (LINQ pre-compilation syntax) being returned.

        Try
            ' Define SELECT command.
            Const strSqlSelect As String = "SELECT [ID], [Status], [Title], [Message], [Style], [FromStoreID], [ToStoreID], [AttachmentID], [DateSent], [DateReceived], [DBTimeStamp] FROM [HQMessage]"

            ' Open connection to database.
            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()

                ' Create Command object.
                Using scCommand As New SqlCommand(strSqlSelect, scConnection)
                    scCommand.CommandTimeout = 15

                    ' Fill data table with query result rows.
                    Using daAdapter As New SqlDataAdapter(scCommand)
                        Using dtHQMessage As New clsDtHQMessage
                            daAdapter.Fill(dtHQMessage)

                            ' Return result row(s).
                            If dtHQMessage.Rows.Count > 0 Then drHQMessage = DirectCast(dtHQMessage.Rows(0), clsDrHQMessage)
                        End Using ' dtHQMessage

                    End Using ' daAdapter

                End Using ' scCommand

                scConnection.Close()

            End Using ' scConnection

        Catch exThreadAbort As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbHQMessage.GetDataRow: Error retrieving data from table ""HQMessage"": " & ex.Message, ex)

        End Try

        ' The result is Nothing when no row matched, so callers must test for it before use.
        Return drHQMessage

    End Function ' GetDataRow

    ''' <summary>
    ''' Retrieves a data row from the database table "HQMessage".
    ''' </summary>
    ''' <param name="aspParams">Array of Parameters which specify the row to retrieve.</param>
    ''' <returns>The data row (LINQ pre-compilation syntax) or Nothing if no row returned.</returns>
    Friend Overloads Shared Function GetDataRow(ByVal ParamArray aspParams() As SqlParameter) As clsDrHQMessage
        ' The result stays Nothing unless at least one row matches.
        Dim drHQMessage As clsDrHQMessage = Nothing ' Table row (LINQ pre-compilation syntax) being returned.
        Dim lstWhere As New List(Of String) ' WHERE clause parameter-value expressions.

        Try
            ' Construct WHERE clause.
            For Each spCurrent As SqlParameter In aspParams
                ' Make sure parameter name is correct.
                If Not spCurrent.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spCurrent.ParameterName)

                ' Add field/parameter to WHERE clause.
                lstWhere.Add("[" & spCurrent.ParameterName.Trim("@"c) & "] = " & spCurrent.ParameterName)
            Next ' spCurrent [aspParams]

            ' Define SELECT command.
            Dim strSqlSelect As String = "SELECT [ID], [Status], [Title], [Message], [Style], [FromStoreID], [ToStoreID], [AttachmentID], [DateSent], [DateReceived], [DBTimeStamp] FROM [HQMessage]"
            ' Conditions are joined with AND, so a row must match every parameter. For example,
            ' "@FromStoreID" and "@Status" give "WHERE [FromStoreID] = @FromStoreID AND [Status] =
            ' @Status". With no parameters no WHERE is added and the whole table is read.
            If lstWhere.Count > 0 Then strSqlSelect &= " WHERE " & Join(lstWhere.ToArray, " AND ")

            ' Open connection to database.
            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()

                ' Create Command object.
                Using scCommand As New SqlCommand(strSqlSelect, scConnection)
                    ' 15 seconds; a longer query raises a timeout SqlException, which is wrapped
                    ' below.
                    scCommand.CommandTimeout = 15

                    ' Add parameters and values to query.
                    scCommand.Parameters.AddRange(aspParams)

                    ' Fill data table with query result rows.
                    Using daAdapter As New SqlDataAdapter(scCommand)
                        Using dtHQMessage As New clsDtHQMessage
                            daAdapter.Fill(dtHQMessage)

                            ' Return result row(s).
                            If dtHQMessage.Rows.Count > 0 Then drHQMessage = DirectCast(dtHQMessage.Rows(0), clsDrHQMessage)
                        End Using ' dtHQMessage

                    End Using ' daAdapter

                End Using ' scCommand

                scConnection.Close()

            End Using ' scConnection

        Catch exThreadAbort As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            ' The inner exception is kept, so the SQL error from a bad column name in a parameter
            ' stays visible.
            Throw New ApplicationException("clsDbHQMessage.GetDataRow: Error retrieving data from table ""HQMessage"": " & ex.Message, ex)

        End Try

        Return drHQMessage

    End Function ' GetDataRow
#End Region

End Class ' clsDbHQMessage
