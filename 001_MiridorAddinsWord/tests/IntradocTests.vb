Imports System.IO
Imports Miridor.Addins.Intradoc

<Collection("Word")>
Public Class IntradocTests
    Private ReadOnly word As WordHost

    Public Sub New(word As WordHost)
        Me.word = word
        ' The test starts with no open document and the add-in's stored case emptied.
        word.CloseAll()
    End Sub

    ''' <summary>Saves through the ribbon button: the case comes from the document, the user names the file.</summary>
    Private Sub SaveThrough(button As String, fileName As String)
        ' The answer is registered before the click, since the dialog shows while the ribbon
        ' button's handler runs.
        WhenShown(Of FrmSaveDoc)(
            Sub(dialog)
                Find(Of CheckBox)(dialog, "cbxPrestation").Checked = False
                Find(Of TextBox)(dialog, "txtFileName").Text = fileName
                Find(Of Button)(dialog, "BtSave").PerformClick()
            End Sub)
        word.Host.Click(button)
    End Sub

    <Fact>
    Public Sub SavesTheDocumentIntoTheStoreOfItsCaseAndAsPdf()
        Dim code = NewCase()
        Dim document = word.Word.Documents.Add()
        document.Text = "Lettre au client"
        ' The case code is read from the document's affCode property, not typed into the dialog.
        CType(document.CustomDocumentProperties, Microsoft.Office.Core.DocumentProperties).Add("affCode", False, Microsoft.Office.Core.MsoDocProperties.msoPropertyTypeString, code)

        SaveThrough("btSaveIntradoc", "Lettre")
        ' The same file name is used both times. The first save gives the .docx file and the
        ' second the .pdf, both in the case's outgoing mail folder.
        SaveThrough("btSavePdf", "Lettre")

        Dim folder = CaseFolder(code, "Courrier", "Sortant")
        Assert.Equal("Lettre au client", File.ReadAllText(Path.Combine(folder, "Lettre.docx")))
        Assert.True(File.Exists(Path.Combine(folder, "Lettre.pdf")))
        ' Ordering by file name puts Lettre.docx before Lettre.pdf, matching the expected array.
        Assert.Equal({"Lettre.docx", "Lettre.pdf"}, Rows("select id_filename from Intradoc where aff_code = @p0 order by id_filename", code).Cast(Of DataRow).Select(Function(r) CStr(r(0))))
    End Sub

End Class
