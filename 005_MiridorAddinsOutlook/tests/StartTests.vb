''' <summary>
''' Checks the ribbon that the add-in loads in the shared Outlook host. StoreLabel replaces the
''' French Ribbon row of a label code, so "Save" labels btSaveIntradoc and "Synch" labels btSync.
''' With Intradoc's Ged at "0", the sync controls come with three Intradoc buttons; at "1", only the
''' sync controls remain. Ged is set back to "0" before StartOffline, which must leave no ribbon and
''' return a message containing "hors ligne". The ribbon is then loaded again.
''' </summary>
<Collection("Outlook")>
Public Class StartTests
    Private ReadOnly outlook As OutlookHost

    Public Sub New(outlook As OutlookHost)
        Me.outlook = outlook
    End Sub

    Private Shared Sub StoreLabel(code As String, text As String)
        Execute("delete from PortalTopMessage where app_code = '000' and msg_module = 'Ribbon' and msg_type = @p0", code)
        Execute("insert into PortalTopMessage (app_code, msg_module, msg_type, msg_code, lg_code, msg_text) values ('000', 'Ribbon', @p0, @p0, 'FR', @p1)", code, text)
    End Sub

    <Fact>
    Public Sub RibbonWithItsLabelsTheGedRibbonWhenSetAndNoneOffline()
        Dim db = TestDb.Database()
        StoreLabel("Save", "Classer dans Intradoc")
        StoreLabel("Synch", "Synchroniser")
        CabinetParamHelper.SetParam(db, "Intradoc", "Ged", "0")
        outlook.Host.LoadRibbon()

        Assert.Equal({"btSync", "cbxSyncOnStart", "cbxCloseAfterSync", "cbxSilentMode", "btSaveIntradoc", "btOpenIntradoc", "btTestPdf"}, outlook.Host.Controls.Select(Function(c) c.Id))
        Assert.Equal("Classer dans Intradoc", outlook.Host.Label("btSaveIntradoc"))
        Assert.Equal("Synchroniser", outlook.Host.Label("btSync"))

        CabinetParamHelper.SetParam(db, "Intradoc", "Ged", "1")
        outlook.Host.LoadRibbon()
        Assert.Equal({"btSync", "cbxSyncOnStart", "cbxCloseAfterSync", "cbxSilentMode"}, outlook.Host.Controls.Select(Function(c) c.Id))
        CabinetParamHelper.SetParam(db, "Intradoc", "Ged", "0")

        Dim offline = StartOffline(outlook.Host)
        Assert.Null(outlook.Host.Ribbon)
        Assert.Contains("hors ligne", offline)
        outlook.Host.LoadRibbon()
    End Sub

End Class
