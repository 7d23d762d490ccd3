Partial Friend NotInheritable Class clsDbSecurity

    'Methods

    'Insert
    'Update
    'DeleteForID
    'DeleteForMaster

    'GetAll
    'GetForID
    'GetForMaster

    'GetDataTable
    'GetDataTableForMaster
    'FillDataTable
    'FillDataTableForMaster

#Region "Insert"

    ''' <summary>
    ''' Inserts one row on a connection of its own, built from the RMS connection string in
    ''' settings, and returns the identity value generated for it. strControlType and strControlName
    ''' are sent without a Nothing check. A Nothing value there leaves the parameter without a
    ''' value, and the command fails with a missing-parameter error.
    ''' </summary>
    Friend Overloads Shared Function Insert(ByVal strFormName As String, _
                                    ByVal strClassName As String, _
                                    ByVal strControlType As String, _
                                    ByVal strControlName As String, _
                                    ByVal intControlIndex As Integer, _
                                    ByVal intReadDisableCode As Integer, _
                                    ByVal intChangeDisableCode As Integer, _
                                    ByVal strColumnTitle As String, _
                                    ByVal intStoreID As Integer) As Integer

        'function inserts a record to the table "Security".

        'returns:

        '   System.Int32
        '       - mandatory
        '       - Original data type: System.Int32
        '       - gets identity value of inserted record

        'arguments:

        '   strFormName
        '       - mandatory
        '       - Original datatype = System.String
        '       - in SQL Server table, data type of field "FormName" is "nvarchar(255)"

        '   strClassName
        '       - mandatory
        '       - Original datatype = System.String
        '       - in SQL Server table, data type of field "ClassName" is "nvarchar(255)"

        '   strControlType
        '       - mandatory
        '       - Original datatype = System.String
        '       - in SQL Server table, data type of field "ControlType" is "nvarchar(255)"

        '   strControlName
        '       - mandatory
        '       - Original datatype = System.String
        '       - in SQL Server table, data type of field "ControlName" is "nvarchar(255)"

        '   intControlIndex
        '       - mandatory
        '       - Original datatype = System.Int32
        '       - in SQL Server table, data type of field "ControlIndex" is "int"

        '   intReadDisableCode
        '       - mandatory
        '       - Original datatype = System.Int32
        '       - in SQL Server table, data type of field "ReadDisableCode" is "int"

        '   intChangeDisableCode
        '       - mandatory
        '       - Original datatype = System.Int32
        '       - in SQL Server table, data type of field "ChangeDisableCode" is "int"

        '   strColumnTitle
        '       - mandatory
        '       - Original datatype = System.String
        '       - in SQL Server table, data type of field "ColumnTitle" is "nvarchar"

        '   intStoreID
        '       - mandatory
        '       - Original datatype = System.Int32
        '       - in SQL Server table, data type of field "StoreID" is "int"

        Try

            ' [ID] is not in the column list, so its value comes from the database. The parameter
            ' names must match the ones added below one for one.
            Const cstrSqlInsert As String = "INSERT INTO [Security] (" & _
            "[FormName], [ClassName], [ControlType], [ControlName], [ControlIndex], [ReadDisableCode], [ChangeDisableCode], [ColumnTitle], [StoreID]) " & _
            "VALUES (@FormName, @ClassName, @ControlType, @ControlName, @ControlIndex, @ReadDisableCode, @ChangeDisableCode, @ColumnTitle, @StoreID)"

            ' The connection is created and disposed here, so this insert never takes part in a
            ' caller's transaction.
            Using scConnection As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)

                With scConnection

                    .Open()

                    Using scCommand As New _
                    SqlClient.SqlCommand(cstrSqlInsert, scConnection)

                        With scCommand

                            ' Each command waits at most 15 seconds before failing with a timeout.
                            .CommandTimeout = 15

                            'formname
                            If strFormName Is Nothing Then
                                ' Nothing is sent as DBNull.Value so the column receives SQL NULL.
                                ' A parameter whose value is left as Nothing is not sent at all,
                                ' and the command fails.
                                .Parameters.Add("@FormName", _
                                 SqlDbType.NVarChar).Value = DBNull.Value
                            Else
                                ' No size is given for NVarChar, so the provider sizes the
                                ' parameter from the value. The column's own width is still
                                ' enforced by SQL Server.
                                .Parameters.Add("@FormName", _
                                 SqlDbType.NVarChar).Value = strFormName
                            End If

                            'classname
                            If strClassName Is Nothing Then
                                .Parameters.Add("@ClassName", _
                                 SqlDbType.NVarChar).Value = DBNull.Value
                            Else
                                .Parameters.Add("@ClassName", _
                                 SqlDbType.NVarChar).Value = strClassName
                            End If

                            'controltype
                            .Parameters.Add("@ControlType", _
                             SqlDbType.NVarChar).Value = strControlType

                            'controlname
                            .Parameters.Add("@ControlName", _
                             SqlDbType.NVarChar).Value = strControlName

                            'controlindex
                            .Parameters.Add("@ControlIndex", _
                             SqlDbType.Int).Value = intControlIndex

                            'readdisablecode
                            .Parameters.Add("@ReadDisableCode", _
                             SqlDbType.Int).Value = intReadDisableCode

                            'changedisablecode
                            .Parameters.Add("@ChangeDisableCode", _
                             SqlDbType.Int).Value = intChangeDisableCode

                            'columntitle
                            If strColumnTitle Is Nothing Then
                                .Parameters.Add("@ColumnTitle", _
                                 SqlDbType.NVarChar).Value = DBNull.Value
                            Else
                                .Parameters.Add("@ColumnTitle", _
                                 SqlDbType.NVarChar).Value = strColumnTitle
                            End If


                            'storeid
                            .Parameters.Add("@StoreID", _
                             SqlDbType.Int).Value = intStoreID

                            ' This must complete before the identity query below. Otherwise that
                            ' query would return a value from before this row.
                            .ExecuteNonQuery()

                        End With

                    End Using

                    ' @@Identity returns the last identity value generated in this session. It
                    ' must run on the same open connection, after the insert above, with no other
                    ' insert in between.
                    Using scCommand As New _
                    SqlClient.SqlCommand("SELECT @@Identity", scConnection)

                        With scCommand

                            .CommandTimeout = 15

                            ' If the session has generated no identity value, ExecuteScalar
                            ' returns DBNull and CInt throws. That error is wrapped like any
                            ' other.
                            Insert = CInt(.ExecuteScalar)

                        End With

                    End Using

                    ' Using disposes the connection even if an exception skips this Close.
                    .Close()

                End With

            End Using

        Catch ex As System.Threading.ThreadAbortException

            ' ThreadAbortException is rethrown unchanged so it is not wrapped into an
            ' ApplicationException. The runtime raises it again at the end of any Catch anyway.
            Throw

        Catch ex As Exception

            ' Other errors are wrapped with the method and table name in the message, and the
            ' original exception is kept as InnerException.
            Throw New ApplicationException( _
                "clsDbSecurity.Insert: Error inserting record to table """ & _
                "Security" & """: " & ex.Message, ex)

        End Try

    End Function

    ''' <summary>
    ''' Inserts one row with a caller-chosen ID on a connection of its own. It returns nothing
    ''' because no key is generated to read back. The same Nothing rules apply as in the first
    ''' overload: FormName, ClassName and ColumnTitle become NULL, while ControlType and ControlName
    ''' must not be Nothing.
    ''' </summary>
    Friend Overloads Shared Sub Insert(ByVal intID As Integer, _
                                    ByVal strFormName As String, _
                                    ByVal strClassName As String, _
                                    ByVal strControlType As String, _
                                    ByVal strControlName As String, _
                                    ByVal intControlIndex As Integer, _
                                    ByVal intReadDisableCode As Integer, _
                                    ByVal intChangeDisableCode As Integer, _
                                    ByVal strColumnTitle As String, _
                                    ByVal intStoreID As Integer)

        'function inserts a record to the table "Security".

        'all values provided as arguments.

        'returns:

        '   System.Void
        '       - there is no return value

        'arguments:

        '   intID
        '       - mandatory
        '       - Original datatype = System.Int32
        '       - in SQL Server table, data type of field "ID" is "int"

        '   strFormName
        '       - mandatory
        '       - Original datatype = System.String
        '       - in SQL Server table, data type of field "FormName" is "nvarchar(255)"

        '   strClassName
        '       - mandatory
        '       - Original datatype = System.String
        '       - in SQL Server table, data type of field "ClassName" is "nvarchar(255)"

        '   strControlType
        '       - mandatory
        '       - Original datatype = System.String
        '       - in SQL Server table, data type of field "ControlType" is "nvarchar(255)"

        '   strControlName
        '       - mandatory
        '       - Original datatype = System.String
        '       - in SQL Server table, data type of field "ControlName" is "nvarchar(255)"

        '   intControlIndex
        '       - mandatory
        '       - Original datatype = System.Int32
        '       - in SQL Server table, data type of field "ControlIndex" is "int"

        '   intReadDisableCode
        '       - mandatory
        '       - Original datatype = System.Int32
        '       - in SQL Server table, data type of field "ReadDisableCode" is "int"

        '   intChangeDisableCode
        '       - mandatory
        '       - Original datatype = System.Int32
        '       - in SQL Server table, data type of field "ChangeDisableCode" is "int"

        '   strColumnTitle
        '       - mandatory
        '       - Original datatype = System.String
        '       - in SQL Server table, data type of field "ColumnTitle" is "nvarchar"

        '   intStoreID
        '       - mandatory
        '       - Original datatype = System.Int32
        '       - in SQL Server table, data type of field "StoreID" is "int"

        Try

            ' ID is listed explicitly. If [ID] is an identity column, SQL Server accepts an
            ' explicit value only while IDENTITY_INSERT is ON for [Security] in the same session.
            Const cstrSqlInsert As String = "INSERT INTO [Security] (" & _
            "[ID], [FormName], [ClassName], [ControlType], [ControlName], [ControlIndex], [ReadDisableCode], [ChangeDisableCode], [ColumnTitle], [StoreID]) " & _
            "VALUES (@ID, @FormName, @ClassName, @ControlType, @ControlName, @ControlIndex, @ReadDisableCode, @ChangeDisableCode, @ColumnTitle, @StoreID)"

            ' The connection is opened and disposed here, so the caller cannot wrap this insert in
            ' its own transaction.
            Using scConnection As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)

                With scConnection

                    .Open()

                    Using scCommand As New SqlClient.SqlCommand( _
                    cstrSqlInsert, scConnection)

                        With scCommand

                            ' The 15-second limit applies to this single statement.
                            .CommandTimeout = 15

                            'ID
                            .Parameters.Add("@ID", SqlDbType.Int).Value = _
                             intID

                            'formname
                            If strFormName Is Nothing Then
                                ' A Nothing form name is stored as SQL NULL rather than left
                                ' unsent.
                                .Parameters.Add("@FormName", _
                                 SqlDbType.NVarChar).Value = DBNull.Value
                            Else
                                .Parameters.Add("@FormName", _
                                 SqlDbType.NVarChar).Value = strFormName
                            End If

                            'classname
                            If strClassName Is Nothing Then
                                .Parameters.Add("@ClassName", _
                                 SqlDbType.NVarChar).Value = DBNull.Value
                            Else
                                .Parameters.Add("@ClassName", _
                                 SqlDbType.NVarChar).Value = strClassName
                            End If

                            'controltype
                            .Parameters.Add("@ControlType", _
                             SqlDbType.NVarChar).Value = strControlType

                            'controlname
                            .Parameters.Add("@ControlName", _
                             SqlDbType.NVarChar).Value = strControlName

                            'controlindex
                            .Parameters.Add("@ControlIndex", _
                             SqlDbType.Int).Value = intControlIndex

                            'readdisablecode
                            .Parameters.Add("@ReadDisableCode", _
                             SqlDbType.Int).Value = intReadDisableCode

                            'changedisablecode
                            .Parameters.Add("@ChangeDisableCode", _
                             SqlDbType.Int).Value = intChangeDisableCode

                            'columntitle
                            If strColumnTitle Is Nothing Then
                                .Parameters.Add("@ColumnTitle", _
                                 SqlDbType.NVarChar).Value = DBNull.Value
                            Else
                                .Parameters.Add("@ColumnTitle", _
                                 SqlDbType.NVarChar).Value = strColumnTitle
                            End If

                            'storeid
                            .Parameters.Add("@StoreID", _
                             SqlDbType.Int).Value = intStoreID

                            ' No identity value is read afterwards, because the caller already
                            ' knows the ID.
                            .ExecuteNonQuery()

                        End With

                    End Using

                    ' Using disposes the connection even if an exception skips this Close.
                    .Close()

                End With

            End Using

        Catch ex As System.Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException( _
                "clsDbSecurity.Insert: Error inserting record to table """ & _
                "Security" & """: " & ex.Message, ex)

        End Try

    End Sub

    ''' <summary>
    ''' The caller owns scConnection. It must already be open, and it is neither opened nor closed
    ''' here. If the connection has a pending local transaction, use the overload that takes the
    ''' transaction, because SqlClient refuses a command without one on such a connection. The
    ''' return value is the identity generated for the new row.
    ''' </summary>
    Friend Overloads Shared Function Insert( _
                                    ByVal scConnection As SqlClient.SqlConnection, _
                                    ByVal strFormName As String, _
                                    ByVal strClassName As String, _
                                    ByVal strControlType As String, _
                                    ByVal strControlName As String, _
                                    ByVal intControlIndex As Integer, _
                                    ByVal intReadDisableCode As Integer, _
                                    ByVal intChangeDisableCode As Integer, _
                                    ByVal strColumnTitle As String, _
                                    ByVal intStoreID As Integer) As Integer

        'function inserts a record to the table "Security".

        'uses a pre-existing SQL connection.

        'returns:

        '   System.Int32
        '       - mandatory
        '       - Original data type: System.Int32
        '       - gets identity value of inserted record

        'arguments:

        '   scConnection
        '       - mandatory, pre-existing SQL connection
        '       - Original datatype = System.Data.SqlClient.SqlConnection

        '   strFormName
        '       - mandatory
        '       - Original datatype = System.String
        '       - in SQL Server table, data type of field "FormName" is "nvarchar(255)"

        '   strClassName
        '       - mandatory
        '       - Original datatype = System.String
        '       - in SQL Server table, data type of field "ClassName" is "nvarchar(255)"

        '   strControlType
        '       - mandatory
        '       - Original datatype = System.String
        '       - in SQL Server table, data type of field "ControlType" is "nvarchar(255)"

        '   strControlName
        '       - mandatory
        '       - Original datatype = System.String
        '       - in SQL Server table, data type of field "ControlName" is "nvarchar(255)"

        '   intControlIndex
        '       - mandatory
        '       - Original datatype = System.Int32
        '       - in SQL Server table, data type of field "ControlIndex" is "int"

        '   intReadDisableCode
        '       - mandatory
        '       - Original datatype = System.Int32
        '       - in SQL Server table, data type of field "ReadDisableCode" is "int"

        '   intChangeDisableCode
        '       - mandatory
        '       - Original datatype = System.Int32
        '       - in SQL Server table, data type of field "ChangeDisableCode" is "int"

        '   strColumnTitle
        '       - mandatory
        '       - Original datatype = System.String
        '       - in SQL Server table, data type of field "ColumnTitle" is "nvarchar"

        '   intStoreID
        '       - mandatory
        '       - Original datatype = System.Int32
        '       - in SQL Server table, data type of field "StoreID" is "int"

        Try

            Const cstrSqlInsert As String = "INSERT INTO [Security] (" & _
            "[FormName], [ClassName], [ControlType], [ControlName], [ControlIndex], [ReadDisableCode], [ChangeDisableCode], [ColumnTitle], [StoreID]) " & _
            "VALUES (@FormName, @ClassName, @ControlType, @ControlName, @ControlIndex, @ReadDisableCode, @ChangeDisableCode, @ColumnTitle, @StoreID)"

            ' The insert and the identity query below both use scConnection, which lets @@Identity
            ' see the value from this insert.
            Using scCommand As New _
            SqlClient.SqlCommand(cstrSqlInsert, scConnection)

                With scCommand

                    .CommandTimeout = 15

                    'formname
                    If strFormName Is Nothing Then
                        ' Nothing becomes SQL NULL, as in the other overloads.
                        .Parameters.Add("@FormName", _
                         SqlDbType.NVarChar).Value = DBNull.Value
                    Else
                        .Parameters.Add("@FormName", _
                         SqlDbType.NVarChar).Value = strFormName
                    End If

                    'classname
                    If strClassName Is Nothing Then
                        .Parameters.Add("@ClassName", _
                         SqlDbType.NVarChar).Value = DBNull.Value
                    Else
                        .Parameters.Add("@ClassName", _
                         SqlDbType.NVarChar).Value = strClassName
                    End If

                    'controltype
                    .Parameters.Add("@ControlType", _
                     SqlDbType.NVarChar).Value = strControlType

                    'controlname
                    .Parameters.Add("@ControlName", _
                     SqlDbType.NVarChar).Value = strControlName

                    'controlindex
                    .Parameters.Add("@ControlIndex", _
                     SqlDbType.Int).Value = intControlIndex

                    'readdisablecode
                    .Parameters.Add("@ReadDisableCode", _
                     SqlDbType.Int).Value = intReadDisableCode

                    'changedisablecode
                    .Parameters.Add("@ChangeDisableCode", _
                     SqlDbType.Int).Value = intChangeDisableCode

                    'columntitle
                    If strColumnTitle Is Nothing Then
                        .Parameters.Add("@ColumnTitle", _
                         SqlDbType.NVarChar).Value = DBNull.Value
                    Else
                        .Parameters.Add("@ColumnTitle", _
                         SqlDbType.NVarChar).Value = strColumnTitle
                    End If


                    'storeid
                    .Parameters.Add("@StoreID", _
                     SqlDbType.Int).Value = intStoreID

                    ' This must run before the identity query below, on the same session.
                    .ExecuteNonQuery()

                End With

            End Using

            ' The caller must not run another insert on scConnection between these two commands,
            ' or @@Identity would report that insert instead.
            Using scCommand As New _
            SqlClient.SqlCommand("SELECT @@Identity", scConnection)

                With scCommand

                    .CommandTimeout = 15

                    ' DBNull here means no identity value was generated in the session, and CInt
                    ' throws. That error is wrapped below.
                    Insert = CInt(.ExecuteScalar)

                End With

            End Using

        Catch ex As System.Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException( _
                "clsDbSecurity.Insert: Error inserting record to table """ & _
                "Security" & """: " & ex.Message, ex)

        End Try

    End Function

    ''' <summary>
    ''' Inserts a row with a caller-chosen ID on the caller's open connection. Nothing is opened,
    ''' closed or read back. ControlType and ControlName must not be Nothing.
    ''' </summary>
    Friend Overloads Shared Sub Insert( _
                                    ByVal scConnection As SqlClient.SqlConnection, _
                                    ByVal intID As Integer, _
                                    ByVal strFormName As String, _
                                    ByVal strClassName As String, _
                                    ByVal strControlType As String, _
                                    ByVal strControlName As String, _
                                    ByVal intControlIndex As Integer, _
                                    ByVal intReadDisableCode As Integer, _
                                    ByVal intChangeDisableCode As Integer, _
                                    ByVal strColumnTitle As String, _
                                    ByVal intStoreID As Integer)

        'function inserts a record to the table "Security".

        'uses a pre-existing SQL connection.
        'all values provided as arguments.

        'returns:

        '   System.Void
        '       - there is no return value

        'arguments:

        '   scConnection
        '       - mandatory, pre-existing SQL connection
        '       - Original datatype = System.Data.SqlClient.SqlConnection

        '   intID
        '       - mandatory
        '       - Original datatype = System.Int32
        '       - in SQL Server table, data type of field "ID" is "int"

        '   strFormName
        '       - mandatory
        '       - Original datatype = System.String
        '       - in SQL Server table, data type of field "FormName" is "nvarchar(255)"

        '   strClassName
        '       - mandatory
        '       - Original datatype = System.String
        '       - in SQL Server table, data type of field "ClassName" is "nvarchar(255)"

        '   strControlType
        '       - mandatory
        '       - Original datatype = System.String
        '       - in SQL Server table, data type of field "ControlType" is "nvarchar(255)"

        '   strControlName
        '       - mandatory
        '       - Original datatype = System.String
        '       - in SQL Server table, data type of field "ControlName" is "nvarchar(255)"

        '   intControlIndex
        '       - mandatory
        '       - Original datatype = System.Int32
        '       - in SQL Server table, data type of field "ControlIndex" is "int"

        '   intReadDisableCode
        '       - mandatory
        '       - Original datatype = System.Int32
        '       - in SQL Server table, data type of field "ReadDisableCode" is "int"

        '   intChangeDisableCode
        '       - mandatory
        '       - Original datatype = System.Int32
        '       - in SQL Server table, data type of field "ChangeDisableCode" is "int"

        '   strColumnTitle
        '       - mandatory
        '       - Original datatype = System.String
        '       - in SQL Server table, data type of field "ColumnTitle" is "nvarchar"

        '   intStoreID
        '       - mandatory
        '       - Original datatype = System.Int32
        '       - in SQL Server table, data type of field "StoreID" is "int"

        Try

            ' If [ID] is an identity column, IDENTITY_INSERT for [Security] must be ON in the
            ' session of scConnection before this call.
            Const cstrSqlInsert As String = "INSERT INTO [Security] (" & _
            "[ID], [FormName], [ClassName], [ControlType], [ControlName], [ControlIndex], [ReadDisableCode], [ChangeDisableCode], [ColumnTitle], [StoreID]) " & _
            "VALUES (@ID, @FormName, @ClassName, @ControlType, @ControlName, @ControlIndex, @ReadDisableCode, @ChangeDisableCode, @ColumnTitle, @StoreID)"

            Using scCommand As New SqlClient.SqlCommand( _
            cstrSqlInsert, scConnection)

                With scCommand

                    ' 15 seconds for this statement only. The connection's own settings are left
                    ' as the caller set them.
                    .CommandTimeout = 15

                    'ID
                    .Parameters.Add("@ID", SqlDbType.Int).Value = _
                     intID

                    'formname
                    If strFormName Is Nothing Then
                        .Parameters.Add("@FormName", _
                         SqlDbType.NVarChar).Value = DBNull.Value
                    Else
                        .Parameters.Add("@FormName", _
                         SqlDbType.NVarChar).Value = strFormName
                    End If

                    'classname
                    If strClassName Is Nothing Then
                        .Parameters.Add("@ClassName", _
                         SqlDbType.NVarChar).Value = DBNull.Value
                    Else
                        .Parameters.Add("@ClassName", _
                         SqlDbType.NVarChar).Value = strClassName
                    End If

                    'controltype
                    .Parameters.Add("@ControlType", _
                     SqlDbType.NVarChar).Value = strControlType

                    'controlname
                    .Parameters.Add("@ControlName", _
                     SqlDbType.NVarChar).Value = strControlName

                    'controlindex
                    .Parameters.Add("@ControlIndex", _
                     SqlDbType.Int).Value = intControlIndex

                    'readdisablecode
                    .Parameters.Add("@ReadDisableCode", _
                     SqlDbType.Int).Value = intReadDisableCode

                    'changedisablecode
                    .Parameters.Add("@ChangeDisableCode", _
                     SqlDbType.Int).Value = intChangeDisableCode

                    'columntitle
                    If strColumnTitle Is Nothing Then
                        .Parameters.Add("@ColumnTitle", _
                         SqlDbType.NVarChar).Value = DBNull.Value
                    Else
                        .Parameters.Add("@ColumnTitle", _
                         SqlDbType.NVarChar).Value = strColumnTitle
                    End If


                    'storeid
                    .Parameters.Add("@StoreID", _
                     SqlDbType.Int).Value = intStoreID

                    ' The affected-row count is not checked. An error from SQL Server, such as a
                    ' key that already exists, is wrapped below.
                    .ExecuteNonQuery()

                End With

            End Using

        Catch ex As System.Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException( _
                "clsDbSecurity.Insert: Error inserting record to table """ & _
                "Security" & """: " & ex.Message, ex)

        End Try

    End Sub


    ''' <summary>
    ''' Inserts one row inside the caller's transaction and returns its identity value.
    ''' stTransaction must belong to scConnection, or SqlClient rejects the command. The row is kept
    ''' only if the caller commits. After a rollback the returned value refers to no stored row.
    ''' This method never commits or rolls back, even when it throws.
    ''' </summary>
    Friend Overloads Shared Function Insert( _
                                    ByVal scConnection As SqlClient.SqlConnection, _
                                    ByVal stTransaction As SqlClient.SqlTransaction, _
                                    ByVal strFormName As String, _
                                    ByVal strClassName As String, _
                                    ByVal strControlType As String, _
                                    ByVal strControlName As String, _
                                    ByVal intControlIndex As Integer, _
                                    ByVal intReadDisableCode As Integer, _
                                    ByVal intChangeDisableCode As Integer, _
                                    ByVal strColumnTitle As String, _
                                    ByVal intStoreID As Integer) As Integer

        'function inserts a record to the table "Security".

        'uses a pre-existing SQL connection and SQL transaction.

        'returns:

        '   System.Int32
        '       - mandatory
        '       - Original data type: System.Int32
        '       - gets identity value of inserted record

        'arguments:

        '   scConnection
        '       - mandatory, pre-existing SQL connection
        '       - Original datatype = System.Data.SqlClient.SqlConnection

        '   stTransaction
        '       - mandatory, pre-existing SQL transaction
        '       - Original datatype = System.Data.SqlClient.SqlTransaction

        '   strFormName
        '       - mandatory
        '       - Original datatype = System.String
        '       - in SQL Server table, data type of field "FormName" is "nvarchar(255)"

        '   strClassName
        '       - mandatory
        '       - Original datatype = System.String
        '       - in SQL Server table, data type of field "ClassName" is "nvarchar(255)"

        '   strControlType
        '       - mandatory
        '       - Original datatype = System.String
        '       - in SQL Server table, data type of field "ControlType" is "nvarchar(255)"

        '   strControlName
        '       - mandatory
        '       - Original datatype = System.String
        '       - in SQL Server table, data type of field "ControlName" is "nvarchar(255)"

        '   intControlIndex
        '       - mandatory
        '       - Original datatype = System.Int32
        '       - in SQL Server table, data type of field "ControlIndex" is "int"

        '   intReadDisableCode
        '       - mandatory
        '       - Original datatype = System.Int32
        '       - in SQL Server table, data type of field "ReadDisableCode" is "int"

        '   intChangeDisableCode
        '       - mandatory
        '       - Original datatype = System.Int32
        '       - in SQL Server table, data type of field "ChangeDisableCode" is "int"

        '   strColumnTitle
        '       - mandatory
        '       - Original datatype = System.String
        '       - in SQL Server table, data type of field "ColumnTitle" is "nvarchar"

        '   intStoreID
        '       - mandatory
        '       - Original datatype = System.Int32
        '       - in SQL Server table, data type of field "StoreID" is "int"

        Try

            Const cstrSqlInsert As String = "INSERT INTO [Security] (" & _
            "[FormName], [ClassName], [ControlType], [ControlName], [ControlIndex], [ReadDisableCode], [ChangeDisableCode], [ColumnTitle], [StoreID]) " & _
            "VALUES (@FormName, @ClassName, @ControlType, @ControlName, @ControlIndex, @ReadDisableCode, @ChangeDisableCode, @ColumnTitle, @StoreID)"

            ' The command is enlisted in stTransaction. A command without it would be refused on a
            ' connection with a pending transaction.
            Using scCommand As New _
            SqlClient.SqlCommand(cstrSqlInsert, scConnection, stTransaction)

                With scCommand

                    .CommandTimeout = 15

                    'formname
                    If strFormName Is Nothing Then
                        ' Nothing becomes SQL NULL, as in the other overloads.
                        .Parameters.Add("@FormName", _
                         SqlDbType.NVarChar).Value = DBNull.Value
                    Else
                        .Parameters.Add("@FormName", _
                         SqlDbType.NVarChar).Value = strFormName
                    End If

                    'classname
                    If strClassName Is Nothing Then
                        .Parameters.Add("@ClassName", _
                         SqlDbType.NVarChar).Value = DBNull.Value
                    Else
                        .Parameters.Add("@ClassName", _
                         SqlDbType.NVarChar).Value = strClassName
                    End If

                    'controltype
                    .Parameters.Add("@ControlType", _
                     SqlDbType.NVarChar).Value = strControlType

                    'controlname
                    .Parameters.Add("@ControlName", _
                     SqlDbType.NVarChar).Value = strControlName

                    'controlindex
                    .Parameters.Add("@ControlIndex", _
                     SqlDbType.Int).Value = intControlIndex

                    'readdisablecode
                    .Parameters.Add("@ReadDisableCode", _
                     SqlDbType.Int).Value = intReadDisableCode

                    'changedisablecode
                    .Parameters.Add("@ChangeDisableCode", _
                     SqlDbType.Int).Value = intChangeDisableCode

                    'columntitle
                    If strColumnTitle Is Nothing Then
                        .Parameters.Add("@ColumnTitle", _
                         SqlDbType.NVarChar).Value = DBNull.Value
                    Else
                        .Parameters.Add("@ColumnTitle", _
                         SqlDbType.NVarChar).Value = strColumnTitle
                    End If


                    'storeid
                    .Parameters.Add("@StoreID", _
                     SqlDbType.Int).Value = intStoreID

                    ' This must complete before the identity query, which reads the value from
                    ' this session.
                    .ExecuteNonQuery()

                End With

            End Using

            ' The identity query must also carry stTransaction, for the same reason as the insert.
            Using scCommand As New _
            SqlClient.SqlCommand("SELECT @@Identity", scConnection, stTransaction)

                With scCommand

                    .CommandTimeout = 15

                    ' The value is read before the caller decides to commit, so it is known even
                    ' if the transaction is later rolled back.
                    Insert = CInt(.ExecuteScalar)

                End With

            End Using

        Catch ex As System.Threading.ThreadAbortException

            ' Rethrown unchanged so a thread abort is not turned into an ApplicationException.
            Throw

        Catch ex As Exception

            ' The transaction stays open after this error. The caller decides whether to roll it
            ' back.
            Throw New ApplicationException( _
                "clsDbSecurity.Insert: Error inserting record to table """ & _
                "Security" & """: " & ex.Message, ex)

        End Try

    End Function


    ''' <summary>
    ''' Inserts a row with a caller-chosen ID inside the caller's transaction. stTransaction must
    ''' belong to scConnection. Nothing is committed, rolled back, opened or closed here.
    ''' </summary>
    Friend Overloads Shared Sub Insert( _
                                    ByVal scConnection As SqlClient.SqlConnection, _
                                    ByVal stTransaction As SqlClient.SqlTransaction, _
                                    ByVal intID As Integer, _
                                    ByVal strFormName As String, _
                                    ByVal strClassName As String, _
                                    ByVal strControlType As String, _
                                    ByVal strControlName As String, _
                                    ByVal intControlIndex As Integer, _
                                    ByVal intReadDisableCode As Integer, _
                                    ByVal intChangeDisableCode As Integer, _
                                    ByVal strColumnTitle As String, _
                                    ByVal intStoreID As Integer)

        'function inserts a record to the table "Security".

        'uses a pre-existing SQL connection and SQL transaction.
        'all values provided as arguments.

        'returns:

        '   System.Void
        '       - there is no return value

        'arguments:

        '   scConnection
        '       - mandatory, pre-existing SQL connection
        '       - Original datatype = System.Data.SqlClient.SqlConnection

        '   stTransaction
        '       - mandatory, pre-existing SQL transaction
        '       - Original datatype = System.Data.SqlClient.SqlTransaction

        '   intID
        '       - mandatory
        '       - Original datatype = System.Int32
        '       - in SQL Server table, data type of field "ID" is "int"

        '   strFormName
        '       - mandatory
        '       - Original datatype = System.String
        '       - in SQL Server table, data type of field "FormName" is "nvarchar(255)"

        '   strClassName
        '       - mandatory
        '       - Original datatype = System.String
        '       - in SQL Server table, data type of field "ClassName" is "nvarchar(255)"

        '   strControlType
        '       - mandatory
        '       - Original datatype = System.String
        '       - in SQL Server table, data type of field "ControlType" is "nvarchar(255)"

        '   strControlName
        '       - mandatory
        '       - Original datatype = System.String
        '       - in SQL Server table, data type of field "ControlName" is "nvarchar(255)"

        '   intControlIndex
        '       - mandatory
        '       - Original datatype = System.Int32
        '       - in SQL Server table, data type of field "ControlIndex" is "int"

        '   intReadDisableCode
        '       - mandatory
        '       - Original datatype = System.Int32
        '       - in SQL Server table, data type of field "ReadDisableCode" is "int"

        '   intChangeDisableCode
        '       - mandatory
        '       - Original datatype = System.Int32
        '       - in SQL Server table, data type of field "ChangeDisableCode" is "int"

        '   strColumnTitle
        '       - mandatory
        '       - Original datatype = System.String
        '       - in SQL Server table, data type of field "ColumnTitle" is "nvarchar"

        '   intStoreID
        '       - mandatory
        '       - Original datatype = System.Int32
        '       - in SQL Server table, data type of field "StoreID" is "int"

        Try

            ' If [ID] is an identity column, IDENTITY_INSERT for [Security] must be ON in the
            ' session that owns stTransaction.
            Const cstrSqlInsert As String = "INSERT INTO [Security] (" & _
            "[ID], [FormName], [ClassName], [ControlType], [ControlName], [ControlIndex], [ReadDisableCode], [ChangeDisableCode], [ColumnTitle], [StoreID]) " & _
            "VALUES (@ID, @FormName, @ClassName, @ControlType, @ControlName, @ControlIndex, @ReadDisableCode, @ChangeDisableCode, @ColumnTitle, @StoreID)"

            ' The command is enlisted in stTransaction, so the row becomes permanent only on the
            ' caller's commit.
            Using scCommand As New SqlClient.SqlCommand( _
            cstrSqlInsert, scConnection, stTransaction)

                With scCommand

                    .CommandTimeout = 15

                    'ID
                    .Parameters.Add("@ID", SqlDbType.Int).Value = _
                     intID

                    'formname
                    If strFormName Is Nothing Then
                        .Parameters.Add("@FormName", _
                         SqlDbType.NVarChar).Value = DBNull.Value
                    Else
                        .Parameters.Add("@FormName", _
                         SqlDbType.NVarChar).Value = strFormName
                    End If

                    'classname
                    If strClassName Is Nothing Then
                        .Parameters.Add("@ClassName", _
                         SqlDbType.NVarChar).Value = DBNull.Value
                    Else
                        .Parameters.Add("@ClassName", _
                         SqlDbType.NVarChar).Value = strClassName
                    End If

                    'controltype
                    .Parameters.Add("@ControlType", _
                     SqlDbType.NVarChar).Value = strControlType

                    'controlname
                    .Parameters.Add("@ControlName", _
                     SqlDbType.NVarChar).Value = strControlName

                    'controlindex
                    .Parameters.Add("@ControlIndex", _
                     SqlDbType.Int).Value = intControlIndex

                    'readdisablecode
                    .Parameters.Add("@ReadDisableCode", _
                     SqlDbType.Int).Value = intReadDisableCode

                    'changedisablecode
                    .Parameters.Add("@ChangeDisableCode", _
                     SqlDbType.Int).Value = intChangeDisableCode

                    'columntitle
                    If strColumnTitle Is Nothing Then
                        .Parameters.Add("@ColumnTitle", _
                         SqlDbType.NVarChar).Value = DBNull.Value
                    Else
                        .Parameters.Add("@ColumnTitle", _
                         SqlDbType.NVarChar).Value = strColumnTitle
                    End If


                    'storeid
                    .Parameters.Add("@StoreID", _
                     SqlDbType.Int).Value = intStoreID

                    ' A failure here leaves stTransaction open for the caller to handle.
                    .ExecuteNonQuery()

                End With

            End Using

        Catch ex As System.Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException( _
                "clsDbSecurity.Insert: Error inserting record to table """ & _
                "Security" & """: " & ex.Message, ex)

        End Try

    End Sub

#End Region

#Region "Update"

    ''' <summary>
    ''' Overwrites every column of the row whose ID equals intID, on a connection of its own. All
    ''' values must be supplied, including those not meant to change; passing Nothing for FormName,
    ''' ClassName or ColumnTitle stores NULL. To change only some columns, use the ParamArray
    ''' overload.
    ''' </summary>
    Friend Overloads Shared Sub Update(ByVal intID As Integer, _
                                ByVal strFormName As String, _
                                ByVal strClassName As String, _
                                ByVal strControlType As String, _
                                ByVal strControlName As String, _
                                ByVal intControlIndex As Integer, _
                                ByVal intReadDisableCode As Integer, _
                                ByVal intChangeDisableCode As Integer, _
                                ByVal strColumnTitle As String, _
                                ByVal intStoreID As Integer)

        'function updates a record in the table "Security".

        'returns:

        '   System.Void
        '       - there is no return value

        'arguments:

        '   intID
        '       - mandatory
        '       - Original datatype = System.Int32
        '       - in SQL Server table, data type of field "ID" is "int"

        '   strFormName
        '       - mandatory
        '       - Original datatype = System.String
        '       - in SQL Server table, data type of field "FormName" is "nvarchar(255)"

        '   strClassName
        '       - mandatory
        '       - Original datatype = System.String
        '       - in SQL Server table, data type of field "ClassName" is "nvarchar(255)"

        '   strControlType
        '       - mandatory
        '       - Original datatype = System.String
        '       - in SQL Server table, data type of field "ControlType" is "nvarchar(255)"

        '   strControlName
        '       - mandatory
        '       - Original datatype = System.String
        '       - in SQL Server table, data type of field "ControlName" is "nvarchar(255)"

        '   intControlIndex
        '       - mandatory
        '       - Original datatype = System.Int32
        '       - in SQL Server table, data type of field "ControlIndex" is "int"

        '   intReadDisableCode
        '       - mandatory
        '       - Original datatype = System.Int32
        '       - in SQL Server table, data type of field "ReadDisableCode" is "int"

        '   intChangeDisableCode
        '       - mandatory
        '       - Original datatype = System.Int32
        '       - in SQL Server table, data type of field "ChangeDisableCode" is "int"

        '   strColumnTitle
        '       - mandatory
        '       - Original datatype = System.String
        '       - in SQL Server table, data type of field "ColumnTitle" is "nvarchar"

        '   intStoreID
        '       - mandatory
        '       - Original datatype = System.Int32
        '       - in SQL Server table, data type of field "StoreID" is "int"

        Try

            ' StoreID is in the SET list too, so this call can move a row to another store.
            Const cstrSqlUpdate As String = "UPDATE [Security] SET " & _
            "[FormName] = @FormName, [ClassName] = @ClassName, [ControlType] = @ControlType, [ControlName] = @ControlName, [ControlIndex] = @ControlIndex, [ReadDisableCode] = @ReadDisableCode, [ChangeDisableCode] = @ChangeDisableCode, [ColumnTitle] = @ColumnTitle, [StoreID] = @StoreID WHERE [ID] = @ID"

            ' The connection is opened and disposed here, so the update cannot join a caller's
            ' transaction.
            Using scConnection As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)

                With scConnection

                    .Open()

                    Using scCommand As New _
                    SqlClient.SqlCommand(cstrSqlUpdate, scConnection)

                        With scCommand

                            .CommandTimeout = 15

                            'ID
                            .Parameters.Add("@ID", SqlDbType.Int).Value = _
                             intID

                            'formname
                            If strFormName Is Nothing Then
                                ' Nothing clears the column to NULL instead of keeping its old
                                ' value.
                                .Parameters.Add("@FormName", _
                                 SqlDbType.NVarChar).Value = DBNull.Value
                            Else
                                .Parameters.Add("@FormName", _
                                 SqlDbType.NVarChar).Value = strFormName
                            End If

                            'classname
                            If strClassName Is Nothing Then
                                .Parameters.Add("@ClassName", _
                                 SqlDbType.NVarChar).Value = DBNull.Value
                            Else
                                .Parameters.Add("@ClassName", _
                                 SqlDbType.NVarChar).Value = strClassName
                            End If

                            'controltype
                            .Parameters.Add("@ControlType", _
                             SqlDbType.NVarChar).Value = strControlType

                            'controlname
                            .Parameters.Add("@ControlName", _
                             SqlDbType.NVarChar).Value = strControlName

                            'controlindex
                            .Parameters.Add("@ControlIndex", _
                             SqlDbType.Int).Value = intControlIndex

                            'readdisablecode
                            .Parameters.Add("@ReadDisableCode", _
                             SqlDbType.Int).Value = intReadDisableCode

                            'changedisablecode
                            .Parameters.Add("@ChangeDisableCode", _
                             SqlDbType.Int).Value = intChangeDisableCode

                            'columntitle
                            If strColumnTitle Is Nothing Then
                                .Parameters.Add("@ColumnTitle", _
                                 SqlDbType.NVarChar).Value = DBNull.Value
                            Else
                                .Parameters.Add("@ColumnTitle", _
                                 SqlDbType.NVarChar).Value = strColumnTitle
                            End If


                            'storeid
                            .Parameters.Add("@StoreID", _
                             SqlDbType.Int).Value = intStoreID

                            ' The affected-row count is ignored. An ID with no matching row
                            ' updates nothing and raises no error.
                            .ExecuteNonQuery()

                        End With

                    End Using

                    ' Using disposes the connection even if an exception skips this Close.
                    .Close()

                End With

            End Using

        Catch ex As System.Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException( _
                "clsDbSecurity.Update: Error updating record in table """ & _
                "Security" & """: " & ex.Message, ex)

        End Try

    End Sub

    Friend Overloads Shared Sub Update(ByVal intID As Integer, _
                                ByVal ParamArray aspParams() As _
                                System.Data.SqlClient.SqlParameter)

        'function updates records in the table "Security".

        'returns:

        '   System.Void
        '       - there is no return value

        'uses parameters for updating columns with values.
        'must specify parameter names for all parameters used.

        '   intID
        '       - mandatory
        '       - Original datatype = System.Int32
        '       - in SQL Server table, data type of field "ID" is "int"

        Dim salCommands As New List(Of String)

        ' Every failure below reaches the caller as an ApplicationException from the last Catch,
        ' with the original exception kept as InnerException. This includes the name check.
        Try

            Dim sparParam As SqlClient.SqlParameter

            ' A Nothing element in aspParams fails here with a NullReferenceException, which is
            ' wrapped like any other error.
            For Each sparParam In aspParams

                ' The names are checked before any connection is opened, so a bad name fails
                ' without a round trip to the server.
                If sparParam.ParameterName.StartsWith("@") = False Then
                    ' This exception is caught by the Catch below and wrapped again. Callers
                    ' therefore see this text inside the outer "clsDbSecurity.Update" message.
                    Throw New ApplicationException(
                        "Parameter name missing leading '@'. Parameter: " &
                        sparParam.ParameterName)
                Else
                    ' Only the leading "@" is stripped. The rest of the name goes between brackets
                    ' as the column name, so it must match a column of [Security] as spelled, or
                    ' the statement fails when executed.
                    salCommands.Add("[" & sparParam.ParameterName.TrimStart(New Char() {"@"c}) & "] = " & sparParam.ParameterName)
                End If

            Next

            ' If aspParams is empty, the SET list is empty and SQL Server rejects the statement as
            ' a syntax error when it runs.
            Dim strSQL As String = "UPDATE [Security] SET " & _
                String.Join(", ", salCommands.ToArray) & _
                " WHERE [ID] = @ID"

            Using sqlConn As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)

                sqlConn.Open()

                Using sqlComd As New SqlClient.SqlCommand(strSQL, _
                                                    sqlConn)

                    With sqlComd

                        .CommandTimeout = 15

                        ' @ID is always added here, so callers must not pass a parameter named
                        ' "@ID" in aspParams. A second "@ID" makes the command fail.
                        .Parameters.Add("@ID", _
                            SqlDbType.Int).Value = intID

                        ' A SqlParameter can belong to only one parameter collection at a time.
                        ' Parameters still held by another command make AddRange throw.
                        .Parameters.AddRange(aspParams)

                        ' The affected-row count is ignored. If no row has this ID, nothing
                        ' changes and no error is raised.
                        .ExecuteNonQuery()

                    End With

                End Using

                ' Using disposes the connection even when an exception skips this Close.
                sqlConn.Close()

            End Using

        Catch ex As System.Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            Throw New ApplicationException( _
                "clsDbSecurity.Update: Error updating record in table """ & _
                "Security" & """: " & ex.Message, ex)

        End Try

    End Sub

    ''' <summary>
    ''' Same full-row update as the first overload, but on the caller's connection, which must
    ''' already be open and is left open. It cannot be used on a connection with a pending local
    ''' transaction, because the command carries none.
    ''' </summary>
    Friend Overloads Shared Sub Update( _
        ByVal scConnection As SqlClient.SqlConnection, _
        ByVal intID As Integer, _
        ByVal strFormName As String, _
        ByVal strClassName As String, _
        ByVal strControlType As String, _
        ByVal strControlName As String, _
        ByVal intControlIndex As Integer, _
        ByVal intReadDisableCode As Integer, _
        ByVal intChangeDisableCode As Integer, _
        ByVal strColumnTitle As String, _
        ByVal intStoreID As Integer)

        'function updates a record in the table "Security".

        'uses a pre-existing SQL connection.

        'returns:

        '   System.Void
        '       - there is no return value

        'arguments:

        '   scConnection
        '       - mandatory, pre-existing SQL connection
        '       - Original datatype = System.Data.SqlClient.SqlConnection

        '   intID
        '       - mandatory
        '       - Original datatype = System.Int32
        '       - in SQL Server table, data type of field "ID" is "int"

        '   strFormName
        '       - mandatory
        '       - Original datatype = System.String
        '       - in SQL Server table, data type of field "FormName" is "nvarchar(255)"

        '   strClassName
        '       - mandatory
        '       - Original datatype = System.String
        '       - in SQL Server table, data type of field "ClassName" is "nvarchar(255)"

        '   strControlType
        '       - mandatory
        '       - Original datatype = System.String
        '       - in SQL Server table, data type of field "ControlType" is "nvarchar(255)"

        '   strControlName
        '       - mandatory
        '       - Original datatype = System.String
        '       - in SQL Server table, data type of field "ControlName" is "nvarchar(255)"

        '   intControlIndex
        '       - mandatory
        '       - Original datatype = System.Int32
        '       - in SQL Server table, data type of field "ControlIndex" is "int"

        '   intReadDisableCode
        '       - mandatory
        '       - Original datatype = System.Int32
        '       - in SQL Server table, data type of field "ReadDisableCode" is "int"

        '   intChangeDisableCode
        '       - mandatory
        '       - Original datatype = System.Int32
        '       - in SQL Server table, data type of field "ChangeDisableCode" is "int"

        '   strColumnTitle
        '       - mandatory
        '       - Original datatype = System.String
        '       - in SQL Server table, data type of field "ColumnTitle" is "nvarchar"

        '   intStoreID
        '       - mandatory
        '       - Original datatype = System.Int32
        '       - in SQL Server table, data type of field "StoreID" is "int"

        Try

            ' Every column except ID is written, so callers must pass the current values for
            ' columns they do not intend to change.
            Const cstrSqlUpdate As String = "UPDATE [Security] SET " & _
            "[FormName] = @FormName, [ClassName] = @ClassName, [ControlType] = @ControlType, [ControlName] = @ControlName, [ControlIndex] = @ControlIndex, [ReadDisableCode] = @ReadDisableCode, [ChangeDisableCode] = @ChangeDisableCode, [ColumnTitle] = @ColumnTitle, [StoreID] = @StoreID WHERE [ID] = @ID"

            Using scCommand As New _
            SqlClient.SqlCommand(cstrSqlUpdate, scConnection)

                With scCommand

                    .CommandTimeout = 15

                    'ID
                    .Parameters.Add("@ID", SqlDbType.Int).Value = _
                     intID

                    'formname
                    If strFormName Is Nothing Then
                        ' Nothing stores NULL in FormName, replacing whatever was there.
                        .Parameters.Add("@FormName", _
                         SqlDbType.NVarChar).Value = DBNull.Value
                    Else
                        .Parameters.Add("@FormName", _
                         SqlDbType.NVarChar).Value = strFormName
                    End If

                    'classname
                    If strClassName Is Nothing Then
                        .Parameters.Add("@ClassName", _
                         SqlDbType.NVarChar).Value = DBNull.Value
                    Else
                        .Parameters.Add("@ClassName", _
                         SqlDbType.NVarChar).Value = strClassName
                    End If

                    'controltype
                    .Parameters.Add("@ControlType", _
                     SqlDbType.NVarChar).Value = strControlType

                    'controlname
                    .Parameters.Add("@ControlName", _
                     SqlDbType.NVarChar).Value = strControlName

                    'controlindex
                    .Parameters.Add("@ControlIndex", _
                     SqlDbType.Int).Value = intControlIndex

                    'readdisablecode
                    .Parameters.Add("@ReadDisableCode", _
                     SqlDbType.Int).Value = intReadDisableCode

                    'changedisablecode
                    .Parameters.Add("@ChangeDisableCode", _
                     SqlDbType.Int).Value = intChangeDisableCode

                    'columntitle
                    If strColumnTitle Is Nothing Then
                        .Parameters.Add("@ColumnTitle", _
                         SqlDbType.NVarChar).Value = DBNull.Value
                    Else
                        .Parameters.Add("@ColumnTitle", _
                         SqlDbType.NVarChar).Value = strColumnTitle
                    End If


                    'storeid
                    .Parameters.Add("@StoreID", _
                     SqlDbType.Int).Value = intStoreID

                    ' No row count is checked. A missing ID leaves the table unchanged without any
                    ' error.
                    .ExecuteNonQuery()

                End With

            End Using

        Catch ex As System.Threading.ThreadAbortException

            Throw

        Catch ex As Exception

            ' The caller's connection stays open after this error. Closing it is the caller's job.
            Throw New ApplicationException( _
                "clsDbSecurity.Update: Error updating record in table """ & _
                "Security" & """: " & ex.Message, ex)

        End Try

    End Sub

#End Region

End Class
