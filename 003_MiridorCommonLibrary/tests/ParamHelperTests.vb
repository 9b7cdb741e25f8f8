''' <summary>
''' Checks the cabinet and user parameter helpers against the test database. Each test uses a
''' section named by a fresh key, so no earlier value is found. A missing value gives the supplied
''' default, or an empty string from the overloads without one. SetParam returns True, and a later
''' GetParam converts the stored string ("0", "30", "1") to Boolean or Integer. Values are kept
''' apart by department ("001" against the default), by user and by language. When the login is
''' refused, a timer closes the one message box the helper shows, and the default 7 comes back.
''' </summary>
Public Class ParamHelperTests

    <Fact>
    Public Sub CabinetParamIsSetThenReadWithDefaultWhenMissing()
        Dim db = TestDb.Database()
        Dim section = NewKey()

        Assert.True(CabinetParamHelper.GetParam(Of Boolean)(db, section, "Ged", True))
        Assert.Equal("", CabinetParamHelper.GetParam(db, section, "Path_Template"))

        Assert.True(CabinetParamHelper.SetParam(db, section, "Ged", "0"))
        Assert.True(CabinetParamHelper.SetParam(db, section, "Path_Template", "C:\Modeles"))
        Assert.False(CabinetParamHelper.GetParam(Of Boolean)(db, section, "Ged", True))
        Assert.Equal("C:\Modeles", CabinetParamHelper.GetParam(db, section, "Path_Template"))
        ' The value of another department is not this one's.
        Assert.Equal("", CabinetParamHelper.GetParam(db, "001", section, "Path_Template"))
    End Sub

    <Fact>
    Public Sub UserParamIsSetThenReadPerUserWithDefaultWhenMissing()
        Dim db = TestDb.Database()
        Dim section = NewKey()

        Assert.Equal(7, UserParamHelper.GetParam(Of Integer)(db, "jsmith", section, "FilterDaysBefore", 7))
        Assert.True(UserParamHelper.SetParam(db, "jsmith", section, "FilterDaysBefore", "30"))
        Assert.True(UserParamHelper.SetParam(db, "jsmith", section, "SilentMode", "1"))

        Assert.Equal(30, UserParamHelper.GetParam(Of Integer)(db, "jsmith", section, "FilterDaysBefore", 7))
        Assert.True(UserParamHelper.GetParam(Of Boolean)(db, "jsmith", section, "SilentMode", False))
        Assert.Equal(7, UserParamHelper.GetParam(Of Integer)(db, "other", section, "FilterDaysBefore", 7))
    End Sub

    <Fact>
    Public Sub UserParamThatCanNotBeReadGivesTheDefaultAfterTheMessage()
        Dim db As New Microsoft.Practices.EnterpriseLibrary.Data.Sql.SqlDatabase("Server=localhost;Database=MIRIDOR;User Id=nobody;Password=wrong")
        Dim messages = 0
        Dim timer As New Windows.Forms.Timer With {.Interval = 100}
        AddHandler timer.Tick, Sub()
                                   For Each box In Windows.Forms.Application.OpenForms.OfType(Of Windows.Forms.Form).ToList()
                                       messages += 1
                                       box.Close()
                                   Next
                               End Sub
        timer.Start()
        Dim value = UserParamHelper.GetParam(Of Integer)(db, "jsmith", NewKey(), "FilterDaysBefore", 7)
        timer.Stop()

        Assert.Equal(7, value)
        Assert.Equal(1, messages)
    End Sub

    <Fact>
    Public Sub UserParamOfADepartmentIsReadBackByTheStringOverloads()
        Dim db = TestDb.Database()
        Dim section = NewKey()

        Assert.True(UserParamHelper.SetParam(db, "jsmith", "001", section, "FilterType", "Weeks"))

        Assert.Equal("Weeks", UserParamHelper.GetParam(db, "jsmith", "001", section, "FilterType"))
        Assert.Equal("Weeks", UserParamHelper.GetParam(db, "jsmith", "001", section, "FilterType", "NA"))
        Assert.Equal("", UserParamHelper.GetParam(db, "jsmith", section, "FilterType"))
        ' A value of one language is read in that language.
        Assert.True(UserParamHelper.SetParam(db, "jsmith", "001", section, "Title", "FR", "Maître"))
        Assert.Equal("Maître", UserParamHelper.GetParam(db, "jsmith", "001", section, "Title", "FR"))
    End Sub

End Class
