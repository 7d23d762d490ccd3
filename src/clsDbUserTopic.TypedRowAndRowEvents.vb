' Typed row access for the UserTopic table: each property reads or writes its column through the
' column objects of the table held in m_dtUserTopic. Text and DBTimeStamp turn the
' InvalidCastException raised by a DBNull value into a StrongTypingException, so callers check
' IsTextNull or IsDBTimeStampNull first. Title has no such guard. A companion EventArgs type pairs
' a row with the DataRowAction that changed it.
Partial Friend NotInheritable Class clsDbUserTopic

	Partial Friend Class clsDrUserTopic
		Inherits Global.System.Data.DataRow

		''' <summary>
		''' Owning typed table; every accessor below goes through it to find its column, so it must
		''' refer to a table before any property is used.
		''' </summary>
		Private m_dtUserTopic As clsDtUserTopic
		
		Public Property Title() As String
			Get
				' A DBNull value here fails the cast with a plain InvalidCastException, since no
				' Try wraps this getter.
				Return CType(Me(Me.m_dtUserTopic.TitleColumn),String)
			End Get
			Set
				Me(Me.m_dtUserTopic.TitleColumn) = value
			End Set
		End Property
		
		Public Property Text() As String
			Get
				Try 
					Return CType(Me(Me.m_dtUserTopic.TextColumn),String)
				Catch e As Global.System.InvalidCastException
					Throw New Global.System.Data.StrongTypingException("The value for column 'Text' in table 'dtDataTable' is DBNull.", e)
				End Try
			End Get
			Set
				Me(Me.m_dtUserTopic.TextColumn) = value
			End Set
		End Property
		
		Public Function IsTextNull() As Boolean
			Return Me.IsNull(Me.m_dtUserTopic.TextColumn)
		End Function
		
		Public Sub SetTextNull()
			Me(Me.m_dtUserTopic.TextColumn) = Global.System.Convert.DBNull
		End Sub
		
		Public Property DBTimeStamp() As Byte()
			Get
				Try 
					Return CType(Me(Me.m_dtUserTopic.DBTimeStampColumn),Byte())
				Catch e As Global.System.InvalidCastException
					Throw New Global.System.Data.StrongTypingException("The value for column 'DBTimeStamp' in table 'dtDataTable' is DBNull.", e)
				End Try
			End Get
			Set
				Me(Me.m_dtUserTopic.DBTimeStampColumn) = value
			End Set
		End Property
		
		Public Function IsDBTimeStampNull() As Boolean
			Return Me.IsNull(Me.m_dtUserTopic.DBTimeStampColumn)
		End Function
		
		Public Sub SetDBTimeStampNull()
			Me(Me.m_dtUserTopic.DBTimeStampColumn) = Global.System.Convert.DBNull
		End Sub
	End Class
	
	'''<summary>
	'''Row event argument class
	'''</summary>
	Friend Class clsDtUserTopicRowChangeEventArgs
		Inherits Global.System.EventArgs
		
		Private eventRow As clsDrUserTopic
		
		Private eventAction As Global.System.Data.DataRowAction
		
		''' <summary>
		''' Captures the row and the action for handlers; both are exposed read-only afterwards.
		''' </summary>
		Public Sub New(ByVal row As clsDrUserTopic, ByVal action As Global.System.Data.DataRowAction)
			MyBase.New
			Me.eventRow = row
			Me.eventAction = action
		End Sub
		
		Public ReadOnly Property Row() As clsDrUserTopic
			Get
				Return Me.eventRow
			End Get
		End Property
		
		Public ReadOnly Property Action() As Global.System.Data.DataRowAction
			Get
				Return Me.eventAction
			End Get
		End Property
	End Class
End Class
