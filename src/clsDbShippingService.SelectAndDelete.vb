Option Strict On
Option Explicit On

Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbShippingService
    ''' <summary>
    ''' Returns all records that match the specified search parameters. String values are
    ''' matched with LIKE, all other values with equality. Multiple parameters are joined
    ''' with an "AND" condition.
    ''' </summary>
    ''' <param name="scConnection"></param>
    ''' <param name="stTransaction"></param>
    ''' <param name="aspParams"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Shared Function GetRecordLike(ByVal scConnection As SqlConnection, _
                                         ByVal stTransaction As SqlTransaction, _
                                         ByVal ParamArray aspParams() As SqlParameter) As clsDsShippingService
        ' The WHERE clause is built from the parameter names, so each name without its '@' must be
        ' a column of ShippingService. An unknown name fails when the query runs and is rethrown
        ' wrapped below. With no parameters there is no WHERE clause and every row is returned.
        Try
            Dim lstFieldnames As New List(Of String)
            ' Get the first fields - this is a generic for all tables
            Dim strSQL As String = "SELECT " & _
              "[ID], [CarrierID], [Name], [ChargeByWeight], [Interpolate], [Value1], " & _
              "[Charge1], [Value2], [Charge2], [Value3], [Charge3], [Value4], [Charge4], [Value5], [Charge5], " & _
              "[Value6], [Charge6], [Value7], [Charge7], [Value8], [Charge8], [Value9], [Charge9], [Value10], " & _
              "[Charge10], [Value11], [Charge11], [Value12], [Charge12], [Value13], [Charge13], [Value14], " & _
              "[Charge14], [Value15], [Charge15], [LastUpdated], [DBTimeStamp], [HQID], [Code] FROM " & _
              "[ShippingService]"
            For Each sp As SqlParameter In aspParams
                ' Names are checked before any SQL is sent, so one bad name rejects the whole
                ' call.
                If sp.ParameterName.StartsWith("@") = False Then
                    Throw New ApplicationException("Parameter name missing leading '@'. " & _
                      "Parameter: " & sp.ParameterName)
                End If
                ' A String value is compared with LIKE, so '%' and '_' in it act as wildcards:
                ' Name = "Fed%" gives [Name] LIKE @Name and matches every name starting with Fed.
                ' A DBNull value takes the equality branch, and under SQL Server's default
                ' ANSI_NULLS setting '= NULL' matches no row.
                If TypeOf sp.Value Is String Then
                    ' Trim strips '@' from both ends, so "@Name" gives the column [Name] while the
                    ' placeholder keeps its '@'.
                    lstFieldnames.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
                Else
                    lstFieldnames.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
                End If
            Next

            ' Fix up the rest
            If lstFieldnames.Count > 0 Then
                ' Clauses are joined with AND in parameter order: two parameters give WHERE
                ' [CarrierID] = @CarrierID AND [Name] LIKE @Name.
                strSQL &= " WHERE " & Join(lstFieldnames.ToArray, " AND ")
            End If
            Using cmd As New SqlCommand(strSQL, scConnection, stTransaction)
                ' 15 seconds, half the SqlCommand default of 30. A slow query surfaces as a
                ' timeout SqlException, wrapped below.
                cmd.CommandTimeout = 15
                ' The caller's SqlParameter objects are attached to this command's collection. An
                ' SqlParameter already held by another command's collection throws when added, so
                ' each call needs its own instances.
                cmd.Parameters.AddRange(aspParams)
                Using daData As New SqlDataAdapter(cmd)
                    Dim dsData As New clsDsShippingService
                    ' Fill puts the rows into the DataSet table with this name. If no table has
                    ' that name it adds a new table instead.
                    daData.Fill(dsData, "ShippingService")
                    Return dsData
                End Using
            End Using
        Catch exThread As Threading.ThreadAbortException
            ' A ThreadAbortException is rethrown as it is, so it is not hidden inside the
            ' ApplicationException below.
            Throw
        Catch ex As Exception
            ' The original exception stays available as InnerException.
            Throw New ApplicationException( _
              "clsDbShippingService.GetRecord: Error retrieving data from table " & _
              """ShippingService"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Opens its own connection from Settings.RmsConnectionString, so the delete commits on its own
    ''' and takes no part in any transaction a caller holds. An ID with no row deletes nothing and
    ''' raises no error.
    ''' </summary>
    Friend Shared Sub Delete(ByVal intID As Integer)
        Try
            Dim strSQL As String = "DELETE FROM [ShippingService] WHERE [ID] = @ID"
            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cmd As New SqlCommand(strSQL, cn)
                    cmd.CommandTimeout = 15
                    cmd.Parameters.AddWithValue("@ID", intID)
                    cmd.ExecuteNonQuery()
                End Using
                cn.Close()
            End Using
        Catch exThread As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
              "clsDbShippingService.Delete: Error deleting data from table " & _
              """ShippingService"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Executes a SQL DELETE statement with the specified Primary Key.
    ''' </summary>
    ''' <param name="scConnection">Specifies the connection to use. The connection must be
    ''' open when calling  this procedure.</param>
    ''' <param name="intID">Specifies the value for the record's [ID] field.</param>
    ''' <remarks></remarks>
    Friend Shared Sub Delete( _
      ByVal scConnection As SqlConnection, ByVal intID As Integer)
        ' The connection must be open. No transaction is set, so if a local transaction is pending
        ' on this connection SqlClient refuses to run the command; use the overload that takes the
        ' transaction instead.
        Try
            Dim strSQL As String = "DELETE FROM [ShippingService] WHERE [ID] = @ID"
            Using cmd As New SqlCommand(strSQL, scConnection)
                cmd.CommandTimeout = 15
                cmd.Parameters.AddWithValue("@ID", intID)
                cmd.ExecuteNonQuery()
            End Using
        Catch exThread As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
              "clsDbShippingService.Delete: Error deleting data from table " & _
              """ShippingService"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Executes a SQL DELETE statement with the specified Primary Key.
    ''' </summary>
    ''' <param name="scConnection">Specifies the connection to use. The connection
    ''' must be open when calling this procedure.</param>
    ''' <param name="stTransaction">Specifies the transaction to associate with 
    ''' this command. It cannot be Nothing.</param>
    ''' <param name="intID">Specifies the value for the record's [ID] field.</param>
    ''' <remarks></remarks>
    Friend Shared Sub Delete( _
      ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, _
      ByVal intID As Integer)
        ' Runs inside the caller's transaction, so rolling it back restores the row. The
        ' transaction must belong to scConnection.
        Try
            Dim strSQL As String = "DELETE FROM [ShippingService] WHERE [ID] = @ID"
            Using cmd As New SqlCommand(strSQL, scConnection, stTransaction)
                cmd.CommandTimeout = 15
                cmd.Parameters.AddWithValue("@ID", intID)
                cmd.ExecuteNonQuery()
            End Using
        Catch exThread As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
              "clsDbShippingService.Delete: Error deleting data from table " & _
              """ShippingService"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the first clsDrShippingService that matches the specified 
    ''' search parameters. If multiple search parameters are supplied they are
    ''' joined with an "And" condition.
    ''' </summary>
    ''' <param name="dtTable">The clsDtShippingService to apply the search to.</param>
    ''' <param name="aspParams">One or more parameters to search for.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Shared Function LookupDataRowFromTable( _
      ByVal dtTable As clsDtShippingService, _
      ByVal ParamArray aspParams() As SqlParameter) As clsDrShippingService
        ' Builds a DataTable.Select filter expression, not SQL. Values are written into the text,
        ' so each type is formatted for the expression parser.
        Dim lstFields As New List(Of String)
        Try
            Dim aDr() As clsDrShippingService
            For Each sp As SqlParameter In aspParams
                If sp.ParameterName.StartsWith("@") = False Then
                    Throw New ApplicationException("Parameter name missing leading '@'. " & _
                      "Parameter: " & sp.ParameterName)
                End If
                ' String is tested before IsNumeric because IsNumeric accepts numeric text, and
                ' "12" would otherwise be written unquoted.
                If TypeOf sp.Value Is String Then
                    ' Single quotes are doubled inside the literal: "A'B" becomes Name = 'A''B'.
                    ' Substring(1) drops only the leading '@'.
                    lstFields.Add(sp.ParameterName.Substring(1) & " = '" & _
                      CStr(sp.Value).Replace("'", "''") & "'")
                ElseIf TypeOf sp.Value Is Boolean Then
                    ' Concatenating the Boolean writes True or False, giving ChargeByWeight =
                    ' 'True'.
                    lstFields.Add(sp.ParameterName.Substring(1) & " = '" & _
                      CBool(sp.Value) & "'")
                ElseIf TypeOf sp.Value Is DateTime Then
                    ' The invariant format writes month/day/year inside #...#, which the
                    ' expression parser reads the same under any current culture.
                    lstFields.Add(String.Format( _
                      System.Globalization.CultureInfo.InvariantCulture.DateTimeFormat, _
                      sp.ParameterName.Substring(1) & " = #{0}#", sp.Value))
                ElseIf IsNumeric(sp.Value) Then
                    ' Invariant formatting keeps '.' as the decimal separator: 2.5 is written
                    ' Value1 = 2.5, never 2,5.
                    lstFields.Add(String.Format( _
                      System.Globalization.CultureInfo.InvariantCulture.NumberFormat, _
                      sp.ParameterName.Substring(1) & " = {0}", sp.Value))
                Else
                    ' Any other type, DBNull included, is rejected instead of guessed at.
                    Throw New ApplicationException( _
                      "Cannot select by data type '" & sp.Value.GetType.ToString & _
                      "' on field [" & sp.ParameterName.Substring(1) & "]")
                End If
            Next
            ' With no parameters the filter is empty and Select returns every row. Select skips
            ' deleted rows by default.
            aDr = DirectCast(dtTable.Select(String.Join(" AND ", lstFields.ToArray)), clsDrShippingService())
            ' No match returns Nothing, not an exception.
            If aDr Is Nothing OrElse aDr.Length = 0 Then Return Nothing
            ' No sort order is given, so with several matches the first in Select's default order
            ' is returned.
            Return aDr(0)
        Catch exThread As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
              "clsDbShippingService.LookupDataRowFromTable: Error filtering data in table " & _
              """ShippingService"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns a clsDtShippingService holding copies of all rows of the given table
    ''' that match the search parameters. If multiple search parameters are supplied
    ''' they are joined with an "And" condition.
    ''' </summary>
    ''' <param name="dtTable">The table to filter.</param>
    ''' <param name="aspParams">The search parameters.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Shared Function LookupDataTableFromTable( _
      ByVal dtTable As clsDtShippingService, _
      ByVal ParamArray aspParams() As SqlParameter) As clsDtShippingService
        ' Builds the filter the same way as LookupDataRowFromTable, so the two must stay in step.
        Dim lstFields As New List(Of String)
        Try
            Dim aClsDr() As clsDrShippingService
            Dim dtResults As New clsDtShippingService
            For Each sp As SqlParameter In aspParams
                If sp.ParameterName.StartsWith("@") = False Then
                    Throw New ApplicationException("Parameter name missing leading '@'. " & _
                      "Parameter: " & sp.ParameterName)
                End If
                If TypeOf sp.Value Is String Then
                    lstFields.Add(sp.ParameterName.Substring(1) & " = '" & _
                      CStr(sp.Value).Replace("'", "''") & "'")
                ElseIf TypeOf sp.Value Is Boolean Then
                    lstFields.Add(sp.ParameterName.Substring(1) & " = '" & _
                      CBool(sp.Value) & "'")
                ElseIf TypeOf sp.Value Is DateTime Then
                    lstFields.Add(String.Format( _
                      System.Globalization.CultureInfo.InvariantCulture.DateTimeFormat, _
                      sp.ParameterName.Substring(1) & " = #{0}#", sp.Value))
                ElseIf IsNumeric(sp.Value) Then
                    lstFields.Add(String.Format( _
                      System.Globalization.CultureInfo.InvariantCulture.NumberFormat, _
                      sp.ParameterName.Substring(1) & " = {0}", sp.Value))
                Else
                    Throw New ApplicationException( _
                      "Cannot select by data type '" & sp.Value.GetType.ToString & _
                      "' on field [" & sp.ParameterName.Substring(1) & "]")
                End If
            Next
            aClsDr = DirectCast(dtTable.Select(String.Join(" AND ", lstFields.ToArray)), clsDrShippingService())
            If aClsDr Is Nothing = False Then
                For Each dr As clsDrShippingService In aClsDr
                    ' ImportRow copies values and row state into dtResults, and the rows stay in
                    ' dtTable. No match gives an empty table, not Nothing.
                    dtResults.ImportRow(dr)
                Next
            End If
            Return dtResults
        Catch exThread As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
              "clsDbShippingService.LookupDataTableFromTable: Error filtering data in table " & _
              """ShippingService"": " & ex.Message, ex)
        End Try
    End Function
End Class
