Option Explicit On
Option Strict On

Partial Class clsDbShippingCarrier

	Partial Friend Class clsDtShippingCarrier
		Inherits TypedTableBase(Of clsDrShippingCarrier)

#Region " Column Members "

#End Region

#Region " Event Members "

#End Region

	End Class

End Class
