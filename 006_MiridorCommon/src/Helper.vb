' Exposes, as a COM-visible class, database connection details taken from the database profiles of
' an INI file. The constructor loads the INI file and keeps its profile collection, and every
' lookup method finds a profile there by name. ConnectionString resolves lazily: it fetches the
' default profile name once, builds the string through a DbHelper created without a connection,
' and caches both for later reads.
Imports System.Runtime.InteropServices
Imports Miridor.Common.Library
<ComClass(Helper.ClassId, Helper.InterfaceId, Helper.EventsId)> _
<ProgId("Miridor.Helper")> _
Public Class Helper

	''' <summary>
	''' These three GUIDs give the COM class, interface and events fixed identities through the
	''' ComClass attribute, so COM clients bound to them depend on these values staying unchanged.
	''' </summary>
	Public Const ClassId As String = "911234b3-6b7c-48a7-b862-12ab2d63de9e"
	Public Const InterfaceId As String = "bc50bb84-b129-4960-ba9a-fab1ea76d2b4"
	Public Const EventsId As String = "ed4e276c-f2e0-454b-b675-441e1878de20"

	Private file As IniFile
	Private profiles As DbProfiles

	Dim _profileName As String
	Dim _connectionString As String

	ReadOnly Property IniFilePath() As String
		Get
			Return Library.IniFile.Path
		End Get
	End Property

	ReadOnly Property ConnectionString() As String
		Get
			' Passes False, so the default-profile lookup runs with showProfiles off.
			Return Me.ConnectionString(False)
		End Get
	End Property

	ReadOnly Property ConnectionString(showProfiles As Boolean) As String
		Get
			' Once a non-empty string is cached, later reads return it whatever showProfiles is;
			' if no default profile name is found, nothing is cached and the next read tries
			' again.
			If (String.IsNullOrEmpty(_connectionString)) Then
				If (String.IsNullOrEmpty(_profileName)) Then
					_profileName = GetDefaultDbProfileName(showProfiles)
				End If

				If (Not String.IsNullOrEmpty(_profileName)) Then
					_connectionString = GetConnectionStringFromDbProfile(_profileName)
				End If

			End If

			Return _connectionString
		End Get
	End Property

	Public Sub New()
		file = New IniFile()
		profiles = file.DbProfiles
	End Sub

	' Get the Default Database Profile
	Function GetDefaultDbProfileName(showProfiles As Boolean) As String
		Return profiles.DefaultDbProfileName(showProfiles)
	End Function

	' Get the Connection String from the Specific Database Profile
	Function GetConnectionStringFromDbProfile(profileName As String) As String
		Dim profile As DbProfile
		Dim profileHelper As DbHelper

		profile = profiles.FindByName(profileName)
		profileHelper = New DbHelper(profile, False) ' create without connection object
		Return profileHelper.ConnectionString
	End Function

	' Get the Server from the Specific Database Profile
	Function GetServerNameFromDbProfile(profileName As String) As String
		Dim profile As DbProfile

		' .. Get the proper profile ..
		profile = profiles.FindByName(profileName)
		' .. Get the servername ..
		Return profile.Server
	End Function

	' Get the DBPARM, LOGID & LOGPASS to create SQLCA
	Function GetSqlcaFromDbProfile(profileName As String, ByRef serverName As String, ByRef database As String, ByRef dbParm As String, ByRef logId As String, ByRef logPass As String) As Boolean
		Dim result As Boolean = False
		Dim profile As DbProfile
		Dim profileHelper As DbHelper

		profile = profiles.FindByName(profileName)
		profileHelper = New DbHelper(profile, False) ' create without connection object
		' The ByRef outputs are assigned only when the helper yields an Sqlca; otherwise they keep
		' the caller's values and the function returns False.
		If (Not IsNothing(profileHelper.Sqlca)) Then
			serverName = profile.Server
			database = profile.Database
			dbParm = profileHelper.Sqlca.DBParm
			logId = profileHelper.Sqlca.LogId
			logPass = profileHelper.Sqlca.LogPass
			result = True
		End If
		Return result
	End Function

	Function HelloWorld() As String
		Return "Hello World !"
	End Function
End Class
