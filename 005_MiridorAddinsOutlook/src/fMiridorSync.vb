' Runs the Outlook synchronization of contacts, appointments and tasks, lets the user edit its
' options, and writes a trace log to a file under the user's application data folder. Construction
' clears the trace listeners, builds the controls and calls Init. Init copies the stored settings
' into the controls through the form properties, then either synchronizes at once or shows the
' form modally, so the constructor returns only after that. Each property setter writes its value
' back to the add-in settings and changes its control only when the value differs, which keeps the
' control's change handler from looping. Synchronize opens the log listener and runs the three
' synchronizers in turn; RemoveTrace closes that listener and any viewer before the log is shown
' or deleted, or the form closes.
Imports System.Reflection

Partial Public Class fMiridorSync

    ''' <summary>
    ''' Starting caption text; the first read of Version overwrites it with a translated title, so
    ''' this value is seen only before then.
    ''' </summary>
    Private Title As String = "DordeRex - Miridor Outlook Synchronization - Version "

#Region "GlobalSettings"

    '-----------------------------------------------------------------------------------------------
    '   GLOBALS
    '-----------------------------------------------------------------------------------------------

   
    Private pNotepad As Process

    ''' <summary>
    ''' Every setter below writes through this to the add-in's settings object, so form changes land
    ''' there without a separate save step here.
    ''' </summary>
    Private ReadOnly Property Settings() As GlobalSettings
        Get
            Return Globals.ThisAddIn.Settings
        End Get
    End Property

    Public ReadOnly Property Version() As String
        Get
            If String.IsNullOrEmpty(_version) Then
                Dim f As FileVersionInfo = FileVersionInfo.GetVersionInfo(Assembly.GetExecutingAssembly.Location)
                Title = Miridor.Common.Library.CommonInfoIntradoc.TopMessageV2(Common.Db, "AddinOutlook", "TitleSynch", "TitleSynch", Common.Lg, "", "TopPortal")
                _version = Title + f.FileVersion
            End If
            Return _version

        End Get
    End Property
    Private _version As String

#End Region

#Region "Constructor"

    '-----------------------------------------------------------------------------------------------
    '   CONSTRUCTOR
    '-----------------------------------------------------------------------------------------------
    Public Sub New(ByVal application As Object)

        ' Removing every listener, including the default one, means that after CreateLogFile the
        ' Count = 1 test in RemoveTrace finds exactly its file listener.
        Trace.Listeners.Clear()

        ' Stored in the shared Common module before Init runs, because Init may synchronize at
        ' once.
        Common.outlookapplication = application

        InitializeComponent()

        ' Init can show the form modally, so New does not return until the dialog closes or a
        ' start-up sync finishes.
        Init()

    End Sub

#End Region


   

#Region "Form events"

    '-----------------------------------------------------------------------------------------------
    '   FORM EVENTS
    '-----------------------------------------------------------------------------------------------

    Private Sub BtnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btClose.Click
        Me.Close()
    End Sub

    Private Sub BtnSync_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btSync.Click
        Try
            ' If one synchronizer throws, the ones after it are skipped; the error is shown and
            ' the synchronizers are switched off.
            Synchronize()
        Catch ex As Exception
            MsgBox(ex.Message)
            ' Init(False) is also what a successful Synchronize calls at its end; here it runs
            ' after a failure instead.
            avContactSynchronizer.Init(False)
            avAppointmentSynchronizer.Init(False)
            avTaskSynchronizer.Init(False)
        End Try
    End Sub

#Region "Synchronize"

    '-----------------------------------------------------------------------------------------------
    '   SYNCHRONIZE
    '-----------------------------------------------------------------------------------------------

    Private Sub Synchronize()

        Dim dFrom As Date = Now
        Dim dTo As Date
        Dim strLog As String

        Dim translate As String = Miridor.Common.Library.CommonInfoIntradoc.TopMessageV2(Common.Db, "AddinOutlook", "InfoSynch", "SynchroStarted", Common.Lg, "", "TopPortal")
        ' The translated text is a format string whose {0} receives the start time as
        ' day/month/two-digit year.
        strLog = String.Format(translate, dFrom.ToString("dd/MM/yy HH:mm:ss"))
        ' This closes any earlier listener and viewer first. With AutoFlush on, lines already
        ' written stay in the file if a synchronizer throws.
        CreateLogFile()
        Trace.WriteLine(strLog)
        ' All three are switched on before any runs, and they run strictly in the order contacts,
        ' appointments, tasks.
        avContactSynchronizer.Init(True)
        avAppointmentSynchronizer.Init(True)
        avTaskSynchronizer.Init(True)

        avContactSynchronizer.Synchronize()
        avAppointmentSynchronizer.Synchronize()
        avTaskSynchronizer.Synchronize()

        dTo = Now
        ' The elapsed span becomes a DateTime only to format it. "mm:ss.fff" has no hours field,
        ' so 75.5 seconds prints 01:15.500 and 1 h 2 min 3 s prints 02:03.000.
        Dim dtTotalTime As New DateTime(dTo.Subtract(dFrom).Ticks)

        translate = Miridor.Common.Library.CommonInfoIntradoc.TopMessageV2(Common.Db, "AddinOutlook", "InfoSynch", "SynchroEnded", Common.Lg, "", "TopPortal")
        ' Here {0} is the end time and {1} the elapsed minutes and seconds.
        strLog = String.Format(translate, dTo.ToString("dd/MM/yy HH:mm:ss"), dtTotalTime.ToString("mm:ss.fff"))
        Trace.WriteLine(strLog)

        ' Silent mode replaces the completion message box with a beep.
        If Not SilentMode Then
            translate = Miridor.Common.Library.CommonInfoIntradoc.TopMessageV2(Common.Db, "AddinOutlook", "InfoSynchro", "InfoComplete", Common.Lg, "", "TopPortal")
            MessageBox.Show(translate, "Miridor Sync")
        Else
            Beep()
        End If
        ' The log listener stays open after this. It is closed by RemoveTrace, which runs when the
        ' log is shown or cleared, when the form closes, or on the next CreateLogFile.
        avContactSynchronizer.Init(False)
        avAppointmentSynchronizer.Init(False)
        avTaskSynchronizer.Init(False)

        ' When Init calls this at start-up, the form has never been shown. Exceptions then reach
        ' Init's Catch, which does not switch the synchronizers off.
        If CloseAfterSync Then Close()

    End Sub

#End Region

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btHelp.Click
        Try
            ' If the registry key is missing, OpenSubKey returns Nothing and GetValue throws; the
            ' Catch shows the full exception text.
            Dim sPathToAvo As String = CType(Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\App Paths\MIRIDOR.EXE").GetValue("Path"), String)

            ' Plain concatenation, so the stored Path must end with a separator; e.g. C:\App\
            ' gives C:\App\syncavo_help_fr.htm.
            Dim sPath As String = sPathToAvo & "syncavo_help_fr.htm"
            If IO.File.Exists(sPath) Then
                Process.Start(sPath)
            Else
                MessageBox.Show(Version, "Miridor Sync")

            End If
        Catch ex As Exception
            MessageBox.Show(ex.ToString(), "Miridor Sync")
        End Try


    End Sub

    Private Sub BtnLogfile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btShowLogfile.Click
        Try
            ' Failures while opening the log are ignored.
            ShowLogFile()
        Catch ex As Exception

        End Try
    End Sub

#Region "LogFile"

    '-----------------------------------------------------------------------------------------------
    '   SHOW LOGFILE
    '-----------------------------------------------------------------------------------------------

    Private Sub ShowLogFile()
        ' The listener is closed first so the file is flushed and released before the viewer opens
        ' it. The viewer is kept in pNotepad so later calls can kill it.
        RemoveTrace()
        ' Process.Start on a file opens it with its associated program and may return Nothing when
        ' no new process starts; RemoveTrace checks for that.
        If IO.File.Exists(Logfile) Then pNotepad = System.Diagnostics.Process.Start(Logfile) Else Beep()
    End Sub

    Private Sub btClearLog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btClearLog.Click
        Try
            ClearLogFile()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub ClearLogFile()
        ClearLogFile(True)
    End Sub

    Private Sub ClearLogFile(ByVal displayMessage As Boolean)
        ' The file listener and any viewer are closed first, because either may hold the file open
        ' and make Delete fail.
        RemoveTrace()
        Try
            If IO.File.Exists(Logfile) Then
                IO.File.Delete(Logfile)
                If displayMessage Then
                    Dim translate As String = Miridor.Common.Library.CommonInfoIntradoc.TopMessageV2(Common.Db, "AddinOutlook", "Log", "Log", Common.Lg, "", "TopPortal")
                    MessageBox.Show(translate, "Miridor Sync")
                End If

            Else
                Beep()
            End If

        Catch ex As Exception

        End Try

    End Sub

    Private Sub RemoveTrace()
        If Not IsNothing(pNotepad) Then
            ' An exited viewer stays in pNotepad; only a running one is killed, disposed and
            ' cleared.
            If Not pNotepad.HasExited Then
                pNotepad.Kill()
                pNotepad.Dispose()
                pNotepad = Nothing
            End If
        End If

        ' Only a single listener is treated as the log listener; with any other count nothing is
        ' closed.
        If Trace.Listeners.Count = 1 Then
            Trace.Listeners(0).Close()
            Trace.Listeners(0).Dispose()
            Trace.Listeners.Clear()
        End If
    End Sub


    Public ReadOnly Property Logfile() As String
        Get
            ' Reading this property creates the folder when it is missing, so callers can open or
            ' delete the file without checking the folder.
            Dim sDordeRexPath As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Top System\Miridor\"
            If Not IO.Directory.Exists(sDordeRexPath) Then IO.Directory.CreateDirectory(sDordeRexPath)
            Dim lf As String = sDordeRexPath & "\syncavo.log"
            Return lf
        End Get
    End Property

    Public Sub CreateLogFile()
        RemoveTrace()
        Trace.Listeners.Add(New TextWriterTraceListener(Logfile))
        ' Each Trace.WriteLine reaches the file immediately, so the log holds everything up to the
        ' point where a sync stops.
        Trace.AutoFlush = True
    End Sub

    Protected Overrides Sub OnClosing(ByVal e As System.ComponentModel.CancelEventArgs)
        MyBase.OnClosing(e)
        ' Closes the log and any viewer whenever the form closes, including the Close at the end
        ' of Synchronize.
        RemoveTrace()
    End Sub

#End Region

#End Region

#Region "Form properties"

    '-----------------------------------------------------------------------------------------------
    '   FORM PROPERTIES
    '-----------------------------------------------------------------------------------------------

    Public Property IsAdvanced() As Boolean
        Get
            ' The button shows the mode it switches to, so the text "Basic" means advanced mode is
            ' on.
            Return btSettings.Text = "Basic"

        End Get
        Set(ByVal advanced As Boolean)
            ' Written first, so the stored mode changes while the screen shows it only through the
            ' button text and form size.
            Me.Settings.IsAdvanced = advanced

            If Not advanced Then
                btSettings.Text = "Advanced"

                ' Show only the basic options (Sync Type and Actions), the form
                ' will only show those two with the smallest footprint.
                Me.Size = New Size With {.Height = 190, .Width = 720}
                ' Not advanced is True here, so both groups stay enabled; the 190-pixel height is
                ' what limits what is shown.
                gbOptions.Enabled = Not advanced
                gbAdvanced.Enabled = Not advanced

            ElseIf advanced Then
                btSettings.Text = "Basic"

                ' Show the entire form with all the options.
                Me.Size = New Size With {.Height = 350, .Width = 720}
                gbOptions.Enabled = advanced
                gbAdvanced.Enabled = advanced
            End If
        End Set
    End Property

    Public Property CloseAfterSync() As Boolean
        Get
            Return Me.cbCloseAfterSync.Checked
        End Get
        Set(ByVal value As Boolean)
            Me.Settings.CloseAfterSync = value
            ' Assigning only on a real change stops the loop: the CheckedChanged handler calls
            ' this setter, and a same-value call leaves the box untouched.
            If cbCloseAfterSync.Checked <> value Then
                Me.cbCloseAfterSync.Checked = value
            End If
        End Set
    End Property

    Public Property IncludePrivateItems() As Boolean
        Get
            Return Me.cbIncludePrivateItems.Checked
        End Get
        Set(ByVal value As Boolean)
            Me.Settings.IncludePrivateItems = value
            If cbIncludePrivateItems.Checked <> value Then
                Me.cbIncludePrivateItems.Checked = value
            End If
        End Set
    End Property

    Public Property FilterType() As String
        Get
            ' Single throws unless exactly one radio button in gbOptions is checked; its Tag is
            ' converted to String implicitly.
            Return gbOptions.Controls.OfType(Of RadioButton).Where(Function(rb) rb.Checked).Single.Tag
        End Get
        Set(ByVal value As String)
            ' Null or empty leaves both the settings and the selection unchanged.
            If Not String.IsNullOrEmpty(value) Then
                Me.Settings.FilterType = value
                ' Throws if no radio button carries this Tag, or if more than one does.
                Dim SelectedRadioButton = gbOptions.Controls.OfType(Of RadioButton).Where(Function(rb) rb.Tag = value).Single
                ' Checking the button raises its CheckedChanged, which calls this setter again
                ' with the same value. The button is already checked by then, so no further event
                ' follows.
                SelectedRadioButton.Checked = True
                ' The day spinners are usable only under the days filter and the date pickers only
                ' under the dates filter; the all option disables both.
                Me.nFilterDaysAfter.Enabled = Me.rbFilterDays.Checked
                Me.nFilterDaysBefore.Enabled = Me.rbFilterDays.Checked
                Me.dtpFilterDateStart.Enabled = Me.rbFilterDates.Checked
                Me.dtpFilterDateEnd.Enabled = Me.rbFilterDates.Checked
            End If
        End Set
    End Property

    Public Property FilterDaysBefore() As Integer
        Get
            Return nFilterDaysBefore.Value
        End Get
        Set(ByVal value As Integer)
            Me.Settings.FilterDaysBefore = value
            If nFilterDaysBefore.Value <> value Then
                ' A value outside Minimum..Maximum throws. The change raises ValueChanged, which
                ' also moves the start date.
                Me.nFilterDaysBefore.Value = value
            End If
        End Set
    End Property

    Public Property FilterDaysAfter() As Integer
        Get
            Return nFilterDaysAfter.Value
        End Get
        Set(ByVal value As Integer)
            Me.Settings.FilterDaysAfter = value
            If nFilterDaysAfter.Value <> value Then
                Me.nFilterDaysAfter.Value = value
            End If

        End Set
    End Property

    Public Property FilterDateStart() As Date
        Get
            Return dtpFilterDateStart.Value
        End Get
        Set(ByVal value As Date)
            ' There is no settings write-back: the dates live only in the pickers and follow from
            ' the day counts. Values outside MinDate..MaxDate throw.
            If dtpFilterDateStart.Value <> value Then
                Me.dtpFilterDateStart.Value = value
            End If
        End Set
    End Property

    Public Property FilterDateEnd() As Date
        Get
            Return dtpFilterDateEnd.Value
        End Get
        Set(ByVal value As Date)
            If dtpFilterDateEnd.Value <> value Then
                Me.dtpFilterDateEnd.Value = value
            End If
        End Set
    End Property

    Private Property SilentMode() As Boolean
        Get
            Return Me.cbSilentMode.Checked
        End Get
        Set(ByVal value As Boolean)
            Me.Settings.SilentMode = value
            If cbSilentMode.Checked <> value Then
                Me.cbSilentMode.Checked = value
            End If
        End Set
    End Property

    Private Property SyncOnStart() As Boolean
        Get
            Return Me.cbSyncOnStart.Checked
        End Get
        Set(ByVal value As Boolean)
            ' Init reads this to choose between syncing at once and showing the dialog; it shows
            ' the dialog only when this is off.
            Me.Settings.SyncOnStart = value
            If cbSyncOnStart.Checked <> value Then
                Me.cbSyncOnStart.Checked = value
            End If
        End Set
    End Property

#End Region

#Region "Form options"

    '-----------------------------------------------------------------------------------------------
    '   FORM OPTIONS
    '-----------------------------------------------------------------------------------------------

    Private Sub btSettings_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btSettings.Click
        IsAdvanced = Not IsAdvanced
    End Sub

    Private Sub cbCloseAfterSync_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbCloseAfterSync.CheckedChanged
        CloseAfterSync = cbCloseAfterSync.Checked
    End Sub

    Private Sub cbIncludePrivateItems_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbIncludePrivateItems.CheckedChanged
        IncludePrivateItems = cbIncludePrivateItems.Checked
    End Sub

    Private Sub rbAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbAll.CheckedChanged
        If rbAll.Checked Then FilterType = rbAll.Tag
    End Sub

    Private Sub rbFilterDays_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbFilterDays.CheckedChanged
        If rbFilterDays.Checked Then FilterType = rbFilterDays.Tag
    End Sub

    Private Sub rbFilterDates_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbFilterDates.CheckedChanged
        If rbFilterDates.Checked Then FilterType = rbFilterDates.Tag
    End Sub

    Private Sub nFilterDaysBefore_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nFilterDaysBefore.ValueChanged
        FilterDaysBefore = nFilterDaysBefore.Value
        ' Keeps the start picker in step: e.g. 7 gives today minus 7 days at midnight. The
        ' picker's handler then sets FilterDaysBefore back to 7, which changes nothing, so the
        ' chain stops.
        FilterDateStart = DateAdd(DateInterval.Day, -nFilterDaysBefore.Value, Today)
    End Sub

    Private Sub nFilterDaysAfter_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles nFilterDaysAfter.ValueChanged
        FilterDaysAfter = nFilterDaysAfter.Value
        ' Same for the end date, counting forward: 30 gives today plus 30 days.
        FilterDateEnd = DateAdd(DateInterval.Day, nFilterDaysAfter.Value, Today)
    End Sub

    Private Sub dtpFilterDateStart_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles dtpFilterDateStart.ValueChanged
        FilterDateStart = dtpFilterDateStart.Value
        ' DateDiff counts from the picked date to today and is positive for past dates; e.g. a
        ' start 7 days back gives 7.
        FilterDaysBefore = Math.Abs(DateDiff(DateInterval.Day, dtpFilterDateStart.Value, Today, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1))
    End Sub

    Private Sub dtpFilterDateEnd_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles dtpFilterDateEnd.ValueChanged
        FilterDateEnd = dtpFilterDateEnd.Value
        ' The end lies after today, so DateDiff is negative; e.g. 30 days ahead gives -30, and Abs
        ' makes it 30.
        FilterDaysAfter = Math.Abs(DateDiff(DateInterval.Day, dtpFilterDateEnd.Value, Today, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1))
    End Sub

    Private Sub cbSilentMode_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbSilentMode.CheckedChanged
        SilentMode = cbSilentMode.Checked
    End Sub

    Private Sub cbSyncOnStart_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbSyncOnStart.CheckedChanged
        SyncOnStart = cbSyncOnStart.Checked
    End Sub

#End Region

#Region "Form Internals"

    '-----------------------------------------------------------------------------------------------
    '   FORM INTERNALS
    '-----------------------------------------------------------------------------------------------

    Private Sub Init()

        ' Every failure lands in the Catch below, which shows it. An unknown stored FilterType, or
        ' a day count outside 0..10000, stops Init at that step, so the dialog is never shown.
        Try
            ' Settings are loaded through the properties, whose setters write the same values back
            ' and update the controls.
            IsAdvanced = Me.Settings.IsAdvanced

            CloseAfterSync = Me.Settings.CloseAfterSync
            IncludePrivateItems = Me.Settings.IncludePrivateItems

            'Set Filters
            FilterDaysBefore = Me.Settings.FilterDaysBefore
            FilterDaysAfter = Me.Settings.FilterDaysAfter
            ' Set after the day counts, so the enabled states of the spinners and pickers match
            ' the restored filter.
            FilterType = Me.Settings.FilterType
            ' Start dates are limited to the past 100 years and end dates to the next 100, both
            ' pinned at today.
            dtpFilterDateStart.MinDate = DateAdd(DateInterval.Year, -100, Today)
            dtpFilterDateStart.MaxDate = Today
            dtpFilterDateEnd.MinDate = Today
            dtpFilterDateEnd.MaxDate = DateAdd(DateInterval.Year, 100, Today)

            SilentMode = Me.Settings.SilentMode
            SyncOnStart = Me.Settings.SyncOnStart

            ' These bounds are applied after the stored counts were assigned above; those
            ' assignments ran against the bounds the controls already had.
            nFilterDaysBefore.Minimum = 0
            nFilterDaysBefore.Maximum = 10000
            nFilterDaysAfter.Minimum = 0
            nFilterDaysAfter.Maximum = 10000
            ' Reading Version here fetches and caches the translated title on first use.
            Me.Text = Version
            ' With sync on start the dialog is never shown, and the synchronization runs inside
            ' the constructor.
            If SyncOnStart Then
                Synchronize()
            Else
                ' Modal, and owned by the Outlook window held in Common.
                ShowDialog(Common.outlookWindow)
            End If

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try


       
    End Sub

#End Region

    Private Sub fMiridorSync_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        Try
            ' Runs on Load, after Init has filled the controls; a translation failure is ignored
            ' and the designer texts remain.
            Miridor.Common.Library.CommonInfoIntradoc.TranslateFormV2(Me, Common.Db, Common.Lg)
        Catch ex As Exception

        End Try
    End Sub
End Class
