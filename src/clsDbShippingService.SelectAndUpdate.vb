' Reads and writes rows of the ShippingService table through SqlClient using parameterized
' commands. The Update overloads run on a connection the caller supplies, with or without a
' transaction. They either set every column from explicit arguments or set only the columns named
' by a list of SqlParameter objects. The GetDataRow and GetDataRowLike functions open their own
' connection from the configured connection string, fill a clsDtShippingService table and return
' its first row or Nothing. All methods share one error pattern: a ThreadAbortException passes
' through unchanged, and any other exception is wrapped in an ApplicationException naming the
' method and table, with the original kept as inner exception.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbShippingService

#Region "Public Methods"


  ''' <summary>
  ''' Overwrites every column of the row whose ID equals intID, except ID and DBTimeStamp, in one
  ''' statement. The connection must already be open, since the method neither opens nor closes it.
  ''' It must also have no pending local transaction, because SqlClient refuses to run a command
  ''' without one in that state; use the overload taking a SqlTransaction then. An intID that
  ''' matches no row is not an error.
  ''' </summary>
  Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal intID As Integer, ByVal intCarrierID As Integer, ByVal strName As String, ByVal blnChargeByWeight As Boolean, ByVal blnInterpolate As Boolean, ByVal dblValue1 As Double, ByVal decCharge1 As Decimal, ByVal dblValue2 As Double, ByVal decCharge2 As Decimal, ByVal dblValue3 As Double, ByVal decCharge3 As Decimal, ByVal dblValue4 As Double, ByVal decCharge4 As Decimal, ByVal dblValue5 As Double, ByVal decCharge5 As Decimal, ByVal dblValue6 As Double, ByVal decCharge6 As Decimal, ByVal dblValue7 As Double, ByVal decCharge7 As Decimal, ByVal dblValue8 As Double, ByVal decCharge8 As Decimal, ByVal dblValue9 As Double, ByVal decCharge9 As Decimal, ByVal dblValue10 As Double, ByVal decCharge10 As Decimal, ByVal dblValue11 As Double, ByVal decCharge11 As Decimal, ByVal dblValue12 As Double, ByVal decCharge12 As Decimal, ByVal dblValue13 As Double, ByVal decCharge13 As Decimal, ByVal dblValue14 As Double, ByVal decCharge14 As Decimal, ByVal dblValue15 As Double, ByVal decCharge15 As Decimal, ByVal dtLastUpdated As Date?, ByVal intHQID As Integer, ByVal strCode As String)
    Try
      ' The column list in this text and the Parameters.Add calls below must stay in step. Every
      ' @name here needs a matching parameter, or SQL Server rejects the statement as missing a
      ' parameter.
      Dim strSQL As String = "UPDATE [ShippingService] SET [CarrierID] = @CarrierID, [Name] = @Name, [ChargeByWeight] = @ChargeByWeight, [Interpolate] = @Interpolate, [Value1] = @Value1, [Charge1] = @Charge1, [Value2] = @Value2, [Charge2] = @Charge2, [Value3] = @Value3, [Charge3] = @Charge3, [Value4] = @Value4, [Charge4] = @Charge4, [Value5] = @Value5, [Charge5] = @Charge5, [Value6] = @Value6, [Charge6] = @Charge6, [Value7] = @Value7, [Charge7] = @Charge7, [Value8] = @Value8, [Charge8] = @Charge8, [Value9] = @Value9, [Charge9] = @Charge9, [Value10] = @Value10, [Charge10] = @Charge10, [Value11] = @Value11, [Charge11] = @Charge11, [Value12] = @Value12, [Charge12] = @Charge12, [Value13] = @Value13, [Charge13] = @Charge13, [Value14] = @Value14, [Charge14] = @Charge14, [Value15] = @Value15, [Charge15] = @Charge15, [LastUpdated] = @LastUpdated, [HQID] = @HQID, [Code] = @Code WHERE [ID] = @ID"
      Using cmdUpdate As New SqlClient.SqlCommand(strSQL, scConnection)
        ' Fifteen seconds rather than the SqlClient default of thirty; a timeout surfaces as a
        ' SqlException and is wrapped by the catch below.
        cmdUpdate.CommandTimeout = 15
        cmdUpdate.Parameters.Add("@ID", SqlDbType.Int).Value = intID
        cmdUpdate.Parameters.Add("@CarrierID", SqlDbType.Int).Value = intCarrierID
        ' NVarChar without a size lets SqlClient infer the length from the string. A Nothing
        ' string is not sent as NULL but as an unsupplied parameter, so the update fails and
        ' reaches the caller as an ApplicationException; the same holds for strCode.
        cmdUpdate.Parameters.Add("@Name", SqlDbType.NVarChar).Value = strName
        cmdUpdate.Parameters.Add("@ChargeByWeight", SqlDbType.Bit).Value = blnChargeByWeight
        cmdUpdate.Parameters.Add("@Interpolate", SqlDbType.Bit).Value = blnInterpolate
        cmdUpdate.Parameters.Add("@Value1", SqlDbType.Float).Value = dblValue1
        ' Each ValueN is sent as Float and each ChargeN as Money. The fifteen pairs map one to one
        ' onto the Value1 to Value15 and Charge1 to Charge15 columns.
        cmdUpdate.Parameters.Add("@Charge1", SqlDbType.Money).Value = decCharge1
        cmdUpdate.Parameters.Add("@Value2", SqlDbType.Float).Value = dblValue2
        cmdUpdate.Parameters.Add("@Charge2", SqlDbType.Money).Value = decCharge2
        cmdUpdate.Parameters.Add("@Value3", SqlDbType.Float).Value = dblValue3
        cmdUpdate.Parameters.Add("@Charge3", SqlDbType.Money).Value = decCharge3
        cmdUpdate.Parameters.Add("@Value4", SqlDbType.Float).Value = dblValue4
        cmdUpdate.Parameters.Add("@Charge4", SqlDbType.Money).Value = decCharge4
        cmdUpdate.Parameters.Add("@Value5", SqlDbType.Float).Value = dblValue5
        cmdUpdate.Parameters.Add("@Charge5", SqlDbType.Money).Value = decCharge5
        cmdUpdate.Parameters.Add("@Value6", SqlDbType.Float).Value = dblValue6
        cmdUpdate.Parameters.Add("@Charge6", SqlDbType.Money).Value = decCharge6
        cmdUpdate.Parameters.Add("@Value7", SqlDbType.Float).Value = dblValue7
        cmdUpdate.Parameters.Add("@Charge7", SqlDbType.Money).Value = decCharge7
        cmdUpdate.Parameters.Add("@Value8", SqlDbType.Float).Value = dblValue8
        cmdUpdate.Parameters.Add("@Charge8", SqlDbType.Money).Value = decCharge8
        cmdUpdate.Parameters.Add("@Value9", SqlDbType.Float).Value = dblValue9
        cmdUpdate.Parameters.Add("@Charge9", SqlDbType.Money).Value = decCharge9
        cmdUpdate.Parameters.Add("@Value10", SqlDbType.Float).Value = dblValue10
        cmdUpdate.Parameters.Add("@Charge10", SqlDbType.Money).Value = decCharge10
        cmdUpdate.Parameters.Add("@Value11", SqlDbType.Float).Value = dblValue11
        cmdUpdate.Parameters.Add("@Charge11", SqlDbType.Money).Value = decCharge11
        cmdUpdate.Parameters.Add("@Value12", SqlDbType.Float).Value = dblValue12
        cmdUpdate.Parameters.Add("@Charge12", SqlDbType.Money).Value = decCharge12
        cmdUpdate.Parameters.Add("@Value13", SqlDbType.Float).Value = dblValue13
        cmdUpdate.Parameters.Add("@Charge13", SqlDbType.Money).Value = decCharge13
        cmdUpdate.Parameters.Add("@Value14", SqlDbType.Float).Value = dblValue14
        cmdUpdate.Parameters.Add("@Charge14", SqlDbType.Money).Value = decCharge14
        cmdUpdate.Parameters.Add("@Value15", SqlDbType.Float).Value = dblValue15
        cmdUpdate.Parameters.Add("@Charge15", SqlDbType.Money).Value = decCharge15
        ' A Date? without a value would box to Nothing, which SqlClient treats as a missing
        ' parameter. DBNull.Value is sent instead, so LastUpdated becomes NULL; with a value, the
        ' boxed Date itself is sent.
        If (dtLastUpdated.HasValue = False) Then
          cmdUpdate.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = DBNull.Value
        Else
          cmdUpdate.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
        End If
        cmdUpdate.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
        cmdUpdate.Parameters.Add("@Code", SqlDbType.NVarChar).Value = strCode
        ' The affected-row count returned here is discarded, so callers cannot tell from this
        ' method whether intID existed.
        cmdUpdate.ExecuteNonQuery()
      End Using
    Catch Exc As System.Threading.ThreadAbortException
      ' Rethrown as is, so an aborting thread is not turned into an ApplicationException by the
      ' general handler below.
      Throw

    Catch Exc As Exception
      ' Every other failure, including SQL errors, timeouts and a closed connection, is wrapped
      ' with the method and table name prefixed to the original message. The original stays
      ' available as InnerException.
      Throw New ApplicationException("clsDbShippingService.Update: Error updating record in table ""ShippingService"": " & Exc.Message, Exc)

    End Try
  End Sub


  ''' <summary>
  ''' Updates only the columns the caller names, taking each parameter's name without its leading @
  ''' as the column name. As with the full overload, the connection must be open and have no pending
  ''' local transaction.
  ''' </summary>
  Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal intID As Integer, ByVal ParamArray aspParams() As SqlParameter)
    Dim lstrParts As New List(Of String)

    Try
      For Each spParam As SqlParameter In aspParams
        ' The @ check runs before any SQL is built, so one badly named parameter stops the whole
        ' update. That ApplicationException is itself caught below and wrapped a second time.
        If (spParam.ParameterName.StartsWith("@") = False) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        ' Only the parameter name goes into the SQL text, inside brackets; the value still travels
        ' as a parameter. The name must therefore be a real ShippingService column, and must not
        ' be @ID, which the method adds itself.
        lstrParts.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
      Next
      ' Two parameters @Name and @Charge1 give SET [Name] = @Name, [Charge1] = @Charge1 WHERE [ID]
      ' = @ID, in the order the parameters were passed.
      Dim strSQL As String = "UPDATE [ShippingService] SET " & String.Join(", ", lstrParts.ToArray) & " WHERE [ID] = @ID"
      Using cmdUpdate As New SqlClient.SqlCommand(strSQL, scConnection)
        cmdUpdate.CommandTimeout = 15
        cmdUpdate.Parameters.Add("@ID", SqlDbType.Int).Value = intID
        ' The caller's SqlParameter objects themselves join this command's collection. SqlClient
        ' does not allow one parameter in two collections, so build fresh parameters for each call
        ' rather than reusing them.
        cmdUpdate.Parameters.AddRange(aspParams)
        cmdUpdate.ExecuteNonQuery()
      End Using
    Catch Exc As System.Threading.ThreadAbortException
      Throw

    Catch Exc As Exception
      Throw New ApplicationException("clsDbShippingService.Update: Error updating record in table ""ShippingService"": " & Exc.Message, Exc)

    End Try
  End Sub


  ''' <summary>
  ''' Same full-column update as the first overload, but enlisted in stTransaction, which must
  ''' belong to scConnection. Committing or rolling back stays with the caller, so the change is not
  ''' final until then.
  ''' </summary>
  Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer, ByVal intCarrierID As Integer, ByVal strName As String, ByVal blnChargeByWeight As Boolean, ByVal blnInterpolate As Boolean, ByVal dblValue1 As Double, ByVal decCharge1 As Decimal, ByVal dblValue2 As Double, ByVal decCharge2 As Decimal, ByVal dblValue3 As Double, ByVal decCharge3 As Decimal, ByVal dblValue4 As Double, ByVal decCharge4 As Decimal, ByVal dblValue5 As Double, ByVal decCharge5 As Decimal, ByVal dblValue6 As Double, ByVal decCharge6 As Decimal, ByVal dblValue7 As Double, ByVal decCharge7 As Decimal, ByVal dblValue8 As Double, ByVal decCharge8 As Decimal, ByVal dblValue9 As Double, ByVal decCharge9 As Decimal, ByVal dblValue10 As Double, ByVal decCharge10 As Decimal, ByVal dblValue11 As Double, ByVal decCharge11 As Decimal, ByVal dblValue12 As Double, ByVal decCharge12 As Decimal, ByVal dblValue13 As Double, ByVal decCharge13 As Decimal, ByVal dblValue14 As Double, ByVal decCharge14 As Decimal, ByVal dblValue15 As Double, ByVal decCharge15 As Decimal, ByVal dtLastUpdated As Date?, ByVal intHQID As Integer, ByVal strCode As String)
    Try
      Dim strSQL As String = "UPDATE [ShippingService] SET [CarrierID] = @CarrierID, [Name] = @Name, [ChargeByWeight] = @ChargeByWeight, [Interpolate] = @Interpolate, [Value1] = @Value1, [Charge1] = @Charge1, [Value2] = @Value2, [Charge2] = @Charge2, [Value3] = @Value3, [Charge3] = @Charge3, [Value4] = @Value4, [Charge4] = @Charge4, [Value5] = @Value5, [Charge5] = @Charge5, [Value6] = @Value6, [Charge6] = @Charge6, [Value7] = @Value7, [Charge7] = @Charge7, [Value8] = @Value8, [Charge8] = @Charge8, [Value9] = @Value9, [Charge9] = @Charge9, [Value10] = @Value10, [Charge10] = @Charge10, [Value11] = @Value11, [Charge11] = @Charge11, [Value12] = @Value12, [Charge12] = @Charge12, [Value13] = @Value13, [Charge13] = @Charge13, [Value14] = @Value14, [Charge14] = @Charge14, [Value15] = @Value15, [Charge15] = @Charge15, [LastUpdated] = @LastUpdated, [HQID] = @HQID, [Code] = @Code WHERE [ID] = @ID"
      ' Passing the transaction here is what lets the command run on a connection that has a
      ' pending local transaction.
      Using cmdUpdate As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
        cmdUpdate.CommandTimeout = 15
        cmdUpdate.Parameters.Add("@ID", SqlDbType.Int).Value = intID
        cmdUpdate.Parameters.Add("@CarrierID", SqlDbType.Int).Value = intCarrierID
        cmdUpdate.Parameters.Add("@Name", SqlDbType.NVarChar).Value = strName
        cmdUpdate.Parameters.Add("@ChargeByWeight", SqlDbType.Bit).Value = blnChargeByWeight
        cmdUpdate.Parameters.Add("@Interpolate", SqlDbType.Bit).Value = blnInterpolate
        cmdUpdate.Parameters.Add("@Value1", SqlDbType.Float).Value = dblValue1
        cmdUpdate.Parameters.Add("@Charge1", SqlDbType.Money).Value = decCharge1
        cmdUpdate.Parameters.Add("@Value2", SqlDbType.Float).Value = dblValue2
        cmdUpdate.Parameters.Add("@Charge2", SqlDbType.Money).Value = decCharge2
        cmdUpdate.Parameters.Add("@Value3", SqlDbType.Float).Value = dblValue3
        cmdUpdate.Parameters.Add("@Charge3", SqlDbType.Money).Value = decCharge3
        cmdUpdate.Parameters.Add("@Value4", SqlDbType.Float).Value = dblValue4
        cmdUpdate.Parameters.Add("@Charge4", SqlDbType.Money).Value = decCharge4
        cmdUpdate.Parameters.Add("@Value5", SqlDbType.Float).Value = dblValue5
        cmdUpdate.Parameters.Add("@Charge5", SqlDbType.Money).Value = decCharge5
        cmdUpdate.Parameters.Add("@Value6", SqlDbType.Float).Value = dblValue6
        cmdUpdate.Parameters.Add("@Charge6", SqlDbType.Money).Value = decCharge6
        cmdUpdate.Parameters.Add("@Value7", SqlDbType.Float).Value = dblValue7
        cmdUpdate.Parameters.Add("@Charge7", SqlDbType.Money).Value = decCharge7
        cmdUpdate.Parameters.Add("@Value8", SqlDbType.Float).Value = dblValue8
        cmdUpdate.Parameters.Add("@Charge8", SqlDbType.Money).Value = decCharge8
        cmdUpdate.Parameters.Add("@Value9", SqlDbType.Float).Value = dblValue9
        cmdUpdate.Parameters.Add("@Charge9", SqlDbType.Money).Value = decCharge9
        cmdUpdate.Parameters.Add("@Value10", SqlDbType.Float).Value = dblValue10
        cmdUpdate.Parameters.Add("@Charge10", SqlDbType.Money).Value = decCharge10
        cmdUpdate.Parameters.Add("@Value11", SqlDbType.Float).Value = dblValue11
        cmdUpdate.Parameters.Add("@Charge11", SqlDbType.Money).Value = decCharge11
        cmdUpdate.Parameters.Add("@Value12", SqlDbType.Float).Value = dblValue12
        cmdUpdate.Parameters.Add("@Charge12", SqlDbType.Money).Value = decCharge12
        cmdUpdate.Parameters.Add("@Value13", SqlDbType.Float).Value = dblValue13
        cmdUpdate.Parameters.Add("@Charge13", SqlDbType.Money).Value = decCharge13
        cmdUpdate.Parameters.Add("@Value14", SqlDbType.Float).Value = dblValue14
        cmdUpdate.Parameters.Add("@Charge14", SqlDbType.Money).Value = decCharge14
        cmdUpdate.Parameters.Add("@Value15", SqlDbType.Float).Value = dblValue15
        cmdUpdate.Parameters.Add("@Charge15", SqlDbType.Money).Value = decCharge15
        If (dtLastUpdated.HasValue = False) Then
          cmdUpdate.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = DBNull.Value
        Else
          cmdUpdate.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated
        End If
        cmdUpdate.Parameters.Add("@HQID", SqlDbType.Int).Value = intHQID
        cmdUpdate.Parameters.Add("@Code", SqlDbType.NVarChar).Value = strCode
        cmdUpdate.ExecuteNonQuery()
      End Using
    Catch Exc As System.Threading.ThreadAbortException
      Throw

    Catch Exc As Exception
      Throw New ApplicationException("clsDbShippingService.Update: Error updating record in table ""ShippingService"": " & Exc.Message, Exc)

    End Try
  End Sub


  ''' <summary>
  ''' Column-subset update inside the caller's transaction. The SET list is built from parameter
  ''' names exactly as in the non-transaction overload, and the same rules on @ prefixes, column
  ''' names and parameter reuse apply.
  ''' </summary>
  Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer, ByVal ParamArray aspParams() As SqlParameter)
    Dim lstrParts As New List(Of String)

    Try
      For Each spParam As SqlParameter In aspParams
        If (spParam.ParameterName.StartsWith("@") = False) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        lstrParts.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
      Next
      Dim strSQL As String = "UPDATE [ShippingService] SET " & String.Join(", ", lstrParts.ToArray) & " WHERE [ID] = @ID"
      ' A Nothing transaction is accepted only when the connection has no pending local
      ' transaction.
      Using cmdUpdate As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
        cmdUpdate.CommandTimeout = 15
        cmdUpdate.Parameters.Add("@ID", SqlDbType.Int).Value = intID
        cmdUpdate.Parameters.AddRange(aspParams)
        cmdUpdate.ExecuteNonQuery()
      End Using
    Catch Exc As System.Threading.ThreadAbortException
      Throw

    Catch Exc As Exception
      Throw New ApplicationException("clsDbShippingService.Update: Error updating record in table ""ShippingService"": " & Exc.Message, Exc)

    End Try
  End Sub


  ''' <summary>
  ''' Returns the first row the server delivers from the whole table, or Nothing when the table is
  ''' empty. No ORDER BY is given, so which row comes first is up to SQL Server and can differ
  ''' between calls.
  ''' </summary>
  Friend Shared Function GetDataRow() As clsDrShippingService
    Dim drShippingService As clsDrShippingService = Nothing

    Try
      ' Selects DBTimeStamp in addition to every column the Update overloads write, so the
      ' returned row carries it even though no method here sets it.
      Dim strSQL As String = "SELECT [ID], [CarrierID], [Name], [ChargeByWeight], [Interpolate], [Value1], [Charge1], [Value2], [Charge2], [Value3], [Charge3], [Value4], [Charge4], [Value5], [Charge5], [Value6], [Charge6], [Value7], [Charge7], [Value8], [Charge8], [Value9], [Charge9], [Value10], [Charge10], [Value11], [Charge11], [Value12], [Charge12], [Value13], [Charge13], [Value14], [Charge14], [Value15], [Charge15], [LastUpdated], [DBTimeStamp], [HQID], [Code] FROM [ShippingService]"

      ' Unlike Update, this opens and closes its own connection from
      ' modDeclarations.Settings.RmsConnectionString, so it cannot take part in a caller's
      ' transaction.
      Using scConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
        scConnection.Open()
        Using cmdSelect As New SqlClient.SqlCommand(strSQL, scConnection)
          cmdSelect.CommandTimeout = 15
          Using daAdapter As New SqlClient.SqlDataAdapter(cmdSelect)
            Using dtResults As New clsDtShippingService()
              daAdapter.Fill(dtResults)
              ' Fill loads every returned row into the table, but only the first is kept.
              If (dtResults.Rows.Count > 0) Then drShippingService = dtResults.Rows(0)
            End Using
          End Using
        End Using
        scConnection.Close()
      End Using
    Catch Exc As System.Threading.ThreadAbortException
      Throw

    Catch Exc As Exception
      Throw New ApplicationException("clsDbShippingService.GetDataRow: Error retrieving data from table ""ShippingService"": " & Exc.Message, Exc)

    End Try

    ' Nothing means the query returned no rows; failures are thrown rather than reported through
    ' the return value.
    Return drShippingService
  End Function


  Friend Shared Function GetDataRow(ByVal ParamArray aspParams() As SqlParameter) As clsDrShippingService
    Dim drShippingService As clsDrShippingService = Nothing

    Try
      Dim lstrParts As New List(Of String)
      Dim strSQL As String = "SELECT [ID], [CarrierID], [Name], [ChargeByWeight], [Interpolate], [Value1], [Charge1], [Value2], [Charge2], [Value3], [Charge3], [Value4], [Charge4], [Value5], [Charge5], [Value6], [Charge6], [Value7], [Charge7], [Value8], [Charge8], [Value9], [Charge9], [Value10], [Charge10], [Value11], [Charge11], [Value12], [Charge12], [Value13], [Charge13], [Value14], [Charge14], [Value15], [Charge15], [LastUpdated], [DBTimeStamp], [HQID], [Code] FROM [ShippingService]"
      For Each spParam As SqlParameter In aspParams
        If (spParam.ParameterName.StartsWith("@") = False) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        ' Trim removes @ from both ends of the name to form the column. Because the name is
        ' inlined into the SQL, it must be a ShippingService column. A DBNull value compared with
        ' = does not match NULL columns in SQL, so this cannot select rows by a NULL column.
        lstrParts.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
      Next
      ' The WHERE clause is appended only when at least one parameter was given. With none, the
      ' call reads the whole table and behaves like the parameterless overload.
      If (lstrParts.Count > 0) Then strSQL &= " WHERE " & Join(lstrParts.ToArray, " AND ")

      Using scConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
        scConnection.Open()
        Using cmdSelect As New SqlClient.SqlCommand(strSQL, scConnection)
          cmdSelect.CommandTimeout = 15
          ' Each @name placed in the WHERE text is satisfied by the same parameter object added
          ' here. The same one-collection rule as in Update applies.
          cmdSelect.Parameters.AddRange(aspParams)
          Using daAdapter As New SqlClient.SqlDataAdapter(cmdSelect)
            Using dtResults As New clsDtShippingService()
              daAdapter.Fill(dtResults)
              If (dtResults.Rows.Count > 0) Then drShippingService = dtResults.Rows(0)
            End Using
          End Using
        End Using
        scConnection.Close()
      End Using
    Catch Exc As System.Threading.ThreadAbortException
      Throw

    Catch Exc As Exception
      Throw New ApplicationException("clsDbShippingService.GetDataRow: Error retrieving data from table ""ShippingService"": " & Exc.Message, Exc)

    End Try

    Return drShippingService
  End Function


  Friend Shared Function GetDataRowLike(ByVal ParamArray aspParams() As SqlParameter) As clsDrShippingService
    Dim drShippingService As clsDrShippingService = Nothing

    Try
      Dim lstrParts As New List(Of String)
      Dim strSQL As String = "SELECT [ID], [CarrierID], [Name], [ChargeByWeight], [Interpolate], [Value1], [Charge1], [Value2], [Charge2], [Value3], [Charge3], [Value4], [Charge4], [Value5], [Charge5], [Value6], [Charge6], [Value7], [Charge7], [Value8], [Charge8], [Value9], [Charge9], [Value10], [Charge10], [Value11], [Charge11], [Value12], [Charge12], [Value13], [Charge13], [Value14], [Charge14], [Value15], [Charge15], [LastUpdated], [DBTimeStamp], [HQID], [Code] FROM [ShippingService]"
      For Each spParam As SqlParameter In aspParams
        If (spParam.ParameterName.StartsWith("@") = False) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        ' The test is on the runtime type of Value, not on SqlDbType. A parameter typed NVarChar
        ' whose Value is not a String still gets =, and a DBNull value never gets LIKE.
        If (TypeOf spParam.Value Is String) Then
          lstrParts.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
        Else
          lstrParts.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
        End If
      Next
      If (lstrParts.Count > 0) Then strSQL &= " WHERE " & Join(lstrParts.ToArray, " AND ")

      Using scConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
        scConnection.Open()
        Using cmdSelect As New SqlClient.SqlCommand(strSQL, scConnection)
          cmdSelect.CommandTimeout = 15
          cmdSelect.Parameters.AddRange(aspParams)
          Using daAdapter As New SqlClient.SqlDataAdapter(cmdSelect)
            Using dtResults As New clsDtShippingService()
              daAdapter.Fill(dtResults)
              ' A pattern can match many rows; only the first one delivered is returned, and with
              ' no ORDER BY that row is not fixed.
              If (dtResults.Rows.Count > 0) Then drShippingService = dtResults.Rows(0)
            End Using
          End Using
        End Using
        scConnection.Close()
      End Using
    Catch Exc As System.Threading.ThreadAbortException
      Throw

    Catch Exc As Exception
      Throw New ApplicationException("clsDbShippingService.GetDataRow: Error retrieving data from table ""ShippingService"": " & Exc.Message, Exc)

    End Try

    Return drShippingService
  End Function

#End Region

End Class
