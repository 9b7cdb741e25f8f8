<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fMiridorSync
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fMiridorSync))
        Me.gbType = New System.Windows.Forms.GroupBox()
        Me.gbActions = New System.Windows.Forms.GroupBox()
        Me.btSettings = New System.Windows.Forms.Button()
        Me.cbCloseAfterSync = New System.Windows.Forms.CheckBox()
        Me.btClose = New System.Windows.Forms.Button()
        Me.btSync = New System.Windows.Forms.Button()
        Me.btClearLog = New System.Windows.Forms.Button()
        Me.btHelp = New System.Windows.Forms.Button()
        Me.btShowLogfile = New System.Windows.Forms.Button()
        Me.cbIncludePrivateItems = New System.Windows.Forms.CheckBox()
        Me.gbOptions = New System.Windows.Forms.GroupBox()
        Me.dtpFilterDateEnd = New System.Windows.Forms.DateTimePicker()
        Me.dtpFilterDateStart = New System.Windows.Forms.DateTimePicker()
        Me.rbFilterDates = New System.Windows.Forms.RadioButton()
        Me.lblAfter2 = New System.Windows.Forms.Label()
        Me.nFilterDaysAfter = New System.Windows.Forms.NumericUpDown()
        Me.nFilterDaysBefore = New System.Windows.Forms.NumericUpDown()
        Me.lblAfter1 = New System.Windows.Forms.Label()
        Me.rbFilterDays = New System.Windows.Forms.RadioButton()
        Me.rbAll = New System.Windows.Forms.RadioButton()
        Me.gbAdvanced = New System.Windows.Forms.GroupBox()
        Me.cbSyncOnStart = New System.Windows.Forms.CheckBox()
        Me.cbSilentMode = New System.Windows.Forms.CheckBox()
        Me.avTaskSynchronizer = New Miridor.Addins.Outlook.SynchronizerControl()
        Me.avAppointmentSynchronizer = New Miridor.Addins.Outlook.SynchronizerControl()
        Me.avContactSynchronizer = New Miridor.Addins.Outlook.SynchronizerControl()
        Me.gbType.SuspendLayout()
        Me.gbActions.SuspendLayout()
        Me.gbOptions.SuspendLayout()
        CType(Me.nFilterDaysAfter, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nFilterDaysBefore, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbAdvanced.SuspendLayout()
        Me.SuspendLayout()
        '
        'gbType
        '
        Me.gbType.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbType.Controls.Add(Me.avTaskSynchronizer)
        Me.gbType.Controls.Add(Me.avAppointmentSynchronizer)
        Me.gbType.Controls.Add(Me.avContactSynchronizer)
        Me.gbType.Location = New System.Drawing.Point(12, 7)
        Me.gbType.Name = "gbType"
        Me.gbType.Size = New System.Drawing.Size(551, 138)
        Me.gbType.TabIndex = 0
        Me.gbType.TabStop = False
        '
        'gbActions
        '
        Me.gbActions.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbActions.Controls.Add(Me.btSettings)
        Me.gbActions.Controls.Add(Me.cbCloseAfterSync)
        Me.gbActions.Controls.Add(Me.btClose)
        Me.gbActions.Controls.Add(Me.btSync)
        Me.gbActions.Location = New System.Drawing.Point(569, 7)
        Me.gbActions.Name = "gbActions"
        Me.gbActions.Size = New System.Drawing.Size(127, 138)
        Me.gbActions.TabIndex = 1
        Me.gbActions.TabStop = False
        Me.gbActions.Text = "Actions"
        '
        'btSettings
        '
        Me.btSettings.Location = New System.Drawing.Point(16, 99)
        Me.btSettings.Name = "btSettings"
        Me.btSettings.Size = New System.Drawing.Size(99, 23)
        Me.btSettings.TabIndex = 3
        Me.btSettings.UseVisualStyleBackColor = True
        '
        'cbCloseAfterSync
        '
        Me.cbCloseAfterSync.AutoSize = True
        Me.cbCloseAfterSync.Enabled = False
        Me.cbCloseAfterSync.Location = New System.Drawing.Point(16, 76)
        Me.cbCloseAfterSync.Name = "cbCloseAfterSync"
        Me.cbCloseAfterSync.Size = New System.Drawing.Size(101, 17)
        Me.cbCloseAfterSync.TabIndex = 2
        Me.cbCloseAfterSync.Text = "Close after sync"
        Me.cbCloseAfterSync.UseVisualStyleBackColor = True
        Me.cbCloseAfterSync.Visible = False
        '
        'btClose
        '
        Me.btClose.Location = New System.Drawing.Point(13, 47)
        Me.btClose.Name = "btClose"
        Me.btClose.Size = New System.Drawing.Size(104, 23)
        Me.btClose.TabIndex = 1
        Me.btClose.Text = "Close"
        Me.btClose.UseVisualStyleBackColor = True
        '
        'btSync
        '
        Me.btSync.Location = New System.Drawing.Point(13, 19)
        Me.btSync.Name = "btSync"
        Me.btSync.Size = New System.Drawing.Size(104, 23)
        Me.btSync.TabIndex = 0
        Me.btSync.Text = "Sync"
        Me.btSync.UseVisualStyleBackColor = True
        '
        'btClearLog
        '
        Me.btClearLog.Location = New System.Drawing.Point(11, 47)
        Me.btClearLog.Name = "btClearLog"
        Me.btClearLog.Size = New System.Drawing.Size(104, 23)
        Me.btClearLog.TabIndex = 1
        Me.btClearLog.Text = "Clear logfile"
        Me.btClearLog.UseVisualStyleBackColor = True
        '
        'btHelp
        '
        Me.btHelp.Location = New System.Drawing.Point(11, 123)
        Me.btHelp.Name = "btHelp"
        Me.btHelp.Size = New System.Drawing.Size(104, 23)
        Me.btHelp.TabIndex = 2
        Me.btHelp.Text = "Help"
        Me.btHelp.UseVisualStyleBackColor = True
        '
        'btShowLogfile
        '
        Me.btShowLogfile.Location = New System.Drawing.Point(11, 18)
        Me.btShowLogfile.Name = "btShowLogfile"
        Me.btShowLogfile.Size = New System.Drawing.Size(104, 23)
        Me.btShowLogfile.TabIndex = 0
        Me.btShowLogfile.Text = "Show logfile"
        Me.btShowLogfile.UseVisualStyleBackColor = True
        '
        'cbIncludePrivateItems
        '
        Me.cbIncludePrivateItems.AutoSize = True
        Me.cbIncludePrivateItems.Location = New System.Drawing.Point(17, 118)
        Me.cbIncludePrivateItems.Name = "cbIncludePrivateItems"
        Me.cbIncludePrivateItems.Size = New System.Drawing.Size(123, 17)
        Me.cbIncludePrivateItems.TabIndex = 9
        Me.cbIncludePrivateItems.Text = "Include private items"
        Me.cbIncludePrivateItems.UseVisualStyleBackColor = True
        '
        'gbOptions
        '
        Me.gbOptions.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbOptions.Controls.Add(Me.dtpFilterDateEnd)
        Me.gbOptions.Controls.Add(Me.dtpFilterDateStart)
        Me.gbOptions.Controls.Add(Me.rbFilterDates)
        Me.gbOptions.Controls.Add(Me.cbIncludePrivateItems)
        Me.gbOptions.Controls.Add(Me.lblAfter2)
        Me.gbOptions.Controls.Add(Me.nFilterDaysAfter)
        Me.gbOptions.Controls.Add(Me.nFilterDaysBefore)
        Me.gbOptions.Controls.Add(Me.lblAfter1)
        Me.gbOptions.Controls.Add(Me.rbFilterDays)
        Me.gbOptions.Controls.Add(Me.rbAll)
        Me.gbOptions.Enabled = False
        Me.gbOptions.Location = New System.Drawing.Point(12, 148)
        Me.gbOptions.Name = "gbOptions"
        Me.gbOptions.Size = New System.Drawing.Size(552, 157)
        Me.gbOptions.TabIndex = 2
        Me.gbOptions.TabStop = False
        '
        'dtpFilterDateEnd
        '
        Me.dtpFilterDateEnd.Location = New System.Drawing.Point(337, 83)
        Me.dtpFilterDateEnd.Name = "dtpFilterDateEnd"
        Me.dtpFilterDateEnd.Size = New System.Drawing.Size(200, 20)
        Me.dtpFilterDateEnd.TabIndex = 8
        '
        'dtpFilterDateStart
        '
        Me.dtpFilterDateStart.CustomFormat = ""
        Me.dtpFilterDateStart.Location = New System.Drawing.Point(131, 83)
        Me.dtpFilterDateStart.Name = "dtpFilterDateStart"
        Me.dtpFilterDateStart.Size = New System.Drawing.Size(200, 20)
        Me.dtpFilterDateStart.TabIndex = 7
        '
        'rbFilterDates
        '
        Me.rbFilterDates.AutoSize = True
        Me.rbFilterDates.Location = New System.Drawing.Point(17, 84)
        Me.rbFilterDates.Name = "rbFilterDates"
        Me.rbFilterDates.Size = New System.Drawing.Size(97, 17)
        Me.rbFilterDates.TabIndex = 6
        Me.rbFilterDates.Tag = "Dates"
        Me.rbFilterDates.Text = "Filter on dates :"
        Me.rbFilterDates.UseVisualStyleBackColor = True
        '
        'lblAfter2
        '
        Me.lblAfter2.AutoSize = True
        Me.lblAfter2.Location = New System.Drawing.Point(389, 54)
        Me.lblAfter2.Name = "lblAfter2"
        Me.lblAfter2.Size = New System.Drawing.Size(62, 13)
        Me.lblAfter2.TabIndex = 5
        Me.lblAfter2.Text = "day(s) after."
        '
        'nFilterDaysAfter
        '
        Me.nFilterDaysAfter.Enabled = False
        Me.nFilterDaysAfter.Location = New System.Drawing.Point(337, 51)
        Me.nFilterDaysAfter.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.nFilterDaysAfter.Name = "nFilterDaysAfter"
        Me.nFilterDaysAfter.Size = New System.Drawing.Size(47, 20)
        Me.nFilterDaysAfter.TabIndex = 4
        '
        'nFilterDaysBefore
        '
        Me.nFilterDaysBefore.Enabled = False
        Me.nFilterDaysBefore.Location = New System.Drawing.Point(131, 51)
        Me.nFilterDaysBefore.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.nFilterDaysBefore.Name = "nFilterDaysBefore"
        Me.nFilterDaysBefore.Size = New System.Drawing.Size(42, 20)
        Me.nFilterDaysBefore.TabIndex = 2
        '
        'lblAfter1
        '
        Me.lblAfter1.AutoSize = True
        Me.lblAfter1.Location = New System.Drawing.Point(178, 54)
        Me.lblAfter1.Name = "lblAfter1"
        Me.lblAfter1.Size = New System.Drawing.Size(97, 13)
        Me.lblAfter1.TabIndex = 3
        Me.lblAfter1.Text = "day(s) before today"
        '
        'rbFilterDays
        '
        Me.rbFilterDays.AutoSize = True
        Me.rbFilterDays.Checked = True
        Me.rbFilterDays.Location = New System.Drawing.Point(17, 52)
        Me.rbFilterDays.Name = "rbFilterDays"
        Me.rbFilterDays.Size = New System.Drawing.Size(93, 17)
        Me.rbFilterDays.TabIndex = 1
        Me.rbFilterDays.TabStop = True
        Me.rbFilterDays.Tag = "Days"
        Me.rbFilterDays.Text = "Filter on days :"
        Me.rbFilterDays.UseVisualStyleBackColor = True
        '
        'rbAll
        '
        Me.rbAll.AutoSize = True
        Me.rbAll.Location = New System.Drawing.Point(17, 19)
        Me.rbAll.Name = "rbAll"
        Me.rbAll.Size = New System.Drawing.Size(36, 17)
        Me.rbAll.TabIndex = 0
        Me.rbAll.Tag = "None"
        Me.rbAll.Text = "All"
        Me.rbAll.UseVisualStyleBackColor = True
        '
        'gbAdvanced
        '
        Me.gbAdvanced.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbAdvanced.Controls.Add(Me.cbSyncOnStart)
        Me.gbAdvanced.Controls.Add(Me.cbSilentMode)
        Me.gbAdvanced.Controls.Add(Me.btClearLog)
        Me.gbAdvanced.Controls.Add(Me.btHelp)
        Me.gbAdvanced.Controls.Add(Me.btShowLogfile)
        Me.gbAdvanced.Location = New System.Drawing.Point(569, 148)
        Me.gbAdvanced.Name = "gbAdvanced"
        Me.gbAdvanced.Size = New System.Drawing.Size(127, 157)
        Me.gbAdvanced.TabIndex = 3
        Me.gbAdvanced.TabStop = False
        '
        'cbSyncOnStart
        '
        Me.cbSyncOnStart.AutoSize = True
        Me.cbSyncOnStart.Enabled = False
        Me.cbSyncOnStart.Location = New System.Drawing.Point(13, 100)
        Me.cbSyncOnStart.Name = "cbSyncOnStart"
        Me.cbSyncOnStart.Size = New System.Drawing.Size(91, 17)
        Me.cbSyncOnStart.TabIndex = 5
        Me.cbSyncOnStart.Text = "Sync. on start"
        Me.cbSyncOnStart.UseVisualStyleBackColor = True
        Me.cbSyncOnStart.Visible = False
        '
        'cbSilentMode
        '
        Me.cbSilentMode.AutoSize = True
        Me.cbSilentMode.Enabled = False
        Me.cbSilentMode.Location = New System.Drawing.Point(13, 76)
        Me.cbSilentMode.Name = "cbSilentMode"
        Me.cbSilentMode.Size = New System.Drawing.Size(81, 17)
        Me.cbSilentMode.TabIndex = 4
        Me.cbSilentMode.Text = "Silent mode"
        Me.cbSilentMode.UseVisualStyleBackColor = True
        Me.cbSilentMode.Visible = False
        '
        'avTaskSynchronizer
        '
        Me.avTaskSynchronizer.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.avTaskSynchronizer.Checked = False
        Me.avTaskSynchronizer.EntryId = ""
        Me.avTaskSynchronizer.Location = New System.Drawing.Point(17, 83)
        Me.avTaskSynchronizer.Name = "avTaskSynchronizer"
        Me.avTaskSynchronizer.SelectorType = Miridor.Addins.Outlook.SynchronizerControl.itemType.Tasks
        Me.avTaskSynchronizer.Size = New System.Drawing.Size(480, 20)
        Me.avTaskSynchronizer.StoreId = ""
        Me.avTaskSynchronizer.TabIndex = 2
        '
        'avAppointmentSynchronizer
        '
        Me.avAppointmentSynchronizer.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.avAppointmentSynchronizer.Checked = False
        Me.avAppointmentSynchronizer.EntryId = ""
        Me.avAppointmentSynchronizer.Location = New System.Drawing.Point(17, 52)
        Me.avAppointmentSynchronizer.Name = "avAppointmentSynchronizer"
        Me.avAppointmentSynchronizer.SelectorType = Miridor.Addins.Outlook.SynchronizerControl.itemType.Calendar
        Me.avAppointmentSynchronizer.Size = New System.Drawing.Size(480, 20)
        Me.avAppointmentSynchronizer.StoreId = ""
        Me.avAppointmentSynchronizer.TabIndex = 1
        '
        'avContactSynchronizer
        '
        Me.avContactSynchronizer.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.avContactSynchronizer.Checked = False
        Me.avContactSynchronizer.EntryId = ""
        Me.avContactSynchronizer.Location = New System.Drawing.Point(17, 19)
        Me.avContactSynchronizer.Name = "avContactSynchronizer"
        Me.avContactSynchronizer.SelectorType = Miridor.Addins.Outlook.SynchronizerControl.itemType.People
        Me.avContactSynchronizer.Size = New System.Drawing.Size(480, 20)
        Me.avContactSynchronizer.StoreId = ""
        Me.avContactSynchronizer.TabIndex = 0
        '
        'fMiridorSync
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ClientSize = New System.Drawing.Size(704, 311)
        Me.Controls.Add(Me.gbOptions)
        Me.Controls.Add(Me.gbAdvanced)
        Me.Controls.Add(Me.gbActions)
        Me.Controls.Add(Me.gbType)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "fMiridorSync"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Miridor Outlook Synchronization"
        Me.gbType.ResumeLayout(False)
        Me.gbActions.ResumeLayout(False)
        Me.gbActions.PerformLayout()
        Me.gbOptions.ResumeLayout(False)
        Me.gbOptions.PerformLayout()
        CType(Me.nFilterDaysAfter, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nFilterDaysBefore, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbAdvanced.ResumeLayout(False)
        Me.gbAdvanced.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents gbType As System.Windows.Forms.GroupBox
    Friend WithEvents gbActions As System.Windows.Forms.GroupBox
    Friend WithEvents btClose As System.Windows.Forms.Button
    Friend WithEvents btSync As System.Windows.Forms.Button
    Friend WithEvents cbCloseAfterSync As System.Windows.Forms.CheckBox
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox7 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox8 As System.Windows.Forms.TextBox
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton3 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton4 As System.Windows.Forms.RadioButton
    Friend WithEvents TextBox13 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox14 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox15 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox16 As System.Windows.Forms.TextBox
    Friend WithEvents RadioButton13 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton14 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton15 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton16 As System.Windows.Forms.RadioButton
    Friend WithEvents txtcurrent As System.Windows.Forms.TextBox
    Friend WithEvents txtchoose As System.Windows.Forms.TextBox
    Friend WithEvents txtdefault As System.Windows.Forms.TextBox
    Friend WithEvents txtlast As System.Windows.Forms.TextBox
    Friend WithEvents Rdcurrent As System.Windows.Forms.RadioButton
    Friend WithEvents RdChoose As System.Windows.Forms.RadioButton
    Friend WithEvents RdDefault As System.Windows.Forms.RadioButton
    Friend WithEvents Rdlast As System.Windows.Forms.RadioButton
    Friend WithEvents btHelp As System.Windows.Forms.Button
    Friend WithEvents btShowLogfile As System.Windows.Forms.Button
    Friend WithEvents cbIncludePrivateItems As System.Windows.Forms.CheckBox
    Friend WithEvents gbOptions As System.Windows.Forms.GroupBox
    Friend WithEvents lblAfter2 As System.Windows.Forms.Label
    Friend WithEvents nFilterDaysAfter As System.Windows.Forms.NumericUpDown
    Friend WithEvents nFilterDaysBefore As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblAfter1 As System.Windows.Forms.Label
    Friend WithEvents rbFilterDays As System.Windows.Forms.RadioButton
    Friend WithEvents rbAll As System.Windows.Forms.RadioButton
    Friend WithEvents avTaskSynchronizer As Miridor.Addins.Outlook.SynchronizerControl
    Friend WithEvents avAppointmentSynchronizer As Miridor.Addins.Outlook.SynchronizerControl
    Friend WithEvents avContactSynchronizer As Miridor.Addins.Outlook.SynchronizerControl
    Friend WithEvents btClearLog As System.Windows.Forms.Button
    Friend WithEvents btSettings As System.Windows.Forms.Button
    Friend WithEvents gbAdvanced As System.Windows.Forms.GroupBox
    Friend WithEvents rbFilterDates As System.Windows.Forms.RadioButton
    Friend WithEvents dtpFilterDateEnd As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtpFilterDateStart As System.Windows.Forms.DateTimePicker
    Friend WithEvents cbSyncOnStart As System.Windows.Forms.CheckBox
    Friend WithEvents cbSilentMode As System.Windows.Forms.CheckBox
End Class
