' Writes one button row into the SQL Server table [TaskpadButtons] through five Insert overloads.
' They differ only in who owns the connection, whether the caller supplies the ID, and whether a
' transaction is enlisted. Every overload builds the same parameterized INSERT, adding [ID] only
' in the two that take one, and maps each Nothing reference or empty Nullable argument to DBNull
' so that column receives NULL. The three overloads that return an Integer then read @@IDENTITY on
' the same connection, and the same transaction where there is one, to hand back the ID the server
' generated. Two overloads open and dispose their own connection from
' Settings.RmsConnectionString, and the other three use a caller-owned connection that must
' already be open; any failure other than a thread abort is rethrown as an ApplicationException
' that names the table and keeps the original as its inner exception.
Partial Friend NotInheritable Class clsDbTaskpadButtons

#Region "Methods - Standard - Data Insertion"

    ''' <summary>
    ''' Inserts a previously unsaved record into the "TaskpadButtons" table of the database.
    ''' </summary>
    ''' <returns>The ID number of the newly inserted record.</returns>    
    Friend Shared Function Insert( _
     ByVal intTaskpadID As Integer, _
     ByVal intType As Integer, _
     ByVal intFontSize As Integer, _
     ByVal strFontName As String, _
     ByVal strColor As String, _
     ByVal strCaptionCustom As String, _
     ByVal intFontOption As Integer?, _
     ByVal abytImage() As Byte, _
     ByVal intButtonIndex As Integer?, _
     ByVal strObjectID As String, _
     ByVal intImageAlignment As Integer?, _
     ByVal strFontColor As String, _
     ByVal intHQID As Integer? _
    ) As Integer

        ' The insert and the read-back share one Try, so any failure from opening the connection
        ' through converting the identity leaves through the same two catch clauses at the end.
        Try
            ' Parameters are bound by name, so the Add calls below need not follow the order of
            ' this VALUES list, but each placeholder here must be added exactly once or execution
            ' fails. [ID] is absent from the column list, and the value the server assigns is read
            ' back after the insert.
            Const strSQL As String = "INSERT INTO [TaskpadButtons] ([TaskpadID], [Type], [FontSize], [FontName], [Color], [CaptionCustom], [FontOption], [Image], [ButtonIndex], [ObjectID], [ImageAlignment], [FontColor], [HQID]) VALUES (@TaskpadID, @Type, @FontSize, @FontName, @Color, @CaptionCustom, @FontOption, @Image, @ButtonIndex, @ObjectID, @ImageAlignment, @FontColor, @HQID)"

            'Save record into system
            Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)

                ' This overload opens and owns the connection; the Using block disposes it even
                ' when a command throws, so nothing of it reaches the caller.
                scConnection.Open()

                ' The insert command has its own Using, so it is disposed before the identity
                ' query reuses the same open connection.
                Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                    With scCommand
                        ' CommandTimeout is in seconds and replaces the SqlClient default of 30; a
                        ' command still running after 15 seconds raises a SqlException, which the
                        ' catch below wraps.
                        .CommandTimeout = 15
                        ' These three arguments are plain Integer rather than Integer?, so a value
                        ' is always written to [TaskpadID], [Type] and [FontSize]; only the
                        ' columns from [FontName] onwards can receive NULL.
                        .Parameters.Add("@TaskpadID", SqlDbType.Int).Value = intTaskpadID
                        .Parameters.Add("@Type", SqlDbType.Int).Value = intType
                        .Parameters.Add("@FontSize", SqlDbType.Int).Value = intFontSize
                        ' Only a Nothing reference becomes NULL; a zero-length string is not
                        ' Nothing, so it is stored as given. The NVarChar parameter has no
                        ' explicit size, so SqlClient sizes it from the value.
                        If strFontName Is Nothing Then
                            .Parameters.Add("@FontName", SqlDbType.NVarChar).Value = DBNull.Value
                        Else
                            .Parameters.Add("@FontName", SqlDbType.NVarChar).Value = strFontName
                        End If
                        If strColor Is Nothing Then
                            .Parameters.Add("@Color", SqlDbType.NVarChar).Value = DBNull.Value
                        Else
                            .Parameters.Add("@Color", SqlDbType.NVarChar).Value = strColor
                        End If
                        If strCaptionCustom Is Nothing Then
                            .Parameters.Add("@CaptionCustom", SqlDbType.NVarChar).Value = DBNull.Value
                        Else
                            .Parameters.Add("@CaptionCustom", SqlDbType.NVarChar).Value = strCaptionCustom
                        End If
                        ' For an Integer? argument, Is Nothing is true exactly when HasValue is
                        ' False. For example, Nothing maps to DBNull, while a value of 3 is
                        ' unwrapped by CType to the Integer 3 before it is stored.
                        If intFontOption Is Nothing Then
                            .Parameters.Add("@FontOption", SqlDbType.Int).Value = DBNull.Value
                        Else
                            .Parameters.Add("@FontOption", SqlDbType.Int).Value = CType(intFontOption, Integer)
                        End If
                        ' A Nothing array writes NULL to [Image], while any other array, even a
                        ' zero-length one, is sent as binary data of its own length.
                        If abytImage Is Nothing Then
                            .Parameters.Add("@Image", SqlDbType.Image).Value = DBNull.Value
                        Else
                            .Parameters.Add("@Image", SqlDbType.Image).Value = abytImage
                        End If
                        If intButtonIndex Is Nothing Then
                            .Parameters.Add("@ButtonIndex", SqlDbType.Int).Value = DBNull.Value
                        Else
                            .Parameters.Add("@ButtonIndex", SqlDbType.Int).Value = CType(intButtonIndex, Integer)
                        End If
                        If strObjectID Is Nothing Then
                            .Parameters.Add("@ObjectID", SqlDbType.NVarChar).Value = DBNull.Value
                        Else
                            .Parameters.Add("@ObjectID", SqlDbType.NVarChar).Value = strObjectID
                        End If
                        If intImageAlignment Is Nothing Then
                            .Parameters.Add("@ImageAlignment", SqlDbType.Int).Value = DBNull.Value
                        Else
                            .Parameters.Add("@ImageAlignment", SqlDbType.Int).Value = CType(intImageAlignment, Integer)
                        End If
                        If strFontColor Is Nothing Then
                            .Parameters.Add("@FontColor", SqlDbType.NVarChar).Value = DBNull.Value
                        Else
                            .Parameters.Add("@FontColor", SqlDbType.NVarChar).Value = strFontColor
                        End If
                        ' [HQID] follows the same Nullable rule as [FontOption], so a caller that
                        ' passes Nothing leaves the column NULL.
                        If intHQID Is Nothing Then
                            .Parameters.Add("@HQID", SqlDbType.Int).Value = DBNull.Value
                        Else
                            .Parameters.Add("@HQID", SqlDbType.Int).Value = CType(intHQID, Integer)
                        End If
                        ' The row count from ExecuteNonQuery is discarded; success is judged only
                        ' by the absence of an exception.
                        .ExecuteNonQuery()
                    End With
                End Using
                'Retrieve system assigned auto numbered ID and return it to the function caller
                Using scCommand As New SqlClient.SqlCommand("SELECT @@Identity", scConnection)
                    ' @@IDENTITY is scoped to the session, so this query must run on the same
                    ' connection as the insert above. A fresh connection would not see the new
                    ' value.
                    scCommand.CommandTimeout = 15
                    ' ExecuteScalar returns @@IDENTITY as a boxed Decimal, which CType narrows to
                    ' Integer. If no identity value exists, the result is DBNull, the conversion
                    ' throws, and the catch below wraps that error. Assigning to Insert sets the
                    ' function's return value.
                    Insert = CType(scCommand.ExecuteScalar, Integer)
                End Using
                ' Close runs only on the success path; when an exception occurs, the enclosing
                ' Using still disposes, and so closes, the connection.
                scConnection.Close()
            End Using
        Catch exp1 As System.Threading.ThreadAbortException
            ' A thread abort is rethrown unchanged, so the general handler below does not wrap it
            ' in an ApplicationException.
            Throw
        Catch exp As System.Exception
            ' Every other exception is wrapped in an ApplicationException whose message names the
            ' method and table and appends the original text. The original is kept as
            ' InnerException for callers that need the SqlException details.
            Throw New ApplicationException("clsDbTaskpadButtons.Insert: Error inserting record to table ""TaskpadButtons"": " & exp.Message, exp)
        End Try

    End Function

    ''' <summary>
    ''' Inserts a previously unsaved record into the "TaskpadButtons" table of the database.
    ''' </summary>
    ''' <param name="intID">The ID number of the record.</param>
    Friend Shared Sub Insert( _
     ByVal intID As Integer, _
     ByVal intTaskpadID As Integer, _
     ByVal intType As Integer, _
     ByVal intFontSize As Integer, _
     ByVal strFontName As String, _
     ByVal strColor As String, _
     ByVal strCaptionCustom As String, _
     ByVal intFontOption As Integer?, _
     ByVal abytImage() As Byte, _
     ByVal intButtonIndex As Integer?, _
     ByVal strObjectID As String, _
     ByVal intImageAlignment As Integer?, _
     ByVal strFontColor As String, _
     ByVal intHQID As Integer? _
    )

        ' The flow matches the first overload without the identity read-back, since the caller
        ' already holds the ID it passes in.
        Try
            ' [ID] is written explicitly here. If that column is an identity column, SQL Server
            ' accepts an explicit value only while IDENTITY_INSERT is ON for the table in the same
            ' session. A duplicate ID fails on any primary key or unique constraint, and either
            ' failure surfaces as the ApplicationException below.
            Const strSQL As String = "INSERT INTO [TaskpadButtons] ([ID], [TaskpadID], [Type], [FontSize], [FontName], [Color], [CaptionCustom], [FontOption], [Image], [ButtonIndex], [ObjectID], [ImageAlignment], [FontColor], [HQID]) VALUES (@ID, @TaskpadID, @Type, @FontSize, @FontName, @Color, @CaptionCustom, @FontOption, @Image, @ButtonIndex, @ObjectID, @ImageAlignment, @FontColor, @HQID)"

            'Save record into system
            Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)

                ' This overload opens and owns its own connection, like the first one, so its
                ' insert cannot take part in any transaction the caller holds elsewhere.
                scConnection.Open()

                Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                    With scCommand
                        .CommandTimeout = 15
                        ' The caller's ID is bound as given; nothing here checks its range or
                        ' uniqueness before the INSERT runs.
                        .Parameters.Add("@ID", SqlDbType.Int).Value = intID
                        .Parameters.Add("@TaskpadID", SqlDbType.Int).Value = intTaskpadID
                        .Parameters.Add("@Type", SqlDbType.Int).Value = intType
                        .Parameters.Add("@FontSize", SqlDbType.Int).Value = intFontSize
                        If strFontName Is Nothing Then
                            .Parameters.Add("@FontName", SqlDbType.NVarChar).Value = DBNull.Value
                        Else
                            .Parameters.Add("@FontName", SqlDbType.NVarChar).Value = strFontName
                        End If
                        If strColor Is Nothing Then
                            .Parameters.Add("@Color", SqlDbType.NVarChar).Value = DBNull.Value
                        Else
                            .Parameters.Add("@Color", SqlDbType.NVarChar).Value = strColor
                        End If
                        If strCaptionCustom Is Nothing Then
                            .Parameters.Add("@CaptionCustom", SqlDbType.NVarChar).Value = DBNull.Value
                        Else
                            .Parameters.Add("@CaptionCustom", SqlDbType.NVarChar).Value = strCaptionCustom
                        End If
                        If intFontOption Is Nothing Then
                            .Parameters.Add("@FontOption", SqlDbType.Int).Value = DBNull.Value
                        Else
                            .Parameters.Add("@FontOption", SqlDbType.Int).Value = CType(intFontOption, Integer)
                        End If
                        ' As in every overload, the [Image] parameter uses SqlDbType.Image, and a
                        ' Nothing array becomes NULL rather than an empty value.
                        If abytImage Is Nothing Then
                            .Parameters.Add("@Image", SqlDbType.Image).Value = DBNull.Value
                        Else
                            .Parameters.Add("@Image", SqlDbType.Image).Value = abytImage
                        End If
                        If intButtonIndex Is Nothing Then
                            .Parameters.Add("@ButtonIndex", SqlDbType.Int).Value = DBNull.Value
                        Else
                            .Parameters.Add("@ButtonIndex", SqlDbType.Int).Value = CType(intButtonIndex, Integer)
                        End If
                        If strObjectID Is Nothing Then
                            .Parameters.Add("@ObjectID", SqlDbType.NVarChar).Value = DBNull.Value
                        Else
                            .Parameters.Add("@ObjectID", SqlDbType.NVarChar).Value = strObjectID
                        End If
                        If intImageAlignment Is Nothing Then
                            .Parameters.Add("@ImageAlignment", SqlDbType.Int).Value = DBNull.Value
                        Else
                            .Parameters.Add("@ImageAlignment", SqlDbType.Int).Value = CType(intImageAlignment, Integer)
                        End If
                        If strFontColor Is Nothing Then
                            .Parameters.Add("@FontColor", SqlDbType.NVarChar).Value = DBNull.Value
                        Else
                            .Parameters.Add("@FontColor", SqlDbType.NVarChar).Value = strFontColor
                        End If
                        If intHQID Is Nothing Then
                            .Parameters.Add("@HQID", SqlDbType.Int).Value = DBNull.Value
                        Else
                            .Parameters.Add("@HQID", SqlDbType.Int).Value = CType(intHQID, Integer)
                        End If
                        ' No SELECT follows, so this overload neither reads nor returns a
                        ' generated value.
                        .ExecuteNonQuery()
                    End With
                End Using
                ' On failure, the Using block above still disposes the connection, so no
                ' connection is left open.
                scConnection.Close()
            End Using
        Catch exp1 As System.Threading.ThreadAbortException
            Throw
        Catch exp As System.Exception
            ' The message text is identical across all overloads, so it alone does not tell which
            ' Insert overload failed; the inner exception carries the specific cause.
            Throw New ApplicationException("clsDbTaskpadButtons.Insert: Error inserting record to table ""TaskpadButtons"": " & exp.Message, exp)
        End Try

    End Sub

    ''' <summary>
    ''' Inserts a previously unsaved record into the "TaskpadButtons" table of the database.
    ''' </summary>
    ''' <param name="scConnection">An open SQL connection to the database.</param>
    ''' <returns>The ID number of the newly inserted record.</returns>    
    Friend Shared Function Insert( _
     ByVal scConnection As SqlClient.SqlConnection, _
     ByVal intTaskpadID As Integer, _
     ByVal intType As Integer, _
     ByVal intFontSize As Integer, _
     ByVal strFontName As String, _
     ByVal strColor As String, _
     ByVal strCaptionCustom As String, _
     ByVal intFontOption As Integer?, _
     ByVal abytImage() As Byte, _
     ByVal intButtonIndex As Integer?, _
     ByVal strObjectID As String, _
     ByVal intImageAlignment As Integer?, _
     ByVal strFontColor As String, _
     ByVal intHQID As Integer? _
    ) As Integer

        ' The caller supplies this connection and must already have opened it. The method neither
        ' opens nor closes it, so the connection stays open for further work after the call
        ' returns or throws.
        Try
            Const strSQL As String = "INSERT INTO [TaskpadButtons] ([TaskpadID], [Type], [FontSize], [FontName], [Color], [CaptionCustom], [FontOption], [Image], [ButtonIndex], [ObjectID], [ImageAlignment], [FontColor], [HQID]) VALUES (@TaskpadID, @Type, @FontSize, @FontName, @Color, @CaptionCustom, @FontOption, @Image, @ButtonIndex, @ObjectID, @ImageAlignment, @FontColor, @HQID)"

            'Save record into system
            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                ' No transaction is assigned. If the caller has begun a SqlTransaction on this
                ' connection, SqlClient throws InvalidOperationException at execution, so such
                ' callers need the overload that takes a transaction.
                With scCommand
                    .CommandTimeout = 15
                    .Parameters.Add("@TaskpadID", SqlDbType.Int).Value = intTaskpadID
                    .Parameters.Add("@Type", SqlDbType.Int).Value = intType
                    ' [FontSize] receives the plain Integer as given, so 0 or a negative number is
                    ' stored as-is; no range is enforced here.
                    .Parameters.Add("@FontSize", SqlDbType.Int).Value = intFontSize
                    If strFontName Is Nothing Then
                        .Parameters.Add("@FontName", SqlDbType.NVarChar).Value = DBNull.Value
                    Else
                        .Parameters.Add("@FontName", SqlDbType.NVarChar).Value = strFontName
                    End If
                    If strColor Is Nothing Then
                        .Parameters.Add("@Color", SqlDbType.NVarChar).Value = DBNull.Value
                    Else
                        .Parameters.Add("@Color", SqlDbType.NVarChar).Value = strColor
                    End If
                    If strCaptionCustom Is Nothing Then
                        .Parameters.Add("@CaptionCustom", SqlDbType.NVarChar).Value = DBNull.Value
                    Else
                        .Parameters.Add("@CaptionCustom", SqlDbType.NVarChar).Value = strCaptionCustom
                    End If
                    ' For example, passing Nothing for intFontOption writes NULL, while passing 2
                    ' writes 2 after CType unwraps the Nullable.
                    If intFontOption Is Nothing Then
                        .Parameters.Add("@FontOption", SqlDbType.Int).Value = DBNull.Value
                    Else
                        .Parameters.Add("@FontOption", SqlDbType.Int).Value = CType(intFontOption, Integer)
                    End If
                    If abytImage Is Nothing Then
                        .Parameters.Add("@Image", SqlDbType.Image).Value = DBNull.Value
                    Else
                        .Parameters.Add("@Image", SqlDbType.Image).Value = abytImage
                    End If
                    If intButtonIndex Is Nothing Then
                        .Parameters.Add("@ButtonIndex", SqlDbType.Int).Value = DBNull.Value
                    Else
                        .Parameters.Add("@ButtonIndex", SqlDbType.Int).Value = CType(intButtonIndex, Integer)
                    End If
                    If strObjectID Is Nothing Then
                        .Parameters.Add("@ObjectID", SqlDbType.NVarChar).Value = DBNull.Value
                    Else
                        .Parameters.Add("@ObjectID", SqlDbType.NVarChar).Value = strObjectID
                    End If
                    If intImageAlignment Is Nothing Then
                        .Parameters.Add("@ImageAlignment", SqlDbType.Int).Value = DBNull.Value
                    Else
                        .Parameters.Add("@ImageAlignment", SqlDbType.Int).Value = CType(intImageAlignment, Integer)
                    End If
                    If strFontColor Is Nothing Then
                        .Parameters.Add("@FontColor", SqlDbType.NVarChar).Value = DBNull.Value
                    Else
                        .Parameters.Add("@FontColor", SqlDbType.NVarChar).Value = strFontColor
                    End If
                    If intHQID Is Nothing Then
                        .Parameters.Add("@HQID", SqlDbType.Int).Value = DBNull.Value
                    Else
                        .Parameters.Add("@HQID", SqlDbType.Int).Value = CType(intHQID, Integer)
                    End If
                    ' The insert has completed on the caller's session by this point, and the
                    ' identity query below runs directly after it, so nothing executes between the
                    ' two.
                    .ExecuteNonQuery()
                End With
            End Using
            'Retrieve system assigned auto numbered ID and return it to the function caller
            Using scCommand As New SqlClient.SqlCommand("SELECT @@Identity", scConnection)
                scCommand.CommandTimeout = 15
                ' Because the connection outlives this call, @@IDENTITY reports the last identity
                ' produced by any statement on this session; it reflects this insert only because
                ' it directly follows it.
                Insert = CType(scCommand.ExecuteScalar, Integer)
            End Using
        Catch exp1 As System.Threading.ThreadAbortException
            ' A thread abort passes through unwrapped, as in the other overloads, and the caller's
            ' connection is left in whatever state it reached.
            Throw
        Catch exp As System.Exception
            ' No cleanup is needed before wrapping, because this method created nothing beyond its
            ' commands, and their Using blocks have already disposed them.
            Throw New ApplicationException("clsDbTaskpadButtons.Insert: Error inserting record to table ""TaskpadButtons"": " & exp.Message, exp)
        End Try

    End Function

    ''' <summary>
    ''' Inserts a previously unsaved record into the "TaskpadButtons" table of the database.
    ''' </summary>
    ''' <param name="scConnection">An open SQL connection to the database.</param>
    ''' <param name="intID">The ID number of the record.</param>
    Friend Shared Sub Insert( _
     ByVal scConnection As SqlClient.SqlConnection, _
     ByVal intID As Integer, _
     ByVal intTaskpadID As Integer, _
     ByVal intType As Integer, _
     ByVal intFontSize As Integer, _
     ByVal strFontName As String, _
     ByVal strColor As String, _
     ByVal strCaptionCustom As String, _
     ByVal intFontOption As Integer?, _
     ByVal abytImage() As Byte, _
     ByVal intButtonIndex As Integer?, _
     ByVal strObjectID As String, _
     ByVal intImageAlignment As Integer?, _
     ByVal strFontColor As String, _
     ByVal intHQID As Integer? _
    )

        ' With a caller-owned connection and a caller-supplied ID, the command reuses the open
        ' connection, writes the explicit [ID], and returns nothing.
        Try
            ' The column list includes [ID], so the insert relies on the caller's value instead of
            ' one generated by the server.
            Const strSQL As String = "INSERT INTO [TaskpadButtons] ([ID], [TaskpadID], [Type], [FontSize], [FontName], [Color], [CaptionCustom], [FontOption], [Image], [ButtonIndex], [ObjectID], [ImageAlignment], [FontColor], [HQID]) VALUES (@ID, @TaskpadID, @Type, @FontSize, @FontName, @Color, @CaptionCustom, @FontOption, @Image, @ButtonIndex, @ObjectID, @ImageAlignment, @FontColor, @HQID)"

            'Save record into system
            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                With scCommand
                    .CommandTimeout = 15
                    ' Because the connection belongs to the caller, any session setting the caller
                    ' made on it beforehand, such as IDENTITY_INSERT, is still in effect for this
                    ' INSERT.
                    .Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    .Parameters.Add("@TaskpadID", SqlDbType.Int).Value = intTaskpadID
                    .Parameters.Add("@Type", SqlDbType.Int).Value = intType
                    .Parameters.Add("@FontSize", SqlDbType.Int).Value = intFontSize
                    If strFontName Is Nothing Then
                        .Parameters.Add("@FontName", SqlDbType.NVarChar).Value = DBNull.Value
                    Else
                        .Parameters.Add("@FontName", SqlDbType.NVarChar).Value = strFontName
                    End If
                    If strColor Is Nothing Then
                        .Parameters.Add("@Color", SqlDbType.NVarChar).Value = DBNull.Value
                    Else
                        .Parameters.Add("@Color", SqlDbType.NVarChar).Value = strColor
                    End If
                    If strCaptionCustom Is Nothing Then
                        .Parameters.Add("@CaptionCustom", SqlDbType.NVarChar).Value = DBNull.Value
                    Else
                        .Parameters.Add("@CaptionCustom", SqlDbType.NVarChar).Value = strCaptionCustom
                    End If
                    If intFontOption Is Nothing Then
                        .Parameters.Add("@FontOption", SqlDbType.Int).Value = DBNull.Value
                    Else
                        .Parameters.Add("@FontOption", SqlDbType.Int).Value = CType(intFontOption, Integer)
                    End If
                    If abytImage Is Nothing Then
                        .Parameters.Add("@Image", SqlDbType.Image).Value = DBNull.Value
                    Else
                        .Parameters.Add("@Image", SqlDbType.Image).Value = abytImage
                    End If
                    If intButtonIndex Is Nothing Then
                        .Parameters.Add("@ButtonIndex", SqlDbType.Int).Value = DBNull.Value
                    Else
                        .Parameters.Add("@ButtonIndex", SqlDbType.Int).Value = CType(intButtonIndex, Integer)
                    End If
                    ' [ObjectID] is bound as NVarChar, so a Nothing reference writes NULL and any
                    ' other string, including a zero-length one, is written as given.
                    If strObjectID Is Nothing Then
                        .Parameters.Add("@ObjectID", SqlDbType.NVarChar).Value = DBNull.Value
                    Else
                        .Parameters.Add("@ObjectID", SqlDbType.NVarChar).Value = strObjectID
                    End If
                    If intImageAlignment Is Nothing Then
                        .Parameters.Add("@ImageAlignment", SqlDbType.Int).Value = DBNull.Value
                    Else
                        .Parameters.Add("@ImageAlignment", SqlDbType.Int).Value = CType(intImageAlignment, Integer)
                    End If
                    If strFontColor Is Nothing Then
                        .Parameters.Add("@FontColor", SqlDbType.NVarChar).Value = DBNull.Value
                    Else
                        .Parameters.Add("@FontColor", SqlDbType.NVarChar).Value = strFontColor
                    End If
                    If intHQID Is Nothing Then
                        .Parameters.Add("@HQID", SqlDbType.Int).Value = DBNull.Value
                    Else
                        .Parameters.Add("@HQID", SqlDbType.Int).Value = CType(intHQID, Integer)
                    End If
                    ' The connection is neither closed nor disposed after this, so the caller can
                    ' go on to issue further commands on it.
                    .ExecuteNonQuery()
                End With
            End Using
        Catch exp1 As System.Threading.ThreadAbortException
            Throw
        Catch exp As System.Exception
            ' A failed INSERT leaves the caller's connection open, and the wrapped exception is
            ' the only signal that no row was written.
            Throw New ApplicationException("clsDbTaskpadButtons.Insert: Error inserting record to table ""TaskpadButtons"": " & exp.Message, exp)
        End Try

    End Sub

    ''' <summary>
    ''' Inserts a previously unsaved record into the "TaskpadButtons" table of the database.
    ''' </summary>
    ''' <param name="scConnection">An open SQL connection to the database.</param>
    ''' <param name="stTransaction">An active SQL transaction.</param>
    ''' <returns>The ID number of the newly inserted record.</returns>    
    Friend Shared Function Insert( _
     ByVal scConnection As SqlClient.SqlConnection, _
     ByVal stTransaction As SqlClient.SqlTransaction, _
     ByVal intTaskpadID As Integer, _
     ByVal intType As Integer, _
     ByVal intFontSize As Integer, _
     ByVal strFontName As String, _
     ByVal strColor As String, _
     ByVal strCaptionCustom As String, _
     ByVal intFontOption As Integer?, _
     ByVal abytImage() As Byte, _
     ByVal intButtonIndex As Integer?, _
     ByVal strObjectID As String, _
     ByVal intImageAlignment As Integer?, _
     ByVal strFontColor As String, _
     ByVal intHQID As Integer? _
    ) As Integer

        ' This works like the caller-connection overload that returns the ID, but both commands
        ' are enlisted in stTransaction, so the new row and its identity become permanent only if
        ' the caller commits.
        Try
            Const strSQL As String = "INSERT INTO [TaskpadButtons] ([TaskpadID], [Type], [FontSize], [FontName], [Color], [CaptionCustom], [FontOption], [Image], [ButtonIndex], [ObjectID], [ImageAlignment], [FontColor], [HQID]) VALUES (@TaskpadID, @Type, @FontSize, @FontName, @Color, @CaptionCustom, @FontOption, @Image, @ButtonIndex, @ObjectID, @ImageAlignment, @FontColor, @HQID)"

            'Save record into system
            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                ' SqlClient requires a command on a connection with a pending local transaction to
                ' carry that transaction, and passing stTransaction to the constructor meets that
                ' rule. The transaction must belong to scConnection, or execution throws.
                With scCommand
                    .CommandTimeout = 15
                    .Parameters.Add("@TaskpadID", SqlDbType.Int).Value = intTaskpadID
                    .Parameters.Add("@Type", SqlDbType.Int).Value = intType
                    .Parameters.Add("@FontSize", SqlDbType.Int).Value = intFontSize
                    If strFontName Is Nothing Then
                        .Parameters.Add("@FontName", SqlDbType.NVarChar).Value = DBNull.Value
                    Else
                        .Parameters.Add("@FontName", SqlDbType.NVarChar).Value = strFontName
                    End If
                    If strColor Is Nothing Then
                        .Parameters.Add("@Color", SqlDbType.NVarChar).Value = DBNull.Value
                    Else
                        .Parameters.Add("@Color", SqlDbType.NVarChar).Value = strColor
                    End If
                    If strCaptionCustom Is Nothing Then
                        .Parameters.Add("@CaptionCustom", SqlDbType.NVarChar).Value = DBNull.Value
                    Else
                        .Parameters.Add("@CaptionCustom", SqlDbType.NVarChar).Value = strCaptionCustom
                    End If
                    If intFontOption Is Nothing Then
                        .Parameters.Add("@FontOption", SqlDbType.Int).Value = DBNull.Value
                    Else
                        .Parameters.Add("@FontOption", SqlDbType.Int).Value = CType(intFontOption, Integer)
                    End If
                    If abytImage Is Nothing Then
                        .Parameters.Add("@Image", SqlDbType.Image).Value = DBNull.Value
                    Else
                        ' The image bytes are written inside the transaction, so a rollback by the
                        ' caller discards them along with the rest of the row.
                        .Parameters.Add("@Image", SqlDbType.Image).Value = abytImage
                    End If
                    If intButtonIndex Is Nothing Then
                        .Parameters.Add("@ButtonIndex", SqlDbType.Int).Value = DBNull.Value
                    Else
                        .Parameters.Add("@ButtonIndex", SqlDbType.Int).Value = CType(intButtonIndex, Integer)
                    End If
                    If strObjectID Is Nothing Then
                        .Parameters.Add("@ObjectID", SqlDbType.NVarChar).Value = DBNull.Value
                    Else
                        .Parameters.Add("@ObjectID", SqlDbType.NVarChar).Value = strObjectID
                    End If
                    If intImageAlignment Is Nothing Then
                        .Parameters.Add("@ImageAlignment", SqlDbType.Int).Value = DBNull.Value
                    Else
                        .Parameters.Add("@ImageAlignment", SqlDbType.Int).Value = CType(intImageAlignment, Integer)
                    End If
                    If strFontColor Is Nothing Then
                        .Parameters.Add("@FontColor", SqlDbType.NVarChar).Value = DBNull.Value
                    Else
                        .Parameters.Add("@FontColor", SqlDbType.NVarChar).Value = strFontColor
                    End If
                    If intHQID Is Nothing Then
                        .Parameters.Add("@HQID", SqlDbType.Int).Value = DBNull.Value
                    Else
                        .Parameters.Add("@HQID", SqlDbType.Int).Value = CType(intHQID, Integer)
                    End If
                    ' Until the caller commits, the new row is visible only inside this
                    ' transaction, subject to the isolation level the caller chose.
                    .ExecuteNonQuery()
                End With
            End Using
            'Retrieve system assigned auto numbered ID and return it to the function caller
            Using scCommand As New SqlClient.SqlCommand("SELECT @@Identity", scConnection, stTransaction)
                ' The identity query is given stTransaction as well; without it, SqlClient would
                ' refuse to execute it while the transaction is open.
                scCommand.CommandTimeout = 15
                ' If the caller later rolls back, the ID returned here refers to a row that will
                ' not exist.
                Insert = CType(scCommand.ExecuteScalar, Integer)
            End Using
        Catch exp1 As System.Threading.ThreadAbortException
            ' A thread abort is rethrown as-is, and the transaction is left exactly as it was,
            ' neither committed nor rolled back.
            Throw
        Catch exp As System.Exception
            ' The wrapped exception does not roll back stTransaction; deciding whether to roll
            ' back after a failed insert is left to the caller that owns the transaction.
            Throw New ApplicationException("clsDbTaskpadButtons.Insert: Error inserting record to table ""TaskpadButtons"": " & exp.Message, exp)
        End Try

    End Function

#End Region

End Class
