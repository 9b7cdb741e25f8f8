Imports System.IO
Imports Miridor.Addins.Intradoc

<Collection("Outlook")>
Public Class IntradocTests
    Private ReadOnly outlook As OutlookHost

    Public Sub New(outlook As OutlookHost)
        Me.outlook = outlook
        ' No mail is left open at the start of a test.
        outlook.Outlook.Open(Nothing)
    End Sub

    <Fact>
    Public Sub SavesTheSelectedMailsIntoTheCaseOfTheirSubjectAndThenTheMails()
        Dim code = NewCase()
        ' "AFF" matches the autosave_id that NewCase sets, so the case code can be taken from the
        ' subject.
        Dim first = outlook.NewMail("AFF " & code & " Contrat")
        Dim second = outlook.NewMail("AFF " & code & " Annexe")
        outlook.Outlook.ActiveExplorer().Select(first, second)
        ' The answer is registered before the click, since the click waits in ShowDialog. The
        ' timer unticks cbxPrestation, then saves.
        WhenShown(Of FrmSaveDoc)(
            Sub(dialog)
                Find(Of CheckBox)(dialog, "cbxPrestation").Checked = False
                Find(Of Button)(dialog, "BtSave").PerformClick()
            End Sub)

        outlook.Host.Click("btSaveIntradoc")

        ' Courrier\Entrant is the Path_Msg_oi that NewCase sets for received mails.
        Dim folderOnDisk = CaseFolder(code, "Courrier", "Entrant")
        ' The folder shown (the default one of received mails), each mail named from its subject.
        Assert.True(File.Exists(Path.Combine(folderOnDisk, "Contrat.msg")))
        Assert.True(File.Exists(Path.Combine(folderOnDisk, "Annexe.msg")))
        Assert.True(first.Saved)
        Assert.True(second.Saved)
    End Sub

    <Fact>
    Public Sub ASecondFilingProposesTheNameAndFolderOfItsOwnMail()
        ' Only the first case appears in a subject; the second is searched by hand.
        Dim first = NewCase(), code = NewCase()
        Dim proposed As New List(Of String)
        For Each subject In {"AFF " & first & " Contrat de bail", "Relance loyer"}
            Dim mail = outlook.NewMail(subject)
            ' The second one is a mail sent: it came through no transport, so it has no headers.
            If subject = "Relance loyer" Then mail.PropertyAccessor.DeleteProperty("http://schemas.microsoft.com/mapi/proptag/0x007D001E")
            outlook.Outlook.ActiveExplorer().Select(mail)
            WhenShown(Of FrmSaveDoc)(
                Sub(dialog)
                    Find(Of CheckBox)(dialog, "cbxPrestation").Checked = False
                    Dim search = Find(Of TopSystem.Windows.Forms.Search)(dialog, "SAffaire")
                    If search.Text = "" Then
                        ' The mail without a case code: the user searches the case.
                        search.Text = code
                        search.validateAffCode()
                    End If
                    ' Read before saving. Expected: case code, "_", then the subject without its
                    ' "AFF <code>" part.
                    proposed.Add(Find(Of TextBox)(dialog, "txtFileName").Text)
                    Find(Of Button)(dialog, "BtSave").PerformClick()
                End Sub)
            outlook.Host.Click("btSaveIntradoc")
        Next

        Assert.Equal({first & "_Contrat de bail", code & "_Relance loyer"}, proposed)
        ' The sent mail goes to Courrier\Sortant, the Path_Msg_oo of NewCase.
        Assert.True(File.Exists(Path.Combine(CaseFolder(code, "Courrier", "Sortant"), code & "_Relance loyer.msg")))
    End Sub

    <Fact>
    Public Sub AttachesAStoredDocumentToTheOpenMail()
        Dim code = NewCase()
        Dim folder = CaseFolder(code, "Courrier", "Sortant")
        Directory.CreateDirectory(folder)
        File.WriteAllText(Path.Combine(folder, "Offre.pdf"), "offre")
        ' The stored location is Root\code\Courrier\Sortant\ with a trailing backslash, the folder
        ' where Offre.pdf was written above.
        Execute("insert into Intradoc (aff_code, id_location, id_filename, id_comment, id_outlook, dCreate, dUpdate) values (@p0, @p1, 'Offre.pdf', '', 0, now(), now())",
                code, Root & "\" & code & "\Courrier\Sortant\")
        Dim mail = outlook.NewMail("RE: AFF " & code & " Votre offre")
        outlook.Outlook.Open(mail)
        WhenShown(Of FrmOpenDoc)(
            Sub(dialog)
                Dim search = Find(Of TopSystem.Windows.Forms.Search)(dialog, "SAffaire")
                ' The search is validated as it stands, with no text set by the test.
                search.validateAffCode()
                Dim tree = Find(Of System.Windows.Forms.TreeView)(dialog, "TrvFolders")
                ' Folder nodes are keyed by their path below the case, as "Courrier\Sortant".
                tree.SelectedNode = tree.Nodes.Find("Courrier\Sortant", True).Single()
                Dim files = Find(Of DataGridView)(dialog, "DGFolder")
                ' These steps tick the first cell as a click would: start editing, set the edited
                ' value, mark the cell dirty, then raise OnCellContentClick.
                files.CurrentCell = files.Rows(0).Cells(0)
                files.BeginEdit(False)
                CType(files.CurrentCell, IDataGridViewEditingCell).EditingCellFormattedValue = True
                files.NotifyCurrentCellDirty(True)
                Raise(files, "OnCellContentClick", New DataGridViewCellEventArgs(0, 0))
                Find(Of Button)(dialog, "BtAdd").PerformClick()
            End Sub)

        outlook.Host.Click("btOpenIntradoc")

        Assert.Equal({"Offre.pdf"}, mail.Attachments.Cast(Of Microsoft.Office.Interop.Outlook.Attachment).Select(Function(a) a.FileName))
        ' The inspector is closed so the next test starts with no open mail.
        outlook.Outlook.Open(Nothing)
    End Sub

End Class
