' Builds a SQL Server connection string from a DbProfile by trying integrated security first, then
' a login derived from the Windows user name, then a fixed service login, and keeps the first one
' that opens. The ConnectionString getter runs these attempts once. _isValidConnection records
' whether they were made and the last result, and on success a Sqlca is created with the chosen
' server and credentials. Sqlca and IsValidConnection both rely on that getter having run. A ping
' check and the profile name are offered as well.
Imports System.Data.SqlClient
Imports System.Net
Imports System.Net.NetworkInformation
Imports System.Reflection

Public Class DbHelper

    Private _dbProfile As DbProfile
    Private _logId As String = String.Empty
    Private _logPass As String = String.Empty
    ''' <summary>
    ''' Seconds, written into each attempt's Connect Timeout setting.
    ''' </summary>
    Private _connectionTimeOut As Integer = 30
    ''' <summary>
    ''' Nothing until the first login attempt. After that, it holds the result of the most recent
    ''' IsValidConnectionString call.
    ''' </summary>
    Private _isValidConnection As System.Nullable(Of Boolean)

    Public TraceError As Boolean = False
    Private _sqlca As Sqlca

    Public ReadOnly Property IsValidConnection As Boolean
        Get
            ' Holds a result only after ConnectionString has been read, because that is the only
            ' code that triggers a login attempt; before that it is False.
            Return _isValidConnection.GetValueOrDefault()
        End Get
    End Property

    ''' <summary>
    ''' Takes the default profile from the IniFile. If no profiles are listed, _dbProfile stays
    ''' Nothing.
    ''' </summary>
    Public Sub New()
        Dim ini As IniFile = New IniFile()
        If Not IsNothing(ini.DbProfiles) AndAlso ini.DbProfiles.Count > 0 Then
            _dbProfile = ini.DbProfiles.DefaultDbProfile
        End If
    End Sub

    Public Sub New(ByVal dbProfile As DbProfile, ByVal TraceError As Boolean)
        _dbProfile = dbProfile
        Me.TraceError = TraceError
    End Sub

    ''' <summary>
    ''' Reading ConnectionString is what creates _sqlca, so this stays Nothing when no login
    ''' succeeds.
    ''' </summary>
    Public ReadOnly Property Sqlca As Sqlca
        Get
            If IsNothing(_sqlca) Then
                Dim v = Me.ConnectionString
            End If
            Return _sqlca
        End Get
    End Property
    ''' <summary>
    ''' Stays empty when every login attempt fails.
    ''' </summary>
    Dim _connectionString As String = String.Empty
    Public ReadOnly Property ConnectionString As String
        Get
            ' Attempts run only on the first read. Once any attempt has set _isValidConnection,
            ' later reads return the stored string, even an empty one after failure, without
            ' retrying.
            If Not _isValidConnection.HasValue Then
                Dim constr As String
                ' A profile server equal to this machine's host name, ignoring case, is replaced
                ' by "(local)".
                Dim server As String = IIf(_dbProfile.Server.ToLower = Dns.GetHostName.ToLower, "(local)", _dbProfile.Server)

                If _dbProfile.IntegratedLogin Then
                    Dim logid = String.Empty
                    Dim pass = String.Empty

                    constr = String.Format("Server={0};Database={1};Trusted_Connection={2};Connect Timeout={3}", server, _dbProfile.Database, _dbProfile.IntegratedLogin, _connectionTimeOut)

                    If IsValidConnectionString(constr, TraceError) Then
                        _logId = logid
                        _logPass = pass
                        _connectionString = constr
                    End If
                End If

                ' Reached when integrated login is off, leaving the flag without a value, or when
                ' it failed. The user login is tried next, and the service login only if that also
                ' fails.
                If Not _isValidConnection.HasValue OrElse Not _isValidConnection Then
                    Dim logid = "av" + Environment.UserName.ToLower
                    Dim pass = "<db-user-password>"

                    constr = String.Format("Server={0};Database={1};User Id={2};Password={3};Connect Timeout={4}", server, _dbProfile.Database, logid, pass, _connectionTimeOut)

                    If IsValidConnectionString(constr, TraceError) Then
                        _logId = logid
                        _logPass = pass
                        _connectionString = constr
                        ' LoginMode records which SQL login succeeded. Integrated login leaves it
                        ' unchanged.
                        _dbProfile.LoginMode = "avuser"

                    Else

                        logid = "avcondb"
                        pass = "<db-service-password>"

                        constr = String.Format("Server={0};Database={1};User Id={2};Password={3};Connect Timeout={4}", server, _dbProfile.Database, logid, pass, _connectionTimeOut)

                        If IsValidConnectionString(constr, TraceError) Then
                            _logId = logid
                            _logPass = pass
                            _connectionString = constr
                            _dbProfile.LoginMode = "avcondb"
                        End If
                    End If
                End If
                ' Attempts stop at the first success, so the flag here is True exactly when some
                ' login worked. For integrated login, the stored id and password are empty
                ' strings.
                If _isValidConnection Then
                    _sqlca = New Sqlca(server, _dbProfile.Database, _logId, _logPass)
                End If
            End If
            Return _connectionString
        End Get

    End Property

    ''' <summary>
    ''' Sends one ICMP echo with the default timeout. Only PingException is mapped to False; other
    ''' exceptions reach the caller.
    ''' </summary>
    Public Function IsServerAvailable(ByVal serverName As String) As Boolean
        Dim p As Ping = New Ping()
        Try
            Dim reply As PingReply = p.Send(serverName)
            If reply.Status = IPStatus.Success Then
                Return True
            Else
                Return False
            End If
        Catch ex As PingException
            Return False
        End Try
    End Function

    Public ReadOnly Property DbSection() As String
        Get
            Return _dbProfile.Name
        End Get
    End Property

    ''' <summary>
    ''' Validity is decided in Finally by whether the connection reached the Open state. When
    ''' TraceError is set, a failure is written to the event log under the entry assembly's name,
    ''' with both login passwords masked as asterisks.
    ''' </summary>
    Private Function IsValidConnectionString(ByVal connectionString As String, ByVal TraceError As Boolean) As Boolean
        Dim isValid As Boolean = False
        Dim cn As SqlConnection = New SqlConnection(connectionString)

        Try
            cn.Open()
        Catch ex As Exception
            If TraceError Then
                Dim displayError = connectionString.Replace("=<db-service-password>", "=*****")
                displayError = displayError.Replace("=<db-user-password>", "=*****")
                Dim applicationName As String = Assembly.GetEntryAssembly.GetName.Name
                Dim logEventMessageSource As EventLog = New EventLog()
                logEventMessageSource.Source = applicationName
                logEventMessageSource.WriteEntry(ex.Message & vbCrLf & vbCrLf & displayError, EventLogEntryType.FailureAudit)

            End If
        Finally
            If cn.State = ConnectionState.Open Then
                isValid = True
                cn.Close()
                cn.Dispose()
            End If
        End Try

        ' Setting the field as a side effect is what lets ConnectionString decide whether to fall
        ' back to the next login.
        _isValidConnection = isValid
        Return isValid
    End Function

End Class
