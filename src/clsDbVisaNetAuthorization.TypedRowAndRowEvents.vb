' Defines the strongly typed row for VisaNet authorization records and the event-argument type
' that reports changes to those rows. Every typed property reads or writes one column through the
' DataRow indexer. The indexer uses the column objects exposed by m_dtVisaNetAuthorization, so
' that field must be set before any accessor runs. Most columns follow a three-member pattern: a
' property that converts the stored object with CType, an IsXNull check, and a SetXNull method
' that stores System.Convert.DBNull. Reading a null cell through a property raises
' StrongTypingException, so callers test IsXNull first. Change notifications pair a
' clsDrVisaNetAuthorization with the DataRowAction that happened to it.
Partial Friend NotInheritable Class clsDbVisaNetAuthorization
    Partial Friend Class clsDrVisaNetAuthorization
        Inherits DataRow

#Region "Private Member Variables"
#End Region

#Region "Properties"
        ''' <summary>
        ''' Exposes the RequestGroupIIIVersionNumber column as a String. The getter converts the
        ''' stored object with CType, which returns the text for a string cell and throws
        ''' InvalidCastException for a DBNull cell, because Visual Basic does not convert DBNull to
        ''' String.
        ''' </summary>
        Public Property RequestGroupIIIVersionNumber() As String
            Get
                ' The Try turns the conversion failure into StrongTypingException and keeps the
                ' original InvalidCastException as InnerException, so the cause is still visible.
                ' Other conversion failures are not caught here.
                Try
                    Return CType(Me(Me.m_dtVisaNetAuthorization.RequestGroupIIIVersionNumberColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'RequestGroupIIIVersionNumber' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                ' Storing through the indexer lets the DataTable check the value against the
                ' column definition and raise its column and row change events before the value is
                ' kept.
                Me(Me.m_dtVisaNetAuthorization.RequestGroupIIIVersionNumberColumn) = Value
            End Set
        End Property

        ''' <summary>
        ''' Returns True when the cell holds DBNull. Call this before reading
        ''' RequestGroupIIIVersionNumber; reading after a True result would throw
        ''' StrongTypingException.
        ''' </summary>
        Public Function IsRequestGroupIIIVersionNumberNull() As Boolean
            Return Me.IsNull(Me.m_dtVisaNetAuthorization.RequestGroupIIIVersionNumberColumn)
        End Function

        ''' <summary>
        ''' Clears the column by storing System.Convert.DBNull. Afterwards
        ''' IsRequestGroupIIIVersionNumberNull returns True, and the property getter throws until a
        ''' new value is assigned.
        ''' </summary>
        Public Sub SetRequestGroupIIIVersionNumberNull()
            Me(Me.m_dtVisaNetAuthorization.RequestGroupIIIVersionNumberColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' Same read, check and clear trio bound to ResponseRecordFormatColumn. As a round trip,
        ''' SetResponseRecordFormatNull makes IsResponseRecordFormatNull return True, and a later
        ''' assignment of any string makes it False again.
        ''' </summary>
        Public Property ResponseRecordFormat() As String
            Get
                ' A DBNull cell makes the CType below fail, and the Catch rethrows that failure as
                ' StrongTypingException naming this column.
                Try
                    Return CType(Me(Me.m_dtVisaNetAuthorization.ResponseRecordFormatColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'ResponseRecordFormat' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.m_dtVisaNetAuthorization.ResponseRecordFormatColumn) = Value
            End Set
        End Property

        ''' <summary>
        ''' Checks the same cell the ResponseRecordFormat property reads, so a False result means
        ''' the getter will return a String without throwing.
        ''' </summary>
        Public Function IsResponseRecordFormatNull() As Boolean
            Return Me.IsNull(Me.m_dtVisaNetAuthorization.ResponseRecordFormatColumn)
        End Function

        Public Sub SetResponseRecordFormatNull()
            Me(Me.m_dtVisaNetAuthorization.ResponseRecordFormatColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' String accessor for ResponseApplicationTypeColumn. An empty string is a stored value and
        ''' reads back normally, while a DBNull cell throws, so an empty string and a cleared column
        ''' are distinct states.
        ''' </summary>
        Public Property ResponseApplicationType() As String
            Get
                Try
                    Return CType(Me(Me.m_dtVisaNetAuthorization.ResponseApplicationTypeColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'ResponseApplicationType' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.m_dtVisaNetAuthorization.ResponseApplicationTypeColumn) = Value
            End Set
        End Property

        ''' <summary>
        ''' Use this rather than comparing the property to an empty string, because reading the
        ''' property on a DBNull cell throws instead of returning a blank.
        ''' </summary>
        Public Function IsResponseApplicationTypeNull() As Boolean
            Return Me.IsNull(Me.m_dtVisaNetAuthorization.ResponseApplicationTypeColumn)
        End Function

        Public Sub SetResponseApplicationTypeNull()
            Me(Me.m_dtVisaNetAuthorization.ResponseApplicationTypeColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' String accessor for ResponseReturnedACIColumn, with the same conversion and null
        ''' handling as the other text columns.
        ''' </summary>
        Public Property ResponseReturnedACI() As String
            Get
                Try
                    Return CType(Me(Me.m_dtVisaNetAuthorization.ResponseReturnedACIColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'ResponseReturnedACI' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.m_dtVisaNetAuthorization.ResponseReturnedACIColumn) = Value
            End Set
        End Property

        Public Function IsResponseReturnedACINull() As Boolean
            Return Me.IsNull(Me.m_dtVisaNetAuthorization.ResponseReturnedACIColumn)
        End Function

        Public Sub SetResponseReturnedACINull()
            Me(Me.m_dtVisaNetAuthorization.ResponseReturnedACIColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' String accessor for ResponseStoreNumberColumn. Although the value is a number in name,
        ''' it is kept as text, so leading characters such as zeros are neither parsed nor trimmed
        ''' by this code.
        ''' </summary>
        Public Property ResponseStoreNumber() As String
            Get
                Try
                    Return CType(Me(Me.m_dtVisaNetAuthorization.ResponseStoreNumberColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'ResponseStoreNumber' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.m_dtVisaNetAuthorization.ResponseStoreNumberColumn) = Value
            End Set
        End Property

        Public Function IsResponseStoreNumberNull() As Boolean
            Return Me.IsNull(Me.m_dtVisaNetAuthorization.ResponseStoreNumberColumn)
        End Function

        Public Sub SetResponseStoreNumberNull()
            Me(Me.m_dtVisaNetAuthorization.ResponseStoreNumberColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' String accessor for ResponseTerminalNumberColumn. Like the store number, it is held as
        ''' text with no numeric conversion here.
        ''' </summary>
        Public Property ResponseTerminalNumber() As String
            Get
                Try
                    Return CType(Me(Me.m_dtVisaNetAuthorization.ResponseTerminalNumberColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'ResponseTerminalNumber' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.m_dtVisaNetAuthorization.ResponseTerminalNumberColumn) = Value
            End Set
        End Property

        Public Function IsResponseTerminalNumberNull() As Boolean
            Return Me.IsNull(Me.m_dtVisaNetAuthorization.ResponseTerminalNumberColumn)
        End Function

        Public Sub SetResponseTerminalNumberNull()
            Me(Me.m_dtVisaNetAuthorization.ResponseTerminalNumberColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' String accessor for ResponseAuthorizationSourceCodeColumn. A DBNull cell surfaces as
        ''' StrongTypingException through the Catch below.
        ''' </summary>
        Public Property ResponseAuthorizationSourceCode() As String
            Get
                Try
                    Return CType(Me(Me.m_dtVisaNetAuthorization.ResponseAuthorizationSourceCodeColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'ResponseAuthorizationSourceCode' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.m_dtVisaNetAuthorization.ResponseAuthorizationSourceCodeColumn) = Value
            End Set
        End Property

        Public Function IsResponseAuthorizationSourceCodeNull() As Boolean
            Return Me.IsNull(Me.m_dtVisaNetAuthorization.ResponseAuthorizationSourceCodeColumn)
        End Function

        Public Sub SetResponseAuthorizationSourceCodeNull()
            Me(Me.m_dtVisaNetAuthorization.ResponseAuthorizationSourceCodeColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' String accessor for ResponseTransactionSequenceNumberColumn. It is text, so ordering or
        ''' incrementing must be done by the caller after parsing.
        ''' </summary>
        Public Property ResponseTransactionSequenceNumber() As String
            Get
                Try
                    Return CType(Me(Me.m_dtVisaNetAuthorization.ResponseTransactionSequenceNumberColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'ResponseTransactionSequenceNumber' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.m_dtVisaNetAuthorization.ResponseTransactionSequenceNumberColumn) = Value
            End Set
        End Property

        Public Function IsResponseTransactionSequenceNumberNull() As Boolean
            Return Me.IsNull(Me.m_dtVisaNetAuthorization.ResponseTransactionSequenceNumberColumn)
        End Function

        Public Sub SetResponseTransactionSequenceNumberNull()
            Me(Me.m_dtVisaNetAuthorization.ResponseTransactionSequenceNumberColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' String accessor for ResponseResponseCodeColumn, following the same
        ''' DBNull-to-StrongTypingException rule as its neighbours.
        ''' </summary>
        Public Property ResponseResponseCode() As String
            Get
                Try
                    Return CType(Me(Me.m_dtVisaNetAuthorization.ResponseResponseCodeColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'ResponseResponseCode' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.m_dtVisaNetAuthorization.ResponseResponseCodeColumn) = Value
            End Set
        End Property

        Public Function IsResponseResponseCodeNull() As Boolean
            Return Me.IsNull(Me.m_dtVisaNetAuthorization.ResponseResponseCodeColumn)
        End Function

        Public Sub SetResponseResponseCodeNull()
            Me(Me.m_dtVisaNetAuthorization.ResponseResponseCodeColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' String accessor for ResponseApprovalCodeColumn. Test IsResponseApprovalCodeNull before
        ''' reading, because a row without an approval code throws rather than returning an empty
        ''' value.
        ''' </summary>
        Public Property ResponseApprovalCode() As String
            Get
                Try
                    Return CType(Me(Me.m_dtVisaNetAuthorization.ResponseApprovalCodeColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'ResponseApprovalCode' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.m_dtVisaNetAuthorization.ResponseApprovalCodeColumn) = Value
            End Set
        End Property

        Public Function IsResponseApprovalCodeNull() As Boolean
            Return Me.IsNull(Me.m_dtVisaNetAuthorization.ResponseApprovalCodeColumn)
        End Function

        Public Sub SetResponseApprovalCodeNull()
            Me(Me.m_dtVisaNetAuthorization.ResponseApprovalCodeColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' Unlike the text accessors, this getter unboxes a stored Date. A DBNull cell cannot
        ''' become a Date, so it takes the same StrongTypingException path.
        ''' </summary>
        Public Property ResponseLocalTransactionDateTime() As Date
            Get
                Try
                    Return CType(Me(Me.m_dtVisaNetAuthorization.ResponseLocalTransactionDateTimeColumn), Date)
                Catch e As InvalidCastException
                    ' The message literal is split with & only to fit the line; it forms one
                    ' string naming the column.
                    Throw New StrongTypingException("The value for column 'ResponseLocalTransactionDateTime' in table 'dtDataTable' is DBNu" & _
                            "ll.", e)
                End Try
            End Get
            Set(ByVal Value As Date)
                ' Date is a value type, so assigning Nothing from Visual Basic stores the default
                ' Date, which is a real value and not null. Use
                ' SetResponseLocalTransactionDateTimeNull to mark the time as absent.
                Me(Me.m_dtVisaNetAuthorization.ResponseLocalTransactionDateTimeColumn) = Value
            End Set
        End Property

        Public Function IsResponseLocalTransactionDateTimeNull() As Boolean
            Return Me.IsNull(Me.m_dtVisaNetAuthorization.ResponseLocalTransactionDateTimeColumn)
        End Function

        Public Sub SetResponseLocalTransactionDateTimeNull()
            Me(Me.m_dtVisaNetAuthorization.ResponseLocalTransactionDateTimeColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' String accessor for ResponseAuthorizationResponseTextColumn. Its message literal is
        ''' split the same way as the Date accessor's.
        ''' </summary>
        Public Property ResponseAuthorizationResponseText() As String
            Get
                Try
                    Return CType(Me(Me.m_dtVisaNetAuthorization.ResponseAuthorizationResponseTextColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'ResponseAuthorizationResponseText' in table 'dtDataTable' is DBNu" & _
                            "ll.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.m_dtVisaNetAuthorization.ResponseAuthorizationResponseTextColumn) = Value
            End Set
        End Property

        Public Function IsResponseAuthorizationResponseTextNull() As Boolean
            Return Me.IsNull(Me.m_dtVisaNetAuthorization.ResponseAuthorizationResponseTextColumn)
        End Function

        Public Sub SetResponseAuthorizationResponseTextNull()
            Me(Me.m_dtVisaNetAuthorization.ResponseAuthorizationResponseTextColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' String accessor for ResponseAVSResultCodeColumn, with the usual Is and Set helpers for
        ''' null handling.
        ''' </summary>
        Public Property ResponseAVSResultCode() As String
            Get
                Try
                    Return CType(Me(Me.m_dtVisaNetAuthorization.ResponseAVSResultCodeColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'ResponseAVSResultCode' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.m_dtVisaNetAuthorization.ResponseAVSResultCodeColumn) = Value
            End Set
        End Property

        Public Function IsResponseAVSResultCodeNull() As Boolean
            Return Me.IsNull(Me.m_dtVisaNetAuthorization.ResponseAVSResultCodeColumn)
        End Function

        Public Sub SetResponseAVSResultCodeNull()
            Me(Me.m_dtVisaNetAuthorization.ResponseAVSResultCodeColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' String accessor for ResponseRetrievalReferenceNumberColumn. Reference numbers stay as
        ''' text here.
        ''' </summary>
        Public Property ResponseRetrievalReferenceNumber() As String
            Get
                Try
                    Return CType(Me(Me.m_dtVisaNetAuthorization.ResponseRetrievalReferenceNumberColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'ResponseRetrievalReferenceNumber' in table 'dtDataTable' is DBNul" & _
                            "l.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.m_dtVisaNetAuthorization.ResponseRetrievalReferenceNumberColumn) = Value
            End Set
        End Property

        Public Function IsResponseRetrievalReferenceNumberNull() As Boolean
            Return Me.IsNull(Me.m_dtVisaNetAuthorization.ResponseRetrievalReferenceNumberColumn)
        End Function

        Public Sub SetResponseRetrievalReferenceNumberNull()
            Me(Me.m_dtVisaNetAuthorization.ResponseRetrievalReferenceNumberColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' String accessor for ResponseMarketSpecificDataIDColumn, following the common pattern.
        ''' </summary>
        Public Property ResponseMarketSpecificDataID() As String
            Get
                Try
                    Return CType(Me(Me.m_dtVisaNetAuthorization.ResponseMarketSpecificDataIDColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'ResponseMarketSpecificDataID' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.m_dtVisaNetAuthorization.ResponseMarketSpecificDataIDColumn) = Value
            End Set
        End Property

        Public Function IsResponseMarketSpecificDataIDNull() As Boolean
            Return Me.IsNull(Me.m_dtVisaNetAuthorization.ResponseMarketSpecificDataIDColumn)
        End Function

        Public Sub SetResponseMarketSpecificDataIDNull()
            Me(Me.m_dtVisaNetAuthorization.ResponseMarketSpecificDataIDColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' String accessor for ResponseTransactionIDColumn. A missing identifier must be detected
        ''' with IsResponseTransactionIDNull, because the getter throws on DBNull.
        ''' </summary>
        Public Property ResponseTransactionID() As String
            Get
                Try
                    Return CType(Me(Me.m_dtVisaNetAuthorization.ResponseTransactionIDColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'ResponseTransactionID' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.m_dtVisaNetAuthorization.ResponseTransactionIDColumn) = Value
            End Set
        End Property

        Public Function IsResponseTransactionIDNull() As Boolean
            Return Me.IsNull(Me.m_dtVisaNetAuthorization.ResponseTransactionIDColumn)
        End Function

        Public Sub SetResponseTransactionIDNull()
            Me(Me.m_dtVisaNetAuthorization.ResponseTransactionIDColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' String accessor for ResponseValidationCodeColumn, following the common pattern.
        ''' </summary>
        Public Property ResponseValidationCode() As String
            Get
                Try
                    Return CType(Me(Me.m_dtVisaNetAuthorization.ResponseValidationCodeColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'ResponseValidationCode' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.m_dtVisaNetAuthorization.ResponseValidationCodeColumn) = Value
            End Set
        End Property

        Public Function IsResponseValidationCodeNull() As Boolean
            Return Me.IsNull(Me.m_dtVisaNetAuthorization.ResponseValidationCodeColumn)
        End Function

        Public Sub SetResponseValidationCodeNull()
            Me(Me.m_dtVisaNetAuthorization.ResponseValidationCodeColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' Integer accessor. The getter unboxes the cell, so DBNull throws StrongTypingException.
        ''' Assigning 0 stores a real zero, distinct from null, so a row with no batch must be
        ''' marked with SetVisaNetBatchIDNull rather than a numeric sentinel.
        ''' </summary>
        Public Property VisaNetBatchID() As Integer
            Get
                Try
                    Return CType(Me(Me.m_dtVisaNetAuthorization.VisaNetBatchIDColumn), Integer)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'VisaNetBatchID' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Integer)
                Me(Me.m_dtVisaNetAuthorization.VisaNetBatchIDColumn) = Value
            End Set
        End Property

        ''' <summary>
        ''' Lets callers tell a row with no batch apart from one whose batch value is 0, since both
        ''' would otherwise be indistinguishable to code that only reads the property.
        ''' </summary>
        Public Function IsVisaNetBatchIDNull() As Boolean
            Return Me.IsNull(Me.m_dtVisaNetAuthorization.VisaNetBatchIDColumn)
        End Function

        Public Sub SetVisaNetBatchIDNull()
            Me(Me.m_dtVisaNetAuthorization.VisaNetBatchIDColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' Integer accessor for StatusColumn, with the same unboxing and null rules as
        ''' VisaNetBatchID. Any Integer, including negative values, is passed through to the column
        ''' unchanged by this code.
        ''' </summary>
        Public Property Status() As Integer
            Get
                Try
                    Return CType(Me(Me.m_dtVisaNetAuthorization.StatusColumn), Integer)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'Status' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Integer)
                Me(Me.m_dtVisaNetAuthorization.StatusColumn) = Value
            End Set
        End Property

        ''' <summary>
        ''' Returns True for a status that was never set or was cleared. Reading Status in that
        ''' state throws StrongTypingException.
        ''' </summary>
        Public Function IsStatusNull() As Boolean
            Return Me.IsNull(Me.m_dtVisaNetAuthorization.StatusColumn)
        End Function

        Public Sub SetStatusNull()
            Me(Me.m_dtVisaNetAuthorization.StatusColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' Byte array accessor for DBTimeStampColumn. CType here is a reference conversion, so it
        ''' succeeds only when the cell actually holds a Byte(), and a DBNull cell is rejected with
        ''' StrongTypingException.
        ''' </summary>
        Public Property DBTimeStamp() As Byte()
            Get
                Try
                    Return CType(Me(Me.m_dtVisaNetAuthorization.DBTimeStampColumn), Byte())
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'DBTimeStamp' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Byte())
                ' Stores the array passed in. Assigning Nothing is not the same as calling
                ' SetDBTimeStampNull, which stores DBNull explicitly.
                Me(Me.m_dtVisaNetAuthorization.DBTimeStampColumn) = Value
            End Set
        End Property

        Public Function IsDBTimeStampNull() As Boolean
            Return Me.IsNull(Me.m_dtVisaNetAuthorization.DBTimeStampColumn)
        End Function

        Public Sub SetDBTimeStampNull()
            Me(Me.m_dtVisaNetAuthorization.DBTimeStampColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' String accessor for RequestSharingGroupColumn, the request-side counterpart of
        ''' ResponseSharingGroup. The two columns are independent, and setting one does not touch
        ''' the other.
        ''' </summary>
        Public Property RequestSharingGroup() As String
            Get
                Try
                    Return CType(Me(Me.m_dtVisaNetAuthorization.RequestSharingGroupColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'RequestSharingGroup' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.m_dtVisaNetAuthorization.RequestSharingGroupColumn) = Value
            End Set
        End Property

        Public Function IsRequestSharingGroupNull() As Boolean
            Return Me.IsNull(Me.m_dtVisaNetAuthorization.RequestSharingGroupColumn)
        End Function

        Public Sub SetRequestSharingGroupNull()
            Me(Me.m_dtVisaNetAuthorization.RequestSharingGroupColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' String accessor for ResponseSharingGroupColumn, following the common pattern.
        ''' </summary>
        Public Property ResponseSharingGroup() As String
            Get
                Try
                    Return CType(Me(Me.m_dtVisaNetAuthorization.ResponseSharingGroupColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'ResponseSharingGroup' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.m_dtVisaNetAuthorization.ResponseSharingGroupColumn) = Value
            End Set
        End Property

        Public Function IsResponseSharingGroupNull() As Boolean
            Return Me.IsNull(Me.m_dtVisaNetAuthorization.ResponseSharingGroupColumn)
        End Function

        Public Sub SetResponseSharingGroupNull()
            Me(Me.m_dtVisaNetAuthorization.ResponseSharingGroupColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' String accessor for ResponseSystemTraceAuditNumberColumn, held as text with the usual
        ''' null helpers.
        ''' </summary>
        Public Property ResponseSystemTraceAuditNumber() As String
            Get
                Try
                    Return CType(Me(Me.m_dtVisaNetAuthorization.ResponseSystemTraceAuditNumberColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'ResponseSystemTraceAuditNumber' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.m_dtVisaNetAuthorization.ResponseSystemTraceAuditNumberColumn) = Value
            End Set
        End Property

        Public Function IsResponseSystemTraceAuditNumberNull() As Boolean
            Return Me.IsNull(Me.m_dtVisaNetAuthorization.ResponseSystemTraceAuditNumberColumn)
        End Function

        Public Sub SetResponseSystemTraceAuditNumberNull()
            Me(Me.m_dtVisaNetAuthorization.ResponseSystemTraceAuditNumberColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' String accessor for ResponseHostMessageIdentifierColumn, following the common pattern.
        ''' </summary>
        Public Property ResponseHostMessageIdentifier() As String
            Get
                Try
                    Return CType(Me(Me.m_dtVisaNetAuthorization.ResponseHostMessageIdentifierColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'ResponseHostMessageIdentifier' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.m_dtVisaNetAuthorization.ResponseHostMessageIdentifierColumn) = Value
            End Set
        End Property

        Public Function IsResponseHostMessageIdentifierNull() As Boolean
            Return Me.IsNull(Me.m_dtVisaNetAuthorization.ResponseHostMessageIdentifierColumn)
        End Function

        Public Sub SetResponseHostMessageIdentifierNull()
            Me(Me.m_dtVisaNetAuthorization.ResponseHostMessageIdentifierColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' Differs from its neighbours. The getter has no Try, and no
        ''' IsResponseTransactionStatusCodeNull or SetResponseTransactionStatusCodeNull members
        ''' appear here, so a DBNull cell surfaces as a plain InvalidCastException rather than
        ''' StrongTypingException. To check for null first, use the inherited IsNull with
        ''' ResponseTransactionStatusCodeColumn.
        ''' </summary>
        Public Property ResponseTransactionStatusCode() As String
            Get
                Return CType(Me(Me.m_dtVisaNetAuthorization.ResponseTransactionStatusCodeColumn), String)
            End Get
            Set(ByVal Value As String)
                Me(Me.m_dtVisaNetAuthorization.ResponseTransactionStatusCodeColumn) = Value
            End Set
        End Property

        ''' <summary>
        ''' The settlement date is exposed as a String, so this accessor does no date parsing or
        ''' range checking. Any date handling belongs to the caller.
        ''' </summary>
        Public Property SettlementDate() As String
            Get
                Try
                    Return CType(Me(Me.m_dtVisaNetAuthorization.SettlementDateColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'SettlementDate' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.m_dtVisaNetAuthorization.SettlementDateColumn) = Value
            End Set
        End Property

        ''' <summary>
        ''' Returns True when no settlement date is stored. As with the other text columns, an empty
        ''' string is a stored value and does not count as null.
        ''' </summary>
        Public Function IsSettlementDateNull() As Boolean
            Return Me.IsNull(Me.m_dtVisaNetAuthorization.SettlementDateColumn)
        End Function

        Public Sub SetSettlementDateNull()
            Me(Me.m_dtVisaNetAuthorization.SettlementDateColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' Decimal accessor for ResponseApprovedAmountColumn. The getter unboxes to Decimal, and a
        ''' DBNull cell throws StrongTypingException. An amount of 0D is a real approved amount,
        ''' distinct from a cleared column.
        ''' </summary>
        Public Property ResponseApprovedAmount() As Decimal
            Get
                Try
                    Return CType(Me(Me.m_dtVisaNetAuthorization.ResponseApprovedAmountColumn), Decimal)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'ResponseApprovedAmount' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Decimal)
                Me(Me.m_dtVisaNetAuthorization.ResponseApprovedAmountColumn) = Value
            End Set
        End Property

        ''' <summary>
        ''' Distinguishes a missing approved amount from a zero amount. For example, after
        ''' SetResponseApprovedAmountNull this returns True, while after assigning 0D it returns
        ''' False and the property reads 0.
        ''' </summary>
        Public Function IsResponseApprovedAmountNull() As Boolean
            Return Me.IsNull(Me.m_dtVisaNetAuthorization.ResponseApprovedAmountColumn)
        End Function

        Public Sub SetResponseApprovedAmountNull()
            Me(Me.m_dtVisaNetAuthorization.ResponseApprovedAmountColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' String accessor for ResponseCardLevelColumn, following the same
        ''' DBNull-to-StrongTypingException rule as the other text columns.
        ''' </summary>
        Public Property ResponseCardLevel() As String
            Get
                Try
                    Return CType(Me(Me.m_dtVisaNetAuthorization.ResponseCardLevelColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("The value for column 'ResponseCardLevel' in table 'dtDataTable' is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.m_dtVisaNetAuthorization.ResponseCardLevelColumn) = Value
            End Set
        End Property

        Public Function IsResponseCardLevelNull() As Boolean
            Return Me.IsNull(Me.m_dtVisaNetAuthorization.ResponseCardLevelColumn)
        End Function

        ''' <summary>
        ''' Clears the card level by storing System.Convert.DBNull. Afterwards
        ''' IsResponseCardLevelNull returns True, and reading ResponseCardLevel throws until a new
        ''' value is assigned.
        ''' </summary>
        Public Sub SetResponseCardLevelNull()
            Me(Me.m_dtVisaNetAuthorization.ResponseCardLevelColumn) = System.Convert.DBNull
        End Sub
#End Region
    End Class

#Region "Event Argument Classes"
    ''' <summary>
    ''' Payload for row change notifications. Both fields are written only in the constructor and
    ''' exposed through read-only properties, so a handler always sees the row and action supplied
    ''' when the arguments were built.
    ''' </summary>
    Friend Class clsDtVisaNetAuthorizationRowChangeEventArgs
        Inherits EventArgs
        ''' <summary>
        ''' The row the notification concerns, returned unchanged by Row.
        ''' </summary>
        Private eventRow As clsDrVisaNetAuthorization
        ''' <summary>
        ''' The DataRowAction describing the change, such as Add, Change or Delete, returned
        ''' unchanged by Action.
        ''' </summary>
        Private eventAction As DataRowAction

        ''' <summary>
        ''' Performs no argument checks. A Nothing row is stored as given and comes back as Nothing
        ''' from Row.
        ''' </summary>
        Public Sub New(ByVal row As clsDrVisaNetAuthorization, ByVal action As DataRowAction)
            MyBase.New()
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        ''' <summary>
        ''' Gives handlers the typed row directly, so they can use the column properties without
        ''' casting from DataRow.
        ''' </summary>
        Public ReadOnly Property Row() As clsDrVisaNetAuthorization
            Get
                Return Me.eventRow
            End Get
        End Property

        ''' <summary>
        ''' Lets handlers branch on the kind of change; for example, they can skip reading column
        ''' properties when the action is Delete.
        ''' </summary>
        Public ReadOnly Property Action() As DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class
#End Region
End Class
