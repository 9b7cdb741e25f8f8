Imports System.IO
Imports System.Text

<Collection("Word")>
Public Class MailMergeTests
    Private ReadOnly word As WordHost

    Public Sub New(word As WordHost)
        Me.word = word
        word.CloseAll()
    End Sub

    <Fact>
    Public Sub MailMergeOfTheMainApplicationMergesItsDataIntoTheTemplateThroughExcel()
        Dim folder = Path.Combine(Path.GetTempPath(), "miridor-merge", NewKey())
        Dim template = WordHost.Template(folder, "Convocation.dotx", "Cher { MERGEFIELD Nom } de { MERGEFIELD Ville }." & vbCrLf)
        Dim data = Path.Combine(folder, "data.txt")
        ' The data is quoted CSV with a header row, written in windows-1252, so "Liège" keeps its
        ' accented letter.
        File.WriteAllText(data, """Nom"",""Ville""" & vbCrLf & """Dupont"",""Liège""" & vbCrLf & """Martin"",""Namur""" & vbCrLf, Encoding.GetEncoding("windows-1252"))

        CType(word.Host.AutomationObject, IPelsaVan).MailMerge(data, template)

        Assert.Equal(1, word.Word.Documents.Count)
        ' The two records come out in one document, separated by a form feed.
        Assert.Equal("Cher Dupont de Liège." & vbCrLf & vbFormFeed & "Cher Martin de Namur." & vbCrLf, word.Word.ActiveDocument.Text)
        ' After the merge, both the data file and the .xlsx named after it are gone.
        Assert.False(File.Exists(data))
        Assert.False(File.Exists(Path.ChangeExtension(data, ".xlsx")))
    End Sub

End Class
