' Holds state shared by the add-in: one document manager instance, a database handle that is built
' on first use and then reused by every caller, the current affaire code, and the trace log setup.
' CreateLogFile should run before anything is traced to the file. It first releases any earlier
' listener, so the log file is not opened twice.
Imports Microsoft.VisualBasic
Imports Miridor.Common.Library
Imports Miridor.Common
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Microsoft.Practices.EnterpriseLibrary.Data.Sql

Module Common

#Region "var"
    Public gestdoc As New GestDoc
    Public prest As GestPrestation
#End Region

#Region "logging"

    Private pNotepad As Process
    Private _ConnectionString As String
    Private Property ConnectionString() As String
        Get
            ' The connection string comes from Helper only while the cached value is empty, so it
            ' is read once per process unless it is set again.
            If String.IsNullOrEmpty(_ConnectionString) Then
                Dim gestionnaire As New Helper
                _ConnectionString = gestionnaire.ConnectionString
            End If
            Return _ConnectionString
        End Get
        Set(ByVal value As String)
            _ConnectionString = value
        End Set
    End Property

    Private _db As Database
    Public ReadOnly Property Db() As Database
        Get
            ' The database object is created on first access and then cached, so every class that
            ' uses Common.Db shares this one SqlDatabase.
            If IsNothing(_db) Then
                _db = New SqlDatabase(ConnectionString)
            End If
            Return _db
        End Get
    End Property

    Public ReadOnly Property Logfile() As String
        Get
            Dim fic As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Top System\Miridor\"
            ' Reading this property also creates the log folder under the user's roaming
            ' application data if the folder does not exist yet.
            If Not IO.Directory.Exists(fic) Then
                IO.Directory.CreateDirectory(fic)
            End If
            Dim Val As String = fic & "\avointradoc.log"
            Return Val
        End Get
    End Property

    Public Sub CreateLogFile()
        RemoveTrace()
        Dim configFile As String = Logfile
        Dim listener As New TextWriterTraceListener(configFile)
        Trace.Listeners.Add(listener)
        Trace.AutoFlush = True

    End Sub


    Private Sub RemoveTrace()
        If (Not IsNothing(pNotepad)) Then
            If (Not pNotepad.HasExited) Then
                pNotepad.Kill()
                pNotepad.Dispose()
                pNotepad = Nothing
            End If
        End If
        ' Only a lone listener is closed and removed. On the first call that is the default trace
        ' listener; after that it is the file listener added by CreateLogFile. If two or more
        ' listeners are registered, nothing is removed.
        If Trace.Listeners.Count = 1 Then
            Trace.Listeners(0).Close()
            Trace.Listeners(0).Dispose()
            Trace.Listeners.Clear()
        End If
    End Sub

#End Region

#Region "Settings"

    ''' <summary>
    ''' Reads the store's parameters again, so that a PDF generation starts from them.
    ''' </summary>
    Public Sub LoadInitialSettings()
        gestdoc.LoadSettings()
    End Sub

#End Region

#Region "Properties"


    Private _affCode As String = ""

    Public Property affCode() As String
        Get
            Return _affCode
        End Get
        Set(value As String)
            _affCode = value
        End Set
    End Property

#End Region

End Module
