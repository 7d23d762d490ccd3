' Reads rows of the NORLELIA_Settings table into a new typed clsDsNORLELIA_Settings data set, over
' a SqlConnection the caller owns and may pass open or closed. Each shared function builds its
' SELECT text and may add a WHERE clause built from the SqlParameter names, using equality or, in
' the Like variants, LIKE for string values. The Sort variants also append the caller's ORDER BY
' text unchanged. The SQL runs through a SqlDataAdapter with a 15-second command timeout. The
' functions share no state, and every error except a thread abort reaches the caller as an
' ApplicationException that wraps the original.
Partial Friend NotInheritable Class clsDbNORLELIA_Settings

#Region " SELECT Methods "

       ''' <summary>
       ''' Retrieves all records from the table.
       ''' </summary>
       Friend Shared Function GetDataSet( _
        ByVal scConnection As System.Data.SqlClient.SqlConnection) _
        As clsDsNORLELIA_Settings

           ' Columns are listed by name and mapped by name into the typed NORLELIA_Settings table,
           ' so adding a column to the table means editing this list in each function of this
           ' file.
           Const strSql As String = _
            "SELECT [Mask], [EnableCashBack], [EnableGratuity], [UseRRTender], [FooterLine1], [FooterLine2], [FooterLine3], [FooterLine4], [FooterLine5], [CreditCardLine1], [CreditCardLine2], [PrintICCDebugInfo], [MaximumNoOfUsers], [PCCW_CCProcessingCompany1], [PCCW_CCMerchantNo1], [PCCW_CCProcessingCompany2], [PCCW_CCMerchantNo2], [PCCW_CCPrimaryPhone], [PCCW_CCSecondaryPhone], [PCCW_DCProcessingCompany1], [PCCW_DCMerchantNo1], [PCCW_DCProcessingCompany2], [PCCW_DCMerchantNo2], [PCCW_DCPrimaryPhone], [PCCW_DCSecondaryPhone], [PCCW_DCWorkingKey], [PCCW_COMPortNumber], [PCCW_Baud], [PCCW_Parity], [PCCW_DataBits], [ReceiptName] FROM [NORLELIA_Settings]"

           ' Building the command sits inside the Try as well, so a SqlException, a timeout or an
           ' InvalidOperationException from a Nothing or unusable connection all reach the catch
           ' blocks below.
           Try
               ' The Using blocks dispose the command and the adapter when the function returns,
               ' but not the connection, which stays with the caller.
               Using cmdSelect As New System.Data.SqlClient.SqlCommand( _
                strSql, scConnection)

                   ' Fill the data set
                   cmdSelect.CommandTimeout = 15
                   ' Only SelectCommand is set on this adapter, so it reads and never writes back.
                   Using daAdapter As New _
                    System.Data.SqlClient.SqlDataAdapter(cmdSelect)

                       ' Each call gets a new data set, so results are never shared between calls;
                       ' an empty table still comes back as a data set holding an empty
                       ' NORLELIA_Settings table, not Nothing.
                       Dim dsDataSet As New clsDsNORLELIA_Settings
                       ' Fill opens a closed connection and closes it again afterwards, and
                       ' leaves an already open connection open. The table name maps the rows
                       ' into the data set's NORLELIA_Settings table.
                       daAdapter.Fill(dsDataSet, "NORLELIA_Settings")
                       ' Returning from inside both Using blocks still runs their Dispose calls
                       ' first; the data set is disconnected and stays usable after the command
                       ' and adapter are gone.
                       Return dsDataSet
                   End Using
               End Using

           Catch ex As System.Threading.ThreadAbortException
               ' A thread abort is rethrown with its own type instead of being wrapped like the
               ' errors handled below.
               Throw

           Catch ex As System.Exception
               ' The original exception is kept as InnerException and its message is appended, so
               ' a timeout reads as the "clsDbNORLELIA_Settings.GetDataSet: Error retrieving data
               ' from table" prefix followed by the SqlClient text.
               Throw New System.ApplicationException( _
                "clsDbNORLELIA_Settings.GetDataSet: Error retrieving data " & _
                "from table """ & _
                "NORLELIA_Settings" & _
                """: " & ex.Message, ex)
           End Try
       End Function ' GetDataSet

       ''' <summary>
       ''' Retrieves all records from the table.
       ''' </summary>
       Friend Shared Function GetDataSetSort( _
        ByVal strOrderBy As String, _
        ByVal scConnection As System.Data.SqlClient.SqlConnection) _
        As clsDsNORLELIA_Settings

           ' The constant ends in " ORDER BY " and strOrderBy is appended unchanged, so strOrderBy
           ' must be a complete sort list by itself, such as "[ReceiptName] DESC".
           Const strSql As String = _
            "SELECT [Mask], [EnableCashBack], [EnableGratuity], [UseRRTender], [FooterLine1], [FooterLine2], [FooterLine3], [FooterLine4], [FooterLine5], [CreditCardLine1], [CreditCardLine2], [PrintICCDebugInfo], [MaximumNoOfUsers], [PCCW_CCProcessingCompany1], [PCCW_CCMerchantNo1], [PCCW_CCProcessingCompany2], [PCCW_CCMerchantNo2], [PCCW_CCPrimaryPhone], [PCCW_CCSecondaryPhone], [PCCW_DCProcessingCompany1], [PCCW_DCMerchantNo1], [PCCW_DCProcessingCompany2], [PCCW_DCMerchantNo2], [PCCW_DCPrimaryPhone], [PCCW_DCSecondaryPhone], [PCCW_DCWorkingKey], [PCCW_COMPortNumber], [PCCW_Baud], [PCCW_Parity], [PCCW_DataBits], [ReceiptName] FROM [NORLELIA_Settings] ORDER BY "

           Try
               ' With strOrderBy = "[MaximumNoOfUsers], [Mask]" the text ends in "FROM
               ' [NORLELIA_Settings] ORDER BY [MaximumNoOfUsers], [Mask]"; an empty strOrderBy
               ' leaves a bare ORDER BY, which SQL Server rejects, and that error comes back as
               ' the ApplicationException below.
               Using cmdSelect As New System.Data.SqlClient.SqlCommand( _
                strSql & strOrderBy, scConnection)

                   ' Fill the data set
                   cmdSelect.CommandTimeout = 15
                   Using daAdapter As New _
                    System.Data.SqlClient.SqlDataAdapter(cmdSelect)

                       Dim dsDataSet As New clsDsNORLELIA_Settings
                       ' Fill appends rows in the order the server returns them, so the table
                       ' keeps the ORDER BY sequence.
                       daAdapter.Fill(dsDataSet, "NORLELIA_Settings")
                       Return dsDataSet
                   End Using
               End Using

           Catch ex As System.Threading.ThreadAbortException
               Throw

           Catch ex As System.Exception
               ' The message prefix is the same text GetDataSet uses.
               Throw New System.ApplicationException( _
                "clsDbNORLELIA_Settings.GetDataSet: Error retrieving data " & _
                "from table """ & _
                "NORLELIA_Settings" & _
                """: " & ex.Message, ex)
           End Try
       End Function ' GetDataSetSort

       ''' <summary>
       ''' Retrieves records from the table depending on where parameters.
       ''' </summary>
       Friend Shared Function GetDataSet( _
        ByVal scConnection As System.Data.SqlClient.SqlConnection, _
        ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter) _
        As clsDsNORLELIA_Settings

           ' Holds one condition per parameter, in the order the parameters were passed; they are
           ' later joined with AND.
           Dim aclsWheres As New System.Collections.Generic.List(Of String)
           ' A variable rather than a constant, because the WHERE clause is appended to it.
           Dim strSql As String = _
            "SELECT [Mask], [EnableCashBack], [EnableGratuity], [UseRRTender], [FooterLine1], [FooterLine2], [FooterLine3], [FooterLine4], [FooterLine5], [CreditCardLine1], [CreditCardLine2], [PrintICCDebugInfo], [MaximumNoOfUsers], [PCCW_CCProcessingCompany1], [PCCW_CCMerchantNo1], [PCCW_CCProcessingCompany2], [PCCW_CCMerchantNo2], [PCCW_CCPrimaryPhone], [PCCW_CCSecondaryPhone], [PCCW_DCProcessingCompany1], [PCCW_DCMerchantNo1], [PCCW_DCProcessingCompany2], [PCCW_DCMerchantNo2], [PCCW_DCPrimaryPhone], [PCCW_DCSecondaryPhone], [PCCW_DCWorkingKey], [PCCW_COMPortNumber], [PCCW_Baud], [PCCW_Parity], [PCCW_DataBits], [ReceiptName] FROM [NORLELIA_Settings]"
           Dim pParam As System.Data.SqlClient.SqlParameter

           ' An element of aspParams that is Nothing fails on its ParameterName below and, like
           ' every error in this block, reaches the caller as an ApplicationException.
           Try
               ' Check the parameter names are valid, and
               ' put together the WHERE string
               For Each pParam In aspParams
                   ' A name such as "Mask" without the '@' throws here, before any SQL is sent.
                   If Not pParam.ParameterName.StartsWith("@") Then
                       Throw New System.ApplicationException( _
                        "Parameter name missing leading '@'. Parameter: " _
                        & pParam.ParameterName)
                   Else
                       ' For "@Mask" this gives "[Mask] = @Mask". Trim strips '@' from both ends,
                       ' so the rest of the name must be exactly a column of NORLELIA_Settings, or
                       ' SQL Server rejects the query.
                       aclsWheres.Add("[" & pParam.ParameterName.Trim( _
                        New Char() {"@"c}) & "] = " & pParam.ParameterName)
                   End If
               Next pParam
               ' Called with no parameters, the ParamArray is an empty array, no WHERE is added
               ' and every row is returned, as in the one-argument GetDataSet; "@Mask" and
               ' "@ReceiptName" give " WHERE [Mask] = @Mask AND [ReceiptName] = @ReceiptName".
               If aclsWheres.Count > 0 Then
                   strSql = strSql & " WHERE " & _
                    Join(aclsWheres.ToArray, " AND ")
               End If

               ' Only parameter names go into the text; the values travel separately as SQL
               ' parameters.
               Using cmdSelect As New System.Data.SqlClient.SqlCommand( _
                strSql, scConnection)

                   ' Add the parameters
                   cmdSelect.CommandTimeout = 15
                   ' AddRange puts the caller's own SqlParameter objects into this command, and
                   ' SqlClient refuses a parameter that another command's collection already
                   ' holds. Two parameters with the same name repeat both the condition and the
                   ' parameter declaration, which SQL Server rejects.
                   cmdSelect.Parameters.AddRange(aspParams)

                   ' Fill the data set
                   Using daAdapter As New _
                    System.Data.SqlClient.SqlDataAdapter(cmdSelect)

                       Dim dsDataSet As New clsDsNORLELIA_Settings
                       ' Only rows meeting every condition are filled; no match yields an empty
                       ' table.
                       daAdapter.Fill(dsDataSet, "NORLELIA_Settings")
                       Return dsDataSet
                   End Using
               End Using

           Catch ex As System.Threading.ThreadAbortException
               Throw

           Catch ex As System.Exception
               ' The missing-'@' ApplicationException thrown above is caught here too, so the
               ' caller receives it as the InnerException of this one, with its text after the
               ' table-name prefix.
               Throw New System.ApplicationException( _
                "clsDbNORLELIA_Settings.GetDataSet: Error retrieving data " & _
                "from table """ & _
                "NORLELIA_Settings" & _
                """: " & ex.Message, ex)
           End Try
       End Function ' GetDataSet

       ''' <summary>
       ''' Retrieves records from the table depending on where parameters.
       ''' </summary>
       Friend Shared Function GetDataSetSort( _
        ByVal strOrderBy As String, _
        ByVal scConnection As System.Data.SqlClient.SqlConnection, _
        ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter) _
        As clsDsNORLELIA_Settings

           ' Same WHERE building as the filtered GetDataSet, with a sort added afterwards.
           Dim aclsWheres As New System.Collections.Generic.List(Of String)
           Dim strSql As String = _
            "SELECT [Mask], [EnableCashBack], [EnableGratuity], [UseRRTender], [FooterLine1], [FooterLine2], [FooterLine3], [FooterLine4], [FooterLine5], [CreditCardLine1], [CreditCardLine2], [PrintICCDebugInfo], [MaximumNoOfUsers], [PCCW_CCProcessingCompany1], [PCCW_CCMerchantNo1], [PCCW_CCProcessingCompany2], [PCCW_CCMerchantNo2], [PCCW_CCPrimaryPhone], [PCCW_CCSecondaryPhone], [PCCW_DCProcessingCompany1], [PCCW_DCMerchantNo1], [PCCW_DCProcessingCompany2], [PCCW_DCMerchantNo2], [PCCW_DCPrimaryPhone], [PCCW_DCSecondaryPhone], [PCCW_DCWorkingKey], [PCCW_COMPortNumber], [PCCW_Baud], [PCCW_Parity], [PCCW_DataBits], [ReceiptName] FROM [NORLELIA_Settings]"
           Dim pParam As System.Data.SqlClient.SqlParameter

           Try
               ' Check the parameter names are valid, and
               ' put together the WHERE string
               For Each pParam In aspParams
                   If Not pParam.ParameterName.StartsWith("@") Then
                       Throw New System.ApplicationException( _
                        "Parameter name missing leading '@'. Parameter: " _
                        & pParam.ParameterName)
                   Else
                       ' Only equality is used here, whatever the value's type: "@PCCW_Baud"
                       ' becomes "[PCCW_Baud] = @PCCW_Baud".
                       aclsWheres.Add("[" & pParam.ParameterName.Trim( _
                        New Char() {"@"c}) & "] = " & pParam.ParameterName)
                   End If
               Next pParam
               If aclsWheres.Count > 0 Then
                   strSql = strSql & " WHERE " & _
                    Join(aclsWheres.ToArray, " AND ")
               End If
               ' ORDER BY must follow the WHERE clause, so it is appended last; "@Mask" with
               ' strOrderBy "[ReceiptName]" gives "... WHERE [Mask] = @Mask ORDER BY
               ' [ReceiptName]".
               strSql = strSql & " ORDER BY " & strOrderBy

               Using cmdSelect As New System.Data.SqlClient.SqlCommand( _
                strSql, scConnection)

                   ' Add the parameters
                   cmdSelect.CommandTimeout = 15
                   ' The sort text is part of the SQL string, not a parameter; only the WHERE
                   ' values are passed as parameters.
                   cmdSelect.Parameters.AddRange(aspParams)

                   ' Fill the data set
                   Using daAdapter As New _
                    System.Data.SqlClient.SqlDataAdapter(cmdSelect)

                       Dim dsDataSet As New clsDsNORLELIA_Settings
                       daAdapter.Fill(dsDataSet, "NORLELIA_Settings")
                       Return dsDataSet
                   End Using
               End Using

           Catch ex As System.Threading.ThreadAbortException
               Throw

           Catch ex As System.Exception
               ' Errors from this function carry the GetDataSet prefix as well.
               Throw New System.ApplicationException( _
                "clsDbNORLELIA_Settings.GetDataSet: Error retrieving data " & _
                "from table """ & _
                "NORLELIA_Settings" & _
                """: " & ex.Message, ex)
           End Try
       End Function ' GetDataSetSort

       ''' <summary>
       ''' Retrieve data using where clauses with the LIKE keyword for strings.
       ''' </summary>
       Friend Shared Function GetDataSetLike( _
        ByVal scConnection As System.Data.SqlClient.SqlConnection, _
        ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter) _
        As clsDsNORLELIA_Settings

           ' Same pipeline as the filtered GetDataSet; only the operator chosen for each condition
           ' differs.
           Dim aclsWheres As New System.Collections.Generic.List(Of String)
           Dim strSql As String = _
            "SELECT [Mask], [EnableCashBack], [EnableGratuity], [UseRRTender], [FooterLine1], [FooterLine2], [FooterLine3], [FooterLine4], [FooterLine5], [CreditCardLine1], [CreditCardLine2], [PrintICCDebugInfo], [MaximumNoOfUsers], [PCCW_CCProcessingCompany1], [PCCW_CCMerchantNo1], [PCCW_CCProcessingCompany2], [PCCW_CCMerchantNo2], [PCCW_CCPrimaryPhone], [PCCW_CCSecondaryPhone], [PCCW_DCProcessingCompany1], [PCCW_DCMerchantNo1], [PCCW_DCProcessingCompany2], [PCCW_DCMerchantNo2], [PCCW_DCPrimaryPhone], [PCCW_DCSecondaryPhone], [PCCW_DCWorkingKey], [PCCW_COMPortNumber], [PCCW_Baud], [PCCW_Parity], [PCCW_DataBits], [ReceiptName] FROM [NORLELIA_Settings]"
           Dim pParam As System.Data.SqlClient.SqlParameter

           Try
               ' Check the parameter names are valid, and
               ' put together the WHERE string
               For Each pParam In aspParams
                   If Not pParam.ParameterName.StartsWith("@") Then
                       Throw New System.ApplicationException( _
                        "Parameter name missing leading '@'. Parameter: " _
                        & pParam.ParameterName)
                   Else
                       ' The runtime type of Value decides the operator. A String value gets LIKE,
                       ' so the SQL wildcards in it take effect: "@FooterLine1" with "Thank%"
                       ' matches every footer starting with "Thank".
                       If TypeOf pParam.Value Is String Then
                           aclsWheres.Add("[" & pParam.ParameterName.Trim( _
                            New Char() {"@"c}) & "] LIKE " & _
                            pParam.ParameterName)
                       Else
                           ' Any other value, including Nothing and DBNull.Value (neither is a
                           ' String), is compared with "=".
                           aclsWheres.Add("[" & pParam.ParameterName.Trim( _
                            New Char() {"@"c}) & "] = " & _
                            pParam.ParameterName)
                       End If
                   End If
               Next pParam
               ' Operators can be mixed; "@ReceiptName" = "A%" with "@MaximumNoOfUsers" = 5 gives
               ' " WHERE [ReceiptName] LIKE @ReceiptName AND [MaximumNoOfUsers] =
               ' @MaximumNoOfUsers".
               If aclsWheres.Count > 0 Then
                   strSql = strSql & " WHERE " & _
                            Join(aclsWheres.ToArray, " AND ")
               End If

               Using cmdSelect As New System.Data.SqlClient.SqlCommand( _
                strSql, scConnection)

                   ' Add the parameters
                   cmdSelect.CommandTimeout = 15
                   ' String values are passed as they are, so a literal % or _ in a value acts as
                   ' a wildcard under LIKE.
                   cmdSelect.Parameters.AddRange(aspParams)

                   ' Fill the data set
                   Using daAdapter As New _
                    System.Data.SqlClient.SqlDataAdapter(cmdSelect)

                       Dim dsDataSet As New clsDsNORLELIA_Settings
                       daAdapter.Fill(dsDataSet, "NORLELIA_Settings")
                       Return dsDataSet
                   End Using
               End Using

           Catch ex As System.Threading.ThreadAbortException
               Throw

           Catch ex As System.Exception
               ' Errors here also carry the GetDataSet prefix.
               Throw New System.ApplicationException( _
                "clsDbNORLELIA_Settings.GetDataSet: Error retrieving data " & _
                "from table """ & _
                "NORLELIA_Settings" & _
                """: " & ex.Message, ex)
           End Try
       End Function ' GetDataSetLike()

       ''' <summary>
       ''' Retrieve data using where clauses with the LIKE keyword for strings.
       ''' </summary>
       Friend Shared Function GetDataSetLikeSort( _
        ByVal strOrderBy As String, _
        ByVal scConnection As System.Data.SqlClient.SqlConnection, _
        ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter) _
        As clsDsNORLELIA_Settings

           ' Combines the LIKE filtering of GetDataSetLike with the caller's sort text.
           Dim aclsWheres As New System.Collections.Generic.List(Of String)
           Dim strSql As String = _
            "SELECT [Mask], [EnableCashBack], [EnableGratuity], [UseRRTender], [FooterLine1], [FooterLine2], [FooterLine3], [FooterLine4], [FooterLine5], [CreditCardLine1], [CreditCardLine2], [PrintICCDebugInfo], [MaximumNoOfUsers], [PCCW_CCProcessingCompany1], [PCCW_CCMerchantNo1], [PCCW_CCProcessingCompany2], [PCCW_CCMerchantNo2], [PCCW_CCPrimaryPhone], [PCCW_CCSecondaryPhone], [PCCW_DCProcessingCompany1], [PCCW_DCMerchantNo1], [PCCW_DCProcessingCompany2], [PCCW_DCMerchantNo2], [PCCW_DCPrimaryPhone], [PCCW_DCSecondaryPhone], [PCCW_DCWorkingKey], [PCCW_COMPortNumber], [PCCW_Baud], [PCCW_Parity], [PCCW_DataBits], [ReceiptName] FROM [NORLELIA_Settings]"
           Dim pParam As System.Data.SqlClient.SqlParameter

           Try
               ' Check the parameter names are valid, and
               ' put together the WHERE string
               For Each pParam In aspParams
                   If Not pParam.ParameterName.StartsWith("@") Then
                       Throw New System.ApplicationException( _
                        "Parameter name missing leading '@'. Parameter: " _
                        & pParam.ParameterName)
                   Else
                       ' The same String test as GetDataSetLike: strings use LIKE, all other
                       ' values use "=".
                       If TypeOf pParam.Value Is String Then
                           aclsWheres.Add("[" & pParam.ParameterName.Trim( _
                            New Char() {"@"c}) & "] LIKE " & _
                            pParam.ParameterName)
                       Else
                           aclsWheres.Add("[" & pParam.ParameterName.Trim( _
                            New Char() {"@"c}) & "] = " & _
                            pParam.ParameterName)
                       End If
                   End If
               Next pParam
               If aclsWheres.Count > 0 Then
                   strSql = strSql & " WHERE " & _
                            Join(aclsWheres.ToArray, " AND ")
               End If
               ' Appended after the conditions, so "@ReceiptName" = "A%" with strOrderBy
               ' "[ReceiptName]" gives "... WHERE [ReceiptName] LIKE @ReceiptName ORDER BY
               ' [ReceiptName]"; with no parameters the sort applies to the whole table.
               strSql = strSql & " ORDER BY " & strOrderBy

               Using cmdSelect As New System.Data.SqlClient.SqlCommand( _
                strSql, scConnection)

                   ' Add the parameters
                   cmdSelect.CommandTimeout = 15
                   ' The parameters are attached after the text is complete; their names must
                   ' match the ones written into the WHERE clause, which they do because both come
                   ' from the same ParameterName.
                   cmdSelect.Parameters.AddRange(aspParams)

                   ' Fill the data set
                   Using daAdapter As New _
                    System.Data.SqlClient.SqlDataAdapter(cmdSelect)

                       Dim dsDataSet As New clsDsNORLELIA_Settings
                       daAdapter.Fill(dsDataSet, "NORLELIA_Settings")
                       Return dsDataSet
                   End Using
               End Using

           Catch ex As System.Threading.ThreadAbortException
               Throw

           Catch ex As System.Exception
               ' Errors carry the GetDataSet prefix.
               Throw New System.ApplicationException( _
                "clsDbNORLELIA_Settings.GetDataSet: Error retrieving data " & _
                "from table """ & _
                "NORLELIA_Settings" & _
                """: " & ex.Message, ex)
           End Try
       End Function ' GetDataSetLikeSort()


       ''' <summary>
       ''' Retrieves all records from the table.
       ''' </summary>
       Friend Shared Function GetRecord( _
        ByVal scConnection As System.Data.SqlClient.SqlConnection) _
        As clsDsNORLELIA_Settings

           ' Nothing limits the result to one row: the query has no WHERE or TOP, so every row of
           ' the table is filled, exactly as in the one-argument GetDataSet.
           Const strSql As String = _
            "SELECT [Mask], [EnableCashBack], [EnableGratuity], [UseRRTender], [FooterLine1], [FooterLine2], [FooterLine3], [FooterLine4], [FooterLine5], [CreditCardLine1], [CreditCardLine2], [PrintICCDebugInfo], [MaximumNoOfUsers], [PCCW_CCProcessingCompany1], [PCCW_CCMerchantNo1], [PCCW_CCProcessingCompany2], [PCCW_CCMerchantNo2], [PCCW_CCPrimaryPhone], [PCCW_CCSecondaryPhone], [PCCW_DCProcessingCompany1], [PCCW_DCMerchantNo1], [PCCW_DCProcessingCompany2], [PCCW_DCMerchantNo2], [PCCW_DCPrimaryPhone], [PCCW_DCSecondaryPhone], [PCCW_DCWorkingKey], [PCCW_COMPortNumber], [PCCW_Baud], [PCCW_Parity], [PCCW_DataBits], [ReceiptName] FROM [NORLELIA_Settings]"

           Try
               Using cmdSelect As New System.Data.SqlClient.SqlCommand( _
                strSql, scConnection)

                   ' Fill the data set
                   cmdSelect.CommandTimeout = 15
                   Using daAdapter As New _
                    System.Data.SqlClient.SqlDataAdapter(cmdSelect)

                       Dim dsDataSet As New clsDsNORLELIA_Settings
                       ' The returned table holds as many rows as NORLELIA_Settings has, possibly
                       ' none.
                       daAdapter.Fill(dsDataSet, "NORLELIA_Settings")
                       Return dsDataSet
                   End Using
               End Using

           Catch ex As System.Threading.ThreadAbortException
               Throw

           Catch ex As System.Exception
               ' This message prefix names GetRecord, unlike the GetDataSet variants above.
               Throw New System.ApplicationException( _
                "clsDbNORLELIA_Settings.GetRecord: Error retrieving data " & _
                "from table """ & _
                "NORLELIA_Settings" & _
                """: " & ex.Message, ex)
           End Try
       End Function ' GetRecord

       ''' <summary>
       ''' Retrieves records from the table depending on where parameters.
       ''' </summary>
       Friend Shared Function GetRecord( _
        ByVal scConnection As System.Data.SqlClient.SqlConnection, _
        ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter) _
        As clsDsNORLELIA_Settings

           ' Builds the same equality WHERE clause as the filtered GetDataSet; if several rows
           ' match, all of them are returned.
           Dim aclsWheres As New System.Collections.Generic.List(Of String)
           Dim strSql As String = _
            "SELECT [Mask], [EnableCashBack], [EnableGratuity], [UseRRTender], [FooterLine1], [FooterLine2], [FooterLine3], [FooterLine4], [FooterLine5], [CreditCardLine1], [CreditCardLine2], [PrintICCDebugInfo], [MaximumNoOfUsers], [PCCW_CCProcessingCompany1], [PCCW_CCMerchantNo1], [PCCW_CCProcessingCompany2], [PCCW_CCMerchantNo2], [PCCW_CCPrimaryPhone], [PCCW_CCSecondaryPhone], [PCCW_DCProcessingCompany1], [PCCW_DCMerchantNo1], [PCCW_DCProcessingCompany2], [PCCW_DCMerchantNo2], [PCCW_DCPrimaryPhone], [PCCW_DCSecondaryPhone], [PCCW_DCWorkingKey], [PCCW_COMPortNumber], [PCCW_Baud], [PCCW_Parity], [PCCW_DataBits], [ReceiptName] FROM [NORLELIA_Settings]"
           Dim pParam As System.Data.SqlClient.SqlParameter

           Try
               ' Check the parameter names are valid, and
               ' put together the WHERE string
               For Each pParam In aspParams
                   ' The check and the throw behave as in GetDataSet, and the throw is rewrapped
                   ' by the catch below.
                   If Not pParam.ParameterName.StartsWith("@") Then
                       Throw New System.ApplicationException( _
                        "Parameter name missing leading '@'. Parameter: " _
                        & pParam.ParameterName)
                   Else
                       ' The name after the '@' must be exactly a column of NORLELIA_Settings.
                       ' Several parameters are joined with AND below.
                       aclsWheres.Add("[" & pParam.ParameterName.Trim( _
                        New Char() {"@"c}) & "] = " & pParam.ParameterName)
                   End If
               Next pParam
               ' "@PCCW_COMPortNumber" alone gives " WHERE [PCCW_COMPortNumber] =
               ' @PCCW_COMPortNumber".
               If aclsWheres.Count > 0 Then
                   strSql = strSql & " WHERE " & _
                            Join(aclsWheres.ToArray, " AND ")
               End If

               Using cmdSelect As New System.Data.SqlClient.SqlCommand( _
                strSql, scConnection)

                   ' Add the parameters
                   cmdSelect.CommandTimeout = 15
                   ' The same rule as the other filtered functions applies: the SqlParameter
                   ' objects must not already sit in another command's collection.
                   cmdSelect.Parameters.AddRange(aspParams)

                   ' Fill the data set
                   Using daAdapter As New _
                    System.Data.SqlClient.SqlDataAdapter(cmdSelect)

                       Dim dsDataSet As New clsDsNORLELIA_Settings
                       daAdapter.Fill(dsDataSet, "NORLELIA_Settings")
                       Return dsDataSet
                   End Using
               End Using

           Catch ex As System.Threading.ThreadAbortException
               Throw

           Catch ex As System.Exception
               ' The caller sees the GetRecord prefix, with any validation error as the
               ' InnerException.
               Throw New System.ApplicationException( _
                "clsDbNORLELIA_Settings.GetRecord: Error retrieving data " & _
                "from table """ & _
                "NORLELIA_Settings" & _
                """: " & ex.Message, ex)
           End Try
       End Function ' GetRecord

       ''' <summary>
       ''' Retrieve data using where clauses with the LIKE keyword for strings.
       ''' </summary>
       Friend Shared Function GetRecordLike( _
        ByVal scConnection As System.Data.SqlClient.SqlConnection, _
        ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter) _
        As clsDsNORLELIA_Settings

           ' The GetRecord counterpart of GetDataSetLike, with the same choice between LIKE and
           ' "=" for each parameter.
           Dim aclsWheres As New System.Collections.Generic.List(Of String)
           Dim strSql As String = _
            "SELECT [Mask], [EnableCashBack], [EnableGratuity], [UseRRTender], [FooterLine1], [FooterLine2], [FooterLine3], [FooterLine4], [FooterLine5], [CreditCardLine1], [CreditCardLine2], [PrintICCDebugInfo], [MaximumNoOfUsers], [PCCW_CCProcessingCompany1], [PCCW_CCMerchantNo1], [PCCW_CCProcessingCompany2], [PCCW_CCMerchantNo2], [PCCW_CCPrimaryPhone], [PCCW_CCSecondaryPhone], [PCCW_DCProcessingCompany1], [PCCW_DCMerchantNo1], [PCCW_DCProcessingCompany2], [PCCW_DCMerchantNo2], [PCCW_DCPrimaryPhone], [PCCW_DCSecondaryPhone], [PCCW_DCWorkingKey], [PCCW_COMPortNumber], [PCCW_Baud], [PCCW_Parity], [PCCW_DataBits], [ReceiptName] FROM [NORLELIA_Settings]"
           Dim pParam As System.Data.SqlClient.SqlParameter

           Try
               ' Check the parameter names are valid, and
               ' put together the WHERE string
               For Each pParam In aspParams
                   If Not pParam.ParameterName.StartsWith("@") Then
                       Throw New System.ApplicationException( _
                        "Parameter name missing leading '@'. Parameter: " _
                        & pParam.ParameterName)
                   Else
                       ' String values get LIKE, so "@ReceiptName" with "%Shop" matches every name
                       ' ending in "Shop".
                       If TypeOf pParam.Value Is String Then
                           aclsWheres.Add("[" & pParam.ParameterName.Trim( _
                            New Char() {"@"c} _
                            ) & "] LIKE " & pParam.ParameterName)
                       Else
                           ' Non-string values, including Nothing and DBNull.Value, get "=".
                           aclsWheres.Add("[" & pParam.ParameterName.Trim( _
                            New Char() {"@"c} _
                            ) & "] = " & pParam.ParameterName)
                       End If
                   End If
               Next pParam
               ' All conditions must hold at once, because they are joined with AND.
               If aclsWheres.Count > 0 Then
                   strSql = strSql & " WHERE " & _
                            Join(aclsWheres.ToArray, " AND ")
               End If

               Using cmdSelect As New System.Data.SqlClient.SqlCommand( _
                strSql, scConnection)

                   ' Add the parameters
                   cmdSelect.CommandTimeout = 15
                   cmdSelect.Parameters.AddRange(aspParams)

                   ' Fill the data set
                   Using daAdapter As New _
                    System.Data.SqlClient.SqlDataAdapter(cmdSelect)

                       Dim dsDataSet As New clsDsNORLELIA_Settings
                       ' Every row that matches is filled; the result is not cut down to one
                       ' record.
                       daAdapter.Fill(dsDataSet, "NORLELIA_Settings")
                       Return dsDataSet
                   End Using
               End Using

           Catch ex As System.Threading.ThreadAbortException
               Throw

           Catch ex As System.Exception
               ' Failures here also carry the GetRecord prefix.
               Throw New System.ApplicationException( _
                "clsDbNORLELIA_Settings.GetRecord: Error retrieving data " & _
                "from table """ & _
                "NORLELIA_Settings" & _
                """: " & ex.Message, ex)
           End Try
       End Function ' GetRecordLike()


#End Region

End Class
