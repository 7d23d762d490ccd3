' Declares a sealed, assembly-only class with no members, with late binding allowed.
Option Strict Off
Option Explicit On


Friend NotInheritable Class clsDbDatabaseMetaData
	
End Class
