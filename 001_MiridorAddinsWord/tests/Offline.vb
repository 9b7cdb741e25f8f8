Imports Miridor.Stubs.OfficeHost

''' <summary>What an add-in does when the database server does not answer (its profile names no database there).</summary>
Public Module Offline

    ''' <summary>Asks for the ribbon and starts the add-in offline; returns the offline message shown, Nothing when none.</summary>
    Public Function StartOffline(host As Host) As String
        Using New AvoIni("[Settings]", "DataBase=DatabaseMiridor", "[DatabaseMiridor]", "ServerName=localhost", "DataBase=NOWHERE", "LogId=avcondb", "LogPass=<db-service-password>")
            Dim message As String = Nothing
            WhenShown(Of TopSystem.Windows.formOffLine)(
                Sub(form)
                    message = form.Controls.Find("lblMessage", True).Single().Text
                    form.Close()
                End Sub)
            host.LoadRibbon()
            host.Startup()
            Return message
        End Using
    End Function

End Module
