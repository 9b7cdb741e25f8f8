Imports OutlookInterop = Microsoft.Office.Interop.Outlook

''' <summary>
''' Tests in the Outlook collection run one at a time and receive the OutlookHost through the
''' constructor, as xUnit does for a collection fixture. xUnit makes a new SyncTests for each test,
''' so the resets below run before every test.
''' </summary>
<Collection("Outlook")>
Public Class SyncTests
    Private ReadOnly outlook As OutlookHost

    Public Sub New(outlook As OutlookHost)
        Me.outlook = outlook
        outlook.Outlook.Open(Nothing)
        ' Each test syncs only the contacts that it makes, not those that earlier runs left in the database.
        Execute("delete from miridorsync.Contact where MiridorUser = @p0", Environment.UserName)
        ' These parameters restore a known starting point before each test. Only contacts are
        ' synced. The dialog is not silent, does not close after a sync and nothing syncs on
        ' start. Tests that turn these on (the start-up test sets SilentMode, the settings test
        ' clicks SilentMode and CloseAfterSync) depend on this reset to undo them for the next
        ' test.
        Dim db = TestDb.Database()
        UserParamHelper.SetParam(db, Environment.UserName, "MiridorSync_Contactitems", "Enabled", "True")
        UserParamHelper.SetParam(db, Environment.UserName, "MiridorSync_Agendaitems", "Enabled", "False")
        UserParamHelper.SetParam(db, Environment.UserName, "MiridorSync_Taskitems", "Enabled", "False")
        UserParamHelper.SetParam(db, Environment.UserName, "MiridorSync", "SilentMode", "False")
        UserParamHelper.SetParam(db, Environment.UserName, "MiridorSync", "CloseAfterSync", "False")
        UserParamHelper.SetParam(db, Environment.UserName, "MiridorSync", "SyncOnStart", "False")
        UserParamHelper.SetParam(db, Environment.UserName, "MiridorSync", "IsAdvanced", "False")
        ' Contact() searches only the default contacts folder. The folder that the settings test
        ' picks must therefore not stay chosen for later tests.
        UserParamHelper.SetParam(db, Environment.UserName, "MiridorSync_Contactitems", "EntryId", "")
        UserParamHelper.SetParam(db, Environment.UserName, "MiridorSync_Contactitems", "StoreId", "")
    End Sub

    ''' <summary>Synchronises from the ribbon: the sync dialog, its Sync button, the closing message, then what the user does next in the dialog.</summary>
    Private Sub Sync(Optional thenInDialog As Action(Of fMiridorSync) = Nothing)
        ' This is registered before the dialog handler and before the ribbon click that leads to
        ' both. It closes any form whose type is named MessageBoxForm, whichever test or step
        ' showed it.
        WhenShown(Of Form)(Sub(message) message.Close(), Function(f) f.GetType().Name = "MessageBoxForm")
        WhenShown(Of fMiridorSync)(
            Sub(dialog)
                Find(Of Button)(dialog, "btSync").PerformClick()
                ' thenInDialog runs after the dialog's own Sync click and before the dialog is
                ' closed. This lets a test read results that the sync left in the dialog, such as
                ' its log file.
                thenInDialog?.Invoke(dialog)
                dialog.Close()
            End Sub)
        outlook.Host.Click("btSync")
    End Sub

    ''' <summary>Lets Outlook and the sync's timers run until done holds, for at most 10 seconds (the sync saves at the next whole second).</summary>
    Private Shared Sub WaitFor(done As Func(Of Boolean))
        ' A Do … Loop While runs its body at least once. done is therefore checked even if the
        ' deadline has already passed. With 100 ms sleeps, that is about 100 checks. On timeout
        ' the method returns without error, and the caller's assert reports the failure.
        Dim until = Now.AddSeconds(10)
        Do
            Pump()
            If done() Then Return
            Threading.Thread.Sleep(100)
        Loop While Now < until
    End Sub

    ''' <summary>The Outlook contact of a Miridor id, once the sync has saved it.</summary>
    Private Function Contact(id As String, Optional lastName As String = Nothing) As OutlookInterop.ContactItem
        Dim folder = CType(outlook.Outlook.Session.GetDefaultFolder(OutlookInterop.OlDefaultFolders.olFolderContacts), OutlookInterop.Folder)
        Dim found As OutlookInterop.ContactItem = Nothing
        WaitFor(Function()
                    ' Only saved items count, so a contact still being written is not returned
                    ' half-filled. When lastName is given, the wait also covers a later sync that
                    ' changes the name. If nothing is found in time, found stays Nothing.
                    found = folder.Items.Cast(Of OutlookInterop.ContactItem).FirstOrDefault(Function(c) c.Saved AndAlso CStr(c.UserProperties.Find("MiridorId")?.Value) = id AndAlso (lastName Is Nothing OrElse c.LastName = lastName))
                    Return found IsNot Nothing
                End Function)
        Return found
    End Function

    <Fact>
    Public Sub SyncCreatesTheContactsThenCopiesAnOutlookChangeBack()
        Dim id = NewKey()
        ' The row's MiridorDupdate is set an hour in the past. The Miridor-side updates made later
        ' with now() are then clearly newer than this first state.
        Execute("insert into miridorsync.Contact (MiridorId, MiridorUser, MiridorDupdate, MiridorLg, LastName, FirstName, Email1Address) values (@p0, @p1, now() - interval 1 hour, 'FR', 'Dupont', 'Marie', 'marie@example.org')",
                id, Environment.UserName)

        Sync()
        Dim created = Contact(id)
        Assert.NotNull(created)
        Assert.Equal({"Dupont", "Marie", "marie@example.org"}, {created.LastName, created.FirstName, created.Email1Address})

        ' The sync saves at the next whole second. Waiting 1.5 s puts this Outlook change in a
        ' later second than that save, so the next sync sees it as newer.
        Threading.Thread.Sleep(1500)
        created.Email1Address = "marie.durand@example.org"
        created.Save()
        Sync()
        ' The second sync copies the change back asynchronously. The test waits for the database
        ' row before asserting on it.
        WaitFor(Function() CStr(Rows("select Email1Address from miridorsync.Contact where MiridorId = @p0", id)(0)(0)) = "marie.durand@example.org")
        Assert.Equal("marie.durand@example.org", Rows("select Email1Address from miridorsync.Contact where MiridorId = @p0", id)(0)(0))
        ' Copying the change back must not create a second Outlook contact with the same
        ' MiridorId.
        Assert.Single(CType(outlook.Outlook.Session.GetDefaultFolder(OutlookInterop.OlDefaultFolders.olFolderContacts), OutlookInterop.Folder).Items.Cast(Of OutlookInterop.ContactItem).Where(Function(c) CStr(c.UserProperties.Find("MiridorId")?.Value) = id))
    End Sub

    <Fact>
    Public Sub AChangeInMiridorAloneIsCopiedToOutlookWithNoConflict()
        Dim id = NewKey()
        Execute("insert into miridorsync.Contact (MiridorId, MiridorUser, MiridorDupdate, MiridorLg, LastName) values (@p0, @p1, now() - interval 1 hour, 'FR', 'Leroy')", id, Environment.UserName)
        Sync()
        Assert.NotNull(Contact(id))

        Threading.Thread.Sleep(1500)
        ' Only the Miridor side changes, and with a time after the previous save. The sync should
        ' therefore copy it to Outlook without asking.
        Execute("update miridorsync.Contact set LastName = 'Leroux', MiridorDupdate = now() where MiridorId = @p0", id)
        Dim conflict = False
        ' Only a conflict on this contact is answered: no other test's dialog is taken.
        WhenShown(Of fConflictManager)(Sub(dialog)
                                           conflict = True
                                           dialog.Close()
                                       End Sub, Function(dialog) AllGrids(dialog).Any(Function(g) g.Rows.Cast(Of DataGridViewRow).Any(Function(r) r.Cells.Cast(Of DataGridViewCell).Any(Function(c) CStr(c.Value) = id))))
        Sync()

        ' Contact waits for the new last name. By then any conflict dialog for this contact would
        ' already have been shown and recorded.
        Assert.NotNull(Contact(id, "Leroux"))
        Assert.False(conflict)
    End Sub

    <Fact>
    Public Sub ASyncWritesItsLogWhichTheDialogClears()
        ' leftAfterClear starts as True. If the dialog callback never runs, the final assert fails
        ' instead of passing by default.
        Dim title As String = Nothing, logged As String = Nothing, leftAfterClear As Boolean = True
        Sync(Sub(dialog)
                 title = dialog.Text
                 ' The file is opened with ReadWrite sharing. The read then succeeds even if the
                 ' log is still held open for writing.
                 Using reader As New IO.StreamReader(New IO.FileStream(dialog.Logfile, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite))
                     logged = reader.ReadToEnd()
                 End Using
                 ' This is registered right before btClearLog, so a message box shown during the
                 ' clear is closed and does not block the test.
                 WhenShown(Of Form)(Sub(message) message.Close(), Function(f) f.GetType().Name = "MessageBoxForm")
                 Find(Of Button)(dialog, "btClearLog").PerformClick()
                 leftAfterClear = IO.File.Exists(dialog.Logfile)
             End Sub)

        Assert.StartsWith("Miridor - Synchronisation Outlook - Version ", title)
        Assert.Matches("Synchronisation commencée le [0-9/]+ [0-9:]+", logged)
        Assert.Matches("Synchronisation terminée le [0-9/]+ [0-9:]+ \(durée [0-9:.]+\)", logged)
        Assert.False(leftAfterClear)
    End Sub

    <Fact>
    Public Sub SyncOnStartRunsInOutlookStartedAsTheReadmeSays()
        Dim root = New IO.DirectoryInfo(AppContext.BaseDirectory)
        ' The search walks up from the test's output folder to the folder holding Miridor.sln. The
        ' relative paths in the start info below resolve from that folder.
        Do Until IO.File.Exists(IO.Path.Combine(root.FullName, "Miridor.sln"))
            root = root.Parent
        Loop
        Dim log = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Top System\Miridor\syncavo.log"
        ' An old log must not satisfy the wait below. File.Delete does nothing when the file is
        ' absent.
        IO.File.Delete(log)
        Dim db = TestDb.Database()
        ' With SilentMode and SyncOnStart both on, the separate process should sync on start with
        ' no dialog. Its only visible result is the log.
        UserParamHelper.SetParam(db, Environment.UserName, "MiridorSync", "SilentMode", "True")
        UserParamHelper.SetParam(db, Environment.UserName, "MiridorSync", "SyncOnStart", "True")
        Dim start As New ProcessStartInfo("mono", "stubs/OfficeHost/bin/Debug/net48/OfficeHost.exe outlook 005_MiridorAddinsOutlook/src/bin/Debug/net48/Miridor.Addins.Outlook.dll") With {.WorkingDirectory = root.FullName, .UseShellExecute = False}
        Using outlook = Process.Start(start)
            Try
                ' The test polls every 500 ms, for at most 60 s, until the log reports the end of
                ' a sync.
                Dim until = Now.AddSeconds(60)
                Do Until (IO.File.Exists(log) AndAlso IO.File.ReadAllText(log).Contains("Synchronisation terminée")) OrElse Now > until
                    Threading.Thread.Sleep(500)
                Loop
            Finally
                ' Both steps sit in Finally. The process is killed and SyncOnStart reset even when
                ' the wait times out. SilentMode stays True until the next test's constructor.
                outlook.Kill()
                UserParamHelper.SetParam(db, Environment.UserName, "MiridorSync", "SyncOnStart", "False")
            End Try
        End Using
        ' If the log was never written, ReadAllText throws, and the test fails just the same.
        Assert.Contains("Synchronisation terminée", IO.File.ReadAllText(log))
    End Sub

    <Fact>
    Public Sub AChangeOnBothSidesGoesThroughTheConflictManager()
        Dim id = NewKey()
        Execute("insert into miridorsync.Contact (MiridorId, MiridorUser, MiridorDupdate, MiridorLg, LastName, FirstName, Email1Address) values (@p0, @p1, now() - interval 1 hour, 'FR', 'Martin', 'Paul', 'paul@example.org')",
                id, Environment.UserName)
        Sync()
        Dim contact = Me.Contact(id)

        Threading.Thread.Sleep(1500)
        ' Miridor changes LastName and Outlook changes Email1Address after the same saved state.
        ' Each side has changed since the last sync.
        Execute("update miridorsync.Contact set LastName = 'Martens', MiridorDupdate = now() where MiridorId = @p0", id)
        contact.Email1Address = "paul.martin@example.org"
        contact.Save()
        Dim conflicts As List(Of String) = Nothing
        WhenShown(Of fConflictManager)(
            Sub(dialog)
                ' Grids placed directly on the dialog come first. Nested grids follow, found by
                ' AllGrids.
                Dim grid = dialog.Controls.OfType(Of DataGridView)().Concat(AllGrids(dialog)).First()
                ' This records, for the asserts below, every property whose source the conflict
                ' manager marks as MiridorAndOutlook.
                conflicts = grid.Rows.Cast(Of DataGridViewRow).Select(Function(r) CType(r.DataBoundItem, ItemValues)).Where(Function(v) v.SyncSource = UpdateSource.MiridorAndOutlook).Select(Function(v) v.PropertyName).ToList()
                Dim row = grid.Rows.Cast(Of DataGridViewRow).Single(Function(r) CType(r.DataBoundItem, ItemValues).PropertyName = "LastName")
                ' OnCellMouseDoubleClick is protected, so Raise calls it by name. The call
                ' simulates a left double click on the LastName row's first cell.
                Raise(grid, "OnCellMouseDoubleClick", New DataGridViewCellMouseEventArgs(0, row.Index, 0, 0, New MouseEventArgs(MouseButtons.Left, 2, 0, 0, 0)))
                Find(Of Button)(dialog, "btSync").PerformClick()
            End Sub)
        ' MiridorDupdate is read before the resolving sync. A change in its value below shows that
        ' this sync has saved the row.
        Dim changed = Rows("select MiridorDupdate from miridorsync.Contact where MiridorId = @p0", id)(0)(0)
        Sync()
        ' The sync saves both sides at the next whole second: a sync started before that would see the conflict again.
        WaitFor(Function() Not Rows("select MiridorDupdate from miridorsync.Contact where MiridorId = @p0", id)(0)(0).Equals(changed))

        ' LastName was changed only in Miridor and Email1Address only in Outlook, yet both are
        ' listed. The untouched FirstName is not.
        Assert.Contains("LastName", conflicts)
        Assert.Contains("Email1Address", conflicts)
        Assert.DoesNotContain("FirstName", conflicts)

        Assert.NotNull(Me.Contact(id, "Martens"))
    End Sub

    <Fact>
    Public Sub SettingsAreKeptAsUserParametersAndUsedByTheSync()
        Dim user = Environment.UserName
        Dim contacts = CType(outlook.Outlook.Session.GetDefaultFolder(OutlookInterop.OlDefaultFolders.olFolderContacts), OutlookInterop.Folder)
        ' A unique name keeps this folder from clashing with folders left by earlier runs.
        Dim clients = contacts.Folders.Add("Clients " & NewKey(), OutlookInterop.OlDefaultFolders.olFolderContacts)
        Dim id = NewKey()
        Execute("insert into miridorsync.Contact (MiridorId, MiridorUser, MiridorDupdate, MiridorLg, LastName) values (@p0, @p1, now() - interval 1 hour, 'FR', 'Lambert')", id, user)

        outlook.Host.Click("cbxSilentMode")
        outlook.Host.Click("cbxCloseAfterSync")
        Assert.True(outlook.Host.Pressed("cbxSilentMode"))
        Assert.True(outlook.Host.Pressed("cbxCloseAfterSync"))
        ' SyncOnStart was set off by the constructor, and this test does not click it.
        Assert.False(outlook.Host.Pressed("cbxSyncOnStart"))

        WhenShown(Of fChooseFolder)(
            Sub(chooser)
                Dim tree = Find(Of System.Windows.Forms.TreeView)(chooser, "TrvFolder")
                ' AllNodes walks every depth, so the new subfolder is found under its parent
                ' folder.
                tree.SelectedNode = tree.Nodes.Find("", True).Concat(AllNodes(tree.Nodes)).First(Function(n) n.Text = clients.Name)
                Find(Of Button)(chooser, "BtnOK").PerformClick()
            End Sub)
        WhenShown(Of fMiridorSync)(
            Sub(dialog)
                Find(Of Button)(dialog, "btSettings").PerformClick()
                Find(Of NumericUpDown)(dialog, "nFilterDaysBefore").Value = 12
                Find(Of CheckBox)(dialog, "cbIncludePrivateItems").Checked = True
                ' Clicking here opens fChooseFolder, whose handler was registered above. It picks
                ' the clients folder and presses OK.
                Find(Of Button)(dialog, "avContactSynchronizer.btChooseFolder").PerformClick()
                ' This handler does not close the dialog, unlike Sync(). The last assert checks
                ' that CloseAfterSync closed it.
                Find(Of Button)(dialog, "btSync").PerformClick()
            End Sub)
        outlook.Host.Click("btSync")

        Dim db = TestDb.Database()
        ' Each choice made in the dialog is read back from the user parameters. IsAdvanced being
        ' True follows from the Settings click.
        Assert.True(UserParamHelper.GetParam(Of Boolean)(db, user, "MiridorSync", "IsAdvanced", False))
        Assert.Equal(12, UserParamHelper.GetParam(Of Integer)(db, user, "MiridorSync", "FilterDaysBefore", 0))
        Assert.True(UserParamHelper.GetParam(Of Boolean)(db, user, "MiridorSync", "IncludePrivateItems", False))
        Assert.Equal(clients.EntryID, UserParamHelper.GetParam(db, user, "MiridorSync_Contactitems", "EntryId"))
        ' The contact must arrive in the chosen folder, not the default one.
        WaitFor(Function() clients.Items.Cast(Of OutlookInterop.ContactItem).Any(Function(c) c.Saved AndAlso CStr(c.UserProperties.Find("MiridorId")?.Value) = id))
        Assert.Equal("Lambert", clients.Items.Cast(Of OutlookInterop.ContactItem).Single(Function(c) CStr(c.UserProperties.Find("MiridorId")?.Value) = id).LastName)

        Assert.False(Application.OpenForms.OfType(Of fMiridorSync).Any())

    End Sub

    <Fact>
    Public Sub ASettingThatTheDialogCanNotShowIsReported()
        Dim db = TestDb.Database()
        UserParamHelper.SetParam(db, Environment.UserName, "MiridorSync", "FilterType", "Weeks")
        Try
            ' FilterType "Weeks" is a value the dialog cannot show. One closing message is
            ' expected for it.
            Assert.Equal(1, ClosingMessages(Sub() outlook.Host.Click("btSync")))
        Finally
            ' The constructor does not reset FilterType, so the test restores "Days" here even
            ' when the assert fails.
            UserParamHelper.SetParam(db, Environment.UserName, "MiridorSync", "FilterType", "Days")
        End Try
    End Sub

    ''' <summary>
    ''' The walk is depth-first: each node comes before its children, at every depth.
    ''' </summary>
    Private Shared Iterator Function AllNodes(nodes As TreeNodeCollection) As IEnumerable(Of TreeNode)
        For Each node As TreeNode In nodes
            Yield node
            For Each child In AllNodes(node.Nodes)
                Yield child
            Next
        Next
    End Function

    Private Shared Function AllGrids(
root As Control) As IEnumerable(Of DataGridView)
        ' A grid is returned without searching its own child controls. Other controls are searched
        ' recursively, in control order.
        Return root.Controls.Cast(Of Control).SelectMany(Function(c) If(TypeOf c Is DataGridView, {CType(c, DataGridView)}, AllGrids(c)))
    End Function

End Class

