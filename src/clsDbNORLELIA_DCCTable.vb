Imports System.Data.SqlClient


Partial NotInheritable Class clsDbNORLELIA_DCCTable

   ''' <summary>
   ''' Insert record to table "NORLELIA_DCCTable".
   ''' </summary>
   ''' <param name="strTransactionNo">Value for column "TransactionNo". Must not be Nothing.</param>
   ''' <param name="strEPSReferenceNumber">Value for column "EPSReferenceNumber". Can be Nothing.</param>
   ''' <param name="strPosID">Value for column "PosID". Can be Nothing.</param>
   ''' <param name="strStoreID">Value for column "StoreID". Can be Nothing.</param>
   ''' <param name="strApprovalCode">Value for column "ApprovalCode". Must not be Nothing.</param>
   ''' <param name="strAmount">Value for column "Amount". Must not be Nothing.</param>
   ''' <param name="strTxnDate">Value for column "TxnDate". Must not be Nothing.</param>
   ''' <param name="strField1">Value for column "Field1". Can be Nothing.</param>
   ''' <param name="strField2">Value for column "Field2". Can be Nothing.</param>
   ''' <param name="strConvRate">Value for column "ConvRate". Must not be Nothing.</param>
   ''' <param name="strCardReadMethod">Value for column "CardReadMethod". Must not be Nothing.</param>
   ''' <param name="strCustCurrNumericCode">Value for column "CustCurrNumericCode". Must not be Nothing.</param>
   Friend Shared Sub Insert( _
         ByVal strTransactionNo As String, _
         ByVal strEPSReferenceNumber As String, _
         ByVal strPosID As String, _
         ByVal strStoreID As String, _
         ByVal strApprovalCode As String, _
         ByVal strAmount As String, _
         ByVal strTxnDate As String, _
         ByVal strField1 As String, _
         ByVal strField2 As String, _
         ByVal strConvRate As String, _
         ByVal strCardReadMethod As String, _
         ByVal strCustCurrNumericCode As String)

      ' The column list and the VALUES list must stay the same length and in the same order. Every
      ' @name here needs a matching Parameters.Add below, or SqlClient reports it as not supplied.
      Const strSql As String = "INSERT INTO [NORLELIA_DCCTable] (" & _
            "[TransactionNo], " & _
            "[EPSReferenceNumber], " & _
            "[PosID], " & _
            "[StoreID], " & _
            "[ApprovalCode], " & _
            "[Amount], " & _
            "[TxnDate], " & _
            "[Field1], " & _
            "[Field2], " & _
            "[ConvRate], " & _
            "[CardReadMethod], " & _
            "[CustCurrNumericCode]" & _
         ") VALUES (" & _
            "@TransactionNo, " & _
            "@EPSReferenceNumber, " & _
            "@PosID, " & _
            "@StoreID, " & _
            "@ApprovalCode, " & _
            "@Amount, " & _
            "@TxnDate, " & _
            "@Field1, " & _
            "@Field2, " & _
            "@ConvRate, " & _
            "@CardReadMethod, " & _
            "@CustCurrNumericCode" & _
         ")"

      ' Each call opens its own connection from the RMS connection string, so the insert runs
      ' outside any caller's transaction. Use the overload that takes a SqlTransaction to join
      ' one.
      Try

         'Open connection.
         Using cnDb As New SqlConnection(modDeclarations.Settings.RmsConnectionString)

            cnDb.Open()

            'Create command.
            Using cmdDb As New SqlCommand(strSql, cnDb)

               'Add parameters.
               cmdDb.CommandTimeout = 15
               ' Required columns are bound with no Nothing check. Passing Nothing makes SqlClient
               ' report the parameter as missing, and the error reaches the caller wrapped in
               ' ApplicationException. The command gives up after 15 seconds, half the SqlClient
               ' default of 30.
               cmdDb.Parameters.Add("@TransactionNo", SqlDbType.NVarChar).Value = strTransactionNo
               ' An optional column: Nothing is sent as DBNull.Value so the row gets SQL NULL.
               ' SqlClient treats a parameter whose Value is Nothing as not supplied, and the
               ' insert would fail.
               If strEPSReferenceNumber Is Nothing Then
                  cmdDb.Parameters.Add("@EPSReferenceNumber", SqlDbType.NVarChar).Value = DBNull.Value
               Else
                  cmdDb.Parameters.Add("@EPSReferenceNumber", SqlDbType.NVarChar).Value = strEPSReferenceNumber
               End If
               If strPosID Is Nothing Then
                  cmdDb.Parameters.Add("@PosID", SqlDbType.NVarChar).Value = DBNull.Value
               Else
                  cmdDb.Parameters.Add("@PosID", SqlDbType.NVarChar).Value = strPosID
               End If
               If strStoreID Is Nothing Then
                  cmdDb.Parameters.Add("@StoreID", SqlDbType.NVarChar).Value = DBNull.Value
               Else
                  cmdDb.Parameters.Add("@StoreID", SqlDbType.NVarChar).Value = strStoreID
               End If
               cmdDb.Parameters.Add("@ApprovalCode", SqlDbType.NVarChar).Value = strApprovalCode
               ' Amount, TxnDate and ConvRate are sent as NVarChar text, not as numbers or dates,
               ' so the caller must format them in a form the target column accepts. No size is
               ' given, so SqlClient sizes each parameter from its value.
               cmdDb.Parameters.Add("@Amount", SqlDbType.NVarChar).Value = strAmount
               cmdDb.Parameters.Add("@TxnDate", SqlDbType.NVarChar).Value = strTxnDate
               If strField1 Is Nothing Then
                  cmdDb.Parameters.Add("@Field1", SqlDbType.NVarChar).Value = DBNull.Value
               Else
                  cmdDb.Parameters.Add("@Field1", SqlDbType.NVarChar).Value = strField1
               End If
               If strField2 Is Nothing Then
                  cmdDb.Parameters.Add("@Field2", SqlDbType.NVarChar).Value = DBNull.Value
               Else
                  cmdDb.Parameters.Add("@Field2", SqlDbType.NVarChar).Value = strField2
               End If
               cmdDb.Parameters.Add("@ConvRate", SqlDbType.NVarChar).Value = strConvRate
               cmdDb.Parameters.Add("@CardReadMethod", SqlDbType.NVarChar).Value = strCardReadMethod
               cmdDb.Parameters.Add("@CustCurrNumericCode", SqlDbType.NVarChar).Value = strCustCurrNumericCode

               'Execute query.
               cmdDb.ExecuteNonQuery()

            End Using

            cnDb.Close()

         End Using

      Catch txex As Threading.ThreadAbortException

         ' ThreadAbortException is caught first and rethrown unchanged, so an abort does not
         ' become an ApplicationException. Keep this clause above the general one, because the
         ' first matching Catch wins.
         Throw

      Catch ex As Exception

         ' Every other failure is rethrown with the method and table name in the message and the
         ' original exception as InnerException.
         Throw New ApplicationException( _
               "clsDbNORLELIA_DCCTable.Insert: Error inserting record to table ""NORLELIA_DCCTable"": " & _
               ex.Message, ex)

      End Try

   End Sub


   ''' <summary>
   ''' Insert record to table "NORLELIA_DCCTable".
   ''' </summary>
   ''' <param name="scConnection">SqlConnection object, not Nothing. caller opens and closes connection.</param>
   ''' <param name="strTransactionNo">Value for column "TransactionNo". Must not be Nothing.</param>
   ''' <param name="strEPSReferenceNumber">Value for column "EPSReferenceNumber". Can be Nothing.</param>
   ''' <param name="strPosID">Value for column "PosID". Can be Nothing.</param>
   ''' <param name="strStoreID">Value for column "StoreID". Can be Nothing.</param>
   ''' <param name="strApprovalCode">Value for column "ApprovalCode". Must not be Nothing.</param>
   ''' <param name="strAmount">Value for column "Amount". Must not be Nothing.</param>
   ''' <param name="strTxnDate">Value for column "TxnDate". Must not be Nothing.</param>
   ''' <param name="strField1">Value for column "Field1". Can be Nothing.</param>
   ''' <param name="strField2">Value for column "Field2". Can be Nothing.</param>
   ''' <param name="strConvRate">Value for column "ConvRate". Must not be Nothing.</param>
   ''' <param name="strCardReadMethod">Value for column "CardReadMethod". Must not be Nothing.</param>
   ''' <param name="strCustCurrNumericCode">Value for column "CustCurrNumericCode". Must not be Nothing.</param>
   Friend Shared Sub Insert( _
         ByVal scConnection As SqlConnection, _
         ByVal strTransactionNo As String, _
         ByVal strEPSReferenceNumber As String, _
         ByVal strPosID As String, _
         ByVal strStoreID As String, _
         ByVal strApprovalCode As String, _
         ByVal strAmount As String, _
         ByVal strTxnDate As String, _
         ByVal strField1 As String, _
         ByVal strField2 As String, _
         ByVal strConvRate As String, _
         ByVal strCardReadMethod As String, _
         ByVal strCustCurrNumericCode As String)

      Const strSql As String = "INSERT INTO [NORLELIA_DCCTable] (" & _
            "[TransactionNo], " & _
            "[EPSReferenceNumber], " & _
            "[PosID], " & _
            "[StoreID], " & _
            "[ApprovalCode], " & _
            "[Amount], " & _
            "[TxnDate], " & _
            "[Field1], " & _
            "[Field2], " & _
            "[ConvRate], " & _
            "[CardReadMethod], " & _
            "[CustCurrNumericCode]" & _
         ") VALUES (" & _
            "@TransactionNo, " & _
            "@EPSReferenceNumber, " & _
            "@PosID, " & _
            "@StoreID, " & _
            "@ApprovalCode, " & _
            "@Amount, " & _
            "@TxnDate, " & _
            "@Field1, " & _
            "@Field2, " & _
            "@ConvRate, " & _
            "@CardReadMethod, " & _
            "@CustCurrNumericCode" & _
         ")"

      ' The caller's connection must already be open. The Using below disposes only the command
      ' and leaves the connection to the caller. If that connection has a pending local
      ' transaction, SqlClient rejects a command without one, so use the SqlTransaction overload
      ' in that case.
      Try

         'Create command.
         Using cmdDb As New SqlCommand(strSql, scConnection)

            'Add parameters.
            cmdDb.CommandTimeout = 15
            ' Required columns have no Nothing check. Nothing here is reported by SqlClient as a
            ' missing parameter.
            cmdDb.Parameters.Add("@TransactionNo", SqlDbType.NVarChar).Value = strTransactionNo
            ' Nothing becomes DBNull.Value so the column is stored as NULL.
            If strEPSReferenceNumber Is Nothing Then
               cmdDb.Parameters.Add("@EPSReferenceNumber", SqlDbType.NVarChar).Value = DBNull.Value
            Else
               cmdDb.Parameters.Add("@EPSReferenceNumber", SqlDbType.NVarChar).Value = strEPSReferenceNumber
            End If
            If strPosID Is Nothing Then
               cmdDb.Parameters.Add("@PosID", SqlDbType.NVarChar).Value = DBNull.Value
            Else
               cmdDb.Parameters.Add("@PosID", SqlDbType.NVarChar).Value = strPosID
            End If
            If strStoreID Is Nothing Then
               cmdDb.Parameters.Add("@StoreID", SqlDbType.NVarChar).Value = DBNull.Value
            Else
               cmdDb.Parameters.Add("@StoreID", SqlDbType.NVarChar).Value = strStoreID
            End If
            cmdDb.Parameters.Add("@ApprovalCode", SqlDbType.NVarChar).Value = strApprovalCode
            cmdDb.Parameters.Add("@Amount", SqlDbType.NVarChar).Value = strAmount
            cmdDb.Parameters.Add("@TxnDate", SqlDbType.NVarChar).Value = strTxnDate
            If strField1 Is Nothing Then
               cmdDb.Parameters.Add("@Field1", SqlDbType.NVarChar).Value = DBNull.Value
            Else
               cmdDb.Parameters.Add("@Field1", SqlDbType.NVarChar).Value = strField1
            End If
            If strField2 Is Nothing Then
               cmdDb.Parameters.Add("@Field2", SqlDbType.NVarChar).Value = DBNull.Value
            Else
               cmdDb.Parameters.Add("@Field2", SqlDbType.NVarChar).Value = strField2
            End If
            cmdDb.Parameters.Add("@ConvRate", SqlDbType.NVarChar).Value = strConvRate
            cmdDb.Parameters.Add("@CardReadMethod", SqlDbType.NVarChar).Value = strCardReadMethod
            cmdDb.Parameters.Add("@CustCurrNumericCode", SqlDbType.NVarChar).Value = strCustCurrNumericCode

            'Execute query.
            cmdDb.ExecuteNonQuery()

         End Using

      Catch txex As Threading.ThreadAbortException

         ' The abort is rethrown as it is. This clause must stay ahead of the general Catch.
         Throw

      Catch ex As Exception

         Throw New ApplicationException( _
               "clsDbNORLELIA_DCCTable.Insert: Error inserting record to table ""NORLELIA_DCCTable"": " & _
               ex.Message, ex)

      End Try

   End Sub


   ''' <summary>
   ''' Insert record to table "NORLELIA_DCCTable".
   ''' </summary>
   ''' <param name="scConnection">SqlConnection object, not Nothing. caller opens and closes connection.</param>
   ''' <param name="stTransaction">SqlTransaction object, Not Nothing. caller handles commit/rollback.</param>
   ''' <param name="strTransactionNo">Value for column "TransactionNo". Must not be Nothing.</param>
   ''' <param name="strEPSReferenceNumber">Value for column "EPSReferenceNumber". Can be Nothing.</param>
   ''' <param name="strPosID">Value for column "PosID". Can be Nothing.</param>
   ''' <param name="strStoreID">Value for column "StoreID". Can be Nothing.</param>
   ''' <param name="strApprovalCode">Value for column "ApprovalCode". Must not be Nothing.</param>
   ''' <param name="strAmount">Value for column "Amount". Must not be Nothing.</param>
   ''' <param name="strTxnDate">Value for column "TxnDate". Must not be Nothing.</param>
   ''' <param name="strField1">Value for column "Field1". Can be Nothing.</param>
   ''' <param name="strField2">Value for column "Field2". Can be Nothing.</param>
   ''' <param name="strConvRate">Value for column "ConvRate". Must not be Nothing.</param>
   ''' <param name="strCardReadMethod">Value for column "CardReadMethod". Must not be Nothing.</param>
   ''' <param name="strCustCurrNumericCode">Value for column "CustCurrNumericCode". Must not be Nothing.</param>
   Friend Shared Sub Insert( _
         ByVal scConnection As SqlConnection, _
         ByVal stTransaction As SqlTransaction, _
         ByVal strTransactionNo As String, _
         ByVal strEPSReferenceNumber As String, _
         ByVal strPosID As String, _
         ByVal strStoreID As String, _
         ByVal strApprovalCode As String, _
         ByVal strAmount As String, _
         ByVal strTxnDate As String, _
         ByVal strField1 As String, _
         ByVal strField2 As String, _
         ByVal strConvRate As String, _
         ByVal strCardReadMethod As String, _
         ByVal strCustCurrNumericCode As String)

      Const strSql As String = "INSERT INTO [NORLELIA_DCCTable] (" & _
            "[TransactionNo], " & _
            "[EPSReferenceNumber], " & _
            "[PosID], " & _
            "[StoreID], " & _
            "[ApprovalCode], " & _
            "[Amount], " & _
            "[TxnDate], " & _
            "[Field1], " & _
            "[Field2], " & _
            "[ConvRate], " & _
            "[CardReadMethod], " & _
            "[CustCurrNumericCode]" & _
         ") VALUES (" & _
            "@TransactionNo, " & _
            "@EPSReferenceNumber, " & _
            "@PosID, " & _
            "@StoreID, " & _
            "@ApprovalCode, " & _
            "@Amount, " & _
            "@TxnDate, " & _
            "@Field1, " & _
            "@Field2, " & _
            "@ConvRate, " & _
            "@CardReadMethod, " & _
            "@CustCurrNumericCode" & _
         ")"

      ' stTransaction must have been started on scConnection and must still be active. SqlClient
      ' rejects a transaction from another connection or one that has already finished. A failure
      ' here is wrapped and rethrown, but nothing is rolled back; commit and rollback stay with
      ' the caller.
      Try

         'Create command.
         Using cmdDb As New SqlCommand(strSql, scConnection, stTransaction)

            'Add parameters.
            cmdDb.CommandTimeout = 15
            ' Required columns have no Nothing check. Nothing here is reported by SqlClient as a
            ' missing parameter.
            cmdDb.Parameters.Add("@TransactionNo", SqlDbType.NVarChar).Value = strTransactionNo
            ' Nothing becomes DBNull.Value so the column is stored as NULL.
            If strEPSReferenceNumber Is Nothing Then
               cmdDb.Parameters.Add("@EPSReferenceNumber", SqlDbType.NVarChar).Value = DBNull.Value
            Else
               cmdDb.Parameters.Add("@EPSReferenceNumber", SqlDbType.NVarChar).Value = strEPSReferenceNumber
            End If
            If strPosID Is Nothing Then
               cmdDb.Parameters.Add("@PosID", SqlDbType.NVarChar).Value = DBNull.Value
            Else
               cmdDb.Parameters.Add("@PosID", SqlDbType.NVarChar).Value = strPosID
            End If
            If strStoreID Is Nothing Then
               cmdDb.Parameters.Add("@StoreID", SqlDbType.NVarChar).Value = DBNull.Value
            Else
               cmdDb.Parameters.Add("@StoreID", SqlDbType.NVarChar).Value = strStoreID
            End If
            cmdDb.Parameters.Add("@ApprovalCode", SqlDbType.NVarChar).Value = strApprovalCode
            cmdDb.Parameters.Add("@Amount", SqlDbType.NVarChar).Value = strAmount
            cmdDb.Parameters.Add("@TxnDate", SqlDbType.NVarChar).Value = strTxnDate
            If strField1 Is Nothing Then
               cmdDb.Parameters.Add("@Field1", SqlDbType.NVarChar).Value = DBNull.Value
            Else
               cmdDb.Parameters.Add("@Field1", SqlDbType.NVarChar).Value = strField1
            End If
            If strField2 Is Nothing Then
               cmdDb.Parameters.Add("@Field2", SqlDbType.NVarChar).Value = DBNull.Value
            Else
               cmdDb.Parameters.Add("@Field2", SqlDbType.NVarChar).Value = strField2
            End If
            cmdDb.Parameters.Add("@ConvRate", SqlDbType.NVarChar).Value = strConvRate
            cmdDb.Parameters.Add("@CardReadMethod", SqlDbType.NVarChar).Value = strCardReadMethod
            cmdDb.Parameters.Add("@CustCurrNumericCode", SqlDbType.NVarChar).Value = strCustCurrNumericCode

            'Execute query.
            cmdDb.ExecuteNonQuery()

         End Using

      Catch txex As Threading.ThreadAbortException

         ' The abort is rethrown as it is. This clause must stay ahead of the general Catch.
         Throw

      Catch ex As Exception

         Throw New ApplicationException( _
               "clsDbNORLELIA_DCCTable.Insert: Error inserting record to table ""NORLELIA_DCCTable"": " & _
               ex.Message, ex)

      End Try

   End Sub


   ''' <summary>
   ''' Update record in table "NORLELIA_DCCTable".
   ''' </summary>
   ''' <param name="strTransactionNo">Value for column "TransactionNo". Must not be Nothing.</param>
   ''' <param name="strEPSReferenceNumber">Value for column "EPSReferenceNumber". Can be Nothing.</param>
   ''' <param name="strPosID">Value for column "PosID". Can be Nothing.</param>
   ''' <param name="strStoreID">Value for column "StoreID". Can be Nothing.</param>
   ''' <param name="strApprovalCode">Value for column "ApprovalCode". Must not be Nothing.</param>
   ''' <param name="strAmount">Value for column "Amount". Must not be Nothing.</param>
   ''' <param name="strTxnDate">Value for column "TxnDate". Must not be Nothing.</param>
   ''' <param name="strField1">Value for column "Field1". Can be Nothing.</param>
   ''' <param name="strField2">Value for column "Field2". Can be Nothing.</param>
   ''' <param name="strConvRate">Value for column "ConvRate". Must not be Nothing.</param>
   ''' <param name="strCardReadMethod">Value for column "CardReadMethod". Must not be Nothing.</param>
   ''' <param name="strCustCurrNumericCode">Value for column "CustCurrNumericCode". Must not be Nothing.</param>
   Friend Shared Sub Update( _
         ByVal strTransactionNo As String, _
         ByVal strEPSReferenceNumber As String, _
         ByVal strPosID As String, _
         ByVal strStoreID As String, _
         ByVal strApprovalCode As String, _
         ByVal strAmount As String, _
         ByVal strTxnDate As String, _
         ByVal strField1 As String, _
         ByVal strField2 As String, _
         ByVal strConvRate As String, _
         ByVal strCardReadMethod As String, _
         ByVal strCustCurrNumericCode As String)

      ' Every column of the row with the given TransactionNo is written from the arguments.
      ' Nothing for an optional column sets it to NULL rather than leaving its current value.
      Const strSql As String = "UPDATE [NORLELIA_DCCTable] SET " & _
            "[TransactionNo] = @TransactionNo, " & _
            "[EPSReferenceNumber] = @EPSReferenceNumber, " & _
            "[PosID] = @PosID, " & _
            "[StoreID] = @StoreID, " & _
            "[ApprovalCode] = @ApprovalCode, " & _
            "[Amount] = @Amount, " & _
            "[TxnDate] = @TxnDate, " & _
            "[Field1] = @Field1, " & _
            "[Field2] = @Field2, " & _
            "[ConvRate] = @ConvRate, " & _
            "[CardReadMethod] = @CardReadMethod, " & _
            "[CustCurrNumericCode] = @CustCurrNumericCode WHERE [TransactionNo] = @TransactionNo"

      ' This call uses a connection of its own, so the update runs outside any caller's
      ' transaction.
      Try

         'Open connection.
         Using cnDb As New SqlConnection(modDeclarations.Settings.RmsConnectionString)

            cnDb.Open()

            'Create command.
            Using cmdDb As New SqlCommand(strSql, cnDb)

               'Add parameters.
               cmdDb.CommandTimeout = 15
               ' Required columns have no Nothing check. Nothing here is reported by SqlClient as
               ' a missing parameter.
               cmdDb.Parameters.Add("@TransactionNo", SqlDbType.NVarChar).Value = strTransactionNo
               ' Nothing becomes DBNull.Value, so the column is set to NULL.
               If strEPSReferenceNumber Is Nothing Then
                  cmdDb.Parameters.Add("@EPSReferenceNumber", SqlDbType.NVarChar).Value = DBNull.Value
               Else
                  cmdDb.Parameters.Add("@EPSReferenceNumber", SqlDbType.NVarChar).Value = strEPSReferenceNumber
               End If
               If strPosID Is Nothing Then
                  cmdDb.Parameters.Add("@PosID", SqlDbType.NVarChar).Value = DBNull.Value
               Else
                  cmdDb.Parameters.Add("@PosID", SqlDbType.NVarChar).Value = strPosID
               End If
               If strStoreID Is Nothing Then
                  cmdDb.Parameters.Add("@StoreID", SqlDbType.NVarChar).Value = DBNull.Value
               Else
                  cmdDb.Parameters.Add("@StoreID", SqlDbType.NVarChar).Value = strStoreID
               End If
               cmdDb.Parameters.Add("@ApprovalCode", SqlDbType.NVarChar).Value = strApprovalCode
               ' Amount, TxnDate and ConvRate go to the server as NVarChar text, so the caller
               ' must supply them in a form the columns accept.
               cmdDb.Parameters.Add("@Amount", SqlDbType.NVarChar).Value = strAmount
               cmdDb.Parameters.Add("@TxnDate", SqlDbType.NVarChar).Value = strTxnDate
               If strField1 Is Nothing Then
                  cmdDb.Parameters.Add("@Field1", SqlDbType.NVarChar).Value = DBNull.Value
               Else
                  cmdDb.Parameters.Add("@Field1", SqlDbType.NVarChar).Value = strField1
               End If
               If strField2 Is Nothing Then
                  cmdDb.Parameters.Add("@Field2", SqlDbType.NVarChar).Value = DBNull.Value
               Else
                  cmdDb.Parameters.Add("@Field2", SqlDbType.NVarChar).Value = strField2
               End If
               cmdDb.Parameters.Add("@ConvRate", SqlDbType.NVarChar).Value = strConvRate
               cmdDb.Parameters.Add("@CardReadMethod", SqlDbType.NVarChar).Value = strCardReadMethod
               cmdDb.Parameters.Add("@CustCurrNumericCode", SqlDbType.NVarChar).Value = strCustCurrNumericCode

               'Execute query.
               cmdDb.ExecuteNonQuery()

            End Using

            cnDb.Close()

         End Using

      Catch txex As Threading.ThreadAbortException

         ' The abort is rethrown unchanged rather than wrapped. This clause must stay above the
         ' general Catch.
         Throw

      Catch ex As Exception

         ' The original exception is kept as InnerException.
         Throw New ApplicationException( _
               "clsDbNORLELIA_DCCTable.Update: Error updating record in table ""NORLELIA_DCCTable"": " & _
               ex.Message, ex)

      End Try

   End Sub


   ''' <summary>
   ''' Update record in table "NORLELIA_DCCTable".
   ''' </summary>
   ''' <param name="aspParams">SqlParameter array, containing columns to set. Must not be Nothing.</param>
   Friend Shared Sub Update(ByVal ParamArray aspParams As SqlParameter())

      Dim lstrColumns As New List(Of String)
      Dim spParam As SqlParameter
      Dim strSql As String
      Dim strSqlColumns As String

      Try

         ' A ParamArray passed as Nothing makes this loop throw NullReferenceException, which the
         ' general handler below wraps. An empty array leaves the SET list empty, so the statement
         ' ends in "SET " and SQL Server rejects it as a syntax error.
         For Each spParam In aspParams

            'Check provided param array for correct naming.
            If Not spParam.ParameterName.StartsWith("@") Then
               ' This throw is inside the Try, so the general handler wraps it again. The caller
               ' sees the "clsDbNORLELIA_DCCTable.Update" prefix followed by this message, with this
               ' exception as InnerException.
               Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
            End If

            'Build SQL columns.
            lstrColumns.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)

         Next

         'Build SQL.
         strSqlColumns = String.Join(", ", lstrColumns.ToArray)
         ' The column name is the parameter name with every leading '@' removed, so each name must
         ' match a column exactly. For example, "@Amount" and "@ConvRate" give "UPDATE
         ' [NORLELIA_DCCTable] SET [Amount] = @Amount, [ConvRate] = @ConvRate", and "@@Amount" gives
         ' "[Amount] = @@Amount". Passing the same name twice puts that column twice in SET, which
         ' SQL Server rejects.
         strSql = "UPDATE [NORLELIA_DCCTable] SET " & strSqlColumns & If(lstrColumns.Contains("[TransactionNo] = @TransactionNo"), " WHERE [TransactionNo] = @TransactionNo", "")

         'Open connection.
         Using cnDb As New SqlConnection(modDeclarations.Settings.RmsConnectionString)

            ' Opened only after the SQL text is built, so a bad parameter name fails before any
            ' connection is made.
            cnDb.Open()

            'Create command.
            Using cmdDb As New SqlCommand(strSql, cnDb)

               'Add parameters.
               cmdDb.CommandTimeout = 15
               ' The caller's SqlParameter objects are added as they are, so every Value must be
               ' set, using DBNull.Value for NULL. SqlClient treats a parameter left at Nothing as
               ' not supplied, and the statement fails. A SqlParameter can belong to only one
               ' SqlParameterCollection at a time, so passing the same objects to another command
               ' can throw.
               cmdDb.Parameters.AddRange(aspParams)

               'Execute query.
               cmdDb.ExecuteNonQuery()

            End Using

            cnDb.Close()

         End Using

      Catch txex As Threading.ThreadAbortException

         Throw

      Catch ex As Exception

         Throw New ApplicationException( _
               "clsDbNORLELIA_DCCTable.Update: Error updating record in table ""NORLELIA_DCCTable"": " & _
               ex.Message, ex)

      End Try

   End Sub


   ''' <summary>
   ''' Update record in table "NORLELIA_DCCTable".
   ''' </summary>
   ''' <param name="scConnection">SqlConnection object, not Nothing. caller opens and closes connection.</param>
   ''' <param name="strTransactionNo">Value for column "TransactionNo". Must not be Nothing.</param>
   ''' <param name="strEPSReferenceNumber">Value for column "EPSReferenceNumber". Can be Nothing.</param>
   ''' <param name="strPosID">Value for column "PosID". Can be Nothing.</param>
   ''' <param name="strStoreID">Value for column "StoreID". Can be Nothing.</param>
   ''' <param name="strApprovalCode">Value for column "ApprovalCode". Must not be Nothing.</param>
   ''' <param name="strAmount">Value for column "Amount". Must not be Nothing.</param>
   ''' <param name="strTxnDate">Value for column "TxnDate". Must not be Nothing.</param>
   ''' <param name="strField1">Value for column "Field1". Can be Nothing.</param>
   ''' <param name="strField2">Value for column "Field2". Can be Nothing.</param>
   ''' <param name="strConvRate">Value for column "ConvRate". Must not be Nothing.</param>
   ''' <param name="strCardReadMethod">Value for column "CardReadMethod". Must not be Nothing.</param>
   ''' <param name="strCustCurrNumericCode">Value for column "CustCurrNumericCode". Must not be Nothing.</param>
   Friend Shared Sub Update( _
         ByVal scConnection As SqlConnection, _
         ByVal strTransactionNo As String, _
         ByVal strEPSReferenceNumber As String, _
         ByVal strPosID As String, _
         ByVal strStoreID As String, _
         ByVal strApprovalCode As String, _
         ByVal strAmount As String, _
         ByVal strTxnDate As String, _
         ByVal strField1 As String, _
         ByVal strField2 As String, _
         ByVal strConvRate As String, _
         ByVal strCardReadMethod As String, _
         ByVal strCustCurrNumericCode As String)

      ' Every column of the row with the given TransactionNo is overwritten. An optional argument
      ' passed as Nothing sets that column to NULL.
      Const strSql As String = "UPDATE [NORLELIA_DCCTable] SET " & _
            "[TransactionNo] = @TransactionNo, " & _
            "[EPSReferenceNumber] = @EPSReferenceNumber, " & _
            "[PosID] = @PosID, " & _
            "[StoreID] = @StoreID, " & _
            "[ApprovalCode] = @ApprovalCode, " & _
            "[Amount] = @Amount, " & _
            "[TxnDate] = @TxnDate, " & _
            "[Field1] = @Field1, " & _
            "[Field2] = @Field2, " & _
            "[ConvRate] = @ConvRate, " & _
            "[CardReadMethod] = @CardReadMethod, " & _
            "[CustCurrNumericCode] = @CustCurrNumericCode WHERE [TransactionNo] = @TransactionNo"

      ' scConnection must be open and must not have a pending local transaction, or SqlClient
      ' rejects the command. Only the command is disposed here.
      Try

         'Create command.
         Using cmdDb As New SqlCommand(strSql, scConnection)

            'Add parameters.
            cmdDb.CommandTimeout = 15
            ' Nothing in a required argument is reported by SqlClient as a missing parameter.
            cmdDb.Parameters.Add("@TransactionNo", SqlDbType.NVarChar).Value = strTransactionNo
            ' Nothing becomes DBNull.Value, so the column is set to NULL.
            If strEPSReferenceNumber Is Nothing Then
               cmdDb.Parameters.Add("@EPSReferenceNumber", SqlDbType.NVarChar).Value = DBNull.Value
            Else
               cmdDb.Parameters.Add("@EPSReferenceNumber", SqlDbType.NVarChar).Value = strEPSReferenceNumber
            End If
            If strPosID Is Nothing Then
               cmdDb.Parameters.Add("@PosID", SqlDbType.NVarChar).Value = DBNull.Value
            Else
               cmdDb.Parameters.Add("@PosID", SqlDbType.NVarChar).Value = strPosID
            End If
            If strStoreID Is Nothing Then
               cmdDb.Parameters.Add("@StoreID", SqlDbType.NVarChar).Value = DBNull.Value
            Else
               cmdDb.Parameters.Add("@StoreID", SqlDbType.NVarChar).Value = strStoreID
            End If
            cmdDb.Parameters.Add("@ApprovalCode", SqlDbType.NVarChar).Value = strApprovalCode
            cmdDb.Parameters.Add("@Amount", SqlDbType.NVarChar).Value = strAmount
            cmdDb.Parameters.Add("@TxnDate", SqlDbType.NVarChar).Value = strTxnDate
            If strField1 Is Nothing Then
               cmdDb.Parameters.Add("@Field1", SqlDbType.NVarChar).Value = DBNull.Value
            Else
               cmdDb.Parameters.Add("@Field1", SqlDbType.NVarChar).Value = strField1
            End If
            If strField2 Is Nothing Then
               cmdDb.Parameters.Add("@Field2", SqlDbType.NVarChar).Value = DBNull.Value
            Else
               cmdDb.Parameters.Add("@Field2", SqlDbType.NVarChar).Value = strField2
            End If
            cmdDb.Parameters.Add("@ConvRate", SqlDbType.NVarChar).Value = strConvRate
            cmdDb.Parameters.Add("@CardReadMethod", SqlDbType.NVarChar).Value = strCardReadMethod
            cmdDb.Parameters.Add("@CustCurrNumericCode", SqlDbType.NVarChar).Value = strCustCurrNumericCode

            'Execute query.
            cmdDb.ExecuteNonQuery()

         End Using

      Catch txex As Threading.ThreadAbortException

         ' The abort is rethrown as it is. This clause must stay ahead of the general Catch.
         Throw

      Catch ex As Exception

         Throw New ApplicationException( _
               "clsDbNORLELIA_DCCTable.Update: Error updating record in table ""NORLELIA_DCCTable"": " & _
               ex.Message, ex)

      End Try

   End Sub


   ''' <summary>
   ''' Update record in table "NORLELIA_DCCTable".
   ''' </summary>
   ''' <param name="scConnection">SqlConnection object, not Nothing. caller opens and closes connection.</param>
   ''' <param name="aspParams">SqlParameter array, containing columns to set. Must not be Nothing.</param>
   Friend Shared Sub Update( _
         ByVal scConnection As SqlConnection, _
         ByVal ParamArray aspParams As SqlParameter())

      Dim lstrColumns As New List(Of String)
      Dim spParam As SqlParameter
      Dim strSql As String
      Dim strSqlColumns As String

      Try

         ' A Nothing array throws here and the error is wrapped. An empty array produces "SET "
         ' with no columns, which SQL Server rejects.
         For Each spParam In aspParams

            'Check provided param array for correct naming.
            If Not spParam.ParameterName.StartsWith("@") Then
               ' This is thrown inside the Try and comes back wrapped in the Update
               ' ApplicationException.
               Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
            End If

            'Build SQL columns.
            lstrColumns.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)

         Next

         'Build SQL.
         strSqlColumns = String.Join(", ", lstrColumns.ToArray)
         ' Each entry becomes "[name without leading '@'] = @name". For example, "@TxnDate" gives
         ' "UPDATE [NORLELIA_DCCTable] SET [TxnDate] = @TxnDate". A repeated name puts the column
         ' twice in SET, which SQL Server rejects.
         strSql = "UPDATE [NORLELIA_DCCTable] SET " & strSqlColumns & If(lstrColumns.Contains("[TransactionNo] = @TransactionNo"), " WHERE [TransactionNo] = @TransactionNo", "")

         'Create command.
         Using cmdDb As New SqlCommand(strSql, scConnection)

            'Add parameters.
            cmdDb.CommandTimeout = 15
            ' The caller's parameter objects now belong to this command's collection. Values must
            ' be set, using DBNull.Value for NULL, and the same objects can fail if they are added
            ' to another command.
            cmdDb.Parameters.AddRange(aspParams)

            'Execute query.
            cmdDb.ExecuteNonQuery()

         End Using

      Catch txex As Threading.ThreadAbortException

         ' The abort is rethrown as it is. This clause must stay ahead of the general Catch.
         Throw

      Catch ex As Exception

         Throw New ApplicationException( _
               "clsDbNORLELIA_DCCTable.Update: Error updating record in table ""NORLELIA_DCCTable"": " & _
               ex.Message, ex)

      End Try

   End Sub


   ''' <summary>
   ''' Update record in table "NORLELIA_DCCTable".
   ''' </summary>
   ''' <param name="scConnection">SqlConnection object, not Nothing. caller opens and closes connection.</param>
   ''' <param name="stTransaction">SqlTransaction object, Not Nothing. caller handles commit/rollback.</param>
   ''' <param name="strTransactionNo">Value for column "TransactionNo". Must not be Nothing.</param>
   ''' <param name="strEPSReferenceNumber">Value for column "EPSReferenceNumber". Can be Nothing.</param>
   ''' <param name="strPosID">Value for column "PosID". Can be Nothing.</param>
   ''' <param name="strStoreID">Value for column "StoreID". Can be Nothing.</param>
   ''' <param name="strApprovalCode">Value for column "ApprovalCode". Must not be Nothing.</param>
   ''' <param name="strAmount">Value for column "Amount". Must not be Nothing.</param>
   ''' <param name="strTxnDate">Value for column "TxnDate". Must not be Nothing.</param>
   ''' <param name="strField1">Value for column "Field1". Can be Nothing.</param>
   ''' <param name="strField2">Value for column "Field2". Can be Nothing.</param>
   ''' <param name="strConvRate">Value for column "ConvRate". Must not be Nothing.</param>
   ''' <param name="strCardReadMethod">Value for column "CardReadMethod". Must not be Nothing.</param>
   ''' <param name="strCustCurrNumericCode">Value for column "CustCurrNumericCode". Must not be Nothing.</param>
   Friend Shared Sub Update( _
         ByVal scConnection As SqlConnection, _
         ByVal stTransaction As SqlTransaction, _
         ByVal strTransactionNo As String, _
         ByVal strEPSReferenceNumber As String, _
         ByVal strPosID As String, _
         ByVal strStoreID As String, _
         ByVal strApprovalCode As String, _
         ByVal strAmount As String, _
         ByVal strTxnDate As String, _
         ByVal strField1 As String, _
         ByVal strField2 As String, _
         ByVal strConvRate As String, _
         ByVal strCardReadMethod As String, _
         ByVal strCustCurrNumericCode As String)

      ' Every column of the row with the given TransactionNo is overwritten. An optional argument
      ' passed as Nothing sets that column to NULL.
      Const strSql As String = "UPDATE [NORLELIA_DCCTable] SET " & _
            "[TransactionNo] = @TransactionNo, " & _
            "[EPSReferenceNumber] = @EPSReferenceNumber, " & _
            "[PosID] = @PosID, " & _
            "[StoreID] = @StoreID, " & _
            "[ApprovalCode] = @ApprovalCode, " & _
            "[Amount] = @Amount, " & _
            "[TxnDate] = @TxnDate, " & _
            "[Field1] = @Field1, " & _
            "[Field2] = @Field2, " & _
            "[ConvRate] = @ConvRate, " & _
            "[CardReadMethod] = @CardReadMethod, " & _
            "[CustCurrNumericCode] = @CustCurrNumericCode WHERE [TransactionNo] = @TransactionNo"

      ' stTransaction must belong to scConnection and still be active. On failure the exception is
      ' wrapped, and commit or rollback is left to the caller.
      Try

         'Create command.
         Using cmdDb As New SqlCommand(strSql, scConnection, stTransaction)

            'Add parameters.
            cmdDb.CommandTimeout = 15
            ' Nothing in a required argument is reported by SqlClient as a missing parameter.
            cmdDb.Parameters.Add("@TransactionNo", SqlDbType.NVarChar).Value = strTransactionNo
            ' Nothing becomes DBNull.Value, so the column is set to NULL.
            If strEPSReferenceNumber Is Nothing Then
               cmdDb.Parameters.Add("@EPSReferenceNumber", SqlDbType.NVarChar).Value = DBNull.Value
            Else
               cmdDb.Parameters.Add("@EPSReferenceNumber", SqlDbType.NVarChar).Value = strEPSReferenceNumber
            End If
            If strPosID Is Nothing Then
               cmdDb.Parameters.Add("@PosID", SqlDbType.NVarChar).Value = DBNull.Value
            Else
               cmdDb.Parameters.Add("@PosID", SqlDbType.NVarChar).Value = strPosID
            End If
            If strStoreID Is Nothing Then
               cmdDb.Parameters.Add("@StoreID", SqlDbType.NVarChar).Value = DBNull.Value
            Else
               cmdDb.Parameters.Add("@StoreID", SqlDbType.NVarChar).Value = strStoreID
            End If
            cmdDb.Parameters.Add("@ApprovalCode", SqlDbType.NVarChar).Value = strApprovalCode
            cmdDb.Parameters.Add("@Amount", SqlDbType.NVarChar).Value = strAmount
            cmdDb.Parameters.Add("@TxnDate", SqlDbType.NVarChar).Value = strTxnDate
            If strField1 Is Nothing Then
               cmdDb.Parameters.Add("@Field1", SqlDbType.NVarChar).Value = DBNull.Value
            Else
               cmdDb.Parameters.Add("@Field1", SqlDbType.NVarChar).Value = strField1
            End If
            If strField2 Is Nothing Then
               cmdDb.Parameters.Add("@Field2", SqlDbType.NVarChar).Value = DBNull.Value
            Else
               cmdDb.Parameters.Add("@Field2", SqlDbType.NVarChar).Value = strField2
            End If
            cmdDb.Parameters.Add("@ConvRate", SqlDbType.NVarChar).Value = strConvRate
            cmdDb.Parameters.Add("@CardReadMethod", SqlDbType.NVarChar).Value = strCardReadMethod
            cmdDb.Parameters.Add("@CustCurrNumericCode", SqlDbType.NVarChar).Value = strCustCurrNumericCode

            'Execute query.
            cmdDb.ExecuteNonQuery()

         End Using

      Catch txex As Threading.ThreadAbortException

         ' The abort is rethrown as it is. This clause must stay ahead of the general Catch.
         Throw

      Catch ex As Exception

         Throw New ApplicationException( _
               "clsDbNORLELIA_DCCTable.Update: Error updating record in table ""NORLELIA_DCCTable"": " & _
               ex.Message, ex)

      End Try

   End Sub


End Class
