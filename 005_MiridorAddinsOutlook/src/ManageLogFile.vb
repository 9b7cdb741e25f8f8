' Keeps a per-user log file under the roaming application data folder, sends Trace output to it,
' opens it in its associated viewer and deletes it. Every entry point first calls RemoveTrace,
' which ends the viewer process started here and closes the single trace listener, so the file is
' released before it is reopened, rewritten or deleted.
Imports System.IO
Module ManageLogFile
    Private pNotepad As Process

    Private Sub ShowLogFile()
        RemoveTrace()
        If (File.Exists(Logfile)) Then
            ' Starting a process on a file path opens the file in whatever program is associated
            ' with its extension.
            pNotepad = Process.Start(Logfile)
        Else
            Beep()
        End If
    End Sub

    Private Sub ClearLogFile()
        ClearLogFile(True)
    End Sub

    Private Sub ClearLogFile(ByVal displayMessage As Boolean)
        RemoveTrace()
        Try
            If (File.Exists(Logfile)) Then
                File.Delete(Logfile)
                If displayMessage Then
                    Dim sKey As String = Miridor.Common.Library.CommonInfoIntradoc.TopMessageV2(Common.Db, "AddinOutlook", "Log", "Log", Common.Lg, "", "TopPortal")
                End If
            Else
                Beep()
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub RemoveTrace()
        If Not IsNothing(pNotepad) Then
            If Not pNotepad.HasExited Then
                pNotepad.Kill()
                pNotepad.Dispose()
                pNotepad = Nothing
            End If
        End If
        If Trace.Listeners.Count = 1 Then
            Trace.Listeners.Item(0).Close()
            Trace.Listeners.Item(0).Dispose()
            Trace.Listeners.Clear()
        End If
    End Sub

    Public ReadOnly Property Logfile() As String
        Get
            ' The folder is created on every read if it is missing, so callers can open the
            ' returned path without checking first.
            Dim TargetFolder As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Top System\Miridor"
            If Not Directory.Exists(TargetFolder) Then
                Directory.CreateDirectory(TargetFolder)
            End If
            Dim sLogFile As String = TargetFolder & "\MiridorOutlook.log"
            Return sLogFile
        End Get
    End Property

    Public Sub CreateLogFile()
        RemoveTrace()
        Trace.Listeners.Add(New TextWriterTraceListener(Logfile))
        ' AutoFlush writes each Trace call to disk at once, so the log is complete even if Outlook
        ' ends unexpectedly.
        Trace.AutoFlush = True
    End Sub

End Module
