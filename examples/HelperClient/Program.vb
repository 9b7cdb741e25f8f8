''' <summary>
''' Prints what Miridor.Helper gives another program: the default profile, its server, the
''' connection string and the SQLCA values.
''' </summary>
Module Program
    Sub Main()
        Dim helper As Object = CreateObject("Miridor.Helper")
        Dim profile As String = helper.GetDefaultDbProfileName(False)
        Console.WriteLine("Profile:           " & profile)
        Console.WriteLine("Server:            " & helper.GetServerNameFromDbProfile(profile))
        Console.WriteLine("Connection string: " & helper.ConnectionString)
        Dim server = "", database = "", dbParm = "", logId = "", logPass = ""
        If helper.GetSqlcaFromDbProfile(profile, server, database, dbParm, logId, logPass) Then
            Console.WriteLine("SQLCA DBParm:      " & dbParm)
            Console.WriteLine("SQLCA LogId:       " & logId)
            Console.WriteLine("SQLCA LogPass:     " & logPass)
        Else
            Console.WriteLine("SQLCA:             no login succeeded")
        End If
    End Sub
End Module
