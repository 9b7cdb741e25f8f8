' Connects Word's ribbon buttons to template loading, field panes, mail merge and the document
' save and open dialogs, with settings read from and written to a database through Common.Db.
' Nothing works until startup finds the database server through the avo.ini check: only then are
' the user settings read, the Word events hooked and isInitialized set, and OnAction refuses every
' command without it. A merge takes the text file named by DataSourceFileName, turns it into a
' worksheet named Data with ConvertTxtToExcel and ParseCsvLine, binds the active document's
' MailMerge to that workbook, sends the records to a new document, and closes the source document
' unsaved. PelsaVanPane holds the merge or fields pane, and ResetPane removes it before another is
' shown. Option Compare Text makes every = and <> on strings in this class case-insensitive,
' including the ribbon id Select and the document name matches.
Option Compare Text
Imports System.ComponentModel

Partial Public NotInheritable Class ThisAddIn
    Implements INotifyPropertyChanged
    Public PelsaVan As PelsaVan
    ''' <summary>
    ''' Set only by CreateRibbonExtensibilityObject when the server is reachable. ShowMergePane,
    ''' Merge and MergeTXT call Activate on it, so they depend on the ribbon having been created.
    ''' </summary>
    Public Ribbon As MiridorRibbon
    ''' <summary>The one task pane of the add-in at a time: the merge pane or the fields pane.</summary>
    Public PelsaVanPane As Microsoft.Office.Tools.CustomTaskPane
    ''' <summary>
    ''' GaffCode and the Avo fields are reset to empty once the save dialog in ShowSaveIntradoc
    ''' closes. Within this class only AvoFacJnl and AvoFacSysDep are read, and those two are filled
    ''' just before they are passed to that dialog.
    ''' </summary>
    Public GaffCode As String
    Public AvoFacCode As String 'Facture n° FAF000000
    Public AvoFacDate As String 'Date de la facture
    Public AvoFacType As String 'Type de la facture
    Public AvoFacSysDep As String
    Public AvoFacJnl As String
    Public AvoFileNameInvoice As String
    Public AvoCoLgCode As String 'Issue de la facture

    Public newGed As String = "False"
    ''' <summary>
    ''' Kept as the text "True" or "False", not as a Boolean. Startup sets it to "True" when the
    ''' server check fails, and ShowCustomMessageBox tests it as text.
    ''' </summary>
    Public OffLine As String = "False"

    ''' <summary>
    ''' Becomes True only at the end of a successful startup, and OnAction runs no command while it
    ''' is False.
    ''' </summary>
    Private isInitialized As Boolean

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
    Protected Sub OnPropertyChanged(ByVal name As String)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(name))
    End Sub

    Private _Type As MergeType
    ''' <summary>
    ''' Holds the current merge kind. Reset and MergeFromMiridor set it back to Unknown. The setter
    ''' stores the value without raising PropertyChanged.
    ''' </summary>
    Public Property Type() As MergeType
        Get
            Return _Type
        End Get
        Set(ByVal value As MergeType)
            _Type = value
        End Set
    End Property

    Private _Key As String
    ''' <summary>
    ''' Passed as the first argument of the agenda data procedure in MergeAgenda.
    ''' </summary>
    Public Property Key() As String
        Get
            Return _Key
        End Get
        Set(ByVal value As String)
            _Key = value
        End Set
    End Property

    Private _SysDep As String

    ''' <summary>
    ''' Passed to both document dialogs and to the agenda data procedure.
    ''' </summary>
    Public Property SysDep() As String
        Get
            Return _SysDep
        End Get
        Set(ByVal value As String)
            _SysDep = value
        End Set
    End Property

    Private _SysYear As String

    ''' <summary>
    ''' Filled at startup with the current calendar year as text.
    ''' </summary>
    Public Property SysYear() As String
        Get
            Return _SysYear
        End Get
        Set(ByVal value As String)
            _SysYear = value
        End Set
    End Property

    Private _User As String
    Public Property User() As String
        Get

            Return _User
        End Get
        Set(ByVal value As String)
            _User = value
        End Set
    End Property

    Private _Lg As String
    ''' <summary>
    ''' Passed to every TopMessageV2 lookup and to the document dialogs.
    ''' </summary>
    Public Property Lg() As String
        Get
            Return _Lg
        End Get
        Set(ByVal value As String)
            _Lg = value
        End Set
    End Property

    ''' <summary>
    ''' Shorthand for the "Path_Template" entry. It goes through the indexed overload, so every read
    ''' queries the database again.
    ''' </summary>
    Public Property PathTemplate() As String
        Get
            Return PathTemplate("Path_Template")
        End Get

        Set(ByVal value As String)
            PathTemplate("Path_Template") = value
        End Set
    End Property

    ''' <summary>A path parameter of section Path: Path_Template, Path_Agenda or Path_Invoice.</summary>
    Default Public Property Item(ByVal keyPath As String) As String
        Get
            Return PathTemplate(keyPath)
        End Get
        Set(value As String)
            PathTemplate(keyPath) = value
        End Set
    End Property

    ''' <summary>
    ''' Reads and writes entries of section "Path" in the cabinet parameters. A failed read shows
    ''' the message and stack trace and returns an empty string.
    ''' </summary>
    Public Property PathTemplate(ByVal pathType As String) As String

        Get
            Dim path As String = String.Empty

            Try
                path = Miridor.Common.Library.CabinetParamHelper.GetParam(Common.Db, "Path", pathType)
            Catch ex As Exception
                MsgBox(ex.Message & vbCrLf & ex.StackTrace)
            End Try

            Return path
        End Get
        Set(value As String)

            ' A Nothing or empty value never overwrites the stored path. The comparison costs a
            ' second database read, and it ignores case: changing "C:\Modeles" to "c:\modeles"
            ' writes nothing.
            If Not String.IsNullOrEmpty(value) AndAlso value <> PathTemplate(pathType) Then

                Try
                    Miridor.Common.Library.CabinetParamHelper.SetParam(Common.Db, "Path", pathType, value)
                Catch ex As Exception
                    MsgBox(ex.ToString)
                End Try
            End If
        End Set
    End Property

    ''' <summary>
    ''' Checked on every OnAction call, so the alert is shown again on each click. Example: Version
    ''' "16.0" gives major 16 and passes; "11.0" gives 11 and fails.
    ''' </summary>
    Private ReadOnly Property isOfficeVersionSatisfied As Boolean
        Get
            Dim verStr As String = Application.Version
            ' A version string whose first part is not a number throws here, and the Catch in
            ' OnAction shows that message.
            Dim verMaj As Integer = Convert.ToInt32(verStr.Split("."c)(0))
            Dim isSatisfied = verMaj >= 12
            If Not isSatisfied Then
                Dim messageAlert = CommonInfoIntradoc.TopMessageV2(Common.Db, "AddinWord", "ErrorOffice", "VersionOffice", Lg, "", "TopPortal")
                MessageBox.Show(messageAlert)
            End If
            Return isSatisfied
        End Get
    End Property

    Private _dataSourcefileName As String
    ''' <summary>
    ''' The getter makes a name only while the field is Nothing or empty. Setting it to Nothing, as
    ''' MergeAgenda does, makes the next read produce a fresh temporary name. Example: a temporary
    ''' file ...\tmpA1B2.tmp gives ...\tmpA1B2.txt.
    ''' </summary>
    Public Property DataSourceFileName() As String
        Get
            If String.IsNullOrEmpty(_dataSourcefileName) Then
                ' The name is made once and reused until it is set to Nothing or empty.
                ' GetTempFileName creates a .tmp file: it goes, as only the .txt name derived from
                ' it is kept.
                Dim tempFile As String = IO.Path.GetTempFileName
                IO.File.Delete(tempFile)
                _dataSourcefileName = tempFile.Replace(".tmp", ".txt")
            End If
            Return _dataSourcefileName
        End Get
        Set(value As String)
            _dataSourcefileName = value
        End Set

    End Property

    ''' <summary>
    ''' Sends one ICMP echo with the default timeout, and only a Success status counts. A
    ''' PingException gives False, while other exceptions, such as a Nothing server name, go to the
    ''' caller. Startup and the ribbon use ConfigParser's own check instead of this method.
    ''' </summary>
    Public Function IsServerAvailable(serverName As String) As Boolean
        Dim pingSender As New System.Net.NetworkInformation.Ping()
        Try

            Dim reply As System.Net.NetworkInformation.PingReply = pingSender.Send(serverName)

            If reply.Status = System.Net.NetworkInformation.IPStatus.Success Then
                Return True
            Else
                Return False
            End If
        Catch ex As System.Net.NetworkInformation.PingException
            Return False
        End Try
    End Function


    ''' <summary>
    ''' The user (the Windows account), the language and department (his user parameters
    ''' Miridor/Lg and Miridor/SysDep) and the year; the Word events the add-in handles. Offline
    ''' (no database server), the add-in says so and stays uninitialized.
    ''' </summary>
    Private Sub ThisAddIn_Startup()
        Try
            Dim configFilePath As String = $"{System.Environment.GetFolderPath(System.Environment.SpecialFolder.CommonApplicationData)}\Top System\Miridor\avo.ini"
            ' The same avo.ini check runs in CreateRibbonExtensibilityObject, so both the ribbon
            ' and the initialized state depend on it.
            If New ConfigParser(configFilePath).IsServerAvailable(30000) Then
                User = Environment.UserName
                Lg = UserParamHelper.GetParam(Of String)(Common.Db, User, "Miridor", "Lg", "FR")
                SysDep = UserParamHelper.GetParam(Of String)(Common.Db, User, "Miridor", "SysDep", "000")
                SysYear = Now.Year.ToString
                ' From here on, closing any document resets the pane and the merge type, and a
                ' right-click shows or hides the "add" menu command.
                AddHandler Application.DocumentBeforeClose, AddressOf WordApp_DocumentBeforeClose
                AddHandler Application.WindowBeforeRightClick, AddressOf WordApp_WindowBeforeRightClick
                ' Set last, so an exception in any step above leaves the add-in uninitialized.
                isInitialized = True
            Else
                ' Set before ShowCustomMessageBox because that method tests it.
                OffLine = "True"
                ShowCustomMessageBox()
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub ThisAddIn_Close() Handles Me.Shutdown
    End Sub


    ''' <summary>
    ''' A selection of only whitespace trims to length zero and hides the "add" command. Cancel is
    ''' never set, so the context menu always opens.
    ''' </summary>
    Public Sub WordApp_WindowBeforeRightClick(selection As Microsoft.Office.Interop.Word.Selection, ByRef Cancel As Boolean)

        If selection.Text.Trim.Length > 0 Then
            SetCommandVisibility("add", True)
        Else
            SetCommandVisibility("add", False)
        End If

    End Sub

    ''' <summary>
    ''' Setting CustomizationContext to the active document stores the visibility change in that
    ''' document. Controls(name) then looks the control up by caption in Word's "Text" context menu.
    ''' </summary>
    Private Sub SetCommandVisibility(ByVal name As String, ByVal visible As Boolean)
        Application.CustomizationContext =
            Application.ActiveDocument

        Dim contextMenuBar As Microsoft.Office.Core.CommandBar =
            Application.CommandBars("Text")


        contextMenuBar.Controls(name).Visible = visible
    End Sub

    ''' <summary>
    ''' Returning Nothing when the server is unreachable means no ribbon is loaded and Ribbon stays
    ''' Nothing.
    ''' </summary>
    Protected Overrides Function CreateRibbonExtensibilityObject() As Microsoft.Office.Core.IRibbonExtensibility

        'http://msdn.microsoft.com/en-us/library/vstudio/bb608590.aspx
        Dim configFilePath As String = $"{System.Environment.GetFolderPath(System.Environment.SpecialFolder.CommonApplicationData)}\Top System\Miridor\avo.ini"
        Dim configParser = New ConfigParser(configFilePath)
        If configParser.IsServerAvailable(30000) Then
            Ribbon = New MiridorRibbon
            Return Ribbon
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Runs the Office version check first, then the initialization check. Button ids are matched
    ''' without regard to case. An id with no Case gets a localized message with the id put into its
    ''' format placeholder.
    ''' </summary>
    Public Sub OnAction(ByVal control As Microsoft.Office.Core.IRibbonControl)
        Try

            If isOfficeVersionSatisfied Then
                If isInitialized Then
                    Select Case control.Id
                        Case "btLoadTemplate"
                            LoadTemplate()
                        Case "btShowFieldsPane"
                            ShowFieldPane()
                        Case "btSaveTemplate"
                            SaveTemplate()
                        Case "btReplaceFields"
                            ReplaceFields()
                        Case "btLetter"
                            ShowMergePane(MergeType.Letter)
                        Case "btMailingParties"
                            ShowMergePane(MergeType.MailingParties)
                        Case "btMailingContacts"
                            ShowMergePane(MergeType.MailingContacts)
                        Case "btMailingCreditors"
                            ShowMergePane(MergeType.MailingCreditors)
                        Case "btSaveIntradoc"
                            ShowSaveIntradoc(False)
                        Case "btSavePdf"
                            ShowSaveIntradoc(True)
                        Case "btOpenIntradoc"
                            ShowOpenIntradoc()
                        Case Else
                            Dim messageForUser = CommonInfoIntradoc.TopMessageV2(Common.Db, "AddinWord", "OfficeWord", "ControlClicked", Lg, "", "TopPortal")
                            MsgBox(String.Format(messageForUser, control.Id))

                    End Select
                    ' F6 is sent after every branch of the Select, the unknown-id message
                    ' included, but not when the add-in is uninitialized or the version check
                    ' fails.
                    My.Computer.Keyboard.SendKeys("{F6}")
                Else
                    Dim messageAlert As String = CommonInfoIntradoc.TopMessageV2(Common.Db, "AddinWord", "ErrorOffice", "InitializedAddin", Lg, "", "TopPortal")

                    MessageBox.Show(messageAlert)
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Opens the file dialog in the stored template folder. When the user picks a file, that file's
    ''' folder becomes the new PathTemplate, so the next dialog starts there. Example: choosing
    ''' C:\Modeles\Lettre.docx stores C:\Modeles. Cancelling returns an empty string and keeps the
    ''' path.
    ''' </summary>
    Public Function LoadTemplate() As String
        Try
            Dim fileName As String = String.Empty
            fileName = LoadTemplate(PathTemplate)
            If Not String.IsNullOrEmpty(fileName) Then
                PathTemplate = IO.Path.GetDirectoryName(fileName)
            End If
            Return fileName
        Catch ex As Exception
            Return String.Empty
        End Try

    End Function
    ''' <summary>
    ''' fileName is set before Documents.Open, so if only the opening fails, the chosen name is
    ''' still returned; if the dialog itself fails, the result is empty.
    ''' </summary>
    Public Function LoadTemplate(ByVal defaultPath As String) As String
        Dim fileName As String = String.Empty
        Try
            Dim openDialog As New OpenFileDialog
            openDialog.Filter = "Word Documents|*.doc;*.docx;*.dot;*.dotx|All Documents|*.*"
            openDialog.InitialDirectory = defaultPath

            If openDialog.ShowDialog = DialogResult.OK Then

                fileName = openDialog.FileName
                Application.Documents.Open(fileName)
            End If

        Catch ex As Exception

        End Try
        Return fileName
    End Function

    ''' <summary>
    ''' Builds folder\file. An empty or Nothing folder falls back to defaultPath with its trailing
    ''' backslashes removed. Example: defaultPath "D:\Agenda\", path "" and doc "Rdv.docx" give
    ''' "D:\Agenda\Rdv.docx". A missing file opens the dialog in defaultPath and returns that
    ''' choice, which is empty on cancel.
    ''' </summary>
    Public Function LoadTemplate(ByVal defaultPath As String, ByVal path As String, ByVal doc As String) As String
        Try
            If path = String.Empty Then
                path = defaultPath.TrimEnd("\"c)
            End If
            doc = $"{path}\{doc}"
            If Not IO.File.Exists(doc) Then
                doc = LoadTemplate(defaultPath)
            Else
                Application.Documents.Open(doc)
            End If
            Return doc
        Catch ex As Exception
            Return String.Empty
        End Try

    End Function


    ''' <summary>
    ''' The tracked pane is removed after Word's Save As dialog closes, whether the user saved or
    ''' cancelled.
    ''' </summary>
    Private Sub SaveTemplate()
        Try
            Application.Dialogs(Microsoft.Office.Interop.Word.WdWordDialog.wdDialogFileSaveAs).Show()
            ResetPane()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub ShowFieldPane()
        Try
            ResetPane()
            Dim pane = New FieldsPane
            ' The control's width is read before it is added and then copied onto the task pane,
            ' so the pane opens at that width.
            Dim width As Integer = pane.Width
            Dim title As String = CommonInfoIntradoc.TopMessageV2(Common.Db, "AddinWord", "OfficeWord", "Champs", Lg, "", "TopPortal")
            pane.AllowDrop = True
            pane.Enabled = True
            ' ResetPane has already run, so this replaces the previously tracked pane rather than
            ' adding a second one.
            PelsaVanPane = CustomTaskPanes.Add(pane, title)
            PelsaVanPane.DockPosition = Microsoft.Office.Core.MsoCTPDockPosition.msoCTPDockPositionRight
            PelsaVanPane.Width = width
            PelsaVanPane.Visible = True
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub


#Region "Merge"
    ''' <summary>
    ''' Brings Word forward (minimize, then maximize), clears the pane and the merge type, and then
    ''' shows the merge pane of the requested kind. It returns that pane or Nothing.
    ''' </summary>
    Public Function MergeFromMiridor(ByVal mergeKind As MergeType) As MergePane
        Try
            Application.Visible = True
            Application.Activate() 'Required to activate the window before maximize method can work
            Application.WindowState = Microsoft.Office.Interop.Word.WdWindowState.wdWindowStateMinimize
            Application.WindowState = Microsoft.Office.Interop.Word.WdWindowState.wdWindowStateMaximize
            Reset()
        Catch ex As Exception
            Dim msg As String = CommonInfoIntradoc.TopMessageV2(Common.Db, "AddinWord", "OfficeWord", "Activation", Lg, "", "TopPortal")
            MsgBox(msg & vbCrLf & ex.ToString)
        End Try

        ' Set again after the Try, because Reset is skipped when one of the window steps throws.
        Type = MergeType.Unknown
        Dim mergePane As MergePane = ShowMergePane(mergeKind)

        Return mergePane
    End Function

    ''' <summary>
    ''' Only the Invoice and Agenda kinds work without an open template; every other kind needs one.
    ''' </summary>
    Private Function IsTemplateNeeded(ByVal mergeKind As MergeType) As Boolean
        Try
            Return Not (mergeKind = MergeType.Invoice Or mergeKind = MergeType.Agenda)
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' For Invoice or Agenda with documents open, the user is asked to close them all; No returns
    ''' Nothing and leaves the tracked pane in place. For the other kinds, the active document's
    ''' merge fields are read, and if there are none, the template dialog is offered and the fields
    ''' are read again.
    ''' </summary>
    Public Function ShowMergePane(ByVal mergeKind As MergeType) As MergePane

        Globals.ThisAddIn.Ribbon.Activate()
        'exit function IF document is being edited
        Try
            If Not IsTemplateNeeded(mergeKind) And Globals.ThisAddIn.Application.Documents.Count > 0 Then
                Dim messageAlert = CommonInfoIntradoc.TopMessageV2(Common.Db, "AddinWord", "ErrorOffice", "ClosedDoc", Lg, "", "TopPortal")
                Dim reponse As DialogResult = MessageBox.Show(messageAlert, "", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)

                Select Case reponse
                    Case Windows.Forms.DialogResult.Yes

                        ' An error while closing one document is ignored, and the loop goes on to
                        ' the next.
                        For Each doc As Microsoft.Office.Interop.Word.Document In Globals.ThisAddIn.Application.Documents
                            Try
                                doc.Close()
                            Catch ex As Exception

                            End Try
                        Next

                    Case Windows.Forms.DialogResult.No
                        Return Nothing
                End Select

            End If
            ResetPane()

            Dim selectedFields As String = String.Empty
            selectedFields = Me.FieldSelection(True)
            If selectedFields = String.Empty And IsTemplateNeeded(mergeKind) Then
                LoadTemplate()

                selectedFields = Me.FieldSelection(True)
            End If

            ' Example: a Letter merge whose template still has no fields after the dialog gets no
            ' pane and returns Nothing, because ResetPane cleared PelsaVanPane. An Invoice merge
            ' gets its pane whatever the fields.
            If Not selectedFields = String.Empty Or Not IsTemplateNeeded(mergeKind) Then
                Dim pane = New MergePane(mergeKind)
                Dim width As Integer = pane.Width
                pane.AllowDrop = True


                PelsaVanPane = CustomTaskPanes.Add(pane, pane.Title)
                PelsaVanPane.DockPosition = Microsoft.Office.Core.MsoCTPDockPosition.msoCTPDockPositionRight
                PelsaVanPane.Width = width
                PelsaVanPane.Visible = True
            End If
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

        ' Also reached after a caught exception, so the result is whatever PelsaVanPane holds at
        ' that point.
        If Not IsNothing(PelsaVanPane) Then
            Return CType(PelsaVanPane.Control, MergePane)
        End If
        Return Nothing
    End Function

    Public Sub ResetPane()
        Try
            ' If Remove throws, the error is ignored and PelsaVanPane stays set, because the field
            ' is cleared only after Remove succeeds.
            If Not IsNothing(PelsaVanPane) Then
                CustomTaskPanes.Remove(PelsaVanPane)
                PelsaVanPane = Nothing
            End If
        Catch ex As Exception

        End Try
    End Sub

#End Region

    Protected Overrides Function RequestComAddInAutomationService() As Object
        ' One PelsaVan instance is created on first request and handed to every automation caller.
        If IsNothing(PelsaVan) Then PelsaVan = New PelsaVan
        Return PelsaVan
    End Function

    ''' <summary>
    ''' Shows the offline form only when the showOfflineAlert registry value is missing. Any stored
    ''' value suppresses it, whatever that value is.
    ''' </summary>
    Private Sub ShowCustomMessageBox()

        If OffLine = "True" Then

            Dim alertSetting As Object = Microsoft.Win32.Registry.GetValue("HKEY_CURRENT_USER\Software\Top System", "showOfflineAlert", Nothing)
            If alertSetting Is Nothing Then
                Dim frm = New TopSystem.Windows.formOffLine
                frm.ShowDialog()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Cancel is never set, so the close always goes ahead. The pane and Type are cleared whichever
    ''' document closes, not only the one the pane belongs to.
    ''' </summary>
    Private Sub WordApp_DocumentBeforeClose(ByVal Doc As Microsoft.Office.Interop.Word.Document,
        ByRef Cancel As Boolean)

        Try
            Reset()

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Clears the tracked pane and returns Type to Unknown. It is called by MergeFromMiridor and by
    ''' the document-close handler.
    ''' </summary>
    Private Sub Reset()
        Try
            ResetPane()
            Type = MergeType.Unknown
        Catch ex As Exception
            Dim msgError As String = CommonInfoIntradoc.TopMessageV2(Common.Db, "AddinWord", "ErrorOffice", "ResetError", Lg, "", "TopPortal")
            MsgBox(msgError)
        End Try
    End Sub

    Public ReadOnly Property ActiveDocument() As Microsoft.Office.Interop.Word.Document
        Get
            ' Returns Nothing when no document is open, instead of reading Word's ActiveDocument,
            ' which raises an error in that state. Callers that use .MailMerge on the result then
            ' fail inside their own Try blocks.
            If Application.Documents.Count > 0 Then
                Return Globals.ThisAddIn.Application.ActiveDocument
            End If
            Return Nothing
        End Get
    End Property

    Private _fieldSelection As String
    ''' <summary>
    ''' Caches the active document's field list. Passing refresh True clears the cache first, and
    ''' every caller in this class passes True. An empty result is read again on the next call
    ''' whenever a document is open.
    ''' </summary>
    Public ReadOnly Property FieldSelection(ByVal refresh As Boolean) As String
        Get
            If refresh Then
                _fieldSelection = Nothing
            End If
            If String.IsNullOrEmpty(_fieldSelection) AndAlso Application.Documents.Count > 0 Then
                _fieldSelection = ActiveDocument.FieldSelection()
            End If
            Return _fieldSelection
        End Get
    End Property

    ''' <summary>
    ''' Adds a floating pane 130 high. It is not stored in PelsaVanPane, so ResetPane does not
    ''' remove it, and each click adds another one.
    ''' </summary>
    Private Sub ReplaceFields()
        Try

            Dim replacePane As FieldsReplace = New FieldsReplace
            Dim pane As Microsoft.Office.Tools.CustomTaskPane
            Dim width As Integer = replacePane.Width
            Dim title As String = CommonInfoIntradoc.TopMessageV2(Common.Db, "AddinWord", "OfficeWord", "ReplaceFusion", Lg, "", "TopPortal")
            pane = CustomTaskPanes.Add(replacePane, title)
            pane.DockPosition = Microsoft.Office.Core.MsoCTPDockPosition.msoCTPDockPositionFloating
            pane.Width = width
            pane.Height = 130
            pane.Visible = True
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    Private Sub ShowOpenIntradoc()
        Try
            Dim intraDoc As Miridor.Addins.Intradoc.FrmOpenDoc
            intraDoc = New Miridor.Addins.Intradoc.FrmOpenDoc(User, "word", SysDep, SysYear, Lg, ActiveDocument, ".doc;.docx;.dot;.dotx")
            ' FormClosed runs before ShowDialog returns, so OpenIntraClosed handles the chosen
            ' file while this method is still waiting.
            AddHandler intraDoc.FormClosed, AddressOf OpenIntraClosed
            intraDoc.ShowDialog()
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' The invoice values come from Common.PelsaVanProperty keys, and isPDF comes from the button
    ''' pressed. The dialog is modal, and the class fields are cleared only after it closes. Errors
    ''' are ignored.
    ''' </summary>
    Private Sub ShowSaveIntradoc(ByVal isPDF As Boolean)
        Try
            Dim affCode As String = Common.PelsaVanProperty("affCode")
            Dim facCode As String = Common.PelsaVanProperty("FacCode")
            Dim facDate As String = Common.PelsaVanProperty("FacDate")
            Dim facType As String = Common.PelsaVanProperty("FacType")
            Dim coLgCode As String = Common.PelsaVanProperty("CoLgCode")
            Dim facFileName As String = Common.PelsaVanProperty("FacFileName")
            AvoFacJnl = Common.PelsaVanProperty("FacJnl")
            AvoFacSysDep = Common.PelsaVanProperty("FacSysDep")
            Dim intraDoc As New Miridor.Addins.Intradoc.FrmSaveDoc(affCode, User, "word", SysDep, SysYear, Lg, ActiveDocument, isPDF, facCode, facDate, facType, coLgCode, facFileName, AvoFacJnl, AvoFacSysDep, False)

            intraDoc.ShowDialog(New WordAppWindow())

            AvoFacCode = String.Empty 'Facture n° FAF000000
            AvoFacDate = String.Empty 'Date de la facture
            AvoFacType = String.Empty 'Type de la facture
            AvoFacSysDep = String.Empty
            AvoFacJnl = String.Empty
            AvoCoLgCode = String.Empty 'Issue de la facture
            facFileName = String.Empty
            AvoFileNameInvoice = String.Empty
            GaffCode = String.Empty

        Catch ex As Exception

        End Try


    End Sub
#Region "Merge"

    ''' <summary>
    ''' Opens the template if the file exists; otherwise it shows a message and the merge still runs
    ''' on the active document. Afterwards both the text file and its derived .xlsx are deleted.
    ''' Example: "C:\Temp\d.txt" also deletes "C:\Temp\d.xlsx".
    ''' </summary>
    Public Sub Merge(ByVal dataSource As String, ByVal template As String)


        Try
            Application.Visible = True
            Application.Activate() 'Required to activate the window before maximize method can work
            Application.WindowState = Microsoft.Office.Interop.Word.WdWindowState.wdWindowStateMinimize
            Application.WindowState = Microsoft.Office.Interop.Word.WdWindowState.wdWindowStateMaximize
            If IO.File.Exists(template) Then
                Application.Documents.Open(template)

            Else
                MsgBox(" Fichier introuvable " & template)
            End If

            ' The given path replaces any generated name, and it stays the value of
            ' DataSourceFileName after the file is deleted, until it is set to Nothing.
            DataSourceFileName = dataSource
            Dim xlsDataSource As String = DataSourceFileName.Replace(".txt", ".xlsx")
            Merge()

            ' Merge() catches its own errors, so the deletions run even after a failed merge. If
            ' the .xlsx was never made, the second DeleteFile throws, and the outer Catch reports
            ' it.
            My.Computer.FileSystem.DeleteFile(dataSource)
            My.Computer.FileSystem.DeleteFile(xlsDataSource)


        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    Public Sub Merge()
        Try
            ' Any earlier data source is detached first, so OpenDataSource binds only the new
            ' workbook.
            If Not String.IsNullOrEmpty(ActiveDocument.MailMerge.DataSource.Name) Then
                'Détache le document de la source de données
                ActiveDocument.MailMerge.DataSource.Close()
            End If


            Dim xlsDataSource As String = DataSourceFileName.Replace(".txt", ".xlsx")
            ' The .xlsx is written next to the text file, with the same name apart from the
            ' extension.
            ConvertTxtToExcel(DataSourceFileName, xlsDataSource)
            With ActiveDocument.MailMerge
                ' The query reads the worksheet named "Data", the name ConvertTxtToExcel gives its
                ' only sheet.
                .OpenDataSource(
                    Name:=xlsDataSource,
                    SQLStatement:="SELECT * FROM [Data$]")
                .ViewMailMergeFieldCodes = True
                .Destination = Microsoft.Office.Interop.Word.WdMailMergeDestination.wdSendToNewDocument
                .SuppressBlankLines = True

                With .DataSource
                    ' First to the default last record, so every row of the sheet is merged.
                    .FirstRecord = 1
                    .LastRecord = Microsoft.Office.Interop.Word.WdMailMergeDefaultRecord.wdDefaultLastRecord
                End With
                Globals.ThisAddIn.Ribbon.Activate()
                ' The source document's full name is taken before Execute, because the merged
                ' output becomes the active document afterwards.
                Dim docname As String = Globals.ThisAddIn.ActiveDocument.FullName
                .Execute(False)

                ' This is the name of the document active after Execute, which is activated again
                ' once the source document is closed.
                Dim templateDoc As String = ActiveDocument.Name
                For Each doc As Microsoft.Office.Interop.Word.Document In Application.Documents
                    If doc.FullName = docname Then


                        ' The source document is closed without saving, so the data-source binding
                        ' made above is not written into the template file.
                        Dim save As Microsoft.Office.Interop.Word.WdSaveOptions = Microsoft.Office.Interop.Word.WdSaveOptions.wdDoNotSaveChanges
                        doc.Close(save)
                        Exit For
                    End If
                Next
                For Each doc As Microsoft.Office.Interop.Word.Document In Application.Documents
                    If doc.Name = templateDoc Then
                        doc.Activate()
                        Exit For
                    End If
                Next
                Globals.ThisAddIn.Ribbon.Activate()
                Dim affCode As String = Common.PelsaVanProperty("affCode")

            End With
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub
    ''' <summary>
    ''' Follows the same steps as Merge() but binds the DataSourceFileName text file directly, with
    ''' no Excel conversion and no SQL statement.
    ''' </summary>
    Public Sub MergeTXT()
        Try
            If Not String.IsNullOrEmpty(ActiveDocument.MailMerge.DataSource.Name) Then
                'Détache le document de la source de données
                ActiveDocument.MailMerge.DataSource.Close()
            End If

            With ActiveDocument.MailMerge
                .OpenDataSource(
                    Name:=DataSourceFileName)
                .ViewMailMergeFieldCodes = True
                .Destination = Microsoft.Office.Interop.Word.WdMailMergeDestination.wdSendToNewDocument
                .SuppressBlankLines = True
                With .DataSource
                    .FirstRecord = 1
                    .LastRecord = Microsoft.Office.Interop.Word.WdMailMergeDefaultRecord.wdDefaultLastRecord
                End With
                Globals.ThisAddIn.Ribbon.Activate()
                Dim docname As String = Globals.ThisAddIn.ActiveDocument.FullName
                .Execute(False)

                Dim templateDoc As String = ActiveDocument.Name
                For Each doc As Microsoft.Office.Interop.Word.Document In Application.Documents
                    If doc.FullName = docname Then


                        Dim save As Microsoft.Office.Interop.Word.WdSaveOptions = Microsoft.Office.Interop.Word.WdSaveOptions.wdDoNotSaveChanges
                        doc.Close(save)
                        Exit For
                    End If
                Next
                For Each doc As Microsoft.Office.Interop.Word.Document In Application.Documents
                    If doc.Name = templateDoc Then
                        doc.Activate()
                        Exit For
                    End If
                Next
                Globals.ThisAddIn.Ribbon.Activate()
                Dim affCode As String = Common.PelsaVanProperty("affCode")
            End With
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub
    ''' <summary>
    ''' Turns the text file into a one-sheet .xlsx: it reads and unescapes the text, groups lines
    ''' into records, splits each record into fields, and writes them cell by cell through a hidden
    ''' Excel instance.
    ''' </summary>
    Private Sub ConvertTxtToExcel(txtFilePath As String, xlsxFilePath As String)
        Dim xlApp As Microsoft.Office.Interop.Excel.Application = Nothing
        Dim xlWorkbook As Microsoft.Office.Interop.Excel.Workbook = Nothing
        Dim xlWorksheet As Microsoft.Office.Interop.Excel.Worksheet = Nothing

        Try
            Dim text As String
            Try
                ' A text file with a byte-order mark is read in its encoding (the add-in's own, UTF-8),
                ' one without it as windows-1252 (the main application's).
                Using reader As New System.IO.StreamReader(txtFilePath, System.Text.Encoding.GetEncoding("windows-1252"), True)
                    text = reader.ReadToEnd()
                End Using
                ' The literal tokens ~r~n and ~t become a real line break and a real tab. Such a
                ' line break is split below and joined again by the quote count. Tabs stay inside
                ' fields, because only commas separate them.
                text = text.Replace("~r~n", vbCrLf)
                text = text.Replace("~t", vbTab)
                ' Séparer le contenu en lignes et enlever les lignes vides
                Dim lines = text.Split({vbCrLf, vbLf}, StringSplitOptions.None)
                Dim data As New List(Of String())

                ' Construction rigoureuse en respectant les ~r~n internes
                Dim buffer As New System.Text.StringBuilder
                Dim quoteCount As Integer = 0

                For Each line In lines
                    If String.IsNullOrWhiteSpace(line) Then Continue For

                    If buffer.Length > 0 Then buffer.Append(vbCrLf)
                    buffer.Append(line.Trim())

                    ' Lines are gathered until the total count of quote characters is even.
                    ' Example: line `"a,b",1,"x` (3 quotes) and line `y"` (4 in total) give one
                    ' record with the fields `a,b`, `1` and x, line break, y.
                    quoteCount += line.Count(Function(c) c = """"c)

                    If quoteCount Mod 2 = 0 Then
                        Dim fields = ParseCsvLine(buffer.ToString())
                        data.Add(fields)
                        buffer.Clear()
                        quoteCount = 0
                    End If
                Next

                ' A record still open at the end of the file is parsed as it stands, so the
                ' unclosed quote keeps every later comma inside the last field.
                If buffer.Length > 0 Then
                    ' Cas d’un fichier mal terminé
                    Dim fields = ParseCsvLine(buffer.ToString())
                    data.Add(fields)
                End If



                ' Création de l'application Excel
                xlApp = New Microsoft.Office.Interop.Excel.Application()
                xlApp.Visible = False
                ' With alerts off, SaveAs overwrites an existing .xlsx of the same name without
                ' asking.
                xlApp.DisplayAlerts = False
                xlWorkbook = xlApp.Workbooks.Add()
                xlWorksheet = CType(xlWorkbook.Worksheets(1), Microsoft.Office.Interop.Excel.Worksheet)
                xlWorksheet.Name = "Data"
                ' Ecriture des données
                For i As Integer = 0 To data.Count - 1
                    Dim row = data(i)

                    For j As Integer = 0 To row.Length - 1
                        xlWorksheet.Cells(i + 1, j + 1) = row(j)
                    Next
                Next

                ' Sauvegarde au format .xlsx
                xlWorkbook.SaveAs(xlsxFilePath, Microsoft.Office.Interop.Excel.XlFileFormat.xlOpenXMLWorkbook)


            Catch ex As Exception
                MsgBox("Erreur conversion : " & ex.Message)
                ' Rethrown so that Merge() stops before OpenDataSource and shows its own message;
                ' the Finally block still runs.
                Throw
            End Try


        Finally
            ' Runs on success and on failure: the workbook closes without being saved again, and
            ' Excel quits.
            If xlWorkbook IsNot Nothing Then
                xlWorkbook.Close(False)
                Runtime.InteropServices.Marshal.ReleaseComObject(xlWorkbook)
            End If

            If xlApp IsNot Nothing Then
                xlApp.Quit()
                Runtime.InteropServices.Marshal.ReleaseComObject(xlApp)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Splits one record. A quote toggles quoted mode and is not copied, a doubled quote inside
    ''' quotes gives one literal quote, and a comma outside quotes ends the field. Example: `"He
    ''' said ""hi""",2` gives `He said "hi"` and `2`.
    ''' </summary>
    Private Function ParseCsvLine(csvLine As String) As String()
        Dim fields As New List(Of String)()
        Dim currentField As New System.Text.StringBuilder()
        Dim inQuotes As Boolean = False

        For i As Integer = 0 To csvLine.Length - 1
            Dim c As Char = csvLine(i)

            Select Case c
                Case """"c
                    If inQuotes AndAlso i + 1 < csvLine.Length AndAlso csvLine(i + 1) = """"c Then
                        currentField.Append(""""c)
                        ' Skips the second quote of the doubled pair, so it does not toggle quoted
                        ' mode.
                        i += 1
                    Else
                        inQuotes = Not inQuotes
                    End If
                Case ","c
                    If inQuotes Then
                        currentField.Append(c)
                    Else
                        fields.Add(currentField.ToString())
                        currentField.Clear()
                    End If
                Case Else
                    currentField.Append(c)
            End Select
        Next

        ' The field after the last comma is always added, so "" gives one empty field and "a,"
        ' gives "a" and "".
        fields.Add(currentField.ToString())
        Return fields.ToArray()
    End Function
    ''' <summary>
    ''' Reads each row as column 0 year, column 1 template file name and column 2 template folder.
    ''' Each row opens its template, fetches that row's data into a fresh text file and runs one
    ''' merge. Any exception ends the loop, and the rows left are not merged.
    ''' </summary>
    Public Sub MergeAgenda(ByVal dt As DataTable)

        Try

            For Each dr As DataRow In dt.Rows

                Dim template As String = LoadTemplate(PathTemplate("Path_Agenda"), CStr(dr(2)), CStr(dr(1)))
                ' The folder of the template actually used, whether found or picked in the dialog,
                ' becomes the new Path_Agenda default for the following rows.
                PathTemplate("Path_Agenda") = IO.Path.GetDirectoryName(template)

                Dim year As String = CStr(dr(0))

                Dim selectedFields As String = String.Empty
                selectedFields = Me.FieldSelection(True)
                Dim datas As DataSet = Common.Db.ExecuteDataSet("[PelsaVan].[GetDataMailAgenda]", Key, SysDep, Lg, year, 1, selectedFields)
                ' Clearing the name makes the getter create a new temporary .txt for each row.
                ' Unlike Merge(dataSource, template), this path does not delete the text or .xlsx
                ' files.
                DataSourceFileName = Nothing
                datas.WriteTxt(DataSourceFileName)
                Merge()
            Next
            Dim messageAlert = CommonInfoIntradoc.TopMessageV2(Common.Db, "AddinWord", "OfficeWord", "MergeComplete", Lg, "", "TopPortal")

            MsgBox(messageAlert)

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
#End Region

    Public Event BeforeSave As Microsoft.Office.Tools.Word.SaveEventHandler

    ''' <summary>
    ''' A non-empty FullPath is started through Process with the path as FileName, so Windows opens
    ''' it with the program associated with its extension rather than through this Word's
    ''' Documents.Open. Otherwise the active document is activated, and with no document open that
    ''' raises an error, which the Catch shows.
    ''' </summary>
    Private Sub OpenIntraClosed(sender As Object, e As System.Windows.Forms.FormClosedEventArgs)
        Try
            Dim intraDoc As Miridor.Addins.Intradoc.FrmOpenDoc = CType(sender, Miridor.Addins.Intradoc.FrmOpenDoc)
            If Not String.IsNullOrEmpty(intraDoc.FullPath) Then
                Dim docProcess As New Process()
                docProcess.StartInfo.FileName = intraDoc.FullPath
                docProcess.Start()
            Else
                Application.ActiveDocument.Activate()
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
End Class
