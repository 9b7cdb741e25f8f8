''' <summary>
''' Configures and runs synchronization for one kind of Outlook folder: contacts, calendar or tasks.
''' Setting SelectorType creates a Settings object for that kind, which backs EntryId, StoreId, the
''' enabled checkbox and the shown folder path. In design mode, or before SelectorType is set, most
''' of these properties return empty values and ignore writes. Synchronize resolves the folder from
''' EntryId and StoreId, builds a Synchronizer typed for the kind, and relays its BeforeSync and
''' ItemSync events to the progress bar and on to listeners, with this control as the source.
''' </summary>
Public Class SynchronizerControl

    ''' <summary>
    ''' The values are Outlook default-folder constants, and the chosen one is passed to the
    ''' Settings constructor.
    ''' </summary>
    Public Enum itemType
        People = Microsoft.Office.Interop.Outlook.OlDefaultFolders.olFolderContacts
        Calendar = Microsoft.Office.Interop.Outlook.OlDefaultFolders.olFolderCalendar
        Tasks = Microsoft.Office.Interop.Outlook.OlDefaultFolders.olFolderTasks
    End Enum

    Public Event BeforeSync As MiridorSyncEvent
    Public Event ItemSync As MiridorSyncEvent


    Private WithEvents Settings As Settings
    ''' <summary>
    ''' Declared WithEvents, so each new instance assigned in Synchronize is wired to the BeforeSync
    ''' and ItemSync handlers below.
    ''' </summary>
    Private WithEvents Synchronizer As iSynchronizer

    <System.ComponentModel.Category("Miridor-Outlook")>
    Public Property EntryId As String
        Get
            Dim result As String = String.Empty
            ' Settings is only created outside design mode, so the designer always sees an empty
            ' string here.
            If Not DesignMode Then
                If Not IsNothing(Settings) Then result = Settings.EntryId
            End If
            Return result
        End Get
        Set(value As String)
            If Not DesignMode Then
                If Not IsNothing(Settings) Then Settings.EntryId = value
            End If
        End Set
    End Property

    <System.ComponentModel.Category("Miridor-Outlook")>
    Public Property StoreId As String
        Get
            Dim result As String = String.Empty
            If Not DesignMode Then
                If Not IsNothing(Settings) Then result = Settings.StoreId
            End If
            Return result
        End Get
        Set(value As String)
            If Not DesignMode Then
                Settings.StoreId = value
            End If
        End Set
    End Property

    <System.ComponentModel.Category("Miridor-Outlook")>
    Public Property Checked As Boolean
        Get
            Return cbxSelector.Checked
        End Get
        Set(value As Boolean)
            cbxSelector.Checked = value
        End Set
    End Property

    <System.ComponentModel.Category("Miridor-Outlook")>
    Public Property SelectorType As itemType
        Get
            If Not String.IsNullOrEmpty(cbxSelector.Text) Then
                ' The checkbox text is set from the enum name in the setter, so parsing it
                ' restores the value; for example, Calendar is stored as "Calendar" and parsed
                ' back. Empty text defaults to People.
                Return [Enum].Parse(GetType(itemType), cbxSelector.Text)
            Else
                Return itemType.People
            End If
        End Get
        Set(value As itemType)
            cbxSelector.Text = [Enum].GetName(GetType(itemType), value)
            If Not DesignMode Then
                ' A new Settings is built on each set; changing Checked raises CheckedChanged,
                ' which writes Enabled back to Settings.
                Settings = New Settings(value)
                cbxSelector.Checked = Settings.Enabled
                lblFolderPath.Text = Settings.Folder.FolderPath
            End If
        End Set
    End Property

    <System.ComponentModel.Category("Miridor-Outlook")>
    Public ReadOnly Property FolderPath As String
        Get
            Dim result As String = String.Empty
            If Not DesignMode Then
                If Not IsNothing(Settings) AndAlso Not IsNothing(Settings.Folder) Then result = Settings.Folder.FolderPath
            End If
            Return result
        End Get
    End Property

    <System.ComponentModel.Category("Miridor-Outlook")>
    Public ReadOnly Property DefaultFolderPath As String
        Get
            Dim result As String = String.Empty
            If Not DesignMode Then
                If Not IsNothing(Settings) AndAlso Not IsNothing(Settings.DefaultFolder) Then result = Settings.DefaultFolder.FolderPath
            End If
            Return result
        End Get
    End Property

    Private Sub cbxSelector_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles cbxSelector.CheckedChanged
        btChooseFolder.Enabled = cbxSelector.Checked
        lblFolderPath.Enabled = cbxSelector.Checked
        If Not DesignMode Then
            If Not IsNothing(Settings) Then
                Settings.Enabled = cbxSelector.Checked
            End If
        End If
    End Sub

    Private Sub btChooseFolder_Click(sender As System.Object, e As System.EventArgs) Handles btChooseFolder.Click
        ' The parent form is hidden while the folder chooser runs modally with the Outlook window
        ' as its owner, and it is shown again once the dialog is disposed.
        Me.ParentForm.Hide()
        Using wndChoose As New fChooseFolder(Me)
            wndChoose.ShowDialog(Common.outlookWindow)
        End Using
        Me.ParentForm.Show()
    End Sub

    Public Sub Bind()
        lblFolderPath.Text = FolderPath
    End Sub

    Public Sub Synchronize()
        ' Nothing runs unless this kind is ticked and a folder has been chosen.
        If cbxSelector.Checked AndAlso Not String.IsNullOrEmpty(FolderPath) Then
            Dim f As Microsoft.Office.Interop.Outlook.Folder = Common.outlookapplication.Session.GetFolderFromID(EntryId, StoreId)
            Select Case SelectorType
                Case itemType.People
                    Synchronizer = New Synchronizer(Of Miridor.Addins.Outlook.ContactItem)(f)
                Case itemType.Calendar
                    Synchronizer = New Synchronizer(Of Miridor.Addins.Outlook.AppointmentItem)(f)
                Case itemType.Tasks
                    Synchronizer = New Synchronizer(Of Miridor.Addins.Outlook.TaskItem)(f)
            End Select
            Synchronizer.Sync()
        End If
    End Sub

    Public Sub Init(ByVal isInSync As Boolean)
        cbxSelector.Enabled = Not isInSync
        btChooseFolder.Enabled = Not isInSync
        ' The label and the progress bar swap places: with isInSync True and the box ticked, the
        ' label is hidden and the bar shown; otherwise the label stays visible.
        lblFolderPath.Visible = Not isInSync Or (isInSync And Not cbxSelector.Checked)
        pbStatus.Visible = isInSync And cbxSelector.Checked
    End Sub

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Init(False)
    End Sub

    Private Sub ItemSynchronizer_BeforeSync(ByVal e As MiridorSyncArgument) Handles Synchronizer.BeforeSync
        ResetStatus()
        RaiseEvent BeforeSync(Me, e)
    End Sub

    Private Sub ItemSynchronizer_ItemSync(ByVal e As MiridorSyncArgument) Handles Synchronizer.ItemSync
        pbStatus.Maximum = e.maximum
        pbStatus.Value = e.value
        pbStatus.Status = String.Format("{0} - {1}/{2} : '{3}'", lblFolderPath.Text, e.value, e.maximum, e.key)
        ' Sync runs on the UI thread, so DoEvents lets the progress bar repaint between items.
        Application.DoEvents()
        RaiseEvent ItemSync(Me, e)
    End Sub

    ''' <summary>
    ''' Clears the progress bar back to just the folder path before a new pass.
    ''' </summary>
    Public Sub ResetStatus()
        pbStatus.Value = 0
        pbStatus.Maximum = 0
        pbStatus.Status = lblFolderPath.Text
    End Sub

End Class
