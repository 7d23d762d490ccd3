Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbPurchaseOrderEntry

#Region " Shared Functions "

    ''' -----------------------------------------------------------------------
    ''' <summary>
    ''' Copies all matching rows from the passed in table into a new table.
    ''' </summary>
    ''' <param name="dtTable">The table to select the data from.</param>
    ''' <param name="aspParams">Parameters to select on.</param>
    ''' -----------------------------------------------------------------------
    Friend Shared Function LookupDataTableFromTable(ByVal dtTable As clsDtPurchaseOrderEntry, _
     ByVal ParamArray aspParams() As SqlParameter) As clsDtPurchaseOrderEntry

        Try
            ' build the filter
            Dim lstrFilter As New Generic.List(Of String)
            ' Each parameter adds one "Column = value" condition, joined with AND; the name minus
            ' its leading "@" must be a column of clsDtPurchaseOrderEntry. Strings are quoted with
            ' embedded quotes doubled, numbers use invariant formatting, and any other type is
            ' rejected.
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                If TypeOf (spParam.Value) Is String Then
                    lstrFilter.Add(spParam.ParameterName.Substring(1) & " = '" & CStr(spParam.Value).Replace("'", "''") & "'")
                ElseIf TypeOf (spParam.Value) Is Boolean Then
                    lstrFilter.Add(spParam.ParameterName.Substring(1) & " = '" & CStr(CBool(spParam.Value)) & "'")
                ElseIf TypeOf (spParam.Value) Is Date Then
                    lstrFilter.Add(String.Format(Globalization.CultureInfo.InvariantCulture.DateTimeFormat, _
                     spParam.ParameterName.Substring(1) & " = #{0}#", spParam.Value))
                ElseIf IsNumeric(spParam.Value) Then
                    lstrFilter.Add(String.Format(Globalization.CultureInfo.InvariantCulture.NumberFormat, _
                     spParam.ParameterName.Substring(1) & " = {0}", spParam.Value))
                Else
                    Throw New ApplicationException("Cannot select by data type '" & _
                     spParam.Value.GetType.ToString & _
                     "' on field [" & spParam.ParameterName.Substring(1) & "]")
                End If
            Next

            ' find the records
            Dim larRows() As clsDrPurchaseOrderEntry = _
             CType(dtTable.Select(String.Join(" AND ", lstrFilter.ToArray)), clsDrPurchaseOrderEntry())

            ' ImportRow copies each row's values and row state into this new table, so edits to
            ' the result do not touch dtTable. No match gives an empty table, never Nothing.
            Dim ldtTable As New clsDtPurchaseOrderEntry

            If Not larRows Is Nothing Then
                For Each drPurchaseOrderEntry As clsDrPurchaseOrderEntry In larRows
                    ldtTable.ImportRow(drPurchaseOrderEntry)
                Next
            End If

            Return ldtTable

        Catch exThread As System.Threading.ThreadAbortException
            Throw

        Catch exExcept As Exception
            Throw New ApplicationException("clsDbPurchaseOrderEntry.LookupDataTableFromTable: Error filtering data in table ""PurchaseOrderEntry"": " & exExcept.Message, exExcept)
        End Try
    End Function
#End Region

End Class
