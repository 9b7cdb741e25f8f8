' Tests saving a Word document from the Word save dialog with PDF output on. It checks the
' dialog's default folder, enabled save button and locked options tab, then sets the file name and
' comment and saves. Afterwards it checks for a .docx and a .pdf in the case folder, and for one
' Intradoc row for each with its folder, comment and non-Outlook flag. It also checks the comment
' written into the document's properties and the hidden dialog.
Imports System.IO
Imports Word = Microsoft.Office.Interop.Word

Public Class SaveWordTests

    Private Shared Function NewDocument(text As String) As Word.Document
        Dim document = New Word.Application().Documents.Add()
        document.Text = text
        Return document
    End Function

    ''' <summary>The save dialog as the Word add-in opens it (ThisAddIn.ShowSaveIntradoc).</summary>
    Friend Shared Function SaveDialog(code As String, document As Word.Document, isPdf As Boolean) As FrmSaveDoc
        Dim form As New FrmSaveDoc(code, "jsmith", "word", "000", "2026", "FR", document, isPdf, "", "", "", "", "", "", "", False)
        form.Show()
        Pump()
        Return form
    End Function

    <Fact>
    Public Sub SavesTheDocumentAsDocxAndPdfIntoTheCaseFolderAndRecordsIt()
        Using MachineIni()
            Dim code = NewCase()
            Dim document = NewDocument("Dear client")
            Dim form = SaveDialog(code, document, True)

            ' The default folder is the Path_Docx setting that NewCase writes.
            Assert.Equal("Courrier\Sortant", Find(Of System.Windows.Forms.TreeView)(form, "TrvFolders").SelectedNode.FullPath)
            Assert.True(Find(Of Button)(form, "BtSave").Enabled)
            ' The options' second tab is disabled: it can't be chosen, and the first stays.
            Dim tabs = Find(Of TabControl)(form, "Tabs")
            tabs.SelectedIndex = 1
            Assert.Equal(0, tabs.SelectedIndex)
            ' The dialog keeps the services choice of the last save.
            Find(Of CheckBox)(form, "cbxPrestation").Checked = False
            Find(Of TextBox)(form, "txtFileName").Text = "Lettre 1"

            Find(Of TextBox)(form, "Save1.txtComment").Text = "First letter"
            Find(Of Button)(form, "BtSave").PerformClick()
            Pump()

            Dim folder = CaseFolder(code, "Courrier", "Sortant")
            ' The .docx file holds the document's text, so it is compared directly.
            Assert.Equal("Dear client", File.ReadAllText(Path.Combine(folder, "Lettre 1.docx")))
            Assert.True(File.Exists(Path.Combine(folder, "Lettre 1.pdf")))
            Dim records = Rows("select id_filename, id_location, id_comment, id_outlook from Intradoc where aff_code = @p0 order by id_filename", code)
            Assert.Equal({"Lettre 1.docx", "Lettre 1.pdf"}, records.Cast(Of DataRow).Select(Function(r) CStr(r("id_filename"))))
            ' The recorded location ends with a backslash, unlike the path that CaseFolder builds.
            Assert.Equal(Root & "\" & code & "\Courrier\Sortant\", records(0)("id_location"))
            Assert.Equal("First letter", records(0)("id_comment"))
            Assert.False(CBool(records(0)("id_outlook")))
            ' The save also writes the comment into the document's built-in Comments property.
            Assert.Equal("First letter", CType(document.BuiltInDocumentProperties, Object).Item("Comments").Value)
            Assert.False(form.Visible)
        End Using
    End Sub

End Class
