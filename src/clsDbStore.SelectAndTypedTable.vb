' Filters an in-memory "Store" table by turning SqlParameter name/value pairs into a
' DataTable.Select expression, and defines the typed table that holds those rows. Both lookup
' functions build one "Column = literal" term per parameter, join the terms with AND and run
' Select on the table passed in. One returns only the first match; the other copies every match
' into a fresh table. The typed table creates its 29 columns in InitClass when built by the public
' constructor, or rebinds its column fields by name in InitVars after Clone or deserialization,
' and the column properties depend on one of the two having run. Base row events are re-raised as
' typed events carrying the row cast to clsDrStore.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbStore

  Friend Shared Function LookupDataRowFromTable(ByVal dtTable As clsDbStore.clsDtStore, ByVal ParamArray aspParams() As SqlParameter) As clsDbStore.clsDrStore
    'Return the first datarow that matches the parameters
    Dim aclsDrResults() As clsDbStore.clsDrStore
    Dim alsCriteria As New List(Of String)
    Try
      'We need to turn the parameters list into a WHERE clause
      For Each spParam As SqlParameter In aspParams
        ' The name must start with '@' because Substring(1) below strips that character to get the
        ' column name, e.g. "@StoreCode" becomes StoreCode; a bare "StoreCode" would otherwise
        ' lose its first letter.
        If Not (spParam.ParameterName.StartsWith("@")) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        If TypeOf spParam.Value Is String Then
          ' Strings are single-quoted with embedded quotes doubled, so a value of O'Neil becomes
          ' Name = 'O''Neil'. Because this branch comes before IsNumeric, a string holding "123"
          ' is still compared as quoted text, not as a number.
          alsCriteria.Add(spParam.ParameterName.Substring(1) & " = '" & CStr(spParam.Value).Replace("'", "''") & "'")
        ElseIf TypeOf spParam.Value Is Boolean Then
          ' CStr turns the Boolean into True or False, so the term reads like Inactive = 'False'.
          alsCriteria.Add(spParam.ParameterName.Substring(1) & " = '" & CStr(CBool(spParam.Value)) & "'")
        ElseIf TypeOf spParam.Value Is Date Then
          ' Dates go between # delimiters and are formatted with the invariant culture, so the
          ' filter text is in month/day/year order whatever the current thread's culture is.
          alsCriteria.Add(String.Format(Globalization.CultureInfo.InvariantCulture.DateTimeFormat, spParam.ParameterName.Substring(1) & " = #{0}#", spParam.Value))
        ElseIf IsNumeric(spParam.Value) Then
          ' The invariant number format always uses '.' as the decimal separator, so 2.5 yields
          ' RetryDelay = 2.5 even under a culture that writes 2,5.
          alsCriteria.Add(String.Format(Globalization.CultureInfo.InvariantCulture.NumberFormat, spParam.ParameterName.Substring(1) & " = {0}", spParam.Value))
        Else
          ' Any other value type, such as the Byte() used by DBTimeStamp, is rejected here, and
          ' the outer Catch then wraps this exception once more.
          Throw New ApplicationException("Cannot select by data type '" & spParam.Value.GetType.ToString & "' on field [" & spParam.ParameterName.Substring(1) & "]")
        End If
      Next

      ' Two parameters @StoreCode = "A1" and @Inactive = False give the filter StoreCode = 'A1'
      ' AND Inactive = 'False'.
      aclsDrResults = dtTable.Select(String.Join(" AND ", alsCriteria.ToArray))

      ' An empty result is reported as Nothing rather than as an exception, so callers must test
      ' for Nothing before using the row.
      If (aclsDrResults Is Nothing) OrElse (aclsDrResults.Length = 0) Then Return Nothing

      ' When several rows match, only the first one in the array Select returned is used and the
      ' rest are ignored.
      Return aclsDrResults(0)

    Catch ex As System.Threading.ThreadAbortException
      ' Rethrown as is, so the general handler below does not wrap a thread abort in an
      ' ApplicationException.
      Throw

    Catch ex As Exception
      ' Every other failure, including the bad-name and bad-type exceptions thrown above, is
      ' rethrown with this method's name prefixed to the message and the original kept as the
      ' inner exception.
      Throw New ApplicationException("clsDbStore.LookupDataRowFromTable: Error filtering data in table ""Store"": " & ex.Message, ex)
    End Try
  End Function

  ''' <summary>
  ''' Builds the same filter as LookupDataRowFromTable but returns a new table holding copies of all
  ''' matching rows; with no match the table is empty rather than Nothing.
  ''' </summary>
  Friend Shared Function LookupDataTableFromTable(ByVal dtTable As clsDbStore.clsDtStore, ByVal ParamArray aspParams() As SqlParameter) As clsDbStore.clsDtStore
    'Return the data table, filtered to the select condidions
    Dim aclsDrResults() As clsDbStore.clsDrStore
    Dim dtTemp As clsDbStore.clsDtStore
    Dim alsCriteria As New List(Of String)
    Try
      ' Created through the public constructor, so the new table already has the full Store column
      ' set that ImportRow needs in order to copy values by column.
      dtTemp = New clsDbStore.clsDtStore
      'We need to turn the parameters list into a WHERE clause
      For Each spParam As SqlParameter In aspParams
        If Not (spParam.ParameterName.StartsWith("@")) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        If TypeOf spParam.Value Is String Then
          alsCriteria.Add(spParam.ParameterName.Substring(1) & " = '" & CStr(spParam.Value).Replace("'", "''") & "'")
        ElseIf TypeOf spParam.Value Is Boolean Then
          alsCriteria.Add(spParam.ParameterName.Substring(1) & " = '" & CStr(CBool(spParam.Value)) & "'")
        ElseIf TypeOf spParam.Value Is Date Then
          alsCriteria.Add(String.Format(Globalization.CultureInfo.InvariantCulture.DateTimeFormat, spParam.ParameterName.Substring(1) & " = #{0}#", spParam.Value))
        ElseIf IsNumeric(spParam.Value) Then
          alsCriteria.Add(String.Format(Globalization.CultureInfo.InvariantCulture.NumberFormat, spParam.ParameterName.Substring(1) & " = {0}", spParam.Value))
        Else
          Throw New ApplicationException("Cannot select by data type '" & spParam.Value.GetType.ToString & "' on field [" & spParam.ParameterName.Substring(1) & "]")
        End If
      Next

      aclsDrResults = dtTable.Select(String.Join(" AND ", alsCriteria.ToArray))
      If aclsDrResults IsNot Nothing Then
        For Each clsDrResult As clsDbStore.clsDrStore In aclsDrResults
          ' ImportRow copies the row's values and row state into dtTemp; the source row stays in
          ' dtTable, so edits to the result do not touch the original table.
          dtTemp.ImportRow(clsDrResult)
        Next
      End If

    Catch ex As System.Threading.ThreadAbortException
      Throw

    Catch ex As Exception
      Throw New ApplicationException("clsDbStore.LookupDataTableFromTable: Error filtering data in table ""Store"": " & ex.Message, ex)
    End Try

    ' Reached only when the Try block completed, so a successful call always returns a table
    ' instance.
    Return dtTemp

  End Function

  Partial Friend Class clsDtStore
    Inherits TypedTableBase(Of clsDbStore.clsDrStore)

    ''' <summary>
    ''' Each of these fields caches one column of the table. They stay Nothing until InitClass
    ''' creates the columns or InitVars looks them up by name, and every ...Column property simply
    ''' returns its field.
    ''' </summary>
    Private m_dcID As DataColumn
    Private m_dcName As DataColumn
    Private m_dcStoreCode As DataColumn
    Private m_dcRegion As DataColumn
    Private m_dcAddress1 As DataColumn
    Private m_dcAddress2 As DataColumn
    Private m_dcCity As DataColumn
    Private m_dcCountry As DataColumn
    Private m_dcFaxNumber As DataColumn
    Private m_dcPhoneNumber As DataColumn
    Private m_dcState As DataColumn
    Private m_dcZip As DataColumn
    Private m_dcParentStoreID As DataColumn
    Private m_dcScheduleHourMask1 As DataColumn
    Private m_dcScheduleHourMask2 As DataColumn
    Private m_dcScheduleHourMask3 As DataColumn
    Private m_dcScheduleHourMask4 As DataColumn
    Private m_dcScheduleHourMask5 As DataColumn
    Private m_dcScheduleHourMask6 As DataColumn
    Private m_dcScheduleHourMask7 As DataColumn
    Private m_dcScheduleMinute As DataColumn
    Private m_dcRetryCount As DataColumn
    Private m_dcRetryDelay As DataColumn
    Private m_dcLastUpdated As DataColumn
    Private m_dcAccountName As DataColumn
    Private m_dcPassword As DataColumn
    Private m_dcDBTimeStamp As DataColumn
    Private m_dcInactive As DataColumn
    Private m_dcSyncedStoreStatus As DataColumn


    ''' <summary>
    ''' Builds an empty Store table; BeginInit and EndInit bracket the column creation done in
    ''' InitClass.
    ''' </summary>
    Public Sub New()
      MyBase.New()
      Me.TableName = "Store"
      Me.BeginInit()
      Me.InitClass()
      Me.EndInit()
    End Sub

    ''' <summary>
    ''' Copies table-level settings from another table. CaseSensitive, Locale and Namespace are set
    ''' only where the source differs from its own DataSet, so table.DataSet must not be Nothing. No
    ''' columns are added and InitVars is not called, so the column properties return Nothing
    ''' afterwards.
    ''' </summary>
    Friend Sub New(ByVal table As DataTable)
      MyBase.New()
      Me.TableName = table.TableName
      If (table.CaseSensitive <> table.DataSet.CaseSensitive) Then
        Me.CaseSensitive = table.CaseSensitive
      End If
      If (table.Locale.ToString <> table.DataSet.Locale.ToString) Then
        Me.Locale = table.Locale
      End If
      If (table.Namespace <> table.DataSet.Namespace) Then
        Me.Namespace = table.Namespace
      End If
      Me.Prefix = table.Prefix
      Me.MinimumCapacity = table.MinimumCapacity
    End Sub

    ''' <summary>
    ''' The base constructor restores the columns from the serialized data, and InitVars then points
    ''' the cached fields at those restored columns by name.
    ''' </summary>
    Protected Sub New(ByVal info As Runtime.Serialization.SerializationInfo, ByVal context As Runtime.Serialization.StreamingContext)
      MyBase.New(info, context)
      Me.InitVars()
    End Sub

    Public ReadOnly Property IDColumn() As DataColumn
      Get
        Return Me.m_dcID
      End Get
    End Property

    Public ReadOnly Property NameColumn() As DataColumn
      Get
        Return Me.m_dcName
      End Get
    End Property

    Public ReadOnly Property StoreCodeColumn() As DataColumn
      Get
        Return Me.m_dcStoreCode
      End Get
    End Property

    Public ReadOnly Property RegionColumn() As DataColumn
      Get
        Return Me.m_dcRegion
      End Get
    End Property

    Public ReadOnly Property Address1Column() As DataColumn
      Get
        Return Me.m_dcAddress1
      End Get
    End Property

    Public ReadOnly Property Address2Column() As DataColumn
      Get
        Return Me.m_dcAddress2
      End Get
    End Property

    Public ReadOnly Property CityColumn() As DataColumn
      Get
        Return Me.m_dcCity
      End Get
    End Property

    Public ReadOnly Property CountryColumn() As DataColumn
      Get
        Return Me.m_dcCountry
      End Get
    End Property

    Public ReadOnly Property FaxNumberColumn() As DataColumn
      Get
        Return Me.m_dcFaxNumber
      End Get
    End Property

    Public ReadOnly Property PhoneNumberColumn() As DataColumn
      Get
        Return Me.m_dcPhoneNumber
      End Get
    End Property

    Public ReadOnly Property StateColumn() As DataColumn
      Get
        Return Me.m_dcState
      End Get
    End Property

    Public ReadOnly Property ZipColumn() As DataColumn
      Get
        Return Me.m_dcZip
      End Get
    End Property

    Public ReadOnly Property ParentStoreIDColumn() As DataColumn
      Get
        Return Me.m_dcParentStoreID
      End Get
    End Property

    Public ReadOnly Property ScheduleHourMask1Column() As DataColumn
      Get
        Return Me.m_dcScheduleHourMask1
      End Get
    End Property

    Public ReadOnly Property ScheduleHourMask2Column() As DataColumn
      Get
        Return Me.m_dcScheduleHourMask2
      End Get
    End Property

    Public ReadOnly Property ScheduleHourMask3Column() As DataColumn
      Get
        Return Me.m_dcScheduleHourMask3
      End Get
    End Property

    Public ReadOnly Property ScheduleHourMask4Column() As DataColumn
      Get
        Return Me.m_dcScheduleHourMask4
      End Get
    End Property

    Public ReadOnly Property ScheduleHourMask5Column() As DataColumn
      Get
        Return Me.m_dcScheduleHourMask5
      End Get
    End Property

    Public ReadOnly Property ScheduleHourMask6Column() As DataColumn
      Get
        Return Me.m_dcScheduleHourMask6
      End Get
    End Property

    Public ReadOnly Property ScheduleHourMask7Column() As DataColumn
      Get
        Return Me.m_dcScheduleHourMask7
      End Get
    End Property

    Public ReadOnly Property ScheduleMinuteColumn() As DataColumn
      Get
        Return Me.m_dcScheduleMinute
      End Get
    End Property

    Public ReadOnly Property RetryCountColumn() As DataColumn
      Get
        Return Me.m_dcRetryCount
      End Get
    End Property

    Public ReadOnly Property RetryDelayColumn() As DataColumn
      Get
        Return Me.m_dcRetryDelay
      End Get
    End Property

    Public ReadOnly Property LastUpdatedColumn() As DataColumn
      Get
        Return Me.m_dcLastUpdated
      End Get
    End Property

    Public ReadOnly Property AccountNameColumn() As DataColumn
      Get
        Return Me.m_dcAccountName
      End Get
    End Property

    Public ReadOnly Property PasswordColumn() As DataColumn
      Get
        Return Me.m_dcPassword
      End Get
    End Property

    Public ReadOnly Property DBTimeStampColumn() As DataColumn
      Get
        Return Me.m_dcDBTimeStamp
      End Get
    End Property

    Public ReadOnly Property InactiveColumn() As DataColumn
      Get
        Return Me.m_dcInactive
      End Get
    End Property

    Public ReadOnly Property SyncedStoreStatusColumn() As DataColumn
      Get
        Return Me.m_dcSyncedStoreStatus
      End Get
    End Property

    ''' <summary>
    ''' Row count of the table, counting every row in Rows whatever its row state.
    ''' </summary>
    Public ReadOnly Property Count() As Integer
      Get
        Return Me.Rows.Count
      End Get
    End Property

    ''' <summary>
    ''' Indexes Rows and casts to the typed row; an index outside 0 to Count - 1 fails in the Rows
    ''' indexer.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal index As Integer) As clsDbStore.clsDrStore
      Get
        Return CType(Me.Rows(index), clsDbStore.clsDrStore)
      End Get
    End Property

    ''' <summary>
    ''' The four typed events are raised by the OnRow... overrides below, and only when at least one
    ''' handler is attached.
    ''' </summary>
    Public Event StoreRowChanging As StoreRowChangeEventHandler

    Public Event StoreRowChanged As StoreRowChangeEventHandler

    Public Event StoreRowDeleting As StoreRowChangeEventHandler

    Public Event StoreRowDeleted As StoreRowChangeEventHandler

    ''' <summary>
    ''' The row must be one made by this table, for example through NewStoreRow, since Rows.Add
    ''' rejects rows that belong to another table.
    ''' </summary>
    Public Overloads Sub AddStoreRow(ByVal row As clsDbStore.clsDrStore)
      Me.Rows.Add(row)
    End Sub

    ''' <summary>
    ''' Creates, fills and adds a row in one call and returns it. Its parameters follow the column
    ''' order InitClass sets up, minus DBTimeStamp, which the caller cannot supply.
    ''' </summary>
    Public Overloads Function AddStoreRow(ByVal ID As Integer, ByVal Name As String, ByVal StoreCode As String, ByVal Region As String, ByVal Address1 As String, ByVal Address2 As String, ByVal City As String, ByVal Country As String, ByVal FaxNumber As String, ByVal PhoneNumber As String, ByVal State As String, ByVal Zip As String, ByVal ParentStoreID As Integer, ByVal ScheduleHourMask1 As Integer, ByVal ScheduleHourMask2 As Integer, ByVal ScheduleHourMask3 As Integer, ByVal ScheduleHourMask4 As Integer, ByVal ScheduleHourMask5 As Integer, ByVal ScheduleHourMask6 As Integer, ByVal ScheduleHourMask7 As Integer, ByVal ScheduleMinute As Integer, ByVal RetryCount As Integer, ByVal RetryDelay As Integer, ByVal LastUpdated As Date, ByVal AccountName As String, ByVal Password As String, ByVal Inactive As Boolean, ByVal SyncedStoreStatus As Boolean) As clsDbStore.clsDrStore
      Dim rowclsDrStore As clsDbStore.clsDrStore = CType(Me.NewRow, clsDbStore.clsDrStore)
      ' Position matters: the array has 29 entries matched to columns by index, and the 27th slot
      ' is Nothing for DBTimeStamp. Adding or reordering a column in InitClass requires the same
      ' change here.
      Dim columnValuesArray() As Object = New Object() {ID, Name, StoreCode, Region, Address1, Address2, City, Country, FaxNumber, PhoneNumber, State, Zip, ParentStoreID, ScheduleHourMask1, ScheduleHourMask2, ScheduleHourMask3, ScheduleHourMask4, ScheduleHourMask5, ScheduleHourMask6, ScheduleHourMask7, ScheduleMinute, RetryCount, RetryDelay, LastUpdated, AccountName, Password, Nothing, Inactive, SyncedStoreStatus}
      ' The values are converted to each column's type and checked against AllowDBNull at this
      ' point, so a Nothing for a non-null column such as Name fails before the row is added.
      rowclsDrStore.ItemArray = columnValuesArray
      ' Adding the row runs constraint checks and fires OnRowChanging and OnRowChanged, so typed
      ' handlers see the new row.
      Me.Rows.Add(rowclsDrStore)
      Return rowclsDrStore
    End Function

    ''' <summary>
    ''' The base Clone gives a schema-only copy of the typed class, which CreateInstance guarantees.
    ''' InitVars then binds the clone's fields to the clone's own columns by name.
    ''' </summary>
    Public Overrides Function Clone() As DataTable
      Dim cln As clsDbStore.clsDtStore = CType(MyBase.Clone, clsDbStore.clsDtStore)
      cln.InitVars()
      Return cln
    End Function

    ''' <summary>
    ''' Lets the base Clone and similar copy operations produce a clsDtStore, which makes the cast
    ''' in Clone valid.
    ''' </summary>
    Protected Overrides Function CreateInstance() As DataTable
      Return New clsDbStore.clsDtStore()
    End Function

    ''' <summary>
    ''' Looks every column up by name in the existing collection, without creating any; a name that
    ''' is absent leaves its field Nothing, and the matching property then returns Nothing.
    ''' </summary>
    Friend Sub InitVars()
      Me.m_dcID = MyBase.Columns("ID")
      Me.m_dcName = MyBase.Columns("Name")
      Me.m_dcStoreCode = MyBase.Columns("StoreCode")
      Me.m_dcRegion = MyBase.Columns("Region")
      Me.m_dcAddress1 = MyBase.Columns("Address1")
      Me.m_dcAddress2 = MyBase.Columns("Address2")
      Me.m_dcCity = MyBase.Columns("City")
      Me.m_dcCountry = MyBase.Columns("Country")
      Me.m_dcFaxNumber = MyBase.Columns("FaxNumber")
      Me.m_dcPhoneNumber = MyBase.Columns("PhoneNumber")
      Me.m_dcState = MyBase.Columns("State")
      Me.m_dcZip = MyBase.Columns("Zip")
      Me.m_dcParentStoreID = MyBase.Columns("ParentStoreID")
      Me.m_dcScheduleHourMask1 = MyBase.Columns("ScheduleHourMask1")
      Me.m_dcScheduleHourMask2 = MyBase.Columns("ScheduleHourMask2")
      Me.m_dcScheduleHourMask3 = MyBase.Columns("ScheduleHourMask3")
      Me.m_dcScheduleHourMask4 = MyBase.Columns("ScheduleHourMask4")
      Me.m_dcScheduleHourMask5 = MyBase.Columns("ScheduleHourMask5")
      Me.m_dcScheduleHourMask6 = MyBase.Columns("ScheduleHourMask6")
      Me.m_dcScheduleHourMask7 = MyBase.Columns("ScheduleHourMask7")
      Me.m_dcScheduleMinute = MyBase.Columns("ScheduleMinute")
      Me.m_dcRetryCount = MyBase.Columns("RetryCount")
      Me.m_dcRetryDelay = MyBase.Columns("RetryDelay")
      Me.m_dcLastUpdated = MyBase.Columns("LastUpdated")
      Me.m_dcAccountName = MyBase.Columns("AccountName")
      Me.m_dcPassword = MyBase.Columns("Password")
      Me.m_dcDBTimeStamp = MyBase.Columns("DBTimeStamp")
      Me.m_dcInactive = MyBase.Columns("Inactive")
      Me.m_dcSyncedStoreStatus = MyBase.Columns("SyncedStoreStatus")
    End Sub

    ''' <summary>
    ''' Creates the columns in the order that fixes each one's position, which AddStoreRow's value
    ''' array relies on. Only LastUpdated and DBTimeStamp accept DBNull; all other columns are
    ''' required.
    ''' </summary>
    Private Sub InitClass()
      Me.m_dcID = New DataColumn("ID", GetType(Integer), Nothing, System.Data.MappingType.Element)
      Me.m_dcID.AllowDBNull = False
      MyBase.Columns.Add(Me.m_dcID)
      Me.m_dcName = New DataColumn("Name", GetType(String), Nothing, System.Data.MappingType.Element)
      Me.m_dcName.AllowDBNull = False
      MyBase.Columns.Add(Me.m_dcName)
      Me.m_dcStoreCode = New DataColumn("StoreCode", GetType(String), Nothing, System.Data.MappingType.Element)
      Me.m_dcStoreCode.AllowDBNull = False
      MyBase.Columns.Add(Me.m_dcStoreCode)
      Me.m_dcRegion = New DataColumn("Region", GetType(String), Nothing, System.Data.MappingType.Element)
      Me.m_dcRegion.AllowDBNull = False
      MyBase.Columns.Add(Me.m_dcRegion)
      Me.m_dcAddress1 = New DataColumn("Address1", GetType(String), Nothing, System.Data.MappingType.Element)
      Me.m_dcAddress1.AllowDBNull = False
      MyBase.Columns.Add(Me.m_dcAddress1)
      Me.m_dcAddress2 = New DataColumn("Address2", GetType(String), Nothing, System.Data.MappingType.Element)
      Me.m_dcAddress2.AllowDBNull = False
      MyBase.Columns.Add(Me.m_dcAddress2)
      Me.m_dcCity = New DataColumn("City", GetType(String), Nothing, System.Data.MappingType.Element)
      Me.m_dcCity.AllowDBNull = False
      MyBase.Columns.Add(Me.m_dcCity)
      Me.m_dcCountry = New DataColumn("Country", GetType(String), Nothing, System.Data.MappingType.Element)
      Me.m_dcCountry.AllowDBNull = False
      MyBase.Columns.Add(Me.m_dcCountry)
      Me.m_dcFaxNumber = New DataColumn("FaxNumber", GetType(String), Nothing, System.Data.MappingType.Element)
      Me.m_dcFaxNumber.AllowDBNull = False
      MyBase.Columns.Add(Me.m_dcFaxNumber)
      Me.m_dcPhoneNumber = New DataColumn("PhoneNumber", GetType(String), Nothing, System.Data.MappingType.Element)
      Me.m_dcPhoneNumber.AllowDBNull = False
      MyBase.Columns.Add(Me.m_dcPhoneNumber)
      Me.m_dcState = New DataColumn("State", GetType(String), Nothing, System.Data.MappingType.Element)
      Me.m_dcState.AllowDBNull = False
      MyBase.Columns.Add(Me.m_dcState)
      Me.m_dcZip = New DataColumn("Zip", GetType(String), Nothing, System.Data.MappingType.Element)
      Me.m_dcZip.AllowDBNull = False
      MyBase.Columns.Add(Me.m_dcZip)
      Me.m_dcParentStoreID = New DataColumn("ParentStoreID", GetType(Integer), Nothing, System.Data.MappingType.Element)
      Me.m_dcParentStoreID.AllowDBNull = False
      MyBase.Columns.Add(Me.m_dcParentStoreID)
      Me.m_dcScheduleHourMask1 = New DataColumn("ScheduleHourMask1", GetType(Integer), Nothing, System.Data.MappingType.Element)
      Me.m_dcScheduleHourMask1.AllowDBNull = False
      MyBase.Columns.Add(Me.m_dcScheduleHourMask1)
      Me.m_dcScheduleHourMask2 = New DataColumn("ScheduleHourMask2", GetType(Integer), Nothing, System.Data.MappingType.Element)
      Me.m_dcScheduleHourMask2.AllowDBNull = False
      MyBase.Columns.Add(Me.m_dcScheduleHourMask2)
      Me.m_dcScheduleHourMask3 = New DataColumn("ScheduleHourMask3", GetType(Integer), Nothing, System.Data.MappingType.Element)
      Me.m_dcScheduleHourMask3.AllowDBNull = False
      MyBase.Columns.Add(Me.m_dcScheduleHourMask3)
      Me.m_dcScheduleHourMask4 = New DataColumn("ScheduleHourMask4", GetType(Integer), Nothing, System.Data.MappingType.Element)
      Me.m_dcScheduleHourMask4.AllowDBNull = False
      MyBase.Columns.Add(Me.m_dcScheduleHourMask4)
      Me.m_dcScheduleHourMask5 = New DataColumn("ScheduleHourMask5", GetType(Integer), Nothing, System.Data.MappingType.Element)
      Me.m_dcScheduleHourMask5.AllowDBNull = False
      MyBase.Columns.Add(Me.m_dcScheduleHourMask5)
      Me.m_dcScheduleHourMask6 = New DataColumn("ScheduleHourMask6", GetType(Integer), Nothing, System.Data.MappingType.Element)
      Me.m_dcScheduleHourMask6.AllowDBNull = False
      MyBase.Columns.Add(Me.m_dcScheduleHourMask6)
      Me.m_dcScheduleHourMask7 = New DataColumn("ScheduleHourMask7", GetType(Integer), Nothing, System.Data.MappingType.Element)
      Me.m_dcScheduleHourMask7.AllowDBNull = False
      MyBase.Columns.Add(Me.m_dcScheduleHourMask7)
      Me.m_dcScheduleMinute = New DataColumn("ScheduleMinute", GetType(Integer), Nothing, System.Data.MappingType.Element)
      Me.m_dcScheduleMinute.AllowDBNull = False
      MyBase.Columns.Add(Me.m_dcScheduleMinute)
      Me.m_dcRetryCount = New DataColumn("RetryCount", GetType(Integer), Nothing, System.Data.MappingType.Element)
      Me.m_dcRetryCount.AllowDBNull = False
      MyBase.Columns.Add(Me.m_dcRetryCount)
      Me.m_dcRetryDelay = New DataColumn("RetryDelay", GetType(Integer), Nothing, System.Data.MappingType.Element)
      Me.m_dcRetryDelay.AllowDBNull = False
      MyBase.Columns.Add(Me.m_dcRetryDelay)
      Me.m_dcLastUpdated = New DataColumn("LastUpdated", GetType(Date), Nothing, System.Data.MappingType.Element)
      ' LastUpdated may be DBNull even though AddStoreRow always passes a Date for it.
      Me.m_dcLastUpdated.AllowDBNull = True
      MyBase.Columns.Add(Me.m_dcLastUpdated)
      Me.m_dcAccountName = New DataColumn("AccountName", GetType(String), Nothing, System.Data.MappingType.Element)
      Me.m_dcAccountName.AllowDBNull = False
      MyBase.Columns.Add(Me.m_dcAccountName)
      Me.m_dcPassword = New DataColumn("Password", GetType(String), Nothing, System.Data.MappingType.Element)
      Me.m_dcPassword.AllowDBNull = False
      MyBase.Columns.Add(Me.m_dcPassword)
      ' DBTimeStamp holds a byte array, accepts DBNull and is left unset by AddStoreRow;
      ' LookupDataRowFromTable cannot filter on it because Byte() hits its type error.
      Me.m_dcDBTimeStamp = New DataColumn("DBTimeStamp", GetType(Byte()), Nothing, System.Data.MappingType.Element)
      Me.m_dcDBTimeStamp.AllowDBNull = True
      MyBase.Columns.Add(Me.m_dcDBTimeStamp)
      Me.m_dcInactive = New DataColumn("Inactive", GetType(Boolean), Nothing, System.Data.MappingType.Element)
      Me.m_dcInactive.AllowDBNull = False
      MyBase.Columns.Add(Me.m_dcInactive)
      Me.m_dcSyncedStoreStatus = New DataColumn("SyncedStoreStatus", GetType(Boolean), Nothing, System.Data.MappingType.Element)
      Me.m_dcSyncedStoreStatus.AllowDBNull = False
      MyBase.Columns.Add(Me.m_dcSyncedStoreStatus)
    End Sub

    ''' <summary>
    ''' The returned row is detached and has the table's schema; it must be passed to
    ''' AddStoreRow(row) or Rows.Add before it is part of the table.
    ''' </summary>
    Public Function NewStoreRow() As clsDbStore.clsDrStore
      Return CType(Me.NewRow, clsDbStore.clsDrStore)
    End Function

    Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
      ' Every row this table creates is therefore a clsDrStore, which the casts in Item,
      ' NewStoreRow and the event overrides rely on.
      Return New clsDbStore.clsDrStore(builder)
    End Function

    ''' <summary>
    ''' Tells the base table which row class to use when it builds typed row arrays.
    ''' </summary>
    Protected Overrides Function GetRowType() As System.Type
      Return GetType(clsDbStore.clsDrStore)
    End Function

    ''' <summary>
    ''' The base handler runs first so the untyped RowChanged event still fires, and the typed event
    ''' is raised only when StoreRowChangedEvent, the event's backing delegate, has a handler.
    ''' </summary>
    Protected Overrides Sub OnRowChanged(ByVal e As DataRowChangeEventArgs)
      MyBase.OnRowChanged(e)
      If (Not (Me.StoreRowChangedEvent) Is Nothing) Then
        RaiseEvent StoreRowChanged(Me, New clsDbStore.clsDtStoreRowChangeEventArgs(CType(e.Row, clsDbStore.clsDrStore), e.Action))
      End If
    End Sub

    ''' <summary>
    ''' Fires before a change is committed, with the same typed wrapping as OnRowChanged, so a
    ''' StoreRowChanging handler sees the row and action before they take effect.
    ''' </summary>
    Protected Overrides Sub OnRowChanging(ByVal e As DataRowChangeEventArgs)
      MyBase.OnRowChanging(e)
      If (Not (Me.StoreRowChangingEvent) Is Nothing) Then
        RaiseEvent StoreRowChanging(Me, New clsDbStore.clsDtStoreRowChangeEventArgs(CType(e.Row, clsDbStore.clsDrStore), e.Action))
      End If
    End Sub

    ''' <summary>
    ''' Raised after deletion with the row still cast to clsDrStore; the row is in the Deleted state
    ''' by then.
    ''' </summary>
    Protected Overrides Sub OnRowDeleted(ByVal e As DataRowChangeEventArgs)
      MyBase.OnRowDeleted(e)
      If (Not (Me.StoreRowDeletedEvent) Is Nothing) Then
        RaiseEvent StoreRowDeleted(Me, New clsDbStore.clsDtStoreRowChangeEventArgs(CType(e.Row, clsDbStore.clsDrStore), e.Action))
      End If
    End Sub


  End Class

End Class
