Imports System.IO
Imports Miridor.Common.Library
Imports Outlook = Microsoft.Office.Interop.Outlook
Imports Word = Microsoft.Office.Interop.Word

''' <summary>
''' State of the store dialogs and the save itself, one for the whole add-in: the members are
''' Shared, and the dialogs reach them through Common.gestdoc. A file of the store lies in
''' pathRoot\case\folder\ and has a row in the Intradoc table. The cabinet parameters of section
''' "Intradoc" give pathRoot (PathRoot), the folder of attachments (Path_Attach) and the default
''' folder of each kind of file (Path_Docx, Path_fac, Path_Msg_oo, Path_Msg_oi ...).
''' </summary>
Public Class GestDoc

    Private Const Section As String = "Intradoc"
    Private Const ForbiddenChars As String = """*/\<>|:?"

#Region "Set by the dialogs"
    Public Shared Property App As String = ""
    Public Shared Property us_Code As String = ""
    Public Shared Property Doc As Object
    Public Shared Property sysDep As String = ""
    Public Shared Property sysYear As String = ""
    Public Shared Property ColLg As String = ""
    Public Shared Property aff_Code As String = ""
    Public Shared Property isPdf As Boolean
    Public Shared Property fac_Code As String
    Public Shared Property fac_Date As String
    Public Shared Property fac_Type As String
    Public Shared Property co_LgCode As String
    Public Shared Property fac_FileName As String
    Public Shared Property fac_Jnl As String
    Public Shared Property fac_SysDep As String
    Public Shared Property Sending As Boolean
    Public Shared Property mails As List(Of Object)
    Public Shared Property Comment As String = ""
    Public Shared Property fileName As String = ""
    ''' <summary>The folder below the case, ending with "\".</summary>
    Public Shared Property pathFolder As String = ""
    ''' <summary>Folder of the attachments; "{0}" stands for the case code.</summary>
    Public Shared Property AttachPath As String = ""
    Public Shared Property MailsGrid As List(Of MailsGrid)
    Public Shared Property isPrestation As Boolean
    Public Shared Property isPublic As Boolean
    Public Shared Property isDocx As Boolean
    Public Shared Property isXlsx As Boolean
    Public Shared Property isPptx As Boolean
    Public Shared Property isMsg As Boolean
    Public Shared Property isTxt As Boolean
    Public Shared Property isSaveAttach As Boolean
    Public Shared Property isSaveAttachOnly As Boolean
    Public Shared Property isSameLocationAttach As Boolean
    Public Shared Property isSameAffCode As Boolean
    Public Shared Property isSamePath As Boolean
    Public Shared Property isSamePathAttach As Boolean
    ''' <summary>The kind of mail of the last folder choice ("oo" sent, "oi" received).</summary>
    Public Shared Property mode As String
#End Region

#Region "Settings"
    Private Shared _pathRoot As String
    Private Shared _pathAttached As String

    Public Shared ReadOnly Property pathRoot As String
        Get
            If _pathRoot Is Nothing Then LoadSettings()
            Return _pathRoot
        End Get
    End Property

    Public Shared ReadOnly Property PathAttached As String
        Get
            If _pathAttached Is Nothing Then LoadSettings()
            Return _pathAttached
        End Get
    End Property

    ''' <summary>Reads the store's cabinet parameters again.</summary>
    Public Shared Sub LoadSettings()
        _pathRoot = CabinetParamHelper.GetParam(Db, Section, "PathRoot").TrimEnd("\"c)
        _pathAttached = CabinetParamHelper.GetParam(Db, Section, "Path_Attach")
    End Sub
#End Region

#Region "Paths and names"
    ''' <summary>
    ''' The folder of the chosen case and folder ("{0}" while no case is chosen), with the file
    ''' name for a document.
    ''' </summary>
    Public Shared ReadOnly Property FullPath As String
        Get
            Dim folder As String = pathRoot & "\" & If(String.IsNullOrEmpty(aff_Code), "{0}", aff_Code.Trim) & "\" & pathFolder
            Return If(App = "outlook", folder, folder & fileName)
        End Get
    End Property

    Public Shared Function getPath() As String
        Return pathRoot & "\"
    End Function

    ''' <summary>The default folder (its path in the folder tree) of a kind of file, for the mail's mode when there is one.</summary>
    Public Shared Function getFilePath(fileFormat As String, mode As String) As String
        GestDoc.mode = mode
        Dim path As String = ""
        If Not String.IsNullOrEmpty(mode) Then path = CabinetParamHelper.GetParam(Db, Section, "Path_" & fileFormat & "_" & mode)
        If path = "" Then path = CabinetParamHelper.GetParam(Db, Section, "Path_" & fileFormat)
        Return path
    End Function

    ''' <summary>
    ''' The default file name: the case code, then the document's name or the first mail's subject
    ''' (none while the mails are not listed yet: each is then named by its subject).
    ''' </summary>

    Public Shared Function FillFileName() As String
        Dim name As String
        If App = "outlook" Then
            name = If(MailsGrid Is Nothing OrElse MailsGrid.Count = 0, "", MailsGrid(0).MailSubject)
        ElseIf Doc IsNot Nothing Then
            name = Path.GetFileNameWithoutExtension(CStr(Doc.Name))
        Else
            name = Now.ToString("yyyyMMdd")
        End If
        name = CleanName(name)
        If name = "" OrElse String.IsNullOrEmpty(aff_Code) OrElse name.StartsWith(aff_Code.Trim & "_") Then Return name
        Return aff_Code.Trim & "_" & name
    End Function

    Private Shared Function CleanName(name As String) As String
        For Each c In ForbiddenChars
            name = name.Replace(c, "_"c)
        Next
        Return name.Trim
    End Function

    ''' <summary>The text that stands before the case code in a mail subject (cabinet parameter MailAutosave/autosave_id).</summary>
    Public Shared Function getFilterAffCode() As String
        Return CabinetParamHelper.GetParam(Db, "MailAutosave", "autosave_id")
    End Function

    ''' <summary>
    ''' The case code of a subject: the word after the last filter text. "Re: AFF 12345 contract"
    ''' with filter "AFF" gives "12345"; no filter, or no filter text in the subject, gives "".
    ''' </summary>
    Public Shared Function getAffCode(subject As String) As String
        Dim filter As String = getFilterAffCode().Trim
        If filter = "" OrElse Not subject.Contains(filter) Then Return String.Empty
        Dim startIndex As Integer = subject.LastIndexOf(filter) + filter.Length + 1
        If startIndex > subject.Length Then Return String.Empty
        Return subject.Substring(startIndex).Split(" "c)(0)
    End Function

    ''' <summary>Whether the case code of the last dialog is kept for mails (cabinet parameter Intradoc/RecupAffCode).</summary>
    Public Shared Function getIsRecupAffCode() As Boolean
        Return CabinetParamHelper.GetParam(Of Boolean)(Db, Section, "RecupAffCode", False)
    End Function

    ''' <summary>The keywords of a folder of the tree (idt_KeyWords, separated by ";").</summary>
    Public Shared Function getkeyWords(key As String) As List(Of String)
        Dim cmd = Db.GetSqlStringCommand("select idt_KeyWords from idt where idt_Code = @key")
        Db.AddInParameter(cmd, "@key", DbType.String, key)
        Dim words As String = Convert.ToString(Db.ExecuteScalar(cmd))
        Return words.Split(";"c).Select(Function(w) w.Trim).Where(Function(w) w <> "").ToList
    End Function

    Public Shared Function GetMailAttachment(mail As Outlook.MailItem) As List(Of Outlook.Attachment)
        Dim attachments As New List(Of Outlook.Attachment)
        For i As Integer = 1 To mail.Attachments.Count
            attachments.Add(mail.Attachments(i))
        Next
        Return attachments
    End Function
#End Region

#Region "Save"
    ''' <summary>True: the user goes on with the dialog rather than cancel it.</summary>
    Public Shared Function MsgCancel() As Boolean
        Return MsgBox("Voulez-vous abandonner l'enregistrement ?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.No
    End Function

    ''' <summary>
    ''' Puts the Word document (docx and/or PDF), or each mail (msg and/or txt) and its chosen
    ''' attachments, into the store and records each file. False when there is nothing to save.
    ''' </summary>
    Public Shared Function SaveDoc() As Boolean
        If App = "outlook" Then Return SaveMails()
        If String.IsNullOrEmpty(aff_Code) OrElse Doc Is Nothing OrElse Not (isDocx Or isPdf) Then Return False
        Dim folder As String = StoreFolder(pathFolder, aff_Code)
        Dim document As Word.Document = CType(Doc, Word.Document)
        document.BuiltInDocumentProperties.Item("Comments").Value = Comment
        If isDocx Then
            document.SaveAs2(folder & fileName & ".docx")
            Record(aff_Code, folder, fileName & ".docx", Comment, False)
        End If
        If isPdf Then
            document.ExportAsFixedFormat(folder & fileName & ".pdf", Word.WdExportFormat.wdExportFormatPDF)
            Record(aff_Code, folder, fileName & ".pdf", Comment, False)
        End If
        Return True
    End Function

    Private Shared Function SaveMails() As Boolean
        If MailsGrid Is Nothing OrElse MailsGrid.Count = 0 Then Return False
        For Each mail As MailsGrid In MailsGrid
            Dim aff As String = If(String.IsNullOrEmpty(mail.Affaire), aff_Code, mail.Affaire).Trim
            If aff = "" Then Return False
            Dim folder As String = StoreFolder(mail.Path, aff)
            Dim name As String = CleanName(If(MailsGrid.Count = 1 AndAlso fileName <> "", fileName, mail.MailSubject))
            If Not isSaveAttachOnly Then
                If isMsg Then
                    mail.Mail.SaveAs(folder & name & ".msg", Outlook.OlSaveAsType.olMSG)
                    Record(aff, folder, name & ".msg", mail.Comment, True)
                End If
                If isTxt Then
                    mail.Mail.SaveAs(folder & name & ".txt", Outlook.OlSaveAsType.olTXT)
                    Record(aff, folder, name & ".txt", mail.Comment, True)
                End If
            End If
            If (isSaveAttach Or isSaveAttachOnly) AndAlso mail.MailAttachements IsNot Nothing Then
                For Each attachment As AttachGrid In mail.MailAttachements.Where(Function(a) a.Selected)
                    Dim attachFolder As String = If(String.IsNullOrEmpty(attachment.Path), folder, StoreFolder(attachment.Path, aff))
                    attachment.Attachment.SaveAsFile(attachFolder & attachment.AttachmentFile & attachment.Ext)
                    Record(aff, attachFolder, attachment.AttachmentFile & attachment.Ext, mail.Comment, True)
                Next
            End If
        Next
        Return True
    End Function

    ''' <summary>The store folder of a path below the case, or of a full path; "{0}" is the case code.</summary>
    Private Shared Function StoreFolder(path As String, aff As String) As String
        Dim folder As String = String.Format(If(path, ""), aff.Trim)
        If Not folder.StartsWith(pathRoot & "\") Then folder = pathRoot & "\" & aff.Trim & "\" & folder
        If Not folder.EndsWith("\") Then folder &= "\"
        Directory.CreateDirectory(folder)
        Return folder
    End Function

    ''' <summary>Adds the file's row to the Intradoc table, or updates it when the file was there already.</summary>
    Private Shared Sub Record(aff As String, folder As String, file As String, fileComment As String, isOutlook As Boolean)
        Dim exists = Db.GetSqlStringCommand("select count(*) from Intradoc where id_location = @location and id_filename = @filename")
        Db.AddInParameter(exists, "@location", DbType.String, folder)
        Db.AddInParameter(exists, "@filename", DbType.String, file)
        Dim sql As String = If(CInt(Db.ExecuteScalar(exists)) = 0,
            "insert into Intradoc (aff_code, id_location, id_filename, id_comment, id_outlook, id_public, us_code, dCreate, dUpdate) values (@affCode, @location, @filename, @comment, @outlook, @public, @user, @now, @now)",
            "update Intradoc set aff_code = @affCode, id_comment = @comment, id_outlook = @outlook, id_public = @public, us_code = @user, dUpdate = @now where id_location = @location and id_filename = @filename")
        Dim cmd = Db.GetSqlStringCommand(sql)
        Db.AddInParameter(cmd, "@affCode", DbType.String, aff)
        Db.AddInParameter(cmd, "@location", DbType.String, folder)
        Db.AddInParameter(cmd, "@filename", DbType.String, file)
        Db.AddInParameter(cmd, "@comment", DbType.String, fileComment)
        Db.AddInParameter(cmd, "@outlook", DbType.Boolean, isOutlook)
        Db.AddInParameter(cmd, "@public", DbType.Boolean, isPublic)
        Db.AddInParameter(cmd, "@user", DbType.String, us_Code)
        Db.AddInParameter(cmd, "@now", DbType.DateTime, Now)
        Db.ExecuteNonQuery(cmd)
    End Sub
#End Region

End Class

''' <summary>One file of a store folder, as FrmOpenDoc lists it.</summary>
Public Class FileModel
    Public Property id_filename As String
    Public Property id_comment As String
    Public Property dCreate As String
    Public Property dUpdate As String
End Class
