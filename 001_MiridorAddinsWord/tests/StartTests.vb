Imports WordInterop = Microsoft.Office.Interop.Word

<Collection("Word")>
Public Class StartTests
    Private ReadOnly word As WordHost

    Public Sub New(word As WordHost)
        Me.word = word
    End Sub

    <Fact>
    Public Sub RibbonWhenTheServerAnswersElseNoRibbonAndTheOfflineMessage()
        Assert.NotNull(word.Host.Ribbon)
        Assert.Equal({"btLoadTemplate", "btSaveTemplate", "btShowFieldsPane", "btReplaceFields", "btLetter", "btMailingParties",
                      "btMailingContacts", "btMailingCreditors", "btSaveIntradoc", "btSavePdf", "btOpenIntradoc"}, word.Host.Controls.Select(Function(c) c.Id))
        Assert.Equal("MiridorTab", word.Host.ActiveTab)
        Assert.Equal(Environment.UserName, word.AddIn.User)

        Using New AvoIni("[Settings]", "DataBase=DatabaseMiridor", "[DatabaseMiridor]", "ServerName=localhost", "DataBase=NOWHERE", "LogId=avcondb", "LogPass=<db-service-password>")
            Dim offline As String = Nothing
            WhenShown(Of TopSystem.Windows.formOffLine)(
                Sub(message)
                    offline = message.Controls.Find("lblMessage", True).Single().Text
                    message.Close()
                End Sub)
            word.Host.LoadRibbon()
            word.Host.Startup()

            Assert.Null(word.Host.Ribbon)
            Assert.Contains("hors ligne", offline)
        End Using
        word.Host.LoadRibbon()
        Assert.NotNull(word.Host.Ribbon)
    End Sub

End Class
