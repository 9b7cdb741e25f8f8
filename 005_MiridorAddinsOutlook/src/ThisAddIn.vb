' Hosts an Outlook add-in. The generated part wires up the host Application, the task-pane
' collection and the data cache in a fixed order. The hand-written part reacts to startup, ribbon
' clicks and form closings. At startup a server check decides between loading per-user settings
' (with an optional sync) and showing an offline alert. Ribbon callbacks route by control Id to
' sync, open, save and PDF-conversion actions that inspect the active Outlook window. Save actions
' record mail EntryIDs in shared fields (MailID, MailIds, mailItem), and the save form's
' FormClosing handler uses them to re-save those mails and then resets them; most errors are
' logged through ExceptionLogging rather than rethrown.
Imports Miridor.Common.Library
Imports Miridor.Addins.Intradoc
Imports System.Net.NetworkInformation
Imports System.Net.Mail
Imports System.Windows.Forms
Imports Microsoft.Office
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Outlook
Imports Microsoft.Office.Interop.Outlook.OlDefaultFolders
Imports System.Security
Imports Microsoft.Win32
Imports System.Runtime.InteropServices
Imports System.IO
Imports System.Data.Common

<Microsoft.VisualStudio.Tools.Applications.Runtime.StartupObjectAttribute(0), _
 System.Security.Permissions.PermissionSetAttribute(System.Security.Permissions.SecurityAction.Demand, Name:="FullTrust")> _
Partial Public NotInheritable Class ThisAddIn
    Inherits Microsoft.Office.Tools.Outlook.OutlookAddInBase

    ''' <summary>
    ''' Created in InitializeControls and disposed in OnShutdown. It is Nothing until
    ''' InitializeControls runs, so BeginInitialization and EndInitialization depend on that call
    ''' having happened first.
    ''' </summary>
    Friend WithEvents CustomTaskPanes As Microsoft.Office.Tools.CustomTaskPaneCollection
    ''' <summary>
    ''' Set from the host in Initialize. Every action below reaches Outlook through it, either
    ''' directly or as Globals.ThisAddIn.Application.
    ''' </summary>
    Friend WithEvents Application As Microsoft.Office.Interop.Outlook.Application

    <System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)> _
    Public Sub New(ByVal factory As Microsoft.Office.Tools.Outlook.Factory, ByVal serviceProvider As System.IServiceProvider)
        MyBase.New(factory, serviceProvider, "AddIn", "ThisAddIn")
        ' The factory is kept in Globals so that InitializeControls can later cast it and build
        ' the task-pane collection, which requires the constructor to have run before Initialize.
        Globals.Factory = factory
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "11.0.0.0")> _
    Protected Overrides Sub Initialize()
        MyBase.Initialize()
        ' The host Application is fetched and Globals.ThisAddIn is set before the Initialize
        ' steps, so each of them can reach the add-in through Globals. InitializeControls must
        ' come before anything that touches CustomTaskPanes.
        Me.Application = Me.GetHostItem(Of Microsoft.Office.Interop.Outlook.Application)(GetType(Microsoft.Office.Interop.Outlook.Application), "Application")
        Globals.ThisAddIn = Me
        System.Windows.Forms.Application.EnableVisualStyles()
        Me.InitializeCachedData()
        Me.InitializeControls()
        Me.InitializeComponents()
        Me.InitializeData()
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "11.0.0.0"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)> _
    Protected Overrides Sub FinishInitialization()
        ' Raises the Startup event, which ThisAddIn_Startup handles.
        Me.OnStartup()
    End Sub

    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "11.0.0.0"), _
     System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Protected Overrides Sub InitializeDataBindings()
        ' BeginInit and EndInit bracket the binding work in mirrored order: the add-in is opened
        ' before its pane collection and closed after it.
        Me.BeginInitialization()
        Me.BindToData()
        Me.EndInitialization()
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "11.0.0.0"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)> _
    Private Sub InitializeCachedData()
        ' With no data host this does nothing. With a host, cached members are filled only once
        ' the host's cache has been initialized.
        If (Me.DataHost Is Nothing) Then
        ElseIf Me.DataHost.IsCacheInitialized Then
            Me.DataHost.FillCachedData(Me)
        End If
    End Sub

    <System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "11.0.0.0"), _
     System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)> _
    Private Sub InitializeData()
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "11.0.0.0")> _
    Private Sub BindToData()
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Private Sub StartCaching(ByVal MemberName As String)
        ' These cache helpers pass the add-in itself and a member name straight to DataHost. They
        ' assume DataHost is not Nothing, unlike InitializeCachedData, which checks it.
        Me.DataHost.StartCaching(Me, MemberName)
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Private Sub StopCaching(ByVal MemberName As String)
        Me.DataHost.StopCaching(Me, MemberName)
    End Sub

    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced), _
     System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function IsCached(ByVal MemberName As String) As Boolean
        Return Me.DataHost.IsCached(Me, MemberName)
    End Function

    <System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "11.0.0.0"), _
     System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)> _
    Private Sub BeginInitialization()
        Me.BeginInit()
        Me.CustomTaskPanes.BeginInit()
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "11.0.0.0")> _
    Private Sub EndInitialization()
        Me.CustomTaskPanes.EndInit()
        Me.EndInit()
    End Sub

    <System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "11.0.0.0"), _
     System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)> _
    Private Sub InitializeControls()
        ' Builds the collection through the factory stored by the constructor, with this add-in as
        ' its owner.
        Me.CustomTaskPanes = CType(Globals.Factory, Microsoft.Office.Tools.Factory).CreateCustomTaskPaneCollection(Nothing, Nothing, "CustomTaskPanes", "CustomTaskPanes", Me)
    End Sub

    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "11.0.0.0"), _
     System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Sub InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Private Function NeedsFill(ByVal MemberName As String) As Boolean
        Return Me.DataHost.NeedsFill(Me, MemberName)
    End Function

    <System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "11.0.0.0"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)> _
    Protected Overrides Sub OnShutdown()
        ' Panes are disposed before the base shutdown runs.
        Me.CustomTaskPanes.Dispose()
        MyBase.OnShutdown()
    End Sub

    ''' <summary>
    ''' Per-user context that LoadInitialSettings fills and that is passed to every document form.
    ''' These stay Nothing when the server check at startup fails.
    ''' </summary>
    Public Property SysDep As String
    Public Property SysYear As String
    Public Property User As String
    Public Property Lg As String
    Public Property ColLg As String
    ''' <summary>
    ''' Holds the three ribbon check-box states. It is Nothing until LoadInitialSettings runs, and
    ''' the check-box OnAction overload reads it without a guard.
    ''' </summary>
    Public Property Settings As GlobalSettings
    ''' <summary>
    ''' Case code last reported by a closing save form or picked in the search form.
    ''' </summary>
    Public Property affCode As String = ""
    ''' <summary>
    ''' Released as a COM object at shutdown and cleared whenever a save form closes.
    ''' saveIntraClosing re-saves the single mail only when this is set.
    ''' </summary>
    Private WithEvents mailItem As MailItem = Nothing
    ''' <summary>
    ''' EntryID of the mail handled by saveEmail. It also acts as the guard that stops the same mail
    ''' from being processed twice while its dialog is open.
    ''' </summary>
    Private MailID As String = ""
    ''' <summary>
    ''' EntryIDs gathered by ShowSaveIntradoc, so that saveIntraClosing can fetch and save each mail
    ''' again after the form closes.
    ''' </summary>
    Private MailIds As List(Of String) = New List(Of String)
    Public newGed As String = "False"
    ''' <summary>
    ''' Flags are kept as the strings True and False, so every check compares the text exactly.
    ''' </summary>
    Public OffLine As String = "False"

    Private Sub ThisAddIn_Startup() Handles Me.Startup
        Try
            ' This handler and CreateRibbonExtensibilityObject each build the same ini path under
            ' the machine-wide application data folder and each run the same server check on their
            ' own.
            Dim iniPath As String = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) + "\Top System\Miridor\avo.ini"
            Dim parser As ConfigParser = New ConfigParser(iniPath)
            ' On success the user context is loaded, and a sync runs when SyncOnStart is on.
            ' Otherwise the add-in is marked offline and the alert may be shown.
            If (parser.IsServerAvailable(30000)) Then
                Me.LoadInitialSettings()
                If Not IsNothing(Me.Settings) Then
                    If Me.Settings.SyncOnStart Then
                        Call Me.Sync()
                    End If

                End If
            Else
                OffLine = "True"
                ShowCustomMessageBox()
            End If


        Catch ex As System.Exception
            MsgBox(ex.Message & ControlChars.NewLine & ex.Message)
            Call ExceptionLogging.SendExceptToDB(Common.Db, ex, "outlook")
        End Try


    End Sub
    Private Sub ShowCustomMessageBox()
        Dim sysKey As String
        If OffLine = "True" Then
            sysKey = "HKEY_CURRENT_USER\Software\Top System"
            ' GetValue returns Nothing when the key or the value is absent. Any stored value,
            ' whatever its content, suppresses the offline form.
            Dim results As Object = Registry.GetValue(sysKey, "showOfflineAlert", Nothing)
            If results Is Nothing Then
                Dim frm As New TopSystem.Windows.formOffLine
                frm.ShowDialog()
            End If
        End If

    End Sub
    Public Function IsServerAvailable(serverName As String) As Boolean
        Dim ping As Ping = New Ping()
        Try
            ' Any reply status other than Success, such as a timeout, gives False. Only
            ' PingException is mapped to False; other exceptions from Send propagate to the
            ' caller.
            Dim reply As PingReply = ping.Send(serverName)
            If reply.Status = IPStatus.Success Then
                Return True
            Else
                Return False
            End If
        Catch ex As PingException
            Return False
        End Try
    End Function

    Private Sub ThisAddIn_Shutdown() Handles Me.Shutdown
        Try
            If Not IsNothing(mailItem) Then
                ' FinalReleaseComObject drops every runtime reference to the mail so Outlook can
                ' release it.
                Marshal.FinalReleaseComObject(mailItem)
            End If
        Catch ex As System.Exception
            Call ExceptionLogging.SendExceptToDB(Common.Db, ex, "outlook")
        End Try
    End Sub

    Protected Overrides Function CreateRibbonExtensibilityObject() As Microsoft.Office.Core.IRibbonExtensibility
        Try
            Dim iniPath As String = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) + "\Top System\Miridor\avo.ini"
            Dim parser As ConfigParser = New ConfigParser(iniPath)
            ' When the check fails, no ribbon object is returned. When the check throws, the
            ' exception is logged and the function falls through, which also returns Nothing.
            If (parser.IsServerAvailable(30000)) Then
                Return New MiridorRibbon()
            Else
                Return Nothing
            End If
        Catch ex As System.Exception
            Call ExceptionLogging.SendExceptToDB(Common.Db, ex, "outlook")
        End Try


    End Function

    Public Sub OnAction(ByVal control As Microsoft.Office.Core.IRibbonControl)
        Try
            ' Dispatches by control Id; an Id not listed is ignored.
            Select Case control.Id
                Case "btSync"
                    Me.Sync()
                Case "btSaveIntradoc"
                    Me.ShowSaveIntradoc()
                Case "btOpenIntradoc"
                    Me.ShowOpenIntradoc()
                Case "btTestPdf"
                    Me.TestPdf()

            End Select
        Catch ex As System.Exception
            Call ExceptionLogging.SendExceptToDB(Common.Db, ex, "outlook")
        End Try
    End Sub

    ''' <summary>
    ''' Check-box overload that writes the new state into Settings. It has no Try, so it needs
    ''' Settings to be set.
    ''' </summary>
    Public Sub OnAction(ByVal control As Microsoft.Office.Core.IRibbonControl, ByRef checked As Boolean)
        Select Case control.Id
            Case "cbxSyncOnStart"
                Me.Settings.SyncOnStart = checked
            Case "cbxCloseAfterSync"
                Me.Settings.CloseAfterSync = checked
            Case "cbxSilentMode"
                Me.Settings.SilentMode = checked
        End Select
    End Sub

    ''' <summary>
    ''' Reports a check-box state. An unknown Id gives False, and so does any exception, such as
    ''' Settings still being Nothing.
    ''' </summary>
    Public Function OnPressed(ByRef control As Microsoft.Office.Core.IRibbonControl) As Boolean
        Try
            Dim ok As Boolean = False
            Select Case control.Id
                Case "cbxSyncOnStart"
                    ok = Me.Settings.SyncOnStart
                Case "cbxCloseAfterSync"
                    ok = Me.Settings.CloseAfterSync
                Case "cbxSilentMode"
                    ok = Me.Settings.SilentMode
            End Select
            Return ok
        Catch ex As System.Exception
            Return False
        End Try
    End Function

    Public Sub Sync()
        Try
            If Globals.ThisAddIn.Application IsNot Nothing Then
                ' The sync form is constructed with the Outlook application and is then neither
                ' shown nor kept by this method.
                Dim syncForm As New fMiridorSync(Globals.ThisAddIn.Application)
            End If
        Catch ex As System.Exception
            Call ExceptionLogging.SendExceptToDB(Common.Db, ex, "outlook")
        End Try
    End Sub

    Private Sub ShowOpenIntradoc()
        Dim Expl As Object

        Dim Mail As Object
        Dim FrmOpenDoc As FrmOpenDoc

        Try

            ' An explorer window opens the document form with no mail and the .msg argument. An
            ' inspector passes its current item and the * argument instead.
            Expl = Globals.ThisAddIn.Application.ActiveWindow


            'Open
            If TypeOf Expl Is Microsoft.Office.Interop.Outlook.Explorer Then

                FrmOpenDoc = New FrmOpenDoc(User, "outlook", SysDep, SysYear, ColLg, Nothing, ".msg")
            ElseIf TypeOf Expl Is Microsoft.Office.Interop.Outlook.Inspector Then

                Dim I As Microsoft.Office.Interop.Outlook.Inspector
                I = Globals.ThisAddIn.Application.ActiveInspector()

                ' Only a message class equal to IPM.NOTE, ignoring case, is cast to MailItem.
                ' Other classes, including ones with a suffix after IPM.Note, are passed as the
                ' raw item.
                If I.CurrentItem.MessageClass.ToString.ToUpper = "IPM.NOTE" Then
                    Mail = TryCast(I.CurrentItem, MailItem)
                Else
                    Mail = I.CurrentItem

                End If
                FrmOpenDoc = New FrmOpenDoc(User, "outlook", SysDep, SysYear, ColLg, Mail, "*")
            End If
            ' The closing handler is attached before the modal ShowDialog, so it runs before
            ' ShowDialog returns.
            AddHandler FrmOpenDoc.FormClosing, AddressOf OpenIntraClosing
            FrmOpenDoc.ShowDialog()

        Catch ex As System.Exception
            Call ExceptionLogging.SendExceptToDB(Common.Db, ex, "outlook")
        End Try
    End Sub
    'save
    Private Sub ShowSaveIntradoc()
        Dim Expl As Object
        Dim explorer As Microsoft.Office.Interop.Outlook.Explorer
        Dim selectedMail As Microsoft.Office.Interop.Outlook.MailItem

        Dim Mail As Object
        Dim FrmSaveDoc As FrmSaveDoc
        Try

            Expl = Globals.ThisAddIn.Application.ActiveWindow


            'Save   
            If TypeOf Expl Is Microsoft.Office.Interop.Outlook.Explorer Then
                explorer = Globals.ThisAddIn.Application.ActiveExplorer()
                Dim SelectedItem As Microsoft.Office.Interop.Outlook.Selection = explorer.Selection
                Dim MailToSaveObj As New List(Of Object)
                ' Selection is 1-based, hence i + 1. An item whose message class contains Note
                ' (case-sensitive) counts as a mail and has its EntryID recorded. Any other item
                ' shows the localized error, once per item, and is left out of the list.
                For i As Integer = 0 To (SelectedItem.Count - 1)
                    If (SelectedItem(i + 1).MessageClass.ToString.Contains("Note")) Then
                        Me.MailIds.Add(SelectedItem(i + 1).EntryID)
                        selectedMail = TryCast(SelectedItem(i + 1), Microsoft.Office.Interop.Outlook.MailItem)
                        If Not IsNothing(selectedMail) Then
                            ' The mail is looked up again by EntryID through the MAPI namespace,
                            ' and the fetched object, not the selection entry, is what the form
                            ' receives. A Note-class item that is not a MailItem goes in
                            ' unchanged.
                            selectedMail = TryCast(Application.GetNamespace("MAPI").GetItemFromID(selectedMail.EntryID), Microsoft.Office.Interop.Outlook.MailItem)
                            Dim mailToInsert As Object = Application.GetNamespace("MAPI").GetItemFromID(selectedMail.EntryID)
                            MailToSaveObj.Add(mailToInsert)
                        Else
                            MailToSaveObj.Add(SelectedItem(i + 1))
                        End If

                    Else
                        Dim str_err As String = Miridor.Common.Library.CommonInfoIntradoc.TopMessageV2(Common.Db, "AddinOutlook", "ErrorOutlook", "SelectedItems", Lg, "", "TopPortal")
                        MessageBox.Show(str_err)
                    End If

                Next
                ' The form opens even if every selected item was rejected, in which case the list
                ' is empty.
                FrmSaveDoc = New FrmSaveDoc(User, "outlook", MailToSaveObj, SysDep, SysYear, ColLg)
                AddHandler FrmSaveDoc.FormClosing, AddressOf saveIntraClosing
                FrmSaveDoc.ShowDialog()
            ElseIf TypeOf Expl Is Microsoft.Office.Interop.Outlook.Inspector Then
                Dim I As Microsoft.Office.Interop.Outlook.Inspector
                I = Globals.ThisAddIn.Application.ActiveInspector()

                If I.CurrentItem.MessageClass.ToString.ToUpper = "IPM.NOTE" Then
                    Mail = TryCast(I.CurrentItem, MailItem)

                Else
                    Mail = I.CurrentItem
                End If
                ' The inspector item's ID is recorded for the same re-save on close; this branch
                ' builds the form from that single item.
                Me.MailIds.Add(Mail.EntryID)
                FrmSaveDoc = New FrmSaveDoc("", User, "outlook", SysDep, SysYear, ColLg, Mail, False, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, False)
                AddHandler FrmSaveDoc.FormClosing, AddressOf saveIntraClosing
                FrmSaveDoc.ShowDialog()
            End If

        Catch ex As System.Exception
            ExceptionLogging.SendExceptToDB(Common.Db, ex, "outlook")
        End Try
    End Sub

    Private Sub TestPdf()
        Dim Expl As Object
        Dim Mail As Object
        Dim PathApp As String
        Try
            ' Works only in an inspector: the explorer branch is empty, and any other active
            ' window falls through to ActiveInspector.
            Expl = Globals.ThisAddIn.Application.ActiveWindow
            If TypeOf Expl Is Microsoft.Office.Interop.Outlook.Explorer Then
            Else

                Dim I As Microsoft.Office.Interop.Outlook.Inspector
                I = Globals.ThisAddIn.Application.ActiveInspector()
                If I.CurrentItem.MessageClass.ToString.ToUpper = "IPM.NOTE" Then
                    Mail = TryCast(I.CurrentItem, MailItem)
                Else
                    Mail = I.CurrentItem
                End If

                Dim attachments As Microsoft.Office.Interop.Outlook.Attachments = Mail.Attachments
                Dim ext As String = ""
                If attachments.Count > 0 Then

                    ' The attachments are listed first, as the loop replaces them on the mail.
                    For Each attachment As Microsoft.Office.Interop.Outlook.Attachment In attachments.Cast(Of Microsoft.Office.Interop.Outlook.Attachment).ToList()
                        ' The extension is lowercased so that .DOCX and .docx both match.
                        ' Attachments of other types are left on the mail.
                        ext = System.IO.Path.GetExtension(attachment.FileName).ToLower
                        Dim attachmentName As String = System.IO.Path.GetFileName(attachment.FileName)
                        Select Case ext
                            Case ".doc", ".docx"
                                ' enregistrer le fichier en pdf'

                                PathApp = System.IO.Path.GetTempPath()
                                ' Each Word or Excel attachment is written to the user's
                                ' temporary folder before conversion. The PDF is created in
                                ' the same folder, named from the attachment's DisplayName.
                                attachment.SaveAsFile(PathApp & attachmentName)
                                ' A fresh Word instance is started and quit for every Word
                                ' attachment. The saved copy is opened through Documents.Add,
                                ' exported as PDF and closed without saving changes.
                                Dim word As New Microsoft.Office.Interop.Word.Application
                                Dim docs As Microsoft.Office.Interop.Word.Documents = word.Documents
                                Dim doc As Microsoft.Office.Interop.Word.Document = docs.Add(PathApp & attachmentName)
                                doc.SaveAs2(PathApp & System.IO.Path.GetFileNameWithoutExtension(attachment.DisplayName) & ".pdf", Microsoft.Office.Interop.Word.WdSaveFormat.wdFormatPDF)
                                doc.Close(False)
                                word.Quit()
                                ' The original is removed by its Index and the PDF is added at the
                                ' end of the list. For example, a DisplayName of report.docx gives
                                ' report.pdf, taken from the temporary folder.
                                Mail.Attachments.Remove(attachment.Index)
                                Mail.Attachments.Add(PathApp & System.IO.Path.GetFileNameWithoutExtension(attachment.DisplayName) & ".pdf")
                            Case ".xls", ".xlsx"
                                PathApp = System.IO.Path.GetTempPath()
                                attachment.SaveAsFile(PathApp & attachmentName)
                                ' Excel follows the same steps, with one instance per workbook
                                ' attachment, exported through ExportAsFixedFormat.
                                Dim excel As New Microsoft.Office.Interop.Excel.Application
                                Dim wb As Microsoft.Office.Interop.Excel.Workbook = excel.Workbooks.Add(PathApp & attachmentName)
                                wb.ExportAsFixedFormat(Microsoft.Office.Interop.Excel.XlFixedFormatType.xlTypePDF, PathApp & System.IO.Path.GetFileNameWithoutExtension(attachment.DisplayName) & ".pdf")
                                wb.Close()
                                excel.Quit()
                                Mail.Attachments.Remove(attachment.Index)
                                Mail.Attachments.Add(PathApp & System.IO.Path.GetFileNameWithoutExtension(attachment.DisplayName) & ".pdf")

                        End Select
                    Next
                End If
                attachments = Nothing
            End If
        Catch ex As System.Exception
            ' Errors here are shown to the user and not sent to the exception log.
            MsgBox(ex.Message)

        End Try
    End Sub

    Private Sub saveEmail(ByVal Item As Object)
        Try
            Dim msg As MailItem = TryCast(Item, Microsoft.Office.Interop.Outlook.MailItem)
            ' The item is fetched again by EntryID; a non-mail item leaves msg as Nothing, and the
            ' resulting exception is logged. The dialog opens only when the mail's
            ' BillingInformation equals the Windows user name and its EntryID differs from MailID.
            Dim currentMail = TryCast(Application.GetNamespace("MAPI").GetItemFromID(msg.EntryID), Microsoft.Office.Interop.Outlook.MailItem)
            If currentMail.BillingInformation = System.Environment.UserName AndAlso MailID <> currentMail.EntryID Then

                ' MailID is set before the modal dialog and cleared by saveIntraClosing, so the
                ' guard blocks a second call for the same mail only while that dialog is open.
                MailID = currentMail.EntryID
                Dim FrmSaveDoc As FrmSaveDoc = New FrmSaveDoc("", User, "outlook", SysDep, SysYear, ColLg, currentMail, False, True, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, False)
                AddHandler FrmSaveDoc.FormClosing, AddressOf saveIntraClosing
                FrmSaveDoc.ShowDialog()
            End If
        Catch ex As System.Exception
            ExceptionLogging.SendExceptToDB(Common.Db, ex, "outlook")
        End Try
    End Sub

    'Return the AffCode 
    Public Property FilterAffCode As String = String.Empty

    Public Function getFilterAffCode() As String


        Try
            ' Each call reads the parameter from the database and stores it in FilterAffCode. On
            ' failure the property keeps its previous value while the function returns empty.
            FilterAffCode = CabinetParamHelper.GetParam(Common.Db, "MailAutosave", "autosave_id")
            Return FilterAffCode
        Catch ex As System.Exception
            Return String.Empty
        End Try
    End Function

    Public Function getAffCode(ByVal subject As String) As String
        ' Relies on getFilterAffCode having just refreshed FilterAffCode. The code is the first
        ' space-separated word after the last occurrence of the trimmed filter, skipping one
        ' character: filter REF and subject Re: REF 12345 contract give a start of 4 + 3 + 1 = 8
        ' and return 12345.
        If getFilterAffCode() <> "" Then
            If subject.Contains(FilterAffCode.Trim()) Then
                Dim res() As String
                Dim sub_word As String
                Dim startIndex As Integer = subject.LastIndexOf(FilterAffCode.Trim) + FilterAffCode.Trim.Length + 1
                ' A filter at the very end of the subject gives a start one past the length, and
                ' so an empty result. A start equal to the length gives an empty Substring, whose
                ' first split element is also empty.
                If startIndex > subject.Length Then
                    Return String.Empty
                End If
                sub_word = subject.Substring(startIndex)
                res = sub_word.Split(New Char() {" "c})
                Return res(0)
            End If
            Return String.Empty
        Else
            Return String.Empty
        End If
    End Function

    ''' <summary>
    ''' Kept as a field so that frm_Closing can read the result of the form opened by openSearch.
    ''' </summary>
    Private Popsearch As TopSystem.Windows.Forms.FrmDbSearch

    ''' <summary>The case picked in the search becomes the case of the mails.</summary>
    Private Sub frm_Closing(ByVal sender As Object, ByVal e As FormClosingEventArgs)
        ' Without an aff_Code key in the result, affCode keeps its previous value.
        If Popsearch.result.ContainsKey("aff_Code") Then affCode = Popsearch.result("aff_Code").Trim
    End Sub

    ''' <summary>
    ''' The user (the Windows account), his language and department (his user parameters
    ''' Miridor/Lg and Miridor/SysDep, as for Word), the year, and his sync settings.
    ''' </summary>
    Private Sub LoadInitialSettings()
        User = Environment.UserName
        ' ColLg starts as a copy of Lg; the forms receive ColLg, while Lg is used for the error
        ' message lookup in ShowSaveIntradoc. SysYear is the current calendar year as text, and
        ' Settings is replaced by a fresh object on each call.
        Lg = Miridor.Common.Library.UserParamHelper.GetParam(Of String)(Common.Db, User, "Miridor", "Lg", "FR")
        ColLg = Lg
        SysDep = Miridor.Common.Library.UserParamHelper.GetParam(Of String)(Common.Db, User, "Miridor", "SysDep", "000")
        SysYear = Now.Year.ToString
        Settings = New GlobalSettings
    End Sub

    Private Sub openSearch()

        Try
            ' The search form is opened on the "PELSAVAN-AFF" search with an empty starting
            ' value. Its result is handled in frm_Closing.
            Popsearch = New TopSystem.Windows.Forms.FrmDbSearch
            Popsearch.PsName = "PELSAVAN-AFF"
            Popsearch.value = String.Empty
            Popsearch.Lg = ColLg
            Popsearch.User = User
            Popsearch.SysDep = SysDep
            ' The handler is attached before the modal dialog, so the pick is copied into affCode
            ' as the form closes.
            AddHandler Popsearch.FormClosing, AddressOf frm_Closing
            Popsearch.ShowDialog()
        Catch ex As System.Exception
            Call ExceptionLogging.SendExceptToDB(Common.Db, ex, "outlook")
        End Try
    End Sub

    Private Sub saveIntraClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs)
        Try
            ' The form's AffCode always replaces affCode. A single mail from saveEmail is saved
            ' again only when both MailID and mailItem are set; otherwise every recorded ID is
            ' fetched and saved. When MailID is set, the list is not processed but is still
            ' cleared.
            Dim FrmSaveDoc As FrmSaveDoc = DirectCast(sender, FrmSaveDoc)
            affCode = FrmSaveDoc.AffCode
            If Not String.IsNullOrEmpty(MailID) Then
                If Not IsNothing(mailItem) Then
                    Dim savedMail As Microsoft.Office.Interop.Outlook.MailItem = TryCast(Application.GetNamespace("MAPI").GetItemFromID(MailID), Microsoft.Office.Interop.Outlook.MailItem)
                    savedMail.Save()
                End If
            ElseIf MailIds.Count > 0 Then
                For id As Integer = 0 To (MailIds.Count - 1)
                    ' An ID that resolves to a non-mail item gives Nothing from TryCast, so Save
                    ' throws. The catch still clears the state, and the later IDs are not saved.
                    Dim MailToRefresh As Microsoft.Office.Interop.Outlook.MailItem = TryCast(Application.GetNamespace("MAPI").GetItemFromID(MailIds(id)), Microsoft.Office.Interop.Outlook.MailItem)
                    MailToRefresh.Save()
                Next
            End If
            ' State is reset on both paths so the next save dialog starts empty.
            mailItem = Nothing
            MailID = ""
            MailIds.Clear()

        Catch ex As System.Exception

            mailItem = Nothing
            MailID = ""
            MailIds.Clear()
            ExceptionLogging.SendExceptToDB(Common.Db, ex, "outlook")
        End Try

    End Sub

    Private Sub OpenIntraClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs)
        Try
            ' Only checks that the sender is a FrmOpenDoc; any failure is logged.
            Dim frmclosed As FrmOpenDoc = DirectCast(sender, FrmOpenDoc)
        Catch ex As System.Exception
            ExceptionLogging.SendExceptToDB(Common.Db, ex, "outlook")
        End Try
    End Sub
    Private Sub AddMailItemInbox(ByVal EntryIDCollection As String)
        Try
            Dim insertCommand As DbCommand
            Dim sqlQuery As String
            Dim ns As Microsoft.Office.Interop.Outlook.NameSpace = Application.GetNamespace("MAPI")
            Dim Inbox As MAPIFolder = Application.Session.GetDefaultFolder(OlDefaultFolders.olFolderInbox)
            Dim inboxMail As MailItem
            ' The given ID is used both to find the item in the default Inbox store and,
            ' unchanged, as the value of the EntryIDFolder column.
            inboxMail = ns.GetItemFromID(EntryIDCollection, Inbox.StoreID)
            Dim storeId As String = Inbox.StoreID
            Dim part1 As String = String.Empty
            Dim part2 As String = String.Empty
            Dim part3 As String = String.Empty

            ' StoreID is split into up to three 255-character parts to fit three columns. A
            ' 600-character ID gives parts of 255, 255 and 90 characters; part3 takes everything
            ' past character 510, without limit.
            If Len(storeId) > 255 Then
                part1 = Left$(storeId, 255)
                part2 = Mid$(storeId, 256, Len(storeId) - 255)
                If Len(part2) > 255 Then
                    part3 = Mid$(part2, 256, Len(part2) - 255)
                    part2 = Left$(part2, 255)
                Else
                    part3 = ""
                End If
            Else
                part1 = storeId
                part2 = ""
                part3 = ""

            End If


            sqlQuery = "insert into mailitems (us_code,EntryIDItem,StoreIDFolder,StoreIDFolder_part2,StoreIDFolder_part3,EntryIDFolder) values (@us_code,@EntryIDItem,@StoreIDFolder,@StoreIDFolder_part2,@StoreIDFolder_part3,@EntryIDFolder)"
            insertCommand = Common.Db.GetSqlStringCommand(sqlQuery)
            ' Values go in as parameters, and a Nothing User is stored as an empty string.
            Common.Db.AddInParameter(insertCommand, "@us_code", DbType.String, If(User, String.Empty))
            Common.Db.AddInParameter(insertCommand, "@EntryIDItem", DbType.String, inboxMail.EntryID)
            Common.Db.AddInParameter(insertCommand, "@StoreIDFolder", DbType.String, part1)
            Common.Db.AddInParameter(insertCommand, "@StoreIDFolder_part2", DbType.String, part2)
            Common.Db.AddInParameter(insertCommand, "@StoreIDFolder_part3", DbType.String, part3)
            Common.Db.AddInParameter(insertCommand, "@EntryIDFolder", DbType.String, If(EntryIDCollection, String.Empty))
            Common.Db.ExecuteNonQuery(insertCommand)

        Catch ex As System.Exception
            ExceptionLogging.SendExceptToDB(Common.Db, ex, "outlook")
        End Try
    End Sub


End Class
