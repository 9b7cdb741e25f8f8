' Reads and writes per-user parameters in the database through a scalar SQL function and a stored
' procedure, both keyed by system code, user, section, key and language code. The shorter
' overloads supply the defaults "000" for the system code and "NA" for the language, then forward
' to the full GetParam or SetParam. A read falls back to a caller-supplied default when the query
' returns nothing or throws, and converts the resulting text to the requested type at the very
' end.
Imports System.Runtime.CompilerServices
Imports Microsoft.Practices.EnterpriseLibrary.Common
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Microsoft.Practices.EnterpriseLibrary.Data.Sql
Imports Microsoft.SqlServer.Server
Imports System.Data.SqlClient


Public Class UserParamHelper

	<DebuggerStepThrough>
	Public Shared Function GetParam(ByVal db As Database, ByVal user As String, ByVal section As String, ByVal key As String) As String
		Return UserParamHelper.GetParam(Of String)(db, user, "000", section, key, "NA", String.Empty)
	End Function

	<DebuggerStepThrough>
	Public Shared Function GetParam(ByVal db As Database, ByVal user As String, ByVal sysdep As String, ByVal section As String, ByVal key As String) As String
		Return UserParamHelper.GetParam(Of String)(db, user, sysdep, section, key, "NA", String.Empty)
	End Function

	<DebuggerStepThrough>
	Public Shared Function GetParam(ByVal db As Database, ByVal user As String, ByVal sysdep As String, ByVal section As String, ByVal key As String, ByVal lg As String) As String
		Return UserParamHelper.GetParam(Of String)(db, user, sysdep, section, key, lg, String.Empty)
	End Function

	Public Shared Function GetParam(Of T)(ByVal db As Database, ByVal user As String, ByVal section As String, ByVal key As String, ByVal defVal As T) As T
		Return UserParamHelper.GetParam(Of T)(db, user, "000", section, key, "NA", defVal)
	End Function

	Public Shared Function GetParam(Of T)(ByVal db As Database, ByVal user As String, ByVal sysDep As String, ByVal section As String, ByVal key As String, ByVal defVal As T) As T
		Return UserParamHelper.GetParam(Of T)(db, user, sysDep, section, key, "NA", defVal)
	End Function

	''' <summary>
	''' Works in text throughout: the scalar result, or defVal turned into a string, is converted to
	''' T only at the end, so T must be a type that Convert.ChangeType can reach from String.
	''' </summary>
	Public Shared Function GetParam(Of T)(ByVal db As Database, ByVal user As String, ByVal sysDep As String, ByVal section As String, ByVal key As String, lg As String, ByVal defVal As T) As T

		Dim retVal As String = String.Empty
		Try
			Dim sqlQuery As String = "select [dbo].[GetApp_UserParam] (@sysDep, @usCode, @uspSection, @uspCode, @lgCode, @cabParam)"
			Dim cmd = DirectCast(db.GetSqlStringCommand(sqlQuery), SqlCommand)

			db.AddInParameter(cmd, "@sysDep", DbType.String, sysDep)
			db.AddInParameter(cmd, "@usCode", DbType.String, user)
			db.AddInParameter(cmd, "@uspSection", DbType.String, section)
			db.AddInParameter(cmd, "@uspCode", DbType.String, key)
			db.AddInParameter(cmd, "@lgCode", DbType.String, lg)
			db.AddInParameter(cmd, "@cabParam", DbType.Boolean, True)

			' Convert.ToString turns a null or DBNull result into an empty string, which the next
			' check treats as a missing value.
			retVal = Convert.ToString(db.ExecuteScalar(cmd))

			If String.IsNullOrEmpty(retVal) Then

				retVal = CType(Convert.ChangeType(defVal, GetType(String)), String)

			Else
				' Ritorno un valore valido per le boolean
				If GetType(T) Is GetType(Boolean) Then

					' Maps stored flags to text that Boolean conversion accepts, so " 1 " becomes
					' "True" and "0" becomes "False"; any other value passes unchanged to the
					' final conversion.
					Select Case retVal.Trim

						Case "1"

							retVal = "True"

						Case "0"

							retVal = "False"

					End Select

				End If


			End If

		Catch ex As Exception
			' Errors are shown to the user and not rethrown; the conversion below then runs on
			' defVal.
			MsgBox(ex.Message & vbCrLf & ex.StackTrace)
			retVal = CType(Convert.ChangeType(defVal, GetType(String)), String)

		End Try


		' This runs outside the Try, so an exception raised by the conversion here reaches the
		' caller.
		Return CType(Convert.ChangeType(retVal, GetType(T)), T)

	End Function

	Public Shared Function SetParam(ByVal db As Database, ByVal user As String, ByVal sysDep As String, ByVal section As String, ByVal key As String, ByVal value As String) As Boolean
		Return UserParamHelper.SetParam(db, user, sysDep, section, key, "NA", value)
	End Function

	Public Shared Function SetParam(ByVal db As Database, ByVal user As String, ByVal section As String, ByVal key As String, ByVal value As String) As Boolean
		Return UserParamHelper.SetParam(db, user, "000", section, key, "NA", value)
	End Function

	''' <summary>
	''' Returns True when the stored procedure call completes, and False when any exception occurs,
	''' which is not rethrown.
	''' </summary>
	Public Shared Function SetParam(ByVal db As Database, ByVal user As String, ByVal sysDep As String, ByVal section As String, ByVal key As String, lg As String, ByVal value As String) As Boolean

		Dim result As Boolean = True

		Try
			Dim cmd = DirectCast(db.GetStoredProcCommand("[dbo].[SetApp_UserParam]"), SqlCommand)

			db.AddInParameter(cmd, "@sysDep", DbType.String, sysDep)
			db.AddInParameter(cmd, "@usCode", DbType.String, user)
			db.AddInParameter(cmd, "@uspSection", DbType.String, section)
			db.AddInParameter(cmd, "@uspCode", DbType.String, key)
			db.AddInParameter(cmd, "@lgCode", DbType.String, lg)
			db.AddInParameter(cmd, "@cabpValue", DbType.String, value)

			' ExecuteScalar is called only for its side effect; the returned value is discarded.
			db.ExecuteScalar(cmd)

		Catch ex As Exception

			result = False

		End Try

		Return result

	End Function

End Class
