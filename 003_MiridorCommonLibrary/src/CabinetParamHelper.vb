' Reads and writes configuration values kept in the database, in two stores: general parameters
' through the GetCabinetParamV2 function and SetCabinetParamV2 procedure, and per-user parameters
' through GetApp_UserParam and SetApp_UserParam. The short overloads fill in "000" for sysDep,
' "NA" for lg and, for string reads, an empty default, then delegate to the full versions. Readers
' convert the single scalar result to T, falling back to the caller's default when the result is
' empty. When T is Boolean, they also map "1" and "0" to True and False. Exceptions are caught and
' shown in a message box rather than thrown, and writers report them by returning False.
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Data.Common
Imports System.Data.SqlClient

Public Class CabinetParamHelper

    <DebuggerStepThrough()> _
    Public Shared Function GetParam(ByVal db As Database, ByVal section As String, ByVal key As String) As String
        ' A missing parameter comes back as an empty string, because the string overloads pass
        ' String.Empty as the default.
        Return CabinetParamHelper.GetParam(Of String)(db, "000", section, key, "NA", String.Empty)
    End Function
    <DebuggerStepThrough()> _
    Public Shared Function GetParam(ByVal db As Database, ByVal sysDep As String, ByVal section As String, ByVal key As String) As String
        Return CabinetParamHelper.GetParam(Of String)(db, sysDep, section, key, "NA", String.Empty)
    End Function
    <DebuggerStepThrough()> _
    Public Shared Function GetParam(ByVal db As Database, ByVal sysDep As String, ByVal section As String, ByVal key As String, ByVal lg As String) As String
        Return CabinetParamHelper.GetParam(Of String)(db, sysDep, section, key, lg, String.Empty)
    End Function
    Public Shared Function GetParam(Of T)(ByVal db As Database, ByVal section As String, ByVal key As String, ByVal defVal As T) As T
        Return CabinetParamHelper.GetParam(Of T)(db, "000", section, key, "NA", defVal)
    End Function
    ''' <summary>
    ''' The argument order here is (section, usCode, key), but the full overload takes (sysDep,
    ''' usCode, section, key, ...), so this call reorders them. The literal 0 is passed as cabParam.
    ''' </summary>
    Public Shared Function GetAppUserParam(Of T)(ByVal db As Database, ByVal section As String, ByVal usCode As String, ByVal key As String, ByVal defVal As T) As T
        Return CabinetParamHelper.GetAppUserParam(Of T)(db, "000", usCode, section, key, "NA", 0, defVal)
    End Function

    Public Shared Function GetAppUserParam(Of T)(ByVal db As Database, ByVal sysDep As String, ByVal usCode As String, ByVal section As String, ByVal key As String, ByVal lg As String, ByVal cabParam As String, ByVal defVal As T) As T
        Dim val As String = String.Empty
        Try
            Dim sqlQuery As String = "select [dbo].[GetApp_UserParam](@sysDep, @usCode, @uspSection, @uspCode, @lgCode, @cabParam)"
            Dim cmd As SqlCommand = db.GetSqlStringCommand(sqlQuery)

            db.AddInParameter(cmd, "@sysDep", DbType.String, sysDep)
            db.AddInParameter(cmd, "@usCode", DbType.String, usCode)
            db.AddInParameter(cmd, "@uspSection", DbType.String, section)
            db.AddInParameter(cmd, "@uspCode", DbType.String, key)
            db.AddInParameter(cmd, "@lgCode", DbType.String, lg)
            db.AddInParameter(cmd, "@cabParam", DbType.Byte, cabParam)

            ' Convert.ToString turns both a Nothing result and a database NULL into an empty
            ' string, so a missing row and a NULL value both fall through to the default.
            val = Convert.ToString(db.ExecuteScalar(cmd))

            If String.IsNullOrEmpty(val) Then
                ' The default takes the same path as a database value: it becomes text here and is
                ' converted back to T at the end. For example, GetAppUserParam(Of Integer) with
                ' defVal 5 and an empty result sets val to "5" and returns 5.
                val = Convert.ChangeType(defVal, GetType(String))
            Else
                If GetType(T) Is GetType(Boolean) Then
                    ' The match is on the trimmed text. In any other case, val is left untouched
                    ' and reaches Convert.ChangeType as read, so text such as "True" still
                    ' converts.
                    Select Case val.Trim
                        Case "1"
                            val = "True"
                        Case "0"
                            val = "False"
                        Case Else

                    End Select
                End If
            End If
        Catch ex As System.Exception
            MsgBox(ex.Message + vbCrLf + ex.StackTrace)
        End Try
        ' This conversion also runs after a caught exception, using whatever val held at that
        ' point.
        Return Convert.ChangeType(val, GetType(T))
    End Function

    ''' <summary>
    ''' Full reader for general parameters. It behaves like GetAppUserParam without the user code
    ''' and cabParam arguments: an empty result takes defVal, and "1"/"0" become True/False when T
    ''' is Boolean.
    ''' </summary>
    Public Shared Function GetParam(Of T)(ByVal db As Database, ByVal sysDep As String, ByVal section As String, ByVal key As String, ByVal lg As String, ByVal defVal As T) As T
        Dim val As String = String.Empty
        Try
            Dim sqlQuery As String = "select [dbo].[GetCabinetParamV2](@sysDep, @cabpSection, @cabpCode, @lgCode)"
            Dim cmd As SqlCommand = db.GetSqlStringCommand(sqlQuery)

            db.AddInParameter(cmd, "@sysDep", DbType.String, sysDep)
            db.AddInParameter(cmd, "@cabpSection", DbType.String, section)
            db.AddInParameter(cmd, "@cabpCode", DbType.String, key)
            db.AddInParameter(cmd, "@lgCode", DbType.String, lg)

            val = Convert.ToString(db.ExecuteScalar(cmd))

            ' For example, GetParam(Of Boolean) reading "1" sets val to "True", and the final
            ' conversion returns True. If the result is empty and defVal is False, val becomes
            ' "False".
            If String.IsNullOrEmpty(val) Then
                val = Convert.ChangeType(defVal, GetType(String))
            Else
                If GetType(T) Is GetType(Boolean) Then
                    Select Case val.Trim
                        Case "1"
                            val = "True"
                        Case "0"
                            val = "False"
                        Case Else

                    End Select
                End If
            End If
        Catch ex As System.Exception
            MsgBox(ex.Message + vbCrLf + ex.StackTrace)
        End Try
        Return Convert.ChangeType(val, GetType(T))
    End Function


    Public Shared Function SetParam(ByVal db As Database, ByVal sysDep As String, ByVal section As String, ByVal key As String, ByVal value As String) As Boolean
        Return CabinetParamHelper.SetParam(db, sysDep, section, key, "NA", value)
    End Function
    Public Shared Function SetParam(ByVal db As Database, ByVal section As String, ByVal key As String, ByVal value As String) As Boolean
        Return CabinetParamHelper.SetParam(db, "000", section, key, "NA", value)
    End Function
    Public Shared Function SetAppUserParam(ByVal db As Database, ByVal section As String, ByVal usCode As String, ByVal key As String, ByVal value As String) As Boolean
        Return CabinetParamHelper.SetAppUserParam(db, "000", usCode, section, key, "NA", value)
    End Function

    ''' <summary>
    ''' paramSet starts True and is cleared only in the exception handler. The scalar result of the
    ''' procedure is ignored, so True means the call raised no exception, not that a row changed.
    ''' </summary>
    Public Shared Function SetParam(ByVal db As Database, ByVal sysDep As String, ByVal section As String, ByVal key As String, ByVal lg As String, ByVal value As String) As Boolean
        Dim paramSet As Boolean = True

        Try
            Dim sqlCmd As SqlCommand = DirectCast(db.GetStoredProcCommand("[dbo].[SetCabinetParamV2]"), SqlCommand)
            db.AddInParameter(sqlCmd, "@sysDep", DbType.String, sysDep)
            db.AddInParameter(sqlCmd, "@cabpSection", DbType.String, section)
            db.AddInParameter(sqlCmd, "@cabpCode", DbType.String, key)
            db.AddInParameter(sqlCmd, "@lgCode", DbType.String, lg)
            db.AddInParameter(sqlCmd, "@cabpValue", DbType.String, value)

            db.ExecuteScalar(sqlCmd)
        Catch ex As System.Exception
            paramSet = False
            MsgBox(ex.Message + vbCrLf + ex.StackTrace)
        End Try

        Return paramSet
    End Function
    Public Shared Function SetAppUserParam(ByVal db As Database, ByVal sysDep As String, ByVal usCode As String, ByVal section As String, ByVal key As String, ByVal lg As String, ByVal value As String) As Boolean
        Dim paramSet As Boolean = True

        Try
            Dim sqlCmd As SqlCommand = DirectCast(db.GetStoredProcCommand("[dbo].[SetApp_UserParam]"), SqlCommand)
            db.AddInParameter(sqlCmd, "@sysDep", DbType.String, sysDep)
            db.AddInParameter(sqlCmd, "@usCode", DbType.String, usCode)
            db.AddInParameter(sqlCmd, "@uspSection", DbType.String, section)
            db.AddInParameter(sqlCmd, "@uspCode", DbType.String, key)
            db.AddInParameter(sqlCmd, "@lgCode", DbType.String, lg)
            db.AddInParameter(sqlCmd, "@cabpValue", DbType.String, value)

            db.ExecuteScalar(sqlCmd)
        Catch ex As System.Exception
            paramSet = False
            MsgBox(ex.Message + vbCrLf + ex.StackTrace)
        End Try

        Return paramSet
    End Function
End Class
