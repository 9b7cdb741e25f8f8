' Lets the user pick a case code, a destination folder and a file name before a document or mail
' is stored, and writes each choice into the shared gestdoc state as it changes. On load the
' folder tree is read from the stored procedure [dbo].[idt_GetTree] and bound, then GestApp adapts
' the panels and the default folder to the host application. For Outlook, case-code and folder
' changes are also pushed into the parent form's FrmListAdv mail grid and attachment paths, where
' a "{0}" placeholder stands for the case code until one is known. The save button stays disabled
' until the case-code lookup returns a result.
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Microsoft.Office.Interop
Imports System.Data


Public Class Save

    Dim _FileTypeWord As New TypeFileWord
    Dim _FileTypeOutlook As New TypeFileOutlook
    Dim _ActionsWord As New ActionsWord
    Dim _frmkeyWords As FrmKeyWords
    Dim _frmListMails As FrmList
    ''' <summary>
    ''' Filled by FillTree and then bound by BuildTree, so FillTree must run first.
    ''' </summary>
    Dim _dsTree As DataSet = Nothing
    ''' <summary>
    ''' Stays False until loading ends, so that copying gestdoc.isPrestation into the checkbox
    ''' during load is not written back through cbxPrestation_CheckedChanged.
    ''' </summary>
    Dim isLoaded As Boolean = False
    Dim _mode As String
    ''' <summary>
    ''' No backing field: the case code lives only in the SAffaire control's text, so reading it
    ''' always returns what is currently typed there.
    ''' </summary>
    Public Property aff_code() As String
        Get
            Return SAffaire.Text
        End Get
        Set(ByVal s As String)
            SAffaire.Text = s
        End Set
    End Property

    ''' <summary>
    ''' In Outlook the mode is worked out again on every read from the first mail in the list. Any
    ''' other message class gives "oi"; a mail item gives "oo" when it has no transport headers (a
    ''' mail sent), else "oi". With an empty list, or outside Outlook, the getter returns whatever was last
    ''' assigned.
    ''' </summary>
    Public Property mode() As String
        Get
            If gestdoc.App = "outlook" Then
                Dim olItem As Object = Nothing
                Dim frmListAdv As FrmListAdv = DirectCast(Me.ParentForm, FrmSaveDoc).frmListAdv
                If frmListAdv.ListMail.Count > 0 Then
                    If frmListAdv.ListMail.First.Mail.MessageClass.ToString.ToUpper <> "IPM.NOTE" Then
                        _mode = "oi"
                    Else
                        olItem = CType(frmListAdv.ListMail.First.Mail, Outlook.MailItem)
                    End If
                End If

                If olItem IsNot Nothing Then
                    Dim propertyAccessor As Outlook.PropertyAccessor
                    ' MAPI property tag of the transport headers, read through the
                    ' PropertyAccessor: a mail received has them, a mail sent has none.
                    Dim PR_TRANSPORT_MESSAGE_HEADERS As String = _
                        "http://schemas.microsoft.com/mapi/proptag/0x007D001E"
                    propertyAccessor = olItem.PropertyAccessor

                    Dim transportHeaders As String = ""
                    Try
                        transportHeaders = propertyAccessor.GetProperty(PR_TRANSPORT_MESSAGE_HEADERS)
                    Catch ex As Exception
                        ' Outlook fails to read a property that the mail does not have.
                    End Try

                    If transportHeaders = "" Then _mode = "oo" Else _mode = "oi"
                ElseIf gestdoc.App = "excel" Then
                    _mode = "e"
                ElseIf gestdoc.App = "word" Then
                    _mode = "w"
                End If

            End If

            Return _mode
        End Get
        Set(ByVal Value As String)
            _mode = Value
        End Set
    End Property
    ''' <summary>
    ''' Escape closes the whole parent form, not just this control.
    ''' </summary>
    Private Sub Save_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyValue = Keys.Escape Then
            Me.ParentForm.Close()
        End If
    End Sub
    ''' <summary>
    ''' The tree must be filled and bound before GestApp runs, because GestApp selects the default
    ''' folder by searching TrvFolders. The first root node is selected here as a fallback in case
    ''' no format-specific folder is found.
    ''' </summary>
    Private Sub FrmSaveDoc_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            TranslateFormV2(Me, Db, gestdoc.ColLg)

            FillTree()
            BuildTree()
            TrvFolders.ExpandAll()
            If TrvFolders.Nodes.Count > 0 Then TrvFolders.SelectedNode = TrvFolders.Nodes(0)
            lblPath.Text = gestdoc.getPath()
            aff_code = gestdoc.aff_Code
            SAffaire.PSName = "PELSAVAN-AFF"
            SAffaire.SysDep = gestdoc.sysDep
            SAffaire.User = gestdoc.us_Code
            cbxPrestation.Checked = gestdoc.isPrestation
            PnlActions.Controls.Add(_ActionsWord)

            ' The inherited case code is validated when recovering it is enabled or outside
            ' Outlook. Otherwise, in Outlook, the field is cleared here so that GestApp can take
            ' the code from the mail subject.
            If gestdoc.getIsRecupAffCode() = True Or gestdoc.App <> "outlook" Then
                If SAffaire.Text <> "" Then
                    SAffaire.validateAffCode()
                Else
                    If gestdoc.aff_Code <> "" Then SAffaire.Text = gestdoc.aff_Code
                    ' With no code to validate, save stays off until SAffaire_GetingResult
                    ' receives a result.
                    _ActionsWord.BtSave.Enabled = False
                End If
            Else
                SAffaire.Text = ""
            End If


            AddHandler _ActionsWord.BtSave.Click, AddressOf ClickSaveWord
            GestApp()
            ' Set only after GestApp so that its checkbox and text changes count as initial
            ' values.
            isLoaded = True

            If gestdoc.App = "word" Then
                ' When gestdoc.fac_Code is set, PDF output is forced and the name comes from
                ' gestdoc.fac_FileName instead of the generated one.
                If String.IsNullOrEmpty(gestdoc.fac_Code) Then
                    txtFileName.Text = gestdoc.FillFileName
                Else
                    _FileTypeWord.CbxPdf.Checked = True
                    txtFileName.Text = gestdoc.fac_FileName
                End If

            Else
                txtFileName.Text = gestdoc.FillFileName
            End If

            gestdoc.fileName = txtFileName.Text
            Me.ParentForm.ActiveControl = SAffaire.Search

        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

    End Sub
    Private Sub TrvFolders_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs)
        Try
            gestdoc.pathFolder = String.Format("{0}\", e.Node.FullPath)
            lblPathFolder.Text = gestdoc.pathFolder
        Catch ex As Exception
        End Try
    End Sub

    Private Sub SAffaire_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles SAffaire.Load
        SAffaire.Text = gestdoc.aff_Code
    End Sub
    ''' <summary>
    ''' gestdoc.aff_Code must be assigned before FillFileName is called, because the regenerated
    ''' file name is read from gestdoc after the code changes.
    ''' </summary>
    Private Sub SAffaire_SearchChanged(ByVal sender As Object, ByVal ev As EventArgs) Handles SAffaire.SearchChanged
        Dim txt As TextBox = DirectCast(sender, TextBox)
        gestdoc.aff_Code = txt.Text
        txtFileName.Text = gestdoc.FillFileName
        gestdoc.fileName = txtFileName.Text
    End Sub
    Private Sub cbxPrestation_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxPrestation.CheckedChanged
        If isLoaded = True Then
            gestdoc.isPrestation = Me.cbxPrestation.Checked
        End If

    End Sub
    ''' <summary>
    ''' Only the first mail receives the comment, both in ListMail and in column 3 of its grid row.
    ''' </summary>
    Private Sub txtComment_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtComment.TextChanged
        gestdoc.Comment = (DirectCast(sender, TextBox)).Text
        If gestdoc.App = "outlook" Then
            Dim frmListAdv As FrmListAdv = DirectCast(Me.ParentForm, FrmSaveDoc).frmListAdv
            If frmListAdv.ListMail.Count > 0 Then
                frmListAdv.ListMail.First.Comment = gestdoc.Comment
                frmListAdv.DgvMails.Rows(0).Cells(3).Value = gestdoc.Comment
                frmListAdv.DgvMails.Refresh()
            End If

        End If
    End Sub
    Private Sub txtFileName_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFileName.TextChanged
        gestdoc.fileName = (DirectCast(sender, TextBox)).Text
    End Sub
    Private Sub cbxPublic_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbxPublic.CheckedChanged
        gestdoc.isPublic = cbxPublic.Checked

    End Sub
    ''' <summary>
    ''' Needs a selected folder; the selected node's Name is passed to the keyword dialog.
    ''' </summary>
    Private Sub btKeyWords_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btKeyWords.Click
        _frmkeyWords = New FrmKeyWords(TrvFolders.SelectedNode.Name)
        AddHandler _frmkeyWords.FormClosing, AddressOf KeyWordsClosing
        _frmkeyWords.ShowDialog(Me)
    End Sub
    ''' <summary>
    ''' Configures the panels and the default folder for the host application; any exception is
    ''' swallowed, so a failure leaves the form partly configured. An application not listed here
    ''' gets no file-type panel.
    ''' </summary>
    Public Sub GestApp()
        Try
            Select Case gestdoc.App
                Case "word"
                    txtComment.Text = gestdoc.Comment
                    If String.IsNullOrEmpty(gestdoc.fac_Code) Then
                        ' A non-empty gestdoc.fac_Code switches the default folder from the "Docx"
                        ' format to "fac".
                        selectNodeByFileFormat("Docx")
                    Else
                        selectNodeByFileFormat("fac")
                    End If

                    PnlTypeFile.Controls.Add(_FileTypeWord)
                Case "outlook"
                    ' Outlook hides the password action and uses the Outlook file-type panel,
                    ' whose checkboxes drive the folder and attachment path.
                    _ActionsWord.btPwd.Visible = False
                    PnlTypeFile.Controls.Add(_FileTypeOutlook)
                    AddHandler _FileTypeOutlook.cbxMsg.CheckedChanged, AddressOf MsgChanged
                    AddHandler _FileTypeOutlook.cbxAttached.CheckedChanged, AddressOf AttachedChanged

                    selectNodeByFileFormat("Msg")

                    Dim frmListAdv As FrmListAdv = DirectCast(Me.ParentForm, FrmSaveDoc).frmListAdv
                    If frmListAdv.ListMail IsNot Nothing Then
                        If frmListAdv.ListMail.Count > 0 Then
                            ' The case code is taken from the first mail's subject through
                            ' gestdoc.getAffCode; when that gives "", gestdoc.aff_Code is kept.
                            SAffaire.Text = IIf(gestdoc.getAffCode(frmListAdv.ListMail.First.MailSubject) = "", gestdoc.aff_Code, gestdoc.getAffCode(frmListAdv.ListMail.First.MailSubject)).ToString

                            ' When only attachments are saved to the same location, the attachment
                            ' folder is fixed from gestdoc.PathAttached, so the checkbox that
                            ' would change it is hidden.
                            If gestdoc.isSaveAttachOnly = True And gestdoc.isSameLocationAttach = True Then
                                gestdoc.AttachPath = String.Format("{0}\", TrvFolders.SearchPath(gestdoc.PathAttached, True))
                                _FileTypeOutlook.cbxAttached.Visible = False
                            End If
                        End If
                        ' For a single mail, the subject minus the filter prefix and code becomes
                        ' the comment. For example, filter "AFF", code "123" and subject "AFF 123
                        ' Plans" give " Plans". Setting the text also fires
                        ' txtComment_TextChanged, which copies it to the first mail.
                        If frmListAdv.ListMail.Count = 1 Then
                            Dim tmp As String = frmListAdv.ListMail.First.MailSubject
                            tmp = tmp.Replace(gestdoc.getFilterAffCode & " " & aff_code, "")
                            txtComment.Text = tmp
                            If SAffaire.Text <> "" Then
                                SAffaire.validateAffCode()
                            End If
                        End If

                        ' The grid is prepared before the mail list is shared with gestdoc.
                        frmListAdv.EditListGrid()
                        gestdoc.MailsGrid = frmListAdv.ListMail
                    End If
                Case "excel"
                    selectNodeByFileFormat("xls")
                    PnlTypeFile.Controls.Add(_FileTypeWord)
                Case "powerpoint"
                    selectNodeByFileFormat("ppt")
                    PnlTypeFile.Controls.Add(_FileTypeWord)

            End Select
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Column idt_Code is the node key, idt_Relation links a node to its parent, and idt_Lib is the
    ''' label shown; sorting follows binding.
    ''' </summary>
    Private Sub BuildTree()

        TrvFolders.DataSource = _dsTree
        TrvFolders.KeyName = "idt_Code"
        TrvFolders.RelationName = "idt_Relation"
        TrvFolders.ValueName = "idt_Lib"
        TrvFolders.DataBind()
        TrvFolders.Sort()
    End Sub
    Private Sub FillTree()
        _dsTree = Db.ExecuteDataSet(CommandType.StoredProcedure, "[dbo].[idt_GetTree]")
    End Sub


    Private Sub DocxChanged(sender As System.Object, e As System.EventArgs)
        If DirectCast(sender, CheckBox).Checked Then selectNodeByFileFormat("Docx")

    End Sub


    ''' <summary>
    ''' Only reacts to checking; unchecking leaves the current folder selected.
    ''' </summary>
    Private Sub MsgChanged(sender As System.Object, e As System.EventArgs)
        If DirectCast(sender, CheckBox).Checked Then selectNodeByFileFormat("Msg")

    End Sub

    ''' <summary>
    ''' gestdoc.getFilePath maps the format and the current mode to a path searched in the tree. In
    ''' Outlook, mode is worked out again on this read. When no node matches, the selection is left
    ''' as it was.
    ''' </summary>
    Private Sub selectNodeByFileFormat(ByVal fileFormat As String)
        Dim nd As TreeNode = TrvFolders.SearchNode(gestdoc.getFilePath(fileFormat, mode), True)
        If nd IsNot Nothing Then TrvFolders.SelectedNode = nd
    End Sub


    ''' <summary>
    ''' Runs after the action panel's save click. With clients on the case, prestation checked and a
    ''' valid name, it moves to the second tab and locks the Outlook mail list; with prestation
    ''' unchecked it does nothing more here. With no clients, it shows a message and closes the
    ''' form. Exceptions are logged through SendExceptToDB rather than shown.
    ''' </summary>
    Private Sub ClickSaveWord(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            gestdoc.fileName = txtFileName.Text
            If prest.Clients.Count > 0 Then
                If gestdoc.isPrestation = True And ContainsSpecialChars(gestdoc.fileName) = False Then
                    changeTabControl()
                    If gestdoc.App = "outlook" Then
                        Dim frmListAdv As FrmListAdv = DirectCast(ParentForm, FrmSaveDoc).frmListAdv
                        frmListAdv.Enabled = False
                    End If
                End If
            Else
                MsgBox("Votre fichier a bien été sauvegardé. Mais vous ne pouvez pas entrer de prestation, car aucun client n'a été assigné à cette affaire.")
                ParentForm.Close()
            End If
        Catch ex As Exception
            Miridor.Common.Library.ExceptionLogging.SendExceptToDB(Db, ex, "")
        End Try
    End Sub
    ''' <summary>
    ''' Reports whether the name has any of " * / \ &lt; &gt; | : ? by using IndexOfAny, which
    ''' returns -1 when none occurs. For example, "a:b" gives 1, so the result is True, and "plan"
    ''' gives -1, so the result is False.
    ''' </summary>
    Function ContainsSpecialChars(ByVal s As String) As Boolean

        ' Set Special Characters
        Dim sSpecialChars As String = """*/\<>|:?"

        ' Return True if the string contains a special character
        Return Not (s.IndexOfAny(sSpecialChars.ToCharArray) = -1)
    End Function
    ''' <summary>
    ''' Expects this control to sit directly in a TabPage of a TabControl. It enables tab 1,
    ''' disables tab 0 and shows tab 1; if the casts fail, nothing changes.
    ''' </summary>
    Sub changeTabControl()
        Try
            Dim tab As TabControl = CType(CType(Me.Parent, TabPage).Parent, TabControl)
            tab.TabPages(1).Enabled = True
            tab.TabPages(0).Enabled = False
            tab.SelectedTab = tab.TabPages(1)
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Runs on every close of the keyword dialog and appends its value to the current file name
    ''' instead of replacing it.
    ''' </summary>
    Private Sub KeyWordsClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs)
        txtFileName.Text &= _frmkeyWords.value
        gestdoc.fileName = txtFileName.Text
    End Sub
    ''' <summary>
    ''' Checked gives the tree path of gestdoc.PathAttached with a trailing backslash; unchecked
    ''' clears the attachment path to "".
    ''' </summary>
    Private Sub AttachedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            If DirectCast(sender, CheckBox).Checked Then
                gestdoc.AttachPath = String.Format("{0}\", TrvFolders.SearchPath(gestdoc.PathAttached, True))
            Else
                gestdoc.AttachPath = ""
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Every mail row's path cell (column 2) becomes pathRoot\code\pathFolder. While no code is
    ''' known, a literal "{0}" is kept so that the case-code handlers can fill it with
    ''' String.Format. For example, root "R" and folder "A\B\" give "R\{0}\A\B\", which later
    ''' becomes "R\123\A\B\".
    ''' </summary>
    Private Sub TrvFolders_TreeViewSelectionChanged(ByVal sender As Object, ByVal ev As System.Windows.Forms.TreeViewEventArgs) Handles TrvFolders.TreeViewSelectionChanged
        Try
            gestdoc.pathFolder = String.Format("{0}\", ev.Node.FullPath)
            lblPathFolder.Text = gestdoc.pathFolder

            Dim frmListAdv As FrmListAdv = DirectCast(Me.ParentForm, FrmSaveDoc).frmListAdv
            For i As Integer = 0 To frmListAdv.DgvMails.Rows.Count - 1
                frmListAdv.DgvMails.Rows(i).Cells(2).Value = gestdoc.pathRoot & "\" & IIf(String.IsNullOrEmpty(aff_code), "{0}", aff_code.Trim).ToString & "\" & gestdoc.pathFolder
                frmListAdv.DgvMails.Refresh()
            Next
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Grid row i and ListMail item i are taken to be the same mail. Rows whose code cell (column
    ''' 1) is Nothing are skipped.
    ''' </summary>
    Private Sub SAffaire_TextChangedControl(ByVal sender As Object, ByVal ev As EventArgs) Handles SAffaire.TextChangedControl

        gestdoc.aff_Code = SAffaire.Text
        If gestdoc.App = "outlook" Then
            Dim frmListAdv As FrmListAdv = DirectCast(Me.ParentForm, FrmSaveDoc).frmListAdv
            For i As Integer = 0 To frmListAdv.DgvMails.Rows.Count - 1
                If frmListAdv.DgvMails.Rows(i).Cells(1).Value IsNot Nothing Then
                    Dim oldAffCode As String = frmListAdv.DgvMails.Rows(i).Cells(1).Value.ToString.Trim
                    frmListAdv.DgvMails.Rows(i).Cells(1).Value = SAffaire.Text.Trim
                    ' When the row already had a different non-empty code, the path is rebuilt
                    ' from pathRoot and pathFolder, and attachments take gestdoc.AttachPath.
                    ' Otherwise the "{0}" placeholder in the existing path is filled with the new
                    ' code. For example, "R\{0}\A\" with code "123" gives "R\123\A\".
                    If Not String.IsNullOrEmpty(oldAffCode) And Not oldAffCode.Trim = SAffaire.Text Then
                        Dim newpath As String = gestdoc.pathRoot & "\{0}\" & gestdoc.pathFolder
                        Dim res As String = String.Format(frmListAdv.DgvMails.Rows(i).Cells(2).Value.ToString, SAffaire.Text.Trim)
                        res = newpath.Replace("{0}", SAffaire.Text.Trim)
                        frmListAdv.DgvMails.Rows(i).Cells(2).Value = res
                    Else
                        frmListAdv.DgvMails.Rows(i).Cells(2).Value = String.Format(frmListAdv.DgvMails.Rows(i).Cells(2).Value.ToString, SAffaire.Text.Trim)
                    End If

                    If frmListAdv.ListMail.Item(i).MailAttachements IsNot Nothing Then
                        For Each attachment As AttachGrid In frmListAdv.ListMail.Item(i).MailAttachements

                            If Not String.IsNullOrEmpty(oldAffCode) And Not oldAffCode.Trim = SAffaire.Text Then
                                attachment.Path = gestdoc.AttachPath
                            Else
                                attachment.Path = String.Format(attachment.Path, frmListAdv.DgvMails.Rows(i).Cells(1).Value.ToString.Trim)
                            End If
                        Next
                    End If
                    frmListAdv.DgvAttachements.Refresh()
                End If
            Next
        End If
    End Sub


    ''' <summary>
    ''' A non-null result means the code exists: its aff_Name is shown, save is enabled and the code
    ''' turns black. Otherwise the name is cleared, save is disabled and the code turns red.
    ''' </summary>
    Private Sub SAffaire_GetingResult(ByVal sender As Object, ByVal ev As TopSystem.Windows.Forms.ResultEventArgs) Handles SAffaire.GetingResult
        Try
            If ev.Result IsNot Nothing Then
                lblAffName.Text = ev.Result.Item("aff_Name")
                _ActionsWord.BtSave.Enabled = True
                SAffaire.ForeColor = Color.Black
            Else
                lblAffName.Text = ""
                _ActionsWord.BtSave.Enabled = False
                SAffaire.ForeColor = Color.Red
            End If

            If gestdoc.App = "outlook" AndAlso ev.Result IsNot Nothing Then
                Dim frmListAdv As FrmListAdv = DirectCast(Me.ParentForm, FrmSaveDoc).frmListAdv
                For i As Integer = 0 To frmListAdv.DgvMails.Rows.Count - 1
                    If frmListAdv.DgvMails.Rows(i).Cells(1).Value IsNot Nothing Then
                        Dim oldAffCode As String = frmListAdv.DgvMails.Rows(i).Cells(1).Value.ToString.Trim
                        frmListAdv.DgvMails.Rows(i).Cells(1).Value = ev.Result.Item("aff_Code").Trim
                        ' Unlike the text-change handler, a differing old code is swapped in place
                        ' with Replace. For example, "R\123\A\" with old "123" and new "456" gives
                        ' "R\456\A\". Every occurrence of the old code in the path is replaced.
                        If Not String.IsNullOrEmpty(oldAffCode) And Not oldAffCode.Trim = ev.Result.Item("aff_Code") Then
                            Dim res As String = String.Format(frmListAdv.DgvMails.Rows(i).Cells(2).Value.ToString, ev.Result.Item("aff_Code").Trim)
                            res = res.Replace(oldAffCode, ev.Result.Item("aff_Code").Trim)
                            frmListAdv.DgvMails.Rows(i).Cells(2).Value = res
                        Else
                            frmListAdv.DgvMails.Rows(i).Cells(2).Value = String.Format(frmListAdv.DgvMails.Rows(i).Cells(2).Value.ToString, ev.Result.Item("aff_Code").Trim)
                        End If


                        If frmListAdv.ListMail.Item(i).MailAttachements IsNot Nothing Then
                            For Each attachment As AttachGrid In frmListAdv.ListMail.Item(i).MailAttachements
                                ' Attachment paths follow the same rule: swap the old code, or
                                ' fill the "{0}" placeholder with the row's new code.
                                If Not String.IsNullOrEmpty(oldAffCode) And Not oldAffCode.Trim = ev.Result.Item("aff_Code") Then
                                    attachment.Path = attachment.Path.Replace(oldAffCode, ev.Result.Item("aff_Code").Trim)
                                Else
                                    attachment.Path = String.Format(attachment.Path, frmListAdv.DgvMails.Rows(i).Cells(1).Value.ToString.Trim)
                                End If
                            Next
                        End If
                        frmListAdv.DgvAttachements.Refresh()
                    End If
                Next
            End If
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

    End Sub

End Class
