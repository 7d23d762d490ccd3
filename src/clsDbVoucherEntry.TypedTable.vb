Imports System.Data.SqlTypes
Imports System.Data.SqlClient

Partial Class clsDbVoucherEntry


#Region "Typed DataTable"

	Partial Friend Class clsDtVoucherEntry
		Inherits TypedTableBase(Of clsDrVoucherEntry)

	End Class

#End Region


End Class
