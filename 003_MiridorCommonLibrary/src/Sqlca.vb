' Builds a SQL Server connection parameter string from a data source and database name, and keeps
' it read-only alongside the login id and password given to the constructor.
Option Strict On
Option Explicit On
Option Compare Binary
Option Infer Off

Public Class Sqlca

	Private _logId As String
	Private _logPass As String
	Private _dbParm As String

	Public ReadOnly Property LogId() As String
		Get
			Return _logId
		End Get
	End Property

	Public ReadOnly Property LogPass() As String
		Get
			Return _logPass
		End Get
	End Property

	Public ReadOnly Property DBParm() As String
		Get
			Return _dbParm
		End Get
	End Property

	Public Sub New(dataSource As String, dataBase As String, logId As String, logPass As String)

		If Not String.IsNullOrEmpty(dataSource) And Not String.IsNullOrEmpty(dataBase) Then

			_dbParm = String.Format("Namespace='System.Data.SqlClient',DataSource='{0}',Database='{1}',TrimSpaces=1", dataSource, dataBase)

		End If

		' When both credentials are empty, integrated login is selected; the suffix is appended
		' even if no base string was built above.
		If String.IsNullOrEmpty(logId) And String.IsNullOrEmpty(logPass) Then

			_dbParm += ",TrustedConnection=1"

		End If

		_logId = logId

		_logPass = logPass

	End Sub

End Class
