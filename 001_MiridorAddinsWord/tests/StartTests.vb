Imports WordInterop = Microsoft.Office.Interop.Word

<Collection("Word")>
Public Class StartTests
    Private ReadOnly word As WordHost

    Public Sub New(word As WordHost)
        ' No CloseAll here: this test only checks the ribbon and the start.
        Me.word = word
    End Sub

    <Fact>
    Public Sub RibbonWhenTheServerAnswersElseNoRibbonAndTheOfflineMessage()
        Assert.NotNull(word.Host.Ribbon)
        ' The ribbon's buttons are expected in exactly this order.
        Assert.Equal({"btLoadTemplate", "btSaveTemplate", "btShowFieldsPane", "btReplaceFields", "btLetter", "btMailingParties",
                      "btMailingContacts", "btMailingCreditors", "btSaveIntradoc", "btSavePdf", "btOpenIntradoc"}, word.Host.Controls.Select(Function(c) c.Id))
        Assert.Equal("MiridorTab", word.Host.ActiveTab)
        Assert.Equal(Environment.UserName, word.AddIn.User)

        ' Starting again against a database that does not exist removes the ribbon and shows the
        ' offline form, whose message is captured.
        Dim offline = StartOffline(word.Host)
        Assert.Null(word.Host.Ribbon)
        Assert.Contains("hors ligne", offline)
        ' The ribbon is loaded again so that the later tests find it.
        word.Host.LoadRibbon()
        Assert.NotNull(word.Host.Ribbon)
    End Sub

End Class
