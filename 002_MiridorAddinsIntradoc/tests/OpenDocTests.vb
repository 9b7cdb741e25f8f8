Imports System.IO
Imports Outlook = Microsoft.Office.Interop.Outlook
Imports Word = Microsoft.Office.Interop.Word

Public Class OpenDocTests

    ''' <summary>A file of the case in Courrier\Sortant, on disk and in the Intradoc table.</summary>
    Private Shared Function StoredFile(code As String, name As String) As String
        Dim folder = CaseFolder(code, "Courrier", "Sortant")
        Directory.CreateDirectory(folder)
        File.WriteAllText(Path.Combine(folder, name), "stored " & name)
        Execute("insert into Intradoc (aff_code, id_location, id_filename, id_comment, id_outlook, dCreate, dUpdate) values (@p0, @p1, @p2, 'kept', 0, now(), now())",
                code, Root & "\" & code & "\Courrier\Sortant\", name)
        Return Root & "\" & code & "\Courrier\Sortant\" & name
    End Function

    ''' <summary>Finds the case, opens its folder Sortant and clicks the first file listed.</summary>
    Private Shared Function PickFile(form As FrmOpenDoc, code As String, column As Integer) As DataGridView
        Dim search = Find(Of TopSystem.Windows.Forms.Search)(form, "SAffaire")
        search.Text = code
        search.validateAffCode()
        Dim tree = Find(Of System.Windows.Forms.TreeView)(form, "TrvFolders")
        tree.SelectedNode = tree.Nodes.Find("Courrier\Sortant", True).Single()
        Pump()
        Dim files = Find(Of DataGridView)(form, "DGFolder")
        If column = 0 Then
            ' A click on the check box: the cell is edited to checked, then its content is clicked.
            files.CurrentCell = files.Rows(0).Cells(0)
            files.BeginEdit(False)
            CType(files.CurrentCell, IDataGridViewEditingCell).EditingCellFormattedValue = True
            files.NotifyCurrentCellDirty(True)

            Raise(files, "OnCellContentClick", New DataGridViewCellEventArgs(0, 0))
        Else
            Raise(files, "OnCellClick", New DataGridViewCellEventArgs(column, 0))
        End If
        Return files
    End Function

    <Fact>
    Public Sub WordOpensAStoredDocumentByThePathHandedBack()
        Using MachineIni()
            Dim code = NewCase()
            Dim path = StoredFile(code, "Contrat.docx")
            StoredFile(code, "Notes.txt")
            StoredFile(code, "Contrat.v2.docx")
            ' A folder Sortant of the case itself, beside Courrier\Sortant.
            Execute("insert into Intradoc (aff_code, id_location, id_filename, id_comment, id_outlook, dCreate, dUpdate) values (@p0, @p1, 'Avis.docx', '', 0, now(), now())",
                    code, Root & "\" & code & "\Sortant\")
            Dim form As New FrmOpenDoc("jsmith", "word", "000", "2026", "FR", New Word.Application().Documents.Add(), ".doc;.docx;.dot;.dotx")
            form.Show()
            Pump()

            Dim files = PickFile(form, code, 1)
            Assert.Equal({"Contrat.docx", "Contrat.v2.docx"}, files.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(1).Value)))
            Dim tree = Find(Of System.Windows.Forms.TreeView)(form, "TrvFolders")
            Assert.Equal({"Courrier", "Sortant"}, tree.Nodes(0).Nodes.Cast(Of TreeNode).Select(Function(n) n.Text))
            Find(Of Button)(form, "BtAdd").PerformClick()
            Pump()

            Assert.Equal(path, form.FullPath)
            Assert.False(form.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub OutlookAttachesTheCheckedDocumentsToTheMail()
        Using MachineIni()
            Dim code = NewCase()
            StoredFile(code, "Contrat.docx")
            Dim mail = CType(New Outlook.Application().CreateItem(Outlook.OlItemType.olMailItem), Outlook.MailItem)
            mail.Subject = "AFF " & code & " Votre contrat"
            Dim form As New FrmOpenDoc("jsmith", "outlook", "000", "2026", "FR", mail, "*")
            form.Show()
            Pump()

            Assert.Equal(code, Find(Of Control)(form, "SAffaire").Text)
            ' A file listed in the store but gone from the disk, clicked last.
            Execute("insert into Intradoc (aff_code, id_location, id_filename, id_comment, id_outlook, dCreate, dUpdate) values (@p0, @p1, 'Perdu.docx', '', 0, now(), now())",
                    code, Root & "\" & code & "\Courrier\Sortant\")
            Dim files = PickFile(form, code, 0)
            Raise(files, "OnCellClick", New DataGridViewCellEventArgs(1, 1))
            Find(Of Button)(form, "BtAdd").PerformClick()
            Pump()

            Assert.Equal(1, mail.Attachments.Count)
            Assert.Equal("Contrat.docx", mail.Attachments(1).FileName)
        End Using
    End Sub

End Class
