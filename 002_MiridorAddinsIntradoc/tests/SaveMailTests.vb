' Tests saving an Outlook mail through the save dialog, from the case code found after the "AFF"
' prefix of its subject, through folder and attachment choice, to the files in the case folder and
' their rows in Intradoc. NewMail builds the mail and writes each attachment as a temp file
' holding "content of " and its name. The test then opens the dialog, checks and confirms the case
' and folder, unticks one attachment, saves, and checks which files and records exist.
Imports System.IO
Imports Outlook = Microsoft.Office.Interop.Outlook

Public Class SaveMailTests

    Private Shared Function NewMail(subject As String, ParamArray attachments As String()) As Outlook.MailItem
        Dim mail = CType(New Outlook.Application().CreateItem(Outlook.OlItemType.olMailItem), Outlook.MailItem)
        mail.Subject = subject
        mail.Body = "Please find the documents."
        mail.Sender = New Outlook.AddressEntry With {.Name = "Jane Client", .Address = "jane@example.org"}
        For Each name In attachments
            Dim file = Path.Combine(Path.GetTempPath(), name)
            ' The content is known so that the saved copy of contract.pdf can be compared with it.
            IO.File.WriteAllText(file, "content of " & name)
            mail.Attachments.Add(file)
        Next
        Return mail
    End Function

    <Fact>
    Public Sub SavesTheSelectedMailAndItsChosenAttachmentsIntoTheCaseOfItsSubject()
        Using MachineIni()
            Dim code = NewCase()
            Dim mail = NewMail("AFF " & code & " Contrat signé", "contract.pdf", "photo.png")
            ' The save dialog as the Outlook add-in opens it for the selected mails.
            Dim form As New FrmSaveDoc("jsmith", "outlook", New List(Of Object) From {mail}, "000", "2026", "FR")
            form.Show()
            Pump()

            ' The code comes from the subject, because NewCase sets the autosave prefix to "AFF".
            Assert.Equal(code, Find(Of Control)(form, "Save1.SAffaire").Text)
            ' A case that the search does not find forbids the save, and leaves the mails alone.
            Dim search = Find(Of TopSystem.Windows.Forms.Search)(form, "Save1.SAffaire")
            search.Text = "X" & code
            Assert.Equal(0, ClosingMessages(Sub() search.validateAffCode()))
            Assert.False(Find(Of Button)(form, "BtSave").Enabled)
            search.Text = code
            search.validateAffCode()
            ' The user confirms the folder of the mails.
            Dim folders = Find(Of System.Windows.Forms.TreeView)(form, "TrvFolders")
            Dim outgoing = folders.SelectedNode
            Assert.Equal("Courrier\Sortant", outgoing.FullPath)
            ' Selecting the same node again raises no AfterSelect in WinForms, so it is cleared
            ' first to make the dialog handle the selection.
            folders.SelectedNode = Nothing
            folders.SelectedNode = outgoing

            Find(Of CheckBox)(form, "cbxAttached").Checked = True
            Find(Of CheckBox)(form.frmListAdv, "cbxPathAttachment").Checked = True
            Pump()
            ' A tick after a plain click in the mail grid, which selects no row.
            Dim attachments = Find(Of DataGridView)(form.frmListAdv, "DgvAttachements")
            Find(Of DataGridView)(form.frmListAdv, "DgvMails").ClearSelection()
            Raise(attachments, "OnCellClick", New DataGridViewCellEventArgs(0, 1))
            ' Index 1 is photo.png, the second attachment, on the grid row that was clicked.
            Dim photo = form.frmListAdv.ListMail(0).MailAttachements(1)
            Assert.True(photo.Selected)
            ' Unticked, the photo must not reach the Annexes folder, as checked below.
            photo.Selected = False
            Find(Of Button)(form, "BtSave").PerformClick()
            Pump()

            Dim mailFolder = CaseFolder(code, "Courrier", "Sortant")
            ' The mail is saved as the case code, "_" and the rest of the subject after the code,
            ' both as .msg and .txt.
            Assert.Contains("Subject: AFF " & code & " Contrat signé", File.ReadAllText(Path.Combine(mailFolder, code & "_Contrat signé.msg")))
            Assert.True(File.Exists(Path.Combine(mailFolder, code & "_Contrat signé.txt")))
            Assert.Equal("content of contract.pdf", File.ReadAllText(Path.Combine(CaseFolder(code, "Courrier", "Annexes"), "contract.pdf")))
            Assert.False(File.Exists(Path.Combine(CaseFolder(code, "Courrier", "Annexes"), "photo.png")))
            Dim records = Rows("select id_filename, id_outlook from Intradoc where aff_code = @p0 order by id_filename", code)
            ' Rows sort by file name, so the attachment comes before the mail's two files.
            Assert.Equal({"contract.pdf", code & "_Contrat signé.msg", code & "_Contrat signé.txt"}, records.Cast(Of DataRow).Select(Function(r) CStr(r("id_filename"))))
            Assert.True(records.Cast(Of DataRow).All(Function(r) CBool(r("id_outlook"))))
        End Using
    End Sub

End Class
