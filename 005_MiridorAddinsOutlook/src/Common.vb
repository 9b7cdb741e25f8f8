' Keeps add-in-wide state in a module: the Outlook application with a window wrapper for it, the
' user, language and SysDep values read from Globals.ThisAddIn, and one SQL database handle.
' ConnectionString is resolved on its first non-empty read, after a server check against avo.ini,
' and then cached. Db builds a SqlDatabase from that string once and stays Nothing while the
' string is empty. TraceTitle pads a label into an 80-character banner line.
Imports Miridor.Common.Library

Module Common
    Private _outlookapplication As Microsoft.Office.Interop.Outlook.Application
    Public outlookWindow As OutlookWin32Window

    Public Property outlookapplication As Microsoft.Office.Interop.Outlook.Application
        Get
            Return _outlookapplication
        End Get
        Set(ByVal value As Microsoft.Office.Interop.Outlook.Application)
            _outlookapplication = value
            ' The wrapper is only replaced when Outlook has an active window; otherwise
            ' outlookWindow keeps its previous value, which may be Nothing.
            If Not IsNothing(_outlookapplication.ActiveWindow) Then
                outlookWindow = New OutlookWin32Window(_outlookapplication.ActiveWindow)
            End If

        End Set
    End Property

    ReadOnly Property User As String
        Get
            Return Globals.ThisAddIn.User
        End Get
    End Property

    ReadOnly Property Lg As String
        Get
            Return Globals.ThisAddIn.Lg
        End Get
    End Property

    ReadOnly Property SysDep As String
        Get
            Return Globals.ThisAddIn.SysDep
        End Get
    End Property

    Function TraceTitle(ByVal value As String, ByVal c As Char) As String
        If Not String.IsNullOrEmpty(value) Then
            If Not value.StartsWith(" ") Then value = " " & value
            If Not value.EndsWith(" ") Then value = value & " "
        End If

        Dim sPre As String = String.Empty

        If c = " "c Then sPre = "-"

        Dim iLen As Integer = value.Length
        ' Worked example: "Sync" becomes " Sync " (length 6), so iPre = (80 - 6) / 2 = 37; with c
        ' = " " the "-" ends give iPost = 80 - 2 - 37 - 6 = 35, total 80. The division is
        ' floating, so 36.5 rounds to the even value 36.
        Dim iPre As Integer = Math.Abs((80 - iLen) / 2)

        Dim iPost As Integer = 80 - (2 * sPre.Length) - iPre - iLen

        Dim s As String = String.Format("{0}{1}{2}{3}{0}", sPre, StrDup(iPre, c), value, StrDup(iPost, c))

        Return s
    End Function

    Dim _ConnectionString As String
    Property ConnectionString As String
        Get
            If String.IsNullOrEmpty(_ConnectionString) Then
                Dim avoIni As String = String.Format("{0}\Top System\Miridor\avo.ini", Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData))
                Dim iniParser As New ConfigParser(avoIni)
                ' A failed server check stores String.Empty, so the next read runs the check
                ' again.
                If iniParser.IsServerAvailable(30000) Then
                    Dim avoHelper As New Miridor.Common.Helper
                    _ConnectionString = avoHelper.ConnectionString
                Else
                    _ConnectionString = String.Empty
                End If
            End If

            Return _ConnectionString
        End Get
        Set(ByVal value As String)
            ' Setting a non-empty value skips the ini lookup but does not rebuild a Db that
            ' already exists.
            _ConnectionString = value
        End Set
    End Property

    Dim _db As Microsoft.Practices.EnterpriseLibrary.Data.Database
    ReadOnly Property Db As Microsoft.Practices.EnterpriseLibrary.Data.Database
        Get
            ' And does not short-circuit, so every read of Db also reads ConnectionString, even
            ' after _db is set.
            If IsNothing(_db) And Not String.IsNullOrEmpty(ConnectionString) Then
                _db = New Microsoft.Practices.EnterpriseLibrary.Data.Sql.SqlDatabase(ConnectionString)
            End If
            Return _db
        End Get
    End Property

End Module
