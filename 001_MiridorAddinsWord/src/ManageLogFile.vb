''' <summary>
''' Sends Trace output to a log file under the user's application data folder and opens that file on
''' request. CreateLogFile and ShowLogFile both call RemoveTrace first, which kills any viewer
''' process this module started and closes the listener. Opening the log therefore ends tracing
''' until CreateLogFile runs again.
''' </summary>
Module ManageLogFile
    Private pNotepad As Process

    Private Sub ShowLogFile()
        RemoveTrace()
        If IO.File.Exists(Logfile) Then
            pNotepad = Process.Start(Logfile)
        Else
            Beep()
        End If
    End Sub

    Private Sub RemoveTrace()
        If Not IsNothing(pNotepad) Then
            If Not pNotepad.HasExited Then
                pNotepad.Kill()
            End If
            pNotepad.Dispose()
            pNotepad = Nothing
        End If
        ' Listeners are closed only when exactly one is registered; with more than one, all of
        ' them stay in place.
        If Trace.Listeners.Count = 1 Then
            ' Ferme et mets à Nothing le listener "défaut" 
            Trace.Listeners(0).Close()
            Trace.Listeners(0).Dispose()
            Trace.Listeners.Clear()
        End If

    End Sub

    Public ReadOnly Property Logfile() As String
        Get
            Dim folder As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Top System\Miridor"
            If Not System.IO.Directory.Exists(folder) Then
                System.IO.Directory.CreateDirectory(folder)
            End If
            Dim filePath As String = folder & "\MiridorWord.log"
            Return filePath
        End Get
    End Property

    Public Sub CreateLogFile()
        ' supprimer l'ancien si présent 
        RemoveTrace()

        ' ajoute le listener
        Dim Listener As New TextWriterTraceListener(Logfile)
        Trace.Listeners.Add(Listener)
        ' Trace line immédiate dans le log
        Trace.AutoFlush = True
    End Sub

End Module
