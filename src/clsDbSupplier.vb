Option Explicit On
Option Strict On

Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbSupplier

#Region " Data Access Methods "

  ''' <summary>
  ''' Update a record in the database.
  ''' </summary>
  ''' <param name="scConnection">The SqlConnection object.  May include an open transaction.</param>
  ''' <param name="stTransaction">The SqlTransaction object.  May be null (Nothing in VB).</param>
  ''' <param name="intID">Unique row identifier.</param>
  ''' <param name="aspParams">Array of parameters to be updated, in form @ColumnName.</param>
  ''' <remarks></remarks>
  Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer, ByVal ParamArray aspParams As SqlParameter())

    ' The caller owns scConnection: it must already be open, and this method neither opens nor
    ' closes it. If a transaction is active on that connection, stTransaction must be that
    ' transaction, or SqlClient refuses to run the command.
    Dim lstUpdates As New List(Of String)

    Try

      For Each spParam As SqlParameter In aspParams
        ' Each parameter name doubles as the column name, so "@SupplierName" becomes
        ' "[SupplierName] = @SupplierName". A name that doesn't match a Supplier column fails at
        ' the server, not here.
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If
        lstUpdates.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
      Next

      ' With no parameters the SET list is empty and the statement is invalid; the server error
      ' comes back wrapped below. An ID with no matching row updates nothing and raises no error.
      Dim strUpdate As String = "UPDATE [Supplier] SET " & _
       String.Join(", ", lstUpdates.ToArray()) & _
       " WHERE [ID] = @ID"

      Using cmdUpdate As New SqlCommand(strUpdate, scConnection, stTransaction)
        ' The timeout is 15 seconds, half the SqlCommand default of 30. A slower statement raises
        ' a timeout that surfaces as ApplicationException.
        cmdUpdate.CommandTimeout = 15
        ' The key is bound here, so aspParams must not also contain "@ID"; the duplicate parameter
        ' name makes the statement fail.
        cmdUpdate.Parameters.Add("@ID", SqlDbType.Int).Value = intID
        ' AddRange attaches the caller's SqlParameter objects to this command's collection. A
        ' parameter can belong to only one collection, so the same objects can't be passed to a
        ' later call; build new ones each time. The same holds for every method here that takes
        ' aspParams.
        cmdUpdate.Parameters.AddRange(aspParams)
        cmdUpdate.ExecuteNonQuery()
      End Using

    Catch ex As System.Threading.ThreadAbortException
      ' Rethrown unchanged so an aborted thread isn't reported as a data error. Every other
      ' failure is wrapped below with the method name, and the original is kept as InnerException.
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbSupplier.Update: Error updating record in table ""Supplier"": " & ex.Message, ex)

    End Try

  End Sub

  ''' <summary>
  ''' Return a clsDrSupplier object.
  ''' </summary>
  ''' <returns>A clsDrSupplier object, or Nothing if no match.</returns>
  ''' <remarks></remarks>
  Friend Shared Function GetDataRow() As clsDrSupplier

    ' With no WHERE or ORDER BY, the row returned is whichever one the server sends first; any
    ' other rows are dropped.
    Dim drSupplier As clsDrSupplier = Nothing

    Try

      Dim strSelect As String = "SELECT [Country], [HQID], [LastUpdated], [State], [ID], [SupplierName], [ContactName], [Address1], [Address2], [City], [Zip], [EmailAddress], [WebPageAddress], [Code], [DBTimeStamp], [AccountNumber], [TaxNumber], [CurrencyID], [PhoneNumber], [FaxNumber], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [Notes], [Terms], [ValnevikRecordID]" & _
       " FROM [Supplier]"

      Using scConnection As New SqlConnection(Settings.RmsConnectionString)

        scConnection.Open()

        Using cmdSelect As New SqlCommand(strSelect, scConnection)

          cmdSelect.CommandTimeout = 15

          Using daSupplier As New SqlDataAdapter(cmdSelect)
            Using dtSupplier As New clsDtSupplier
              daSupplier.Fill(dtSupplier)
              ' The cast relies on clsDtSupplier creating clsDrSupplier rows. With zero rows the
              ' result stays Nothing.
              If dtSupplier.Rows.Count > 0 Then drSupplier = CType(dtSupplier.Rows(0), clsDrSupplier)
            End Using
          End Using

        End Using

        scConnection.Close()

      End Using

    Catch ex As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbSupplier.GetDataRow: Error retrieving data from table ""Supplier"": " & ex.Message, ex)

    End Try

    Return drSupplier

  End Function

#Region "Get By"

  ''' <summary>
  ''' Return a clsDrSupplier object.
  ''' </summary>
  ''' <param name="aspParams">Array of parameters used to build the query.</param>
  ''' <returns>A clsDrSupplier object, or Nothing if no match.</returns>
  ''' <remarks></remarks>
  Friend Shared Function GetDataRow(ByVal ParamArray aspParams As SqlParameter()) As clsDrSupplier

    ' Conditions are exact matches joined with AND. With no parameters there is no WHERE, and this
    ' behaves like the parameterless overload.
    Dim drSupplier As clsDrSupplier = Nothing

    Try

      Dim lstWhere As New List(Of String)

      Dim strSelect As String = "SELECT [Country], [HQID], [LastUpdated], [State], [ID], [SupplierName], [ContactName], [Address1], [Address2], [City], [Zip], [EmailAddress], [WebPageAddress], [Code], [DBTimeStamp], [AccountNumber], [TaxNumber], [CurrencyID], [PhoneNumber], [FaxNumber], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [Notes], [Terms], [ValnevikRecordID]" & _
       " FROM [Supplier]"

      For Each spParam As SqlParameter In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If
        ' Trim removes '@' from both ends of the name. A DBNull value matches no rows, because =
        ' against NULL is never true.
        lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
      Next

      If lstWhere.Count > 0 Then strSelect += " WHERE " & Join(lstWhere.ToArray(), " AND ")

      Using scConnection As New SqlConnection(Settings.RmsConnectionString)

        scConnection.Open()

        Using cmdSelect As New SqlCommand(strSelect, scConnection)

          cmdSelect.CommandTimeout = 15
          cmdSelect.Parameters.AddRange(aspParams)

          Using daSupplier As New SqlDataAdapter(cmdSelect)
            Using dtSupplier As New clsDtSupplier
              daSupplier.Fill(dtSupplier)
              If dtSupplier.Rows.Count > 0 Then drSupplier = CType(dtSupplier.Rows(0), clsDrSupplier)
            End Using
          End Using

        End Using

        scConnection.Close()

      End Using

    Catch ex As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbSupplier.GetDataRow: Error retrieving data from table ""Supplier"": " & ex.Message, ex)

    End Try

    Return drSupplier

  End Function

  ''' <summary>
  ''' Return a clsDrSupplier object.
  ''' </summary>
  ''' <param name="aspParams">Array of parameters used to build the query.  String values are assumed to be LIKE fields.</param>
  ''' <returns>A clsDrSupplier object, or Nothing if no match.</returns>
  ''' <remarks></remarks>
  Friend Shared Function GetDataRowLike(ByVal ParamArray aspParams As SqlParameter()) As clsDrSupplier

    Dim drSupplier As clsDrSupplier = Nothing

    Try

      Dim lstWhere As New List(Of String)

      Dim strSelect As String = "SELECT [Country], [HQID], [LastUpdated], [State], [ID], [SupplierName], [ContactName], [Address1], [Address2], [City], [Zip], [EmailAddress], [WebPageAddress], [Code], [DBTimeStamp], [AccountNumber], [TaxNumber], [CurrencyID], [PhoneNumber], [FaxNumber], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [Notes], [Terms], [ValnevikRecordID]" & _
       " FROM [Supplier]"

      For Each spParam As SqlParameter In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        ElseIf TypeOf spParam.Value Is String Then
          ' String values use LIKE, so any wildcards must be in the value itself. "Ac%" matches
          ' names starting with "Ac", while "Acme" with no wildcard matches only the whole value.
          ' Values of any other type, including DBNull, use =.
          lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
        Else
          lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
        End If
      Next

      If lstWhere.Count > 0 Then strSelect += " WHERE " & Join(lstWhere.ToArray(), " AND ")

      Using scConnection As New SqlConnection(Settings.RmsConnectionString)

        scConnection.Open()

        Using cmdSelect As New SqlCommand(strSelect, scConnection)

          cmdSelect.CommandTimeout = 15
          cmdSelect.Parameters.AddRange(aspParams)

          Using daSupplier As New SqlDataAdapter(cmdSelect)
            Using dtSupplier As New clsDtSupplier
              daSupplier.Fill(dtSupplier)
              If dtSupplier.Rows.Count > 0 Then drSupplier = CType(dtSupplier.Rows(0), clsDrSupplier)
            End Using
          End Using

        End Using

        scConnection.Close()

      End Using

    Catch ex As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbSupplier.GetDataRow: Error retrieving data from table ""Supplier"": " & ex.Message, ex)

    End Try

    Return drSupplier

  End Function

  Friend Shared Function GetDataRow(ByVal intID As Integer) As clsDrSupplier

    ' Looks up by [ID] only. The result is Nothing when no row has that ID.
    Dim drSupplier As clsDrSupplier = Nothing

    Try

      Dim strSelect As String = "SELECT [Country], [HQID], [LastUpdated], [State], [ID], [SupplierName], [ContactName], [Address1], [Address2], [City], [Zip], [EmailAddress], [WebPageAddress], [Code], [DBTimeStamp], [AccountNumber], [TaxNumber], [CurrencyID], [PhoneNumber], [FaxNumber], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [Notes], [Terms], [ValnevikRecordID]" & _
       " FROM [Supplier]" & _
       " WHERE [ID] = @ID"

      Using scConnection As New SqlConnection(Settings.RmsConnectionString)

        scConnection.Open()

        Using cmdSelect As New SqlCommand(strSelect, scConnection)

          cmdSelect.CommandTimeout = 15
          cmdSelect.Parameters.AddWithValue("@ID", intID)

          Using daSupplier As New SqlDataAdapter(cmdSelect)
            Using dtSupplier As New clsDtSupplier
              daSupplier.Fill(dtSupplier)
              If dtSupplier.Rows.Count > 0 Then drSupplier = CType(dtSupplier.Rows(0), clsDrSupplier)
            End Using
          End Using

        End Using

        scConnection.Close()

      End Using

    Catch ex As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbSupplier.GetDataRow: Error retrieving data from table ""Supplier"": " & ex.Message, ex)

    End Try

    Return drSupplier

  End Function

#End Region

  ''' <summary>
  ''' Return a clsDtSupplier object.
  ''' </summary>
  ''' <returns>A clsDtSupplier object.</returns>
  ''' <remarks></remarks>
  Friend Shared Function GetDataTable() As clsDtSupplier

    ' On success this never returns Nothing: an empty result is a table with zero rows.
    Dim dtSupplier As clsDtSupplier

    Try

      Dim strSelect As String = "SELECT [Country], [HQID], [LastUpdated], [State], [ID], [SupplierName], [ContactName], [Address1], [Address2], [City], [Zip], [EmailAddress], [WebPageAddress], [Code], [DBTimeStamp], [AccountNumber], [TaxNumber], [CurrencyID], [PhoneNumber], [FaxNumber], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [Notes], [Terms], [ValnevikRecordID]" & _
       " FROM [Supplier]"

      Using scConnection As New SqlConnection(Settings.RmsConnectionString)

        scConnection.Open()

        Using cmdSelect As New SqlCommand(strSelect, scConnection)

          cmdSelect.CommandTimeout = 15

          Using daSupplier As New SqlDataAdapter(cmdSelect)
            dtSupplier = New clsDtSupplier
            daSupplier.Fill(dtSupplier)
          End Using

        End Using

        scConnection.Close()

      End Using

    Catch ex As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbSupplier.GetDataTable: Error retrieving data from table ""Supplier"": " & ex.Message, ex)

    End Try

    Return dtSupplier

  End Function

  ''' <summary>
  ''' Return a clsDtSupplier object.
  ''' </summary>
  ''' <param name="strOrderBy">String of columns to order the query by.</param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Friend Shared Function GetDataTableSort(ByVal strOrderBy As String) As clsDtSupplier

    Dim dtSupplier As clsDtSupplier

    Try

      ' Only word characters, whitespace, square brackets, commas and periods pass. So
      ' "[SupplierName] DESC, ID" is accepted, while quotes, semicolons, '-' and parentheses are
      ' rejected, which also rules out functions such as ISNULL(...). The text is concatenated
      ' rather than bound because column names can't be passed as parameters.
      If strOrderBy IsNot Nothing AndAlso Not System.Text.RegularExpressions.Regex.IsMatch(strOrderBy, "^[\w\s\[\],\.]*$") Then
        ' This is thrown inside the Try, so callers receive it wrapped in the outer
        ' ApplicationException, with this one as InnerException.
        Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
      End If

      Dim strSelect As String = "SELECT [Country], [HQID], [LastUpdated], [State], [ID], [SupplierName], [ContactName], [Address1], [Address2], [City], [Zip], [EmailAddress], [WebPageAddress], [Code], [DBTimeStamp], [AccountNumber], [TaxNumber], [CurrencyID], [PhoneNumber], [FaxNumber], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [Notes], [Terms], [ValnevikRecordID]" & _
       " FROM [Supplier] ORDER BY " & strOrderBy

      Using scConnection As New SqlConnection(Settings.RmsConnectionString)

        scConnection.Open()

        Using cmdSelect As New SqlCommand(strSelect, scConnection)

          cmdSelect.CommandTimeout = 15

          Using daSupplier As New SqlDataAdapter(cmdSelect)
            dtSupplier = New clsDtSupplier
            daSupplier.Fill(dtSupplier)
          End Using

        End Using

        scConnection.Close()

      End Using

    Catch ex As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbSupplier.GetDataTable: Error retrieving data from table ""Supplier"": " & ex.Message, ex)

    End Try

    Return dtSupplier

  End Function

#Region "Get By"

  ''' <summary>
  ''' Return a clsDtSupplier object.
  ''' </summary>
  ''' <param name="aspParams">Array of parameters used to build the query.</param>
  ''' <returns>A clsDtSupplier object.</returns>
  ''' <remarks></remarks>
  Friend Shared Function GetDataTable(ByVal ParamArray aspParams As SqlParameter()) As clsDtSupplier

    Dim dtSupplier As clsDtSupplier

    Try

      Dim lstWhere As New List(Of String)

      Dim strSelect As String = "SELECT [Country], [HQID], [LastUpdated], [State], [ID], [SupplierName], [ContactName], [Address1], [Address2], [City], [Zip], [EmailAddress], [WebPageAddress], [Code], [DBTimeStamp], [AccountNumber], [TaxNumber], [CurrencyID], [PhoneNumber], [FaxNumber], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [Notes], [Terms], [ValnevikRecordID]" & _
       " FROM [Supplier]"

      For Each spParam As SqlParameter In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If
        lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
      Next

      ' Same exact-match rules as the GetDataRow overload; with no parameters the whole table is
      ' returned.
      If lstWhere.Count > 0 Then strSelect += " WHERE " & Join(lstWhere.ToArray(), " AND ")

      Using scConnection As New SqlConnection(Settings.RmsConnectionString)

        scConnection.Open()

        Using cmdSelect As New SqlCommand(strSelect, scConnection)

          cmdSelect.CommandTimeout = 15
          cmdSelect.Parameters.AddRange(aspParams)

          Using daSupplier As New SqlDataAdapter(cmdSelect)
            dtSupplier = New clsDtSupplier
            daSupplier.Fill(dtSupplier)
          End Using

        End Using

        scConnection.Close()

      End Using

    Catch ex As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbSupplier.GetDataTable: Error retrieving data from table ""Supplier"": " & ex.Message, ex)

    End Try

    Return dtSupplier

  End Function

  ''' <summary>
  ''' Return a clsDtSupplier object.
  ''' </summary>
  ''' <param name="strOrderBy">String of columns to order the query by.</param>
  ''' <param name="aspParams">Array of parameters used to build the query.</param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal ParamArray aspParams As SqlParameter()) As clsDtSupplier

    Dim dtSupplier As clsDtSupplier

    Try

      Dim lstWhere As New List(Of String)

      Dim strSelect As String = "SELECT [Country], [HQID], [LastUpdated], [State], [ID], [SupplierName], [ContactName], [Address1], [Address2], [City], [Zip], [EmailAddress], [WebPageAddress], [Code], [DBTimeStamp], [AccountNumber], [TaxNumber], [CurrencyID], [PhoneNumber], [FaxNumber], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [Notes], [Terms], [ValnevikRecordID]" & _
       " FROM [Supplier]"

      For Each spParam As SqlParameter In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If
        lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
      Next

      If lstWhere.Count > 0 Then strSelect += " WHERE " & Join(lstWhere.ToArray(), " AND ")

      ' Validation runs before the connection is opened, so a rejected clause costs no round trip.
      ' Unlike the WHERE conditions, the ORDER BY text is not bound.
      If strOrderBy IsNot Nothing AndAlso Not System.Text.RegularExpressions.Regex.IsMatch(strOrderBy, "^[\w\s\[\],\.]*$") Then
        Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
      End If

      strSelect += " ORDER BY " & strOrderBy

      Using scConnection As New SqlConnection(Settings.RmsConnectionString)

        scConnection.Open()

        Using cmdSelect As New SqlCommand(strSelect, scConnection)

          cmdSelect.CommandTimeout = 15
          cmdSelect.Parameters.AddRange(aspParams)

          Using daSupplier As New SqlDataAdapter(cmdSelect)
            dtSupplier = New clsDtSupplier
            daSupplier.Fill(dtSupplier)
          End Using

        End Using

        scConnection.Close()

      End Using

    Catch ex As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbSupplier.GetDataTable: Error retrieving data from table ""Supplier"": " & ex.Message, ex)

    End Try

    Return dtSupplier

  End Function

  ''' <summary>
  ''' Return a clsDtSupplier object.
  ''' </summary>
  ''' <param name="aspParams">Array of parameters used to build the query.  String values are assumed to be LIKE fields.</param>
  ''' <returns>A clsDtSupplier object.</returns>
  ''' <remarks></remarks>
  Friend Shared Function GetDataTableLike(ByVal ParamArray aspParams As SqlParameter()) As clsDtSupplier

    Dim dtSupplier As clsDtSupplier

    Try

      Dim lstWhere As New List(Of String)

      Dim strSelect As String = "SELECT [Country], [HQID], [LastUpdated], [State], [ID], [SupplierName], [ContactName], [Address1], [Address2], [City], [Zip], [EmailAddress], [WebPageAddress], [Code], [DBTimeStamp], [AccountNumber], [TaxNumber], [CurrencyID], [PhoneNumber], [FaxNumber], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [Notes], [Terms], [ValnevikRecordID]" & _
       " FROM [Supplier]"

      For Each spParam As SqlParameter In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        ElseIf TypeOf spParam.Value Is String Then
          ' LIKE is used for string values and = for everything else, as in GetDataRowLike.
          ' Wildcards must be supplied in the value.
          lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
        Else
          lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
        End If
      Next

      If lstWhere.Count > 0 Then strSelect += " WHERE " & Join(lstWhere.ToArray(), " AND ")

      Using scConnection As New SqlConnection(Settings.RmsConnectionString)

        scConnection.Open()

        Using cmdSelect As New SqlCommand(strSelect, scConnection)

          cmdSelect.CommandTimeout = 15
          cmdSelect.Parameters.AddRange(aspParams)

          Using daSupplier As New SqlDataAdapter(cmdSelect)
            dtSupplier = New clsDtSupplier
            daSupplier.Fill(dtSupplier)
          End Using

        End Using

        scConnection.Close()

      End Using

    Catch ex As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbSupplier.GetDataTable: Error retrieving data from table ""Supplier"": " & ex.Message, ex)

    End Try

    Return dtSupplier

  End Function

#End Region

#End Region

End Class
