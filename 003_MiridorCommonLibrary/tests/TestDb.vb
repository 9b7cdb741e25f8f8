Imports System.Data.SqlClient
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Microsoft.Practices.EnterpriseLibrary.Data.Sql

''' <summary>
''' The database of the tests: the SQL Server stand-in that stubs/SqlServer/start.sh runs, reached as
''' the parts reach it.
''' </summary>
Public Module TestDb

    ''' <summary>A profile on the stand-in, as the avo.ini of this machine holds it.</summary>
    Public Function Profile(Optional database As String = "MIRIDOR") As DbProfile
        Return New DbProfile("DatabaseMiridor") With {.Server = "localhost", .Database = database}
    End Function

    ''' <summary>The parts' Database object, on the connection string that DbHelper makes.</summary>
    Public Function Database() As Database
        Return New SqlDatabase(New DbHelper(Profile(), False).ConnectionString)
    End Function

    ''' <summary>Runs a statement as the administrator, for what the parts' logins may not do.</summary>
    Public Sub AsAdministrator(sql As String)
        Using cn As New SqlConnection("Server=localhost;Database=MIRIDOR;User Id=sa;Password=Miridor-sa-1")
            cn.Open()
            Call New SqlCommand(sql, cn).ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>A key that no earlier run has used.</summary>
    Public Function NewKey() As String
        Return "T" & Guid.NewGuid().ToString("N").Substring(0, 12)
    End Function

End Module
