Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbPurchaseOrder

#Region " Shared Functions "

    ''' -----------------------------------------------------------------------
    ''' <summary>
    ''' Selects a single row from the passed in table.
    ''' </summary>
    ''' <param name="dtTable">The table to select the data from.</param>
    ''' <param name="aspParams">Parameters to select on.</param>
    ''' -----------------------------------------------------------------------
    Friend Shared Function LookupDataRowFromTable(ByVal dtTable As clsDtPurchaseOrder, _
     ByVal ParamArray aspParams() As SqlParameter) As clsDrPurchaseOrder

        Try
            ' build the filter
            Dim lstrFilter As New Generic.List(Of String)
            ' Each parameter adds one condition and all of them are joined with AND. With no
            ' parameters the filter is an empty string and Select returns every row.
            For Each spParam As SqlParameter In aspParams
                ' The name minus its leading "@" is used as the column name in the filter, so
                ' "@CustomerID" with value 42 becomes "CustomerID = 42". The name has to match a
                ' column of clsDtPurchaseOrder or Select fails.
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' The String test has to stay ahead of IsNumeric, since a numeric-looking string
                ' such as "00123" would otherwise be written unquoted as a number. Embedded quotes
                ' are doubled for the filter syntax, e.g. O'Neil becomes 'O''Neil'.
                If TypeOf (spParam.Value) Is String Then
                    lstrFilter.Add(spParam.ParameterName.Substring(1) & " = '" & CStr(spParam.Value).Replace("'", "''") & "'")
                ElseIf TypeOf (spParam.Value) Is Boolean Then
                    lstrFilter.Add(spParam.ParameterName.Substring(1) & " = '" & CStr(CBool(spParam.Value)) & "'")
                ElseIf TypeOf (spParam.Value) Is Date Then
                    ' The invariant culture keeps the date text independent of the machine's
                    ' regional settings.
                    lstrFilter.Add(String.Format(Globalization.CultureInfo.InvariantCulture.DateTimeFormat, _
                     spParam.ParameterName.Substring(1) & " = #{0}#", spParam.Value))
                ElseIf IsNumeric(spParam.Value) Then
                    ' Invariant formatting keeps the decimal separator a period whatever the
                    ' machine's regional settings, e.g. 12.5 rather than 12,5.
                    lstrFilter.Add(String.Format(Globalization.CultureInfo.InvariantCulture.NumberFormat, _
                     spParam.ParameterName.Substring(1) & " = {0}", spParam.Value))
                Else
                    ' Values of any other type, including DBNull, are rejected here. A parameter
                    ' whose Value is Nothing fails on GetType and lands in the outer catch
                    ' instead, so both cases surface as ApplicationException.
                    Throw New ApplicationException("Cannot select by data type '" & _
                     spParam.Value.GetType.ToString & _
                     "' on field [" & spParam.ParameterName.Substring(1) & "]")
                End If
            Next

            ' find the records
            Dim larRows() As clsDrPurchaseOrder = _
             CType(dtTable.Select(String.Join(" AND ", lstrFilter.ToArray)), clsDrPurchaseOrder())

            ' No match returns Nothing rather than throwing, so callers must test for it. When
            ' several rows match, only the first is returned.
            If larRows Is Nothing OrElse larRows.Length = 0 Then
                Return Nothing
            End If

            Return larRows(0)

        Catch exThread As System.Threading.ThreadAbortException
            Throw

        Catch exExcept As Exception
            Throw New ApplicationException("clsDbPurchaseOrder.LookupDataRowFromTable: Error filtering data in table ""PurchaseOrder"": " & exExcept.Message, exExcept)
        End Try
    End Function
#End Region

End Class
