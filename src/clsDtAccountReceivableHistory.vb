' Declares the typed DataTable for AccountReceivableHistory rows, nested in
' clsDbAccountReceivableHistory, with one DataColumn field per table column and four row-change
' events.
Option Strict Off
Option Explicit On

Imports System
Imports Microsoft.VisualBasic
Imports System.Data

Partial Friend Class clsDbAccountReceivableHistory

Partial Friend Class clsDtAccountReceivableHistory
	Inherits System.Data.TypedTableBase(Of clsDrAccountReceivableHistory)
	
	Private m_dcID As DataColumn
	Private m_dcStoreID As DataColumn
	Private m_dcAccountReceivableID As DataColumn
	Private m_dcBatchNumber As DataColumn
	Private m_dcAmount As DataColumn
	Private m_dcPaymentID As DataColumn
	Private m_dcComment As DataColumn
	Private m_dcCashierID As DataColumn
	Private m_dcDate As DataColumn
	Private m_dcDBTimeStamp As DataColumn
	Private m_dcHistoryType As DataColumn
	Private m_dcTransferArID As DataColumn
	Private m_dcReasonCodeID As DataColumn
	Private m_dcRemoteStoreID As DataColumn
	Private m_dcRemotePaymentID As DataColumn
	Private m_dcMRSUploaded As DataColumn

	Public Event AccountReceivableHistoryRowChanging As AccountReceivableHistoryRowChangeEventHandler
	Public Event AccountReceivableHistoryRowChanged As AccountReceivableHistoryRowChangeEventHandler
	Public Event AccountReceivableHistoryRowDeleting As AccountReceivableHistoryRowChangeEventHandler
	Public Event AccountReceivableHistoryRowDeleted As AccountReceivableHistoryRowChangeEventHandler

	''' <summary>
	''' Sets TableName to AccountReceivableHistory, the name the data adapters fill by, then runs
	''' InitClass between BeginInit and EndInit.
	''' </summary>
	Public Sub New()
		MyBase.new
		Me.TableName = "AccountReceivableHistory"
		Me.BeginInit
		Me.InitClass
		Me.EndInit
	End Sub

End Class

End Class
