Option Strict On
Option Explicit On
Option Compare Binary
Option Infer Off

Imports System.Text

''' <summary>
''' Reads and writes values in INI-style files through the kernel32 profile-string functions; both
''' other Read overloads call the four-argument string Read, which the typed Read(Of T) then
''' converts.
''' </summary>
Public Module IniHelper

	Private Declare Auto Function GetPrivateProfileString Lib "kernel32" (ByVal lpAppName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As StringBuilder, ByVal nSize As Integer, ByVal lpFileName As String) As Integer

	Private Declare Auto Function WritePrivateProfileString Lib "kernel32" (ByVal lpAppName As String, ByVal lpKeyName As String, ByVal lpString As String, ByVal lpFileName As String) As Boolean

	<System.Diagnostics.DebuggerStepThrough>
Public Function Read(fileName As String, section As String, key As String, defVal As String) As String
	Try

        Dim sb As New System.Text.StringBuilder(255)
		' The API copies at most sb.Capacity characters, including the terminator, so longer
		' values are cut short; its returned length is not used.
		GetPrivateProfileString(section, key, defVal, sb, sb.Capacity, fileName)
		Return sb.ToString

		Catch ex As Exception
		' Any exception from the call, such as a failed native lookup, yields the caller's default
		' instead.
		Return defVal
	End Try

End Function

	<System.Diagnostics.DebuggerStepThrough>
	Public Function Read(fileName As String, section As String, key As String) As String
		Return IniHelper.Read(fileName, section, key, String.Empty)
	End Function

	<System.Diagnostics.DebuggerStepThrough>
	Public Function Read(Of T)(fileName As String, section As String, key As String, defVal As T) As T

		' An empty default means a missing key and a present-but-empty value both come back as "",
		' so both fall through to defVal.
		Dim result As String = IniHelper.Read(fileName, section, key, String.Empty)

		If String.IsNullOrEmpty(result) Then

			' defVal goes to text here and back to T below, so it takes the same conversion path
			' as a read value.
			result = CType(Convert.ChangeType(defVal, GetType(String)), String)

		Else

			If GetType(T) Is GetType(Boolean) Then


                ' "1" and "0" become "True" and "False" because Convert.ChangeType rejects digits
                ' for Boolean.
                Select Case result.Trim

                    Case "1"

                        result = "True"

                    Case "0"

                        result = "False"

                End Select


            End If

		End If

		' Convert.ChangeType throws if the text cannot be parsed as T, for example "yes" for
		' Boolean, and nothing here catches it.
		Return CType(Convert.ChangeType(result, GetType(T)), T)

	End Function

	<System.Diagnostics.DebuggerStepThrough>
	Public Function Write(fileName As String, section As String, key As String, value As String) As Boolean
        ' Passes back the API's success flag unchanged.
        Return WritePrivateProfileString(section, key, value, fileName)

	End Function

End Module
