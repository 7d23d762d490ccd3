' Writes and reads rows of the TaskpadButtons table through ADO.NET SqlCommand objects with named
' parameters. Insert and the full-row Update overloads bind every column, turning Nothing strings
' and arrays and empty Nullable values into DBNull. The ParamArray Update overloads build their
' SET list from the names of the parameters they are given. Update comes in three connection
' modes: one opens its own connection from Settings.RmsConnectionString, one runs on the caller's
' open connection, and one also enlists the caller's transaction. Insert only has the
' transactional form and GetDataRow only the self-connecting one. Every method rethrows
' ThreadAbortException unchanged and wraps any other failure in an ApplicationException that names
' the method.
Imports Microsoft.VisualBasic
Imports System
Imports System.Data
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbTaskpadButtons

#Region " Insert Overloads "
  ''' <summary>
  ''' Inserts one row with a caller-chosen ID on the caller's already open connection, inside
  ''' stTransaction. The method neither commits nor closes anything, so the row is permanent only
  ''' once the caller commits. The first four values are plain Int32 and are always written; the
  ''' rest may be Nothing to store NULL. DBTimeStamp is not in the column list, so this method never
  ''' writes it.
  ''' </summary>
  Friend Shared Sub Insert(
  ByVal scConnection As SqlConnection, _
  ByVal stTransaction As SqlTransaction, _
  ByVal intID As Int32, _
  ByVal intTaskpadID As Int32, _
  ByVal intType As Int32, _
  ByVal intFontSize As Int32, _
  ByVal strFontName As String, _
  ByVal strColor As String, _
  ByVal strCaptionCustom As String, _
  ByVal intFontOption As Nullable(Of Int32), _
  ByVal abytImage As Byte(), _
  ByVal intButtonIndex As Nullable(Of Int32), _
  ByVal strObjectID As String, _
  ByVal intImageAlignment As Nullable(Of Int32), _
  ByVal strFontColor As String, _
  ByVal intHQID As Nullable(Of Int32))
    Try
      ' The column list and the VALUES list are matched by position, so a column added to one must
      ' be added at the same position in the other, and a matching parameter must be bound below.
      Dim strSQL As String = "INSERT INTO [TaskpadButtons] (" & _
        "[ID], " & _
        "[TaskpadID], " & _
        "[Type], " & _
        "[FontSize], " & _
        "[FontName], " & _
        "[Color], " & _
        "[CaptionCustom], " & _
        "[FontOption], " & _
        "[Image], " & _
        "[ButtonIndex], " & _
        "[ObjectID], " & _
        "[ImageAlignment], " & _
        "[FontColor], " & _
        "[HQID]) VALUES (" & _
            "@ID, " & _
            "@TaskpadID, " & _
            "@Type, " & _
            "@FontSize, " & _
            "@FontName, " & _
            "@Color, " & _
            "@CaptionCustom, " & _
            "@FontOption, " & _
            "@Image, " & _
            "@ButtonIndex, " & _
            "@ObjectID, " & _
            "@ImageAlignment, " & _
            "@FontColor, " & _
            "@HQID" & _
            ")"

      ' Passing stTransaction ties the command to the caller's transaction; SqlClient refuses to
      ' execute a command on a connection with a pending local transaction unless that transaction
      ' is assigned to the command.
      Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)

        ' Set command timeout
        scCommand.CommandTimeout = 15

        ' Add parameters
        scCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
        scCommand.Parameters.Add("@TaskpadID", SqlDbType.Int).Value = intTaskpadID
        scCommand.Parameters.Add("@Type", SqlDbType.Int).Value = intType
        scCommand.Parameters.Add("@FontSize", SqlDbType.Int).Value = intFontSize

        ' A parameter whose Value is Nothing counts as not supplied and makes the statement fail,
        ' so a Nothing string is replaced by DBNull.Value to store NULL; an empty string is not
        ' Nothing and is stored as an empty string.
        If (strFontName Is Nothing) Then
          scCommand.Parameters.Add("@FontName", SqlDbType.NVarChar).Value = DBNull.Value
        Else
          scCommand.Parameters.Add("@FontName", SqlDbType.NVarChar).Value = strFontName
        End If

        If (strColor Is Nothing) Then
          scCommand.Parameters.Add("@Color", SqlDbType.NVarChar).Value = DBNull.Value
        Else
          scCommand.Parameters.Add("@Color", SqlDbType.NVarChar).Value = strColor
        End If

        If (strCaptionCustom Is Nothing) Then
          scCommand.Parameters.Add("@CaptionCustom", SqlDbType.NVarChar).Value = DBNull.Value
        Else
          scCommand.Parameters.Add("@CaptionCustom", SqlDbType.NVarChar).Value = strCaptionCustom
        End If

        ' For Nullable(Of Int32), Is Nothing is true when HasValue is false; otherwise the boxed
        ' value is the underlying Int32, so a value of 3 is sent as the integer 3.
        If (intFontOption Is Nothing) Then
          scCommand.Parameters.Add("@FontOption", SqlDbType.Int).Value = DBNull.Value
        Else
          scCommand.Parameters.Add("@FontOption", SqlDbType.Int).Value = intFontOption
        End If

        ' A Nothing array stores NULL, while a zero-length array is a real value and stores an
        ' empty image rather than NULL.
        If (abytImage Is Nothing) Then
          scCommand.Parameters.Add("@Image", SqlDbType.Image).Value = DBNull.Value
        Else
          scCommand.Parameters.Add("@Image", SqlDbType.Image).Value = abytImage
        End If

        If (intButtonIndex Is Nothing) Then
          scCommand.Parameters.Add("@ButtonIndex", SqlDbType.Int).Value = DBNull.Value
        Else
          scCommand.Parameters.Add("@ButtonIndex", SqlDbType.Int).Value = intButtonIndex
        End If

        If (strObjectID Is Nothing) Then
          scCommand.Parameters.Add("@ObjectID", SqlDbType.NVarChar).Value = DBNull.Value
        Else
          scCommand.Parameters.Add("@ObjectID", SqlDbType.NVarChar).Value = strObjectID
        End If

        If (intImageAlignment Is Nothing) Then
          scCommand.Parameters.Add("@ImageAlignment", SqlDbType.Int).Value = DBNull.Value
        Else
          scCommand.Parameters.Add("@ImageAlignment", SqlDbType.Int).Value = intImageAlignment
        End If

        If (strFontColor Is Nothing) Then
          scCommand.Parameters.Add("@FontColor", SqlDbType.NVarChar).Value = DBNull.Value
        Else
          scCommand.Parameters.Add("@FontColor", SqlDbType.NVarChar).Value = strFontColor
        End If

        If (intHQID Is Nothing) Then
          scCommand.Parameters.Add("@HQID", SqlDbType.Int).Value = DBNull.Value
        Else
          scCommand.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
        End If

        ' The affected-row count is discarded; any server error, such as a rejected value or a
        ' timeout, is raised here and wrapped by the catch below.
        scCommand.ExecuteNonQuery()

      End Using

    Catch Threaded As System.Threading.ThreadAbortException
      ' Do not log this exception here, as we are
      ' not really in an exception state
      Throw

    Catch ex As Exception
      ' Wrapping keeps the original exception as InnerException and prefixes the method and table
      ' name to its message, so callers see ApplicationException rather than SqlException.
      Throw New ApplicationException("clsDbTaskpadButtons.Insert: Error inserting record to table ""TaskpadButtons"": " & ex.Message, ex)
    End Try
  End Sub
#End Region

#Region " Update Overloads "
#Region " Semantic "
  ''' <summary>
  ''' Replaces every non-key column of the row whose ID equals intID, using its own connection
  ''' outside any caller transaction, so the change takes effect as soon as the statement completes.
  ''' All thirteen columns are written, so a Nothing argument overwrites the stored value with NULL;
  ''' to change only some columns, use the ParamArray overload. An intID that matches no row raises
  ''' no error because the affected-row count is ignored.
  ''' </summary>
  Friend Shared Sub Update(ByVal intID As Int32, ByVal intTaskpadID As Int32, ByVal intType As Int32, ByVal intFontSize As Int32, ByVal strFontName As String, ByVal strColor As String, ByVal strCaptionCustom As String, ByVal intFontOption As Nullable(Of Int32), ByVal abytImage As Byte(), ByVal intButtonIndex As Nullable(Of Int32), ByVal strObjectID As String, ByVal intImageAlignment As Nullable(Of Int32), ByVal strFontColor As String, ByVal intHQID As Nullable(Of Int32))
    Try
      ' ID appears only in the WHERE clause, so this statement can never change a row's key.
      Dim strSQL As String = _
        "UPDATE [TaskpadButtons] SET " & _
        "[TaskpadID] = @TaskpadID, " & _
        "[Type] = @Type, " & _
        "[FontSize] = @FontSize, " & _
        "[FontName] = @FontName, " & _
        "[Color] = @Color, " & _
        "[CaptionCustom] = @CaptionCustom, " & _
        "[FontOption] = @FontOption, " & _
        "[Image] = @Image, " & _
        "[ButtonIndex] = @ButtonIndex, " & _
        "[ObjectID] = @ObjectID, " & _
        "[ImageAlignment] = @ImageAlignment, " & _
        "[FontColor] = @FontColor, " & _
        "[HQID] = @HQID " & _
        "WHERE " & _
        "[ID] = @ID"

      ' The Using block disposes the connection even when ExecuteNonQuery throws, so no connection
      ' is left open on failure.
      Using scConnection As New SqlConnection(Settings.RmsConnectionString)
        scConnection.Open()

        Using cmdCommand As New SqlCommand(strSQL, scConnection)
          ' The timeout is in seconds; a statement that runs longer raises a SqlException, which
          ' the catch below wraps.
          cmdCommand.CommandTimeout = 15

          ' Set parameters
          cmdCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
          cmdCommand.Parameters.Add("@TaskpadID", SqlDbType.Int).Value = intTaskpadID
          cmdCommand.Parameters.Add("@Type", SqlDbType.Int).Value = intType
          cmdCommand.Parameters.Add("@FontSize", SqlDbType.Int).Value = intFontSize

          If (strFontName Is Nothing) Then
            cmdCommand.Parameters.Add("@FontName", SqlDbType.NVarChar).Value = DBNull.Value
          Else
            cmdCommand.Parameters.Add("@FontName", SqlDbType.NVarChar).Value = strFontName
          End If

          If (strColor Is Nothing) Then
            cmdCommand.Parameters.Add("@Color", SqlDbType.NVarChar).Value = DBNull.Value
          Else
            cmdCommand.Parameters.Add("@Color", SqlDbType.NVarChar).Value = strColor
          End If

          If (strCaptionCustom Is Nothing) Then
            cmdCommand.Parameters.Add("@CaptionCustom", SqlDbType.NVarChar).Value = DBNull.Value
          Else
            cmdCommand.Parameters.Add("@CaptionCustom", SqlDbType.NVarChar).Value = strCaptionCustom
          End If

          If (intFontOption Is Nothing) Then
            cmdCommand.Parameters.Add("@FontOption", SqlDbType.Int).Value = DBNull.Value
          Else
            cmdCommand.Parameters.Add("@FontOption", SqlDbType.Int).Value = intFontOption
          End If

          ' Same Nothing-to-DBNull rule as in Insert; an empty byte array still overwrites the
          ' stored image with a zero-length value rather than NULL.
          If (abytImage Is Nothing) Then
            cmdCommand.Parameters.Add("@Image", SqlDbType.Image).Value = DBNull.Value
          Else
            cmdCommand.Parameters.Add("@Image", SqlDbType.Image).Value = abytImage
          End If

          If (intButtonIndex Is Nothing) Then
            cmdCommand.Parameters.Add("@ButtonIndex", SqlDbType.Int).Value = DBNull.Value
          Else
            cmdCommand.Parameters.Add("@ButtonIndex", SqlDbType.Int).Value = intButtonIndex
          End If

          If (strObjectID Is Nothing) Then
            cmdCommand.Parameters.Add("@ObjectID", SqlDbType.NVarChar).Value = DBNull.Value
          Else
            cmdCommand.Parameters.Add("@ObjectID", SqlDbType.NVarChar).Value = strObjectID
          End If

          If (intImageAlignment Is Nothing) Then
            cmdCommand.Parameters.Add("@ImageAlignment", SqlDbType.Int).Value = DBNull.Value
          Else
            cmdCommand.Parameters.Add("@ImageAlignment", SqlDbType.Int).Value = intImageAlignment
          End If

          If (strFontColor Is Nothing) Then
            cmdCommand.Parameters.Add("@FontColor", SqlDbType.NVarChar).Value = DBNull.Value
          Else
            cmdCommand.Parameters.Add("@FontColor", SqlDbType.NVarChar).Value = strFontColor
          End If

          If (intHQID Is Nothing) Then
            cmdCommand.Parameters.Add("@HQID", SqlDbType.Int).Value = DBNull.Value
          Else
            cmdCommand.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
          End If

          ' No transaction is attached, so the update runs in autocommit mode and cannot be rolled
          ' back by the caller.
          cmdCommand.ExecuteNonQuery()
        End Using

        scConnection.Close()
      End Using
    Catch Threaded As System.Threading.ThreadAbortException
      ' Do not log this exception here, as we are
      ' not really in an exception state
      Throw

    Catch ex As Exception
      Throw New ApplicationException("clsDbTaskpadButtons.Update: Error updating record in table ""TaskpadButtons"": " & ex.Message, ex)
    End Try
  End Sub
#End Region

#Region " Scheming "
  Friend Shared Sub Update(ByVal intID As Int32, ByVal ParamArray aspParams As SqlParameter())
    Try
      Dim lstParams As New List(Of String)
      For Each Param As SqlParameter In aspParams
        ' This check throws inside the Try, so the caller receives it wrapped a second time by the
        ' catch below, with this text embedded in the outer message.
        If Not Param.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & Param.ParameterName)
        End If
        ' TrimStart removes every leading '@', so a name like @@Color becomes column [Color] while
        ' the placeholder stays @@Color.
        lstParams.Add("[" & Param.ParameterName.TrimStart("@"c) & "] = " & Param.ParameterName)
      Next
      ' With no parameters the SET list is empty, giving UPDATE [TaskpadButtons] SET  WHERE [ID] =
      ' @ID; the server rejects this, and the error reaches the caller as the wrapped
      ' ApplicationException.
      Dim strSQL As String = _
        "UPDATE [TaskpadButtons] SET " & _
  String.Join(", ", lstParams.ToArray()) & " " & _
        "WHERE " & _
        "[ID] = @ID"

      Using scConnection As New SqlConnection(Settings.RmsConnectionString)
        scConnection.Open()

        Using cmdCommand As New SqlCommand(strSQL, scConnection)
          cmdCommand.CommandTimeout = 15

          ' Set parameters
          cmdCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
          ' The caller's SqlParameter objects themselves are added, so their SqlDbType, size and
          ' Value are sent as given; to store NULL, callers must set DBNull.Value themselves,
          ' since no conversion from Nothing happens here.
          cmdCommand.Parameters.AddRange(aspParams)

          cmdCommand.ExecuteNonQuery()
        End Using

        scConnection.Close()
      End Using
    Catch Threaded As System.Threading.ThreadAbortException
      ' Do not log this exception here, as we are
      ' not really in an exception state
      Throw

    Catch ex As Exception
      Throw New ApplicationException("clsDbTaskpadButtons.Update: Error updating record in table ""TaskpadButtons"": " & ex.Message, ex)
    End Try
  End Sub
#End Region

#Region " Transactional "
#Region " Semantic "
  ''' <summary>
  ''' Performs the same full-row replacement as the self-connecting overload, but on the caller's
  ''' connection, which must already be open; the method neither opens nor closes it. No transaction
  ''' is attached, so if the connection has a pending local transaction SqlClient refuses to execute
  ''' the command; use the overload taking stTransaction in that case.
  ''' </summary>
  Friend Shared Sub Update( _
  ByVal scConnection As SqlConnection, _
  ByVal intID As Int32, _
  ByVal intTaskpadID As Int32, _
  ByVal intType As Int32, _
  ByVal intFontSize As Int32, _
  ByVal strFontName As String, _
  ByVal strColor As String, _
  ByVal strCaptionCustom As String, _
  ByVal intFontOption As Nullable(Of Int32), _
  ByVal abytImage As Byte(), _
  ByVal intButtonIndex As Nullable(Of Int32), _
  ByVal strObjectID As String, _
  ByVal intImageAlignment As Nullable(Of Int32), _
  ByVal strFontColor As String, _
  ByVal intHQID As Nullable(Of Int32))

    Try
      Dim strSQL As String = _
        "UPDATE [TaskpadButtons] SET " & _
        "[TaskpadID] = @TaskpadID, " & _
        "[Type] = @Type, " & _
        "[FontSize] = @FontSize, " & _
        "[FontName] = @FontName, " & _
        "[Color] = @Color, " & _
        "[CaptionCustom] = @CaptionCustom, " & _
        "[FontOption] = @FontOption, " & _
        "[Image] = @Image, " & _
        "[ButtonIndex] = @ButtonIndex, " & _
        "[ObjectID] = @ObjectID, " & _
        "[ImageAlignment] = @ImageAlignment, " & _
        "[FontColor] = @FontColor, " & _
        "[HQID] = @HQID " & _
        "WHERE " & _
        "[ID] = @ID"

      ' Disposing the command at End Using leaves scConnection open for the caller's further
      ' statements.
      Using cmdCommand As New SqlCommand(strSQL, scConnection)
        cmdCommand.CommandTimeout = 15

        ' Set parameters
        cmdCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
        cmdCommand.Parameters.Add("@TaskpadID", SqlDbType.Int).Value = intTaskpadID
        cmdCommand.Parameters.Add("@Type", SqlDbType.Int).Value = intType
        cmdCommand.Parameters.Add("@FontSize", SqlDbType.Int).Value = intFontSize

        If (strFontName Is Nothing) Then
          cmdCommand.Parameters.Add("@FontName", SqlDbType.NVarChar).Value = DBNull.Value
        Else
          cmdCommand.Parameters.Add("@FontName", SqlDbType.NVarChar).Value = strFontName
        End If

        If (strColor Is Nothing) Then
          cmdCommand.Parameters.Add("@Color", SqlDbType.NVarChar).Value = DBNull.Value
        Else
          cmdCommand.Parameters.Add("@Color", SqlDbType.NVarChar).Value = strColor
        End If

        If (strCaptionCustom Is Nothing) Then
          cmdCommand.Parameters.Add("@CaptionCustom", SqlDbType.NVarChar).Value = DBNull.Value
        Else
          cmdCommand.Parameters.Add("@CaptionCustom", SqlDbType.NVarChar).Value = strCaptionCustom
        End If

        If (intFontOption Is Nothing) Then
          cmdCommand.Parameters.Add("@FontOption", SqlDbType.Int).Value = DBNull.Value
        Else
          cmdCommand.Parameters.Add("@FontOption", SqlDbType.Int).Value = intFontOption
        End If

        If (abytImage Is Nothing) Then
          cmdCommand.Parameters.Add("@Image", SqlDbType.Image).Value = DBNull.Value
        Else
          cmdCommand.Parameters.Add("@Image", SqlDbType.Image).Value = abytImage
        End If

        If (intButtonIndex Is Nothing) Then
          cmdCommand.Parameters.Add("@ButtonIndex", SqlDbType.Int).Value = DBNull.Value
        Else
          cmdCommand.Parameters.Add("@ButtonIndex", SqlDbType.Int).Value = intButtonIndex
        End If

        If (strObjectID Is Nothing) Then
          cmdCommand.Parameters.Add("@ObjectID", SqlDbType.NVarChar).Value = DBNull.Value
        Else
          cmdCommand.Parameters.Add("@ObjectID", SqlDbType.NVarChar).Value = strObjectID
        End If

        If (intImageAlignment Is Nothing) Then
          cmdCommand.Parameters.Add("@ImageAlignment", SqlDbType.Int).Value = DBNull.Value
        Else
          cmdCommand.Parameters.Add("@ImageAlignment", SqlDbType.Int).Value = intImageAlignment
        End If

        If (strFontColor Is Nothing) Then
          cmdCommand.Parameters.Add("@FontColor", SqlDbType.NVarChar).Value = DBNull.Value
        Else
          cmdCommand.Parameters.Add("@FontColor", SqlDbType.NVarChar).Value = strFontColor
        End If

        If (intHQID Is Nothing) Then
          cmdCommand.Parameters.Add("@HQID", SqlDbType.Int).Value = DBNull.Value
        Else
          cmdCommand.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
        End If

        cmdCommand.ExecuteNonQuery()
      End Using

    Catch Threaded As System.Threading.ThreadAbortException
      ' Do not log this exception here, as we are
      ' not really in an exception state
      Throw

    Catch ex As Exception
      Throw New ApplicationException("clsDbTaskpadButtons.Update: Error updating record in table ""TaskpadButtons"": " & ex.Message, ex)
    End Try


  End Sub
#End Region

#Region " Scheming "
  ''' <summary>
  ''' ParamArray form on the caller's open connection, without a transaction; the SET list is built
  ''' from parameter names exactly as in the self-connecting ParamArray overload, including the same
  ''' rejection of an empty list.
  ''' </summary>
  Friend Shared Sub Update( _
    ByVal scConnection As SqlConnection, _
    ByVal intID As Int32, _
    ByVal ParamArray aspParams As SqlParameter())

    Try
      Dim lstParams As New List(Of String)
      For Each Param As SqlParameter In aspParams
        If Not Param.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & Param.ParameterName)
        End If
        lstParams.Add("[" & Param.ParameterName.TrimStart("@"c) & "] = " & Param.ParameterName)
      Next
      Dim strSQL As String = _
        "UPDATE [TaskpadButtons] SET " & _
  String.Join(", ", lstParams.ToArray()) & " " & _
        "WHERE " & _
        "[ID] = @ID"

      Using cmdCommand As New SqlCommand(strSQL, scConnection)
        cmdCommand.CommandTimeout = 15

        ' Set parameters
        cmdCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
        ' @ID is added before the caller's parameters and is always bound to intID for the WHERE
        ' clause.
        cmdCommand.Parameters.AddRange(aspParams)

        cmdCommand.ExecuteNonQuery()
      End Using

    Catch Threaded As System.Threading.ThreadAbortException
      ' Do not log this exception here, as we are
      ' not really in an exception state
      Throw

    Catch ex As Exception
      Throw New ApplicationException("clsDbTaskpadButtons.Update: Error updating record in table ""TaskpadButtons"": " & ex.Message, ex)
    End Try
  End Sub
#End Region

#End Region

#Region " Transactional "
#Region " Semantic "
  ''' <summary>
  ''' Full-row replacement inside the caller's transaction: other connections see the change only as
  ''' far as the transaction's isolation allows, and it is undone if the caller rolls back. The
  ''' caller opens the connection, begins stTransaction on it, and commits or rolls back afterwards.
  ''' </summary>
  Friend Shared Sub Update( _
  ByVal scConnection As SqlConnection, _
  ByVal stTransaction As SqlTransaction, _
  ByVal intID As Int32, _
  ByVal intTaskpadID As Int32, _
  ByVal intType As Int32, _
  ByVal intFontSize As Int32, _
  ByVal strFontName As String, _
  ByVal strColor As String, _
  ByVal strCaptionCustom As String, _
  ByVal intFontOption As Nullable(Of Int32), _
  ByVal abytImage As Byte(), _
  ByVal intButtonIndex As Nullable(Of Int32), _
  ByVal strObjectID As String, _
  ByVal intImageAlignment As Nullable(Of Int32), _
  ByVal strFontColor As String, _
  ByVal intHQID As Nullable(Of Int32))

    Try
      Dim strSQL As String = _
        "UPDATE [TaskpadButtons] SET " & _
        "[TaskpadID] = @TaskpadID, " & _
        "[Type] = @Type, " & _
        "[FontSize] = @FontSize, " & _
        "[FontName] = @FontName, " & _
        "[Color] = @Color, " & _
        "[CaptionCustom] = @CaptionCustom, " & _
        "[FontOption] = @FontOption, " & _
        "[Image] = @Image, " & _
        "[ButtonIndex] = @ButtonIndex, " & _
        "[ObjectID] = @ObjectID, " & _
        "[ImageAlignment] = @ImageAlignment, " & _
        "[FontColor] = @FontColor, " & _
        "[HQID] = @HQID " & _
        "WHERE " & _
        "[ID] = @ID"

      ' stTransaction must belong to scConnection and still be active; SqlClient rejects a
      ' completed transaction, or one from another connection, when the command executes.
      Using cmdCommand As New SqlCommand(strSQL, scConnection, stTransaction)
        cmdCommand.CommandTimeout = 15

        ' Set parameters
        cmdCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
        cmdCommand.Parameters.Add("@TaskpadID", SqlDbType.Int).Value = intTaskpadID
        cmdCommand.Parameters.Add("@Type", SqlDbType.Int).Value = intType
        cmdCommand.Parameters.Add("@FontSize", SqlDbType.Int).Value = intFontSize

        If (strFontName Is Nothing) Then
          cmdCommand.Parameters.Add("@FontName", SqlDbType.NVarChar).Value = DBNull.Value
        Else
          cmdCommand.Parameters.Add("@FontName", SqlDbType.NVarChar).Value = strFontName
        End If

        If (strColor Is Nothing) Then
          cmdCommand.Parameters.Add("@Color", SqlDbType.NVarChar).Value = DBNull.Value
        Else
          cmdCommand.Parameters.Add("@Color", SqlDbType.NVarChar).Value = strColor
        End If

        If (strCaptionCustom Is Nothing) Then
          cmdCommand.Parameters.Add("@CaptionCustom", SqlDbType.NVarChar).Value = DBNull.Value
        Else
          cmdCommand.Parameters.Add("@CaptionCustom", SqlDbType.NVarChar).Value = strCaptionCustom
        End If

        If (intFontOption Is Nothing) Then
          cmdCommand.Parameters.Add("@FontOption", SqlDbType.Int).Value = DBNull.Value
        Else
          cmdCommand.Parameters.Add("@FontOption", SqlDbType.Int).Value = intFontOption
        End If

        If (abytImage Is Nothing) Then
          cmdCommand.Parameters.Add("@Image", SqlDbType.Image).Value = DBNull.Value
        Else
          cmdCommand.Parameters.Add("@Image", SqlDbType.Image).Value = abytImage
        End If

        If (intButtonIndex Is Nothing) Then
          cmdCommand.Parameters.Add("@ButtonIndex", SqlDbType.Int).Value = DBNull.Value
        Else
          cmdCommand.Parameters.Add("@ButtonIndex", SqlDbType.Int).Value = intButtonIndex
        End If

        If (strObjectID Is Nothing) Then
          cmdCommand.Parameters.Add("@ObjectID", SqlDbType.NVarChar).Value = DBNull.Value
        Else
          cmdCommand.Parameters.Add("@ObjectID", SqlDbType.NVarChar).Value = strObjectID
        End If

        If (intImageAlignment Is Nothing) Then
          cmdCommand.Parameters.Add("@ImageAlignment", SqlDbType.Int).Value = DBNull.Value
        Else
          cmdCommand.Parameters.Add("@ImageAlignment", SqlDbType.Int).Value = intImageAlignment
        End If

        If (strFontColor Is Nothing) Then
          cmdCommand.Parameters.Add("@FontColor", SqlDbType.NVarChar).Value = DBNull.Value
        Else
          cmdCommand.Parameters.Add("@FontColor", SqlDbType.NVarChar).Value = strFontColor
        End If

        If (intHQID Is Nothing) Then
          cmdCommand.Parameters.Add("@HQID", SqlDbType.Int).Value = DBNull.Value
        Else
          cmdCommand.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
        End If

        ' A failure here leaves stTransaction open; rolling back remains the caller's job, since
        ' the catch only wraps and rethrows.
        cmdCommand.ExecuteNonQuery()
      End Using

    Catch Threaded As System.Threading.ThreadAbortException
      ' Do not log this exception here, as we are
      ' not really in an exception state
      Throw

    Catch ex As Exception
      Throw New ApplicationException("clsDbTaskpadButtons.Update: Error updating record in table ""TaskpadButtons"": " & ex.Message, ex)
    End Try
  End Sub
#End Region

#Region " Scheming "
  ''' <summary>
  ''' ParamArray form inside the caller's transaction, combining the column-by-name SET list with
  ''' the same transaction and connection ownership rules as the full-row transactional overload.
  ''' </summary>
  Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Int32, ByVal ParamArray aspParams As SqlParameter())
    Try
      Dim lstParams As New List(Of String)
      For Each Param As SqlParameter In aspParams
        If Not Param.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & Param.ParameterName)
        End If
        lstParams.Add("[" & Param.ParameterName.TrimStart("@"c) & "] = " & Param.ParameterName)
      Next
      Dim strSQL As String = _
        "UPDATE [TaskpadButtons] SET " & _
        String.Join(", ", lstParams.ToArray()) & " " & _
        "WHERE " & _
        "[ID] = @ID"

      Using cmdCommand As New SqlCommand(strSQL, scConnection, stTransaction)
        cmdCommand.CommandTimeout = 15

        ' Set parameters
        cmdCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
        ' The caller's parameters follow @ID in the collection, and each must carry the exact name
        ' used in the SET list built above.
        cmdCommand.Parameters.AddRange(aspParams)

        cmdCommand.ExecuteNonQuery()
      End Using

    Catch Threaded As System.Threading.ThreadAbortException
      ' Do not log this exception here, as we are
      ' not really in an exception state
      Throw

    Catch ex As Exception
      Throw New ApplicationException("clsDbTaskpadButtons.Update: Error updating record in table ""TaskpadButtons"": " & ex.Message, ex)
    End Try
  End Sub
#End Region

#End Region

#End Region

#Region " GetDataRow Overloads "
  ' Returns a clsDrTaskpadButtons object
  Friend Shared Overloads Function GetDataRow() As clsDrTaskpadButtons
    ' Starts as Nothing so that an empty table returns Nothing rather than a row; callers must
    ' check for Nothing before using the result.
    Dim drRow As clsDrTaskpadButtons = Nothing

    Try
      ' The query has no WHERE or ORDER BY, so every row of TaskpadButtons is loaded and the one
      ' returned is simply the first row the server sends. DBTimeStamp is read here although
      ' Insert and Update never write it.
      Dim strSQL As String = "SELECT [ID], [TaskpadID], [Type], [FontSize], [FontName], [Color], [CaptionCustom], [FontOption], [Image], [ButtonIndex], [ObjectID], [ImageAlignment], [FontColor], [HQID], [DBTimeStamp] FROM [TaskpadButtons]"

      Using scConnection As New SqlConnection(Settings.RmsConnectionString)
        scConnection.Open()

        Using cmdCommand As New SqlCommand(strSQL, scConnection)
          cmdCommand.CommandTimeout = 15

          Using daAdapter As New SqlDataAdapter(cmdCommand)
            ' The DirectCast below depends on the rows created by this table type being
            ' clsDrTaskpadButtons instances; rows of a plain DataTable would make the cast throw.
            Using dtTable As New clsDtTaskpadButtons()
              daAdapter.Fill(dtTable)

              ' Only the first row is kept; any further rows go out of reach when the table is
              ' disposed.
              If (dtTable.Rows.Count > 0) Then
                drRow = DirectCast(dtTable.Rows(0), clsDrTaskpadButtons)
              End If
            End Using
          End Using
        End Using

        scConnection.Close()
      End Using

    Catch Threaded As System.Threading.ThreadAbortException
      ' Do not log this exception here, as we are
      ' not really in an exception state
      Throw

    Catch ex As Exception
      ' Fill or cast errors surface here wrapped, with the original exception kept as
      ' InnerException.
      Throw New ApplicationException("clsDbTaskpadButtons.GetDataRow: Error retrieving data from table ""TaskpadButtons"": " & ex.Message, ex)
    End Try

    ' Returns Nothing when Fill loaded no rows, otherwise the first row loaded.
    Return drRow
  End Function
#End Region

End Class
