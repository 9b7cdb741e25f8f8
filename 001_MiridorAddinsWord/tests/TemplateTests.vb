Imports System.IO
Imports WordInterop = Microsoft.Office.Interop.Word

<Collection("Word")>
Public Class TemplateTests
    Private ReadOnly word As WordHost

    Public Sub New(word As WordHost)
        Me.word = word
        ' The test starts with no open document and the add-in's stored values emptied.
        word.CloseAll()
    End Sub

    <Fact>
    Public Sub LoadsATemplateFromItsFolderKeepsTheFolderAndSavesIt()
        Dim db = TestDb.Database()
        Dim folders = Path.Combine(Path.GetTempPath(), "miridor-templates", NewKey())
        Dim template = WordHost.Template(Path.Combine(folders, "Lettres"), "Rappel.dotx", "Cher { MERGEFIELD par1_Nom },")
        ' Path_Template first points at a sibling folder. Loading from Lettres must move it to
        ' Lettres.
        CabinetParamHelper.SetParam(db, "Path", "Path_Template", Path.Combine(folders, "Autres"))

        WordHost.ChooseFile(template)
        word.Host.Click("btLoadTemplate")

        Assert.Equal(template, word.Word.ActiveDocument.FullName)
        ' Once opened, each field shows as its code in « ».
        Assert.Equal("Cher «par1_Nom»,", word.Word.ActiveDocument.Text)
        Assert.Equal(Path.Combine(folders, "Lettres"), CabinetParamHelper.GetParam(db, "Path", "Path_Template"))

        Dim copy = Path.Combine(folders, "Lettres", "Rappel 2.dotx")
        ' The save is answered with a new name in the same folder. The copy is written in the
        ' plain template format, and it becomes the active document.
        WordHost.ChooseFile(copy)
        word.Host.Click("btSaveTemplate")

        Assert.Equal("Cher { MERGEFIELD par1_Nom },", File.ReadAllText(copy))
        Assert.Equal(copy, word.Word.ActiveDocument.FullName)
    End Sub

End Class
