' Typed DataTable holding clsDrARHistoryMirror rows, constructed named, and initialised via
' InitClass between BeginInit and EndInit.
Partial Friend NotInheritable Class clsDbARHistoryMirror

	Partial Friend Class clsDtARHistoryMirror
		Inherits TypedTableBase(Of clsDrARHistoryMirror)

#Region " Class Members Declarations "

#End Region

#Region " Constructors "

		Public Sub New()
			MyBase.New()
			' Matches the table name the retrieval methods pass to Fill.
			Me.TableName = "ARHistoryMirror"
			Me.BeginInit()
			Me.InitClass()
			Me.EndInit()
		End Sub

#End Region

	End Class

End Class
