Option Strict On
Option Explicit On

Partial Friend Class clsDbRRTouch_VersionHistory
	''' <summary>
	''' Represents the strongly named DataTable class.
	''' </summary>
	Partial Friend Class clsDtRRTouch_VersionHistory
		Inherits TypedTableBase(Of clsDrRRTouch_VersionHistory)

#Region "Public Constructors"
		''' <summary>
		''' Creates a new typed DataTable
		''' </summary>
		Public Sub New()
			MyBase.New()

			' The table name must match the name used when filling a dataset,
			' "RRTouch_VersionHistory".
			Me.TableName = "RRTouch_VersionHistory"
			' Setup done in InitClass is bracketed by BeginInit and EndInit, so deferred
			' initialisation completes once, at EndInit.
			Me.BeginInit()
			Me.InitClass()
			Me.EndInit()
		End Sub

		''' <summary>
		''' Creates a new typed DataTable, initialised from the given DataTable.
		''' </summary>
		''' <param name="table">DataTable to use as a model for initialization.</param>
		Friend Sub New(ByVal table As DataTable)
			MyBase.New()

			Me.TableName = table.TableName

			' table must belong to a DataSet, since its DataSet settings are read here. A setting
			' is copied only when it differs from the DataSet's value. Otherwise the value from
			' the owning DataSet is kept.
			If table.CaseSensitive <> table.DataSet.CaseSensitive Then
				Me.CaseSensitive = table.CaseSensitive
			End If

			If table.Locale.ToString <> table.DataSet.Locale.ToString Then
				Me.Locale = table.Locale
			End If

			If table.Namespace <> table.DataSet.Namespace Then
				Me.Namespace = table.Namespace
			End If

			Me.Prefix = table.Prefix
			Me.MinimumCapacity = table.MinimumCapacity
		End Sub

		''' <summary>
		''' DataTable constructor required by base class -- do not use.
		''' </summary>
		Protected Sub New(ByVal info As Runtime.Serialization.SerializationInfo, ByVal context As Runtime.Serialization.StreamingContext)
			' The base constructor restores the schema from the serialized data, so only InitVars
			' runs here, not InitClass.
			MyBase.New(info, context)

			Me.InitVars()
		End Sub
#End Region

#Region "Strongly typed columns"

		''' <summary>
		''' Represents the ID column
		''' </summary>
		Public ReadOnly Property IDColumn() As DataColumn
			Get
				Return Me.m_dcID
			End Get
		End Property

		''' <summary>
		''' Represents the Version column
		''' </summary>
		Public ReadOnly Property VersionColumn() As DataColumn
			Get
				Return Me.m_dcVersion
			End Get
		End Property
#End Region

#Region "Table events"
#End Region
	End Class
End Class
