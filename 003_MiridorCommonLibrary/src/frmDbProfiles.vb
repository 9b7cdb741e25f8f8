' Modal chooser that lists the DbProfiles and reports the user's pick through the public
' DefaultDbProfile field. The constructor fills the list, then InitView applies the saved view
' style and preselects the current default. Selecting an item updates DefaultDbProfile at once,
' and double-click or Enter closes the form. The chosen view style is kept in the "DbProfileView"
' key of the "Settings" INI section.
Imports System.IO

Public Class frmDbProfiles

    Private Profiles As DbProfiles
    Public DefaultDbProfile As String
    Private _defaultListView As System.Windows.Forms.View
    Private isInitOk As Boolean = False

    Public Property DefaultListView() As System.Windows.Forms.View
        Get
            ' Stored as the enum's integer value and defaulting to LargeIcon; the getter reads the
            ' INI file on each access.
            Dim view As Integer = IniHelper.Read(Of Integer)(IniFile.Path(), "Settings", "DbProfileView", CInt(System.Windows.Forms.View.LargeIcon))
            _defaultListView = System.Enum.Parse(GetType(System.Windows.Forms.View), view)
            Return _defaultListView
        End Get
        Set(ByVal value As System.Windows.Forms.View)
            _defaultListView = value
            IniHelper.Write(IniFile.Path(), "Settings", "DbProfileView", value)
        End Set
    End Property

    ''' <summary>
    ''' The ByRef parameter is only read; the caller gets the choice back from the DefaultDbProfile
    ''' field after the dialog closes.
    ''' </summary>
    Public Sub New(ByVal profiles As DbProfiles, ByRef defaultDbProfile As String)

        ' Cet appel est requis par le concepteur.
        InitializeComponent()

        ' Ajoutez une initialisation quelconque après l'appel InitializeComponent().
        Me.Profiles = profiles
        Me.DefaultDbProfile = defaultDbProfile
        InitItems()
        InitView(Nothing, Me.DefaultListView)
    End Sub

    Private Sub InitItems()
        For Each p As DbProfile In Profiles
            Dim name As String = p.Name
            ' The "Database" prefix is removed: "DatabaseSales" gives "Sales".
            Dim shortName As String = name.Substring("Database".Length)
            Dim item As New ListViewItem(shortName)
            ' Tag keeps the full section name, which is what InitView compares and what the form
            ' returns.
            item.Tag = name
            item.ImageIndex = 0
            item.SubItems.Add(p.Server)
            item.SubItems.Add(p.Database)
            item.SubItems.Add(CType(p.IntegratedLogin, String))
            lvProfiles.Items.Add(item)
        Next
    End Sub

    Public Sub InitView(ByVal sender As Object, ByVal view As System.Windows.Forms.View)
        lvProfiles.View = view
        ' Also saves the view to the INI file, so the last style picked is the one the next dialog
        ' opens with.
        DefaultListView = view
        For Each item As ListViewItem In lvProfiles.Items
            If item.Tag = DefaultDbProfile Then
                item.Selected = True
            End If
        Next
        ' When no item matches the current default, the first item is preselected so Enter has
        ' something to return.
        If lvProfiles.Items.Count > 0 AndAlso lvProfiles.SelectedItems.Count = 0 Then
            lvProfiles.Items(0).Selected = True
        End If
        If lvProfiles.View = System.Windows.Forms.View.Details Then
            lvProfiles.AutoResizeColumn(0, ColumnHeaderAutoResizeStyle.ColumnContent)
            lvProfiles.AutoResizeColumn(1, ColumnHeaderAutoResizeStyle.ColumnContent)
            lvProfiles.AutoResizeColumn(2, ColumnHeaderAutoResizeStyle.ColumnContent)
            ' The last column, the login flag, is sized to its header rather than its content.
            lvProfiles.AutoResizeColumn(3, ColumnHeaderAutoResizeStyle.HeaderSize)
        End If
        lvProfiles.Select()
    End Sub

    Private Sub lvProfiles_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvProfiles.DoubleClick
        ReturnAndClose()
    End Sub

    Private Sub lvProfiles_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lvProfiles.KeyDown
        If e.KeyCode = Keys.Enter Then
            ReturnAndClose()
        End If
    End Sub

    Sub ReturnAndClose()
        ' With nothing selected the form stays open.
        If lvProfiles.SelectedItems.Count > 0 Then
            Me.DefaultDbProfile = lvProfiles.SelectedItems(0).Tag
            Me.Close()
        End If
    End Sub

    Private Sub lvProfiles_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvProfiles.SelectedIndexChanged
        If lvProfiles.SelectedItems.Count > 0 Then
            Dim profileName As String = lvProfiles.SelectedItems(0).Tag
            Me.DefaultDbProfile = profileName
        End If
    End Sub

    Private Sub tsbList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbList.Click
        InitView(tsbList, System.Windows.Forms.View.List)
    End Sub

    Private Sub tsbSmall_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbSmall.Click
        InitView(tsbSmall, System.Windows.Forms.View.SmallIcon)
    End Sub

    Private Sub tsbLarge_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbLarge.Click
        InitView(tsbLarge, System.Windows.Forms.View.LargeIcon)
    End Sub

    Private Sub tsbDetails_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbDetails.Click
        InitView(tsbDetails, System.Windows.Forms.View.Details)
    End Sub

End Class
