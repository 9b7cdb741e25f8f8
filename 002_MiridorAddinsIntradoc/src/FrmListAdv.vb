' Shows the Outlook mails being filed in one grid and the attachments of the chosen mail in a
' second grid, so each mail's case code, folder, comment and attachment choices can be set before
' filing. The constructor calls updateList, which binds the mail columns and calls LoadListMail;
' LoadListMail builds one MailsGrid per mail through CreateMail and binds the first mail's
' attachments. ListMail is the shared state: row indexes of both grids are used directly as
' indexes into ListMail and into each mail's MailAttachements, so list order and grid order must
' match. Check boxes copy one value into every row and lock that column, and double-clicks open
' FrmDbSearch or TreeView dialogs whose closing handlers write the choice back into the cells and
' ListMail.
Imports Microsoft.Office.Interop
Imports TopSystem.Windows.Forms
Imports Miridor.Common.Dictionaries

Public Class FrmListAdv
    ''' <summary>
    ''' One entry per mail, in load order; it is the data source of DgvMails, so row i of that grid
    ''' is ListMail(i). LoadListMail only appends to it.
    ''' </summary>
    Public ListMail As New List(Of MailsGrid)
    ''' <summary>
    ''' Replaced by a new list inside CreateMail for each ordinary mail, and that list is handed to
    ''' the mail, so each mail owns its own attachments; the field keeps only the last one built.
    ''' </summary>
    Private ListAttachmentByMail As New List(Of AttachGrid)
    ''' <summary>
    ''' Recreated by openSearch and getResult; frm_Closing reads its result when the dialog closes.
    ''' </summary>
    Private Popsearch As FrmDbSearch
    Private PopTreeView As TreeView
    ''' <summary>
    ''' Set to "Mail" or "Attach" just before openTreeView, so popTreeViewClosing knows which grid
    ''' and which object get the chosen folder.
    ''' </summary>
    Private cible As String = String.Empty
    Private headerCheckBox As CheckBox = New CheckBox()

    ''' <summary>
    ''' The grids are filled only when the host application name is "outlook", compared without
    ''' case; for any other host nothing is loaded here.
    ''' </summary>
    Public Sub New()
        'Inialisation des champs Gedoc
        InitializeComponent()
        'lanceement du chargement de la List
        If Common.gestdoc.App.ToLower = "outlook" Then
            updateList()
        End If
    End Sub

    'nous permet d'afficher seulement le premier form . 
    'lorsque l'utilisateur cliquffe sur Annuler,fermeture de tous les formulaires ouverts.
    Private Sub FrmListAdv_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        ' OpenForms holds every open form of the process, this one included, so closing this form
        ' closes them all.
        Dim AllSubForm As System.Windows.Forms.FormCollection = Application.OpenForms
        If AllSubForm.Count >= 1 Then
            ' The collection is copied with ToList first because each Close removes a form from
            ' OpenForms, and enumerating the live collection while it shrinks would fail.
            For Each openForm As System.Windows.Forms.Form In AllSubForm.Cast(Of System.Windows.Forms.Form).ToList()
                openForm.Close()
            Next
        End If
    End Sub

    ''' <summary>
    ''' Restores the three options stored in gestdoc. When a stored value differs from the box's
    ''' current state, setting it raises ItemCheck or CheckedChanged, so the handlers below copy the
    ''' shared value into the rows and lock the column during loading.
    ''' </summary>
    Private Sub FrmList_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = "Pièces jointes"
        CommonInfoIntradoc.TranslateFormV2(Me, Common.Db, common.gestdoc.ColLg)
        'Init ckb Mail 
        cbxListMail.SetItemChecked(0, common.gestdoc.isSamePath)
        cbxListMail.SetItemChecked(1, common.gestdoc.isSameAffCode)

        cbxPathAttachment.Text = "Pièces jointes – même dossier"

        cbxPathAttachment.Checked = common.gestdoc.isSamePathAttach

        'Case a cocher pour Pj

        Dim headerLoc As Point = DgvAttachements.GetCellDisplayRectangle(0, -1, True).Location

        ' Row -1 is the header row, so headerLoc is the top-left of the check column's header
        ' cell; the 45 and 5 offsets place the 15 by 15 box inside that cell. It is placed once
        ' and never moved afterwards.
        headerCheckBox.Location = New Point(headerLoc.X + 45, headerLoc.Y + 5)

        headerCheckBox.Size = New Size(15, 15)
        headerCheckBox.BackColor = Color.White

        ' Starts checked even though each row's initial Selected value comes from the extension
        ' test in CreateMail, so the box and the rows need not agree at first.
        headerCheckBox.Checked = True

        AddHandler headerCheckBox.Click, AddressOf headerCheckBox_Clicked

        ' Added as a child of the grid so it draws on top of the header.
        DgvAttachements.Controls.Add(headerCheckBox)

    End Sub

    ''' <summary>
    ''' By the time Click fires the box has already toggled, so its Checked value is the state to
    ''' copy into column 0 of every row; EndEdit and the final CommitEdit push the cell values into
    ''' the bound AttachGrid.Selected.
    ''' </summary>
    Private Sub headerCheckBox_Clicked(ByVal sender As Object, ByVal e As EventArgs)

        For Each row As DataGridViewRow In DgvAttachements.Rows
            row.Cells(0).Value = headerCheckBox.Checked
            DgvAttachements.EndEdit()
        Next
        DgvAttachements.CommitEdit(DataGridViewDataErrorContexts.Commit)
    End Sub
    'chargement de la liste
    Private Function LoadListMail() As List(Of MailsGrid)
        ' Counts the mails as they are added, so each MailsGrid.Index equals its position in
        ' ListMail.
        Dim i As Integer = 0

        'si plusieur mail en cour on boucle sinon le mail active
        If common.gestdoc.mails IsNot Nothing Then
            ' A filled mails collection gives one entry per item; an empty or Nothing collection
            ' falls back to the single item gestdoc.Doc, so at least one mail is always added.
            If common.gestdoc.mails.Count > 0 Then


                For Each item In common.gestdoc.mails
                    ' "IPM.NOTE" is Outlook's message class for an ordinary mail; those items are
                    ' cast to MailItem, others are passed as plain Object and read late bound in
                    ' CreateMail.
                    If item.MessageClass.ToString.ToUpper = "IPM.NOTE" Then
                        ListMail.Add(CreateMail(i, CType(item, Microsoft.Office.Interop.Outlook.MailItem)))
                    Else : ListMail.Add(CreateMail(i, item))
                    End If
                    ' After the loop the shared mails collection is cleared, so a later call would
                    ' load only gestdoc.Doc.
                    i = i + 1
                Next
                'on efface la liste
                common.gestdoc.mails.Clear()
            Else
                If common.gestdoc.Doc.MessageClass.ToString.ToUpper = "IPM.NOTE" Then
                    ListMail.Add(CreateMail(i, CType(common.gestdoc.Doc, Microsoft.Office.Interop.Outlook.MailItem)))
                Else : ListMail.Add(CreateMail(i, common.gestdoc.Doc))
                End If
            End If
        Else
            If common.gestdoc.Doc.MessageClass.ToString.ToUpper = "IPM.NOTE" Then
                ListMail.Add(CreateMail(i, CType(common.gestdoc.Doc, Microsoft.Office.Interop.Outlook.MailItem)))
            Else : ListMail.Add(CreateMail(i, common.gestdoc.Doc))
            End If
        End If

        'cas d'avoir un seul mail
        If ListMail.Count = 1 Then
            ' With a single mail there is nothing to spread across rows, so both "same value"
            ' options are disabled.
            cbxListMail.Enabled = False
            cbxPathAttachment.Enabled = False
        End If


        'remplir le grid des PJ
        Dim mail As MailsGrid = ListMail(0)

        ' Attachment paths may hold a {0} placeholder for the case code: "X\{0}\PJ" with case
        ' "A12" becomes "X\A12\PJ". Once replaced no placeholder is left, so the same formatting
        ' repeated in FillDgvAttach and DgvMails_CellClick leaves the text as it is.
        If Not String.IsNullOrEmpty(mail.Affaire) Then
            For Each PjMail As AttachGrid In mail.MailAttachements
                PjMail.Path = String.Format(PjMail.Path, mail.Affaire)
            Next
        End If

        ' Columns are bound by position: 0 check, 1 file name, 2 extension, 3 path. The handlers
        ' below rely on these positions, column 3 as the path and column 0 as the check box.
        DgvAttachements.AutoGenerateColumns = False
        DgvAttachements.DataSource = mail.MailAttachements
        DgvAttachements.Columns(0).DataPropertyName = "Selected"
        DgvAttachements.Columns(1).DataPropertyName = "AttachmentFile"
        DgvAttachements.Columns(2).DataPropertyName = "Ext"
        DgvAttachements.Columns(3).DataPropertyName = "Path"

        ' Returned list becomes the data source of DgvMails in updateList.
        Return ListMail
    End Function

    'creation d'un cMail pour garder les infos
    Private Function CreateMail(ByVal index As Integer, ByVal Mail As Object) As MailsGrid
        'cree un mailgrid
        Dim MailGrid As New MailsGrid
        ' Every mail starts with the same case code and folder from gestdoc; the user changes them
        ' row by row afterwards.
        MailGrid.Index = index
        MailGrid.Affaire = common.gestdoc.aff_Code.Trim
        MailGrid.Path = common.gestdoc.FullPath

        'Remplir le grid des mails
        MailGrid.MailSubject = Mail.Subject

        'selection des mails
        If Mail.MessageClass.ToString.ToUpper = "IPM.NOTE" Then
            ' Attach is True only for an ordinary mail with at least one attachment returned by
            ' GestDoc.GetMailAttachment; other item classes are always False.
            If GestDoc.GetMailAttachment(CType(Mail, Microsoft.Office.Interop.Outlook.MailItem)).Count > 0 Then
                MailGrid.Attach = True
            Else : MailGrid.Attach = False
            End If
        Else
            MailGrid.Attach = False
        End If

        ' Mail is typed Object, so Subject and Body are resolved at run time on whatever item was
        ' passed.
        MailGrid.Body = Mail.Body  'Boby du message
        MailGrid.Mail = Mail 'mail 
        ' The comment starts as the subject; edits in grid column 3 are copied back by
        ' tb_TextChanged.
        MailGrid.Comment = Mail.Subject 'comment = objet du mail
        'liste les attachments selon class
        If Mail.MessageClass.ToString.ToUpper = "IPM.NOTE" Then
            Dim collAttach As List(Of Microsoft.Office.Interop.Outlook.Attachment) = GestDoc.GetMailAttachment(CType(Mail, Microsoft.Office.Interop.Outlook.MailItem))
            'initialisation de la list
            ListAttachmentByMail = New List(Of AttachGrid)
            'boucle pour ajuouter la piece jointe au grid
            For attachIndex As Integer = 0 To collAttach.Count - 1 Step 1
                Dim AttachItem As Microsoft.Office.Interop.Outlook.Attachment = collAttach(attachIndex)
                'Cree objet de type AttahGrid
                Dim mailAttachment As New AttachGrid
                mailAttachment.Attachement = AttachItem.FileName
                'Path 
                If Not String.IsNullOrEmpty(MailGrid.Affaire) Then
                    ' With a case code the shared AttachPath gets it in place of {0}; without one
                    ' the placeholder stays in the path.
                    mailAttachment.Path = String.Format(common.gestdoc.AttachPath, MailGrid.Affaire)
                Else : mailAttachment.Path = common.gestdoc.AttachPath

                End If


                ' Position in collAttach, which is also the position in the list and the row in
                ' DgvAttachements.
                mailAttachment.Index = attachIndex
                'si extension est permise
                If System.IO.Path.GetExtension(AttachItem.FileName).ToLower = ".doc" Or
                     System.IO.Path.GetExtension(AttachItem.FileName).ToLower = ".docx" Or
                    System.IO.Path.GetExtension(AttachItem.FileName).ToLower = ".xls" Or
                    System.IO.Path.GetExtension(AttachItem.FileName).ToLower = ".xlsx" Or
                    System.IO.Path.GetExtension(AttachItem.FileName).ToLower = ".ppt" Or
                    System.IO.Path.GetExtension(AttachItem.FileName).ToLower = ".pptx" Or
                    System.IO.Path.GetExtension(AttachItem.FileName).ToLower = ".pdf" Or
                    System.IO.Path.GetExtension(AttachItem.FileName).ToLower = ".msg" Then
                    ' Only these office, PDF and mail extensions start selected, compared in lower
                    ' case: "Report.PDF" gives ".pdf" and is selected, "photo.png" or a name with
                    ' no extension is not.
                    mailAttachment.Selected = True 'selected
                Else
                    mailAttachment.Selected = False 'Non selected
                End If
                mailAttachment.Attachment = AttachItem 'ajout de l'objet Attachment
                ' The name is split at the last dot: "offre.v2.docx" gives AttachmentFile
                ' "offre.v2" and Ext ".docx".
                mailAttachment.AttachmentFile = System.IO.Path.GetFileNameWithoutExtension(AttachItem.FileName)
                mailAttachment.Ext = System.IO.Path.GetExtension(AttachItem.FileName)
                ListAttachmentByMail.Add(mailAttachment) 'ajout de l'objet Attachmetnt grid
            Next
            ' Only ordinary mails get an attachment list; for other items MailAttachements is left
            ' as MailsGrid creates it.
            MailGrid.MailAttachements = ListAttachmentByMail
        End If

        Return MailGrid

    End Function

    'met a jour la list apres une modification
    Public Sub updateList()
        ' Any exception while binding or loading is swallowed, leaving the grids partly or wholly
        ' empty with no message.
        Try
            'Chargement de la liste
            DgvMails.AutoGenerateColumns = False
            ' Same positional binding for the mail grid: subject, case, path, comment, attachment
            ' flag. The columns are bound before the list is set, as Mono binds the cells of the
            ' rows when they are made: the cells then show and write the mails' values.
            DgvMails.Columns(0).DataPropertyName = "MailSubject"
            DgvMails.Columns(1).DataPropertyName = "Affaire"
            DgvMails.Columns(2).DataPropertyName = "Path"
            DgvMails.Columns(3).DataPropertyName = "Comment"
            DgvMails.Columns(4).DataPropertyName = "Attach"
            DgvMails.DataSource = LoadListMail()

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Strips from every subject cell the text made of getFilterAffCode, a space and aff_Code,
    ''' wherever it appears: a prefix "X" and code "Y" removes each "X Y".
    ''' </summary>
    Public Sub EditListGrid()
        For i As Integer = 0 To DgvMails.Rows.Count - 1 Step 1
            DgvMails.Rows(i).Cells(0).Value = DgvMails.Rows(i).Cells(0).Value.ToString.Replace(common.gestdoc.getFilterAffCode + " " + common.gestdoc.aff_Code, "")
        Next
    End Sub

    Private Sub sameAffCode()
        For i As Integer = 0 To DgvMails.Rows.Count - 1
            ' Cells are bound, so the value also reaches MailsGrid.Affaire; the path column is not
            ' rewritten from the new code.
            DgvMails.Rows(i).Cells(1).Value = common.gestdoc.aff_Code
        Next
    End Sub

    Private Sub samePath()
        For i As Integer = 0 To DgvMails.Rows.Count - 1
            ' Writes the shared FullPath into the path column of every mail row.
            DgvMails.Rows(i).Cells(2).Value = common.gestdoc.FullPath
        Next
    End Sub

    Private Sub sameAttachPath()
        For i As Integer = 0 To DgvAttachements.Rows.Count - 1 Step 1
            ' Touches only the attachment rows shown, those of the current mail; the shared
            ' AttachPath is written as stored, without the case-code formatting CreateMail
            ' applies.
            DgvAttachements.Rows(i).Cells(3).Value = common.gestdoc.AttachPath
        Next
    End Sub

    'Evenement pour les checkbox
    Private Sub cbxListMail_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles cbxListMail.ItemCheck
        ' ItemCheck fires before the item changes, so the new state is read from e.NewValue.
        ' Checking locks the column and overwrites every row; unchecking only unlocks it and the
        ' values stay.
        If e.Index = 0 Then
            If e.NewValue = CheckState.Checked Then
                DgvMails.Columns(2).ReadOnly = True
                'aply sur le grid Same Path
                samePath()
            Else
                DgvMails.Columns(2).ReadOnly = False
            End If
        ElseIf e.Index = 1 Then
            If e.NewValue = CheckState.Checked Then
                DgvMails.Columns(1).ReadOnly = True
                'aply sur le grid return AffCode
                sameAffCode()
            Else
                DgvMails.Columns(1).ReadOnly = False
            End If
        End If
    End Sub

    'Evenement de double click sur DataGridView
    Private Sub DgvMails_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DgvMails.CellDoubleClick
        ' The search opens only while "same case code" is off, which leaves column 1 editable.
        If e.ColumnIndex = 1 And DgvMails.Columns(1).ReadOnly = False Then
            openSearch()
        ElseIf e.ColumnIndex = 2 And DgvMails.Columns(2).ReadOnly = False Then
            ' Path column, editable only while "same folder" is off.
            cible = "Mail"
            openTreeView()
        End If
    End Sub
    ''' <summary>
    ''' ShowDialog blocks until the picker closes; the FormClosing handler writes the chosen folder
    ''' before this method returns.
    ''' </summary>
    Public Sub openTreeView()

        PopTreeView = New TreeView
        AddHandler PopTreeView.FormClosing, AddressOf Me.popTreeViewClosing
        PopTreeView.ShowDialog(Me)
    End Sub

    Private Sub frm_Closing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs)
        ' Runs as the search dialog closes. An empty result sets Result to Nothing, indexing it
        ' then throws, and the Catch leaves the grid unchanged, which is how Escape is ignored.
        Dim resultValue As New ResultEventArgs

        resultValue.Result = New Dictionary(Of String, String)
        If Popsearch.result.Count > 0 Then
            resultValue.Result = Popsearch.result
            ' The window title is set to the chosen code; getResult later sends this title as the
            ' search value.
            Me.Text = Trim(Popsearch.result.Item("aff_Code"))
        Else
            resultValue.Result = Nothing
        End If
        Try
            If resultValue.Result("aff_Code") IsNot Nothing Then 'Avoid Escape touch action And pass to another. 
                ' The code before the change is kept so it can be swapped inside the mail's path:
                ' path "D:\A1\docs", old "A1", new "B7" gives "D:\B7\docs". Replace changes every
                ' occurrence of the old text.
                Dim oldName As String = DgvMails.SelectedCells(0).Value.ToString
                DgvMails.SelectedCells(0).Value = resultValue.Result("aff_Code").Trim()
                'connection avec le Dgv avec la Mail Path Connection.
                ListMail.Item(DgvMails.CurrentRow.Index).Affaire = resultValue.Result("aff_Code").Trim
                ListMail.Item(DgvMails.CurrentRow.Index).Path = ListMail.Item(DgvMails.CurrentRow.Index).Path.Replace(oldName, ListMail.Item(DgvMails.CurrentRow.Index).Affaire)
                DgvMails.Rows(DgvMails.CurrentRow.Index).Cells(2).Value = ListMail.Item(DgvMails.CurrentRow.Index).Path
                DgvMails.Refresh()
            End If
        Catch ex As Exception
        End Try

    End Sub

    'permet de valider l'affCode lors de la sortie de cellule
    Public Sub validateAffCode()
        ' With no active control a failed lookup shows a translated error; otherwise the lookup
        ' runs silently and its result is ignored.
        If Me.ActiveControl Is Nothing Then
            If getResult() = False Then
                Dim msg As String = CommonInfoIntradoc.TopMessageV2(Common.Db, "Search", "ErrorAffaire", "Affaire", common.gestdoc.ColLg, "", "TopPortal")

                MessageBox.Show(msg, "Erreur", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        Else
            getResult()
        End If
    End Sub
    'Verifie les resultats 
    Private Function getResult() As Boolean
        Dim result As Boolean

        If Not String.IsNullOrEmpty("PELSAVAN-AFF") Then
            ' Runs the search procedure directly, without showing the dialog, to count the
            ' matches.
            Popsearch = New FrmDbSearch

            Popsearch.PsName = "PELSAVAN-AFF"
            ' The window title is sent as the search value, not the cell text.
            Popsearch.value = Text
            Popsearch.Lg = common.gestdoc.ColLg
            Popsearch.User = common.gestdoc.us_Code
            Popsearch.ExecutePs("PELSAVAN-AFF")

            Dim result_value As New ResultEventArgs
            result_value.Result = New Dictionary(Of String, String)


            ' The row count chooses the case: one row is taken as the match, several are accepted
            ' only when the first row's code equals the title ignoring case (else the dialog
            ' opens), and none clears the cell and returns False.
            Dim N_Results As Integer = Popsearch.dsResult.Tables(0).Rows.Count

            If N_Results = 1 Then 'if one row , no search needed.

                Popsearch.FillResult(0)
                result_value.Result = Popsearch.result
                Me.Text = Trim(Popsearch.result.Item("aff_Code"))

                If result_value.Result("aff_Name") IsNot Nothing Then
                    ' The case name, not the code, is written into the selected cell.
                    DgvMails.SelectedCells(0).Value = result_value.Result("aff_Name").Trim()
                    DgvMails.Refresh()
                End If
                result = True
            ElseIf N_Results > 0 Then

                Popsearch.FillResult(0)

                result_value.Result = Popsearch.result

                If Me.Text.ToUpper = Trim(Popsearch.result.Item("aff_Code")).ToUpper Then
                    DgvMails.SelectedCells(0).Value = result_value.Result("aff_Name").Trim()
                    DgvMails.Refresh()
                    result = True
                Else
                    ' The dialog opens only if no choice was made on this search instance.
                    If Popsearch.selectedChoice = False Then
                        Me.openSearch()
                    End If

                    result = True
                End If
            Else
                result_value.Result = Nothing
                DgvMails.SelectedCells(0).Value = String.Empty
                DgvMails.Refresh()
                result = False
            End If
        Else
            Dim result_value As New ResultEventArgs
            result_value.Result = Nothing
            DgvMails.SelectedCells(0).Value = String.Empty
            DgvMails.Refresh()
            result = False
        End If
        Return result

    End Function

    'perme d'ouvrir la fenetre de recherche de TopSystem.windows
    Private Sub openSearch()

        ' A new dialog is built on each call and given the current cell text as starting value;
        ' its FormClosing is wired to frm_Closing, which applies the chosen code.
        Popsearch = New FrmDbSearch
        Popsearch.key = "aff_Code"
        Popsearch.PsName = "PELSAVAN-AFF"
        Popsearch.value = DgvMails.SelectedCells(0).Value.ToString
        Popsearch.Lg = common.gestdoc.ColLg
        Popsearch.SysDep = common.gestdoc.sysDep
        Popsearch.User = common.gestdoc.us_Code
        AddHandler Popsearch.FormClosing, AddressOf frm_Closing
        Popsearch.StartPosition = FormStartPosition.CenterScreen
        Popsearch.ShowDialog(Me)
    End Sub
    ''' <summary>
    ''' Declared as a Function with no parameters; Visual Basic's relaxed delegates let it serve as
    ''' the FormClosing handler, and its return value is discarded.
    ''' </summary>
    Private Function popTreeViewClosing()
        Try
            ' The new path is pathRoot, the row's case code and the chosen subfolder: root "R",
            ' code "C12", folder "a\b" gives "R\C12\a\b"; an empty code keeps "{0}" so it can be
            ' formatted later. The cell and the object in ListMail are both set because the
            ' displayed and stored paths are written separately.
            If cible = "Mail" Then
                'afficher l'emplacement  ajoute dgv et Mails
                DgvMails.SelectedCells(0).Value = common.gestdoc.pathRoot + "\" + _
                    IIf(String.IsNullOrEmpty(DgvMails.CurrentRow.Cells(1).Value.ToString), "{0}", Trim(DgvMails.CurrentRow.Cells(1).Value.ToString())).ToString + "\" + PopTreeView.SelectedPath
                'chemin physique path diffrent du celui est ajouté dans Dgv
                ListMail.Item(DgvMails.CurrentRow.Index).Path = common.gestdoc.pathRoot + "\" + _
                   IIf(String.IsNullOrEmpty(DgvMails.CurrentRow.Cells(1).Value.ToString), "{0}", Trim(DgvMails.CurrentRow.Cells(1).Value.ToString())).ToString + "\" + PopTreeView.SelectedPath
                ' Attachment branch uses the DgvAttachements row index as the index into the
                ' current mail's MailAttachements.
                DgvMails.Refresh()
            Else
                'afficher l'emplacement  ajoute dgv et attachment
                DgvAttachements.SelectedCells(0).Value = common.gestdoc.pathRoot + "\" + _
                    IIf(String.IsNullOrEmpty(DgvMails.CurrentRow.Cells(1).Value.ToString), "{0}", DgvMails.CurrentRow.Cells(1).Value.ToString.Trim).ToString + "\" + PopTreeView.SelectedPath
                'chemin physique path ajoute dans objet Attachgrid (on doit connecter le chemin phyisyque avec le chemin ajouté par l'utilisateur)
                ListMail.Item(DgvMails.CurrentRow.Index).MailAttachements.Item(DgvAttachements.CurrentRow.Index).Path = common.gestdoc.pathRoot + "\" + _
                    IIf(String.IsNullOrEmpty(DgvMails.CurrentRow.Cells(1).Value.ToString), "{0}", DgvMails.CurrentRow.Cells(1).Value.ToString.Trim).ToString + "\" + PopTreeView.SelectedPath
                DgvAttachements.Refresh()
            End If

            Return Nothing
        Catch ex As Exception
            ' Any failure, such as a missing current row or an empty cell, closes the picker and
            ' leaves the grids unchanged.
            PopTreeView.Close()
            Return Nothing
        End Try


    End Function
    ''' <summary>
    ''' Handling DataError stops the grid from showing its default error dialog; the error is
    ''' ignored.
    ''' </summary>
    Private Sub DgvMails_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles DgvMails.DataError
        'to avoid error when write is empty
    End Sub

    Private Sub DgvMails_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DgvMails.SelectionChanged
        ' Also fires while DgvMails is first bound, so attachments follow the selection from the
        ' start.
        FillDgvAttach() 'fill in dgv attach
    End Sub

    'complet or fill in dgv  of attachment
    Private Sub FillDgvAttach()

        ' SelectedRows counts only rows selected whole, so a cell selection leaves the attachment
        ' grid as it is; DgvMails_CellClick covers that case.
        If DgvMails.SelectedRows.Count = 1 Then

            ' Grid row index is used as the list position, which holds because ListMail is the
            ' grid's data source.
            Dim CurrentMail As MailsGrid = ListMail.Item(DgvMails.SelectedRows(0).Index)

            If Not String.IsNullOrEmpty(CurrentMail.Affaire) Then
                For Each PjMail As AttachGrid In CurrentMail.MailAttachements
                    PjMail.Path = String.Format(PjMail.Path, CurrentMail.Affaire)
                Next
            End If

            'remplir le grid des PJ
            DgvAttachements.AutoGenerateColumns = False
            DgvAttachements.DataSource = CurrentMail.MailAttachements
            DgvAttachements.Columns(0).DataPropertyName = "Selected"
            DgvAttachements.Columns(1).DataPropertyName = "AttachmentFile"
            DgvAttachements.Columns(2).DataPropertyName = "Ext"
            DgvAttachements.Columns(3).DataPropertyName = "Path"

        Else
            'aucune Mail n'est selectionne 
        End If

    End Sub

    'mode edition Attachements
    Private Sub DgvAttachements_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DgvAttachements.CellClick
        ' Row -1 is the header and is skipped. The cell's stored Value still holds the state
        ' before the click, so Not value is the new state, written straight into the AttachGrid.
        If e.ColumnIndex = 0 AndAlso e.RowIndex > -1 Then 'db_Check
            Dim value As Boolean = CType(DgvAttachements.Rows(e.RowIndex).Cells(e.ColumnIndex).Value, Boolean)
            ' The attachments shown are those of the current mail row.
            Dim RowMailIndex As Integer = DgvMails.CurrentRow.Index
            ' The attachment rows shown belong to the current mail, so its row index picks the
            ' owning mail in ListMail.
            ListMail(RowMailIndex).MailAttachements(e.RowIndex).Selected = Not value
        End If
    End Sub
    Private Sub DgvAttachements_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DgvAttachements.CellDoubleClick
        ' Path picking is allowed only while "same folder" is off, which leaves column 3 editable.
        If e.ColumnIndex = 3 And DgvAttachements.Columns(3).ReadOnly = False Then
            cible = "Attach"
            openTreeView()

        End If

    End Sub
    Private Sub cbxPathAttachment_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxPathAttachment.CheckedChanged
        ' Checking locks the path column and overwrites the shown rows; unchecking only unlocks it
        ' and the paths stay.
        DgvAttachements.Columns(3).ReadOnly = cbxPathAttachment.Checked

        If cbxPathAttachment.Checked Then
            sameAttachPath()
        Else
            'reenitialiser les champs
        End If
    End Sub
    ''' <summary>
    ''' Same as for DgvMails: the data error is ignored instead of shown.
    ''' </summary>
    Private Sub DgvAttachements_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles DgvAttachements.DataError
        'to avoid error when write is empty
    End Sub
    Private Sub DgvMails_EditingControlShowing(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles DgvMails.EditingControlShowing
        ' The grid reuses one editing text box for its text columns: the comment's handler is taken
        ' off before it is added again for the comment column.
        RemoveHandler e.Control.TextChanged, AddressOf tb_TextChanged
        ' Column 3 is the comment column; And evaluates both conditions.
        If DgvMails.CurrentCell.ColumnIndex = 3 And
           DgvMails.CurrentRow.Index > -1 Then
            ' The text columns use a TextBox as their editing control, so the cast holds for
            ' column 3.
            Dim current As System.Windows.Forms.TextBox = DirectCast(e.Control, System.Windows.Forms.TextBox)
            AddHandler current.TextChanged, AddressOf tb_TextChanged
        End If
    End Sub

    Private Sub tb_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Copies each keystroke into the current mail's Comment, so ListMail has the text even
        ' before the grid commits the cell.
        Dim commentText As String = CType(sender, System.Windows.Forms.TextBox).Text
        ListMail(DgvMails.CurrentRow.Index).Comment = commentText
    End Sub

    ''' <summary>
    ''' Rebinds the attachment grid to the clicked mail with the same steps as FillDgvAttach, but by
    ''' clicked row, so it also works when whole rows are not selected.
    ''' </summary>
    Private Sub DgvMails_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DgvMails.CellClick
        'ouvrir l'euvent si il existe.
        If e.RowIndex <> -1 Then
            'recupere le mail actuel
            Dim CurrentMail As MailsGrid = ListMail(e.RowIndex)

            ' The clicked row's case code fills any {0} left in its attachment paths.
            If Not String.IsNullOrEmpty(CurrentMail.Affaire) Then
                For Each PjMail As AttachGrid In CurrentMail.MailAttachements
                    PjMail.Path = String.Format(PjMail.Path, CurrentMail.Affaire)
                Next
            End If

            'remplir le grid des PJ
            DgvAttachements.AutoGenerateColumns = False
            DgvAttachements.DataSource = CurrentMail.MailAttachements
            DgvAttachements.Columns(0).DataPropertyName = "Selected"
            DgvAttachements.Columns(1).DataPropertyName = "AttachmentFile"
            DgvAttachements.Columns(2).DataPropertyName = "Ext"
            DgvAttachements.Columns(3).DataPropertyName = "Path"
        End If
    End Sub

    Private Sub CheckAll_CheckedChanged(sender As Object, e As EventArgs)

    End Sub

End Class
