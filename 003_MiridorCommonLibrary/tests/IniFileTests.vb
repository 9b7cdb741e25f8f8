<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class IniFileTests

    <Fact>
    Public Sub DatabaseSectionsBecomeProfilesWithUpperCasedNames()
        ' These lines go to the shared avo.ini path and the earlier file is put back on disposal.
        ' They make five sections: Settings, three Database ones and Other.
        Using New AvoIni("[Settings]", "[DatabaseProd]", "ServerName=srv01", "DataBase=miridor", "IntegratedLogin=1",
                         "[DatabaseTest]", "ServerName=srv02", "DataBase=test", "IntegratedLogin=0",
                         "[DatabaseEmpty]", "DataBase=none", "IntegratedLogin=1", "[Other]", "ServerName=srv03")
            Dim ini = New IniFile()
            Assert.Equal(5, ini.Sections.Count)
            Dim profiles = ini.DbProfiles
            ' The count is checked again after DbProfiles, so reading the profiles must not add or
            ' drop a section.
            Assert.Equal(5, ini.Sections.Count)

            ' The expected names show that [Settings] and [Other] yield no profile. The three
            ' Database sections stay in file order.
            Assert.Equal({"DatabaseProd", "DatabaseTest", "DatabaseEmpty"}, profiles.Select(Function(p) p.Name))
            Dim prod = profiles.FindByName("DatabaseProd")
            ' Values are upper-cased: srv01 is read as SRV01 and miridor as MIRIDOR.
            Assert.Equal("SRV01", prod.Server)
            Assert.Equal("MIRIDOR", prod.Database)
            Assert.True(prod.IntegratedLogin)
            Assert.False(profiles.FindByName("DatabaseTest").IntegratedLogin)
            ' Without a server name, the rest of the section is not read.
            Dim empty = profiles.FindByName("DatabaseEmpty")
            Assert.Null(empty.Server)
            Assert.Null(empty.Database)
            Assert.False(empty.IntegratedLogin)
        End Using
    End Sub

    <Fact>
    Public Sub SingleProfileIsAdoptedAndWrittenBackAsDefault()
        Using ini As New AvoIni("[Settings]", "[DatabaseProd]", "ServerName=srv01", "DataBase=miridor")
            Dim profile = New IniFile().DbProfiles.DefaultDbProfile

            Assert.Equal("DatabaseProd", profile.Name)
            ' With one profile and no default in [Settings], that profile is adopted and its name
            ' is written back into the file as DataBase=DatabaseProd.
            Assert.Contains("DataBase=DatabaseProd", ini.Text)
        End Using
    End Sub

    <Fact>
    Public Sub SavedDefaultIsUsedWithoutAsking()
        Using New AvoIni("[Settings]", "DataBase=DatabaseTest", "[DatabaseProd]", "ServerName=srv01", "[DatabaseTest]", "ServerName=srv02")
            ' The DataBase= key of [Settings] names the default, so DatabaseTest is chosen and its
            ' server SRV02 is returned.
            Assert.Equal("SRV02", New IniFile().DbProfiles.DefaultDbProfile.Server)
        End Using
    End Sub

End Class
