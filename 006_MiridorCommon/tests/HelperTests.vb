Imports System.Windows.Forms

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class HelperTests

    ''' <summary>
    ''' The user's database login is "av" plus the lowercased Windows user name. For user "User1" it
    ''' is "avuser1".
    ''' </summary>
    Private Shared ReadOnly AvUser As String = "av" & Environment.UserName.ToLower

    ''' <summary>
    ''' The profile "DatabaseMiridor" points at this machine's host name, with integrated login off
    ''' unless the test asks for it.
    ''' </summary>
    Private Shared Function Ini(database As String, Optional integratedLogin As String = "0") As AvoIni
        Return New AvoIni("[Settings]", "[DatabaseMiridor]", "ServerName=" & Net.Dns.GetHostName(), "DataBase=" & database, "IntegratedLogin=" & integratedLogin)
    End Function

    <Fact>
    Public Sub ConnectsWithTheUsersLoginAfterIntegratedLoginFails()
        Using Ini("miridor", "1")
            Dim helper As New Miridor.Common.Helper()

            ' The server comes out as "(local)" and the database lowercase "miridor" as "MIRIDOR".
            ' The password is the user login's, not the integrated one.
            Assert.Equal("Server=(local);Database=MIRIDOR;User Id=" & AvUser & ";Password=<db-user-password>;Connect Timeout=30", helper.ConnectionString)
            ' The profile's server name is returned uppercased.
            Assert.Equal(Net.Dns.GetHostName().ToUpper, helper.GetServerNameFromDbProfile("DatabaseMiridor"))
            Dim server = "", database = "", dbParm = "", logId = "", logPass = ""
            Assert.True(helper.GetSqlcaFromDbProfile("DatabaseMiridor", server, database, dbParm, logId, logPass))
            Assert.Equal("MIRIDOR", database)
            Assert.Equal("Namespace='System.Data.SqlClient',DataSource='(local)',Database='MIRIDOR',TrimSpaces=1", dbParm)
            Assert.Equal(AvUser, logId)
            Assert.Equal("<db-user-password>", logPass)
        End Using
    End Sub

    <Fact>
    Public Sub FallsBackToTheSharedLoginWhenTheUsersIsRefused()
        Using Ini("MIRIDOR")
            ' The test locks the user's own login, leaving only the shared login to connect with.
            AsAdministrator("ALTER USER '" & AvUser & "'@'%' ACCOUNT LOCK")
            ' A pooled connection of an earlier test would not log in again.
            Data.SqlClient.SqlConnection.ClearAllPools()
            Try
                Assert.Contains("User Id=avcondb;Password=<db-service-password>", New Miridor.Common.Helper().ConnectionString)
            Finally
                ' Unlocking sits in Finally, so later tests can still log in as AvUser even when
                ' the assert fails.
                AsAdministrator("ALTER USER '" & AvUser & "'@'%' ACCOUNT UNLOCK")
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub GivesNothingWhenEveryLoginFails()
        ' No database named "NOWHERE" exists, so no login succeeds.
        Using Ini("NOWHERE")
            Dim helper As New Miridor.Common.Helper()

            Assert.Equal("", helper.ConnectionString)
            Dim server = "kept", database = "", dbParm = "", logId = "", logPass = ""
            Assert.False(helper.GetSqlcaFromDbProfile("DatabaseMiridor", server, database, dbParm, logId, logPass))
            ' When GetSqlcaFromDbProfile returns False, it leaves the ByRef values it was given
            ' unchanged, as "kept" shows.
            Assert.Equal("kept", server)
        End Using
    End Sub

    <Fact>
    Public Sub ChooserOpensForSeveralProfilesAndThePickIsSavedAndUsed()
        ' Two profiles make the Helper ask which one to use.
        Using ini As New AvoIni("[Settings]", "[DatabaseArchive]", "ServerName=localhost", "DataBase=NOWHERE",
                                "[DatabaseMiridor]", "ServerName=localhost", "DataBase=MIRIDOR")
            Dim shown As String = Nothing
            ' A WinForms timer ticks only while a message loop runs. Here that is the chooser's.
            ' Polling every 200 ms finds the chooser once it is open.
            Dim timer As New Timer With {.Interval = 200}
            AddHandler timer.Tick,
                Sub()
                    Dim chooser = Application.OpenForms.OfType(Of frmDbProfiles).FirstOrDefault()
                    If chooser Is Nothing Then Return
                    ' The timer stops before acting, so a later tick does not pick a second time.
                    timer.Stop()
                    shown = chooser.Text
                    Dim list = chooser.Controls.OfType(Of ListView).Single()
                    ' The Tag of each item holds the profile's section name. The test picks by Tag
                    ' rather than by displayed text.
                    list.Items.Cast(Of ListViewItem).Single(Function(i) CStr(i.Tag) = "DatabaseMiridor").Selected = True
                    chooser.ReturnAndClose()
                End Sub
            timer.Start()

            Dim connectionString = New Miridor.Common.Helper().ConnectionString

            Assert.Equal("Choose your database ...", shown)
            ' The pick is written back to the ini as the database to use.
            Assert.Contains("DataBase=DatabaseMiridor", ini.Text)
            ' The chosen profile's server, "localhost", appears uppercased in the connection
            ' string.
            Assert.StartsWith("Server=LOCALHOST;Database=MIRIDOR;", connectionString)
        End Using
    End Sub

End Class
