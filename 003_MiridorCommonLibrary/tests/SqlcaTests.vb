''' <summary>
''' Checks that Sqlca builds DBParm from server and database only. It adds TrustedConnection=1 when
''' login and password are empty, and gives Nothing when the database is empty. Login and password
''' are kept as given. A fresh DbHelper must report no valid connection.
''' </summary>
Public Class SqlcaTests

    <Theory>
    <InlineData("SRV01", "MIRIDOR", "avjsmith", "secret", "Namespace='System.Data.SqlClient',DataSource='SRV01',Database='MIRIDOR',TrimSpaces=1")>
    <InlineData("SRV01", "MIRIDOR", "", "", "Namespace='System.Data.SqlClient',DataSource='SRV01',Database='MIRIDOR',TrimSpaces=1,TrustedConnection=1")>
    <InlineData("SRV01", "", "avjsmith", "secret", Nothing)>
    Public Sub DbParmHoldsSourceDatabaseAndTrustOnly(server As String, database As String, logId As String, logPass As String, dbParm As String)
        Dim sqlca As New Sqlca(server, database, logId, logPass)

        Assert.Equal(dbParm, sqlca.DBParm)
        Assert.Equal(logId, sqlca.LogId)
        Assert.Equal(logPass, sqlca.LogPass)
    End Sub

    <Fact>
    Public Sub ConnectionIsNotValidBeforeAnyLogin()
        Assert.False(New DbHelper(TestDb.Profile(), False).IsValidConnection)
    End Sub

End Class
