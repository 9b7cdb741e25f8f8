' Shows a dialog for picking the Outlook folder that a SynchronizerControl should sync, writes the
' chosen folder's entry and store IDs back to that control, and calls its Bind. On load it walks
' the session's folder tree depth-first into TrvFolder. Folders whose default item type matches
' the control's selector type become black, tagged nodes; all others stay gray and untagged.
' DisplayFolderInfo copies the selected node's tag into lblPath.Tag, and CloseWithReturn and
' OnClosing both treat an empty label tag as "nothing chosen". The dialog refuses to close until a
' valid folder is chosen or Cancel is pressed.
Imports System.ComponentModel
Imports System.Windows.Forms
Imports Microsoft.Office.Tools.Common
Imports Microsoft.Office.Tools.Outlook
Public Class fChooseFolder
    Inherits System.Windows.Forms.Form

#Region "DECLARATIONS"
    ''' <summary>
    ''' Set only by the Cancel button, so OnClosing can let the form close without a chosen folder.
    ''' </summary>
    Dim bCancel As Boolean = False
    Dim _filterName As String
    ''' <summary>
    ''' Stays Nothing if no folder path equals the selector's DefaultFolderPath.
    ''' </summary>
    Dim _defaultNode As TreeNode
    Dim _olItemtype As Microsoft.Office.Interop.Outlook.OlItemType
    Private _selector As SynchronizerControl
#End Region

#Region "PROPERTIES"
    Private ReadOnly Property FilterName() As String
        Get
            ' Computed once and cached, e.g. selector type Calendar gives "calendar", which fills
            ' the title and the prompt text.
            If String.IsNullOrEmpty(_filterName) Then
                _filterName = [Enum].GetName(GetType(SynchronizerControl.itemType), _selector.SelectorType).ToLower
            End If
            Return _filterName
        End Get
    End Property

    Private ReadOnly Property olItemType() As Microsoft.Office.Interop.Outlook.OlItemType
        Get
            ' For any other selector type no case matches, and the field keeps whatever value it
            ' last held.
            Select Case _selector.SelectorType
                Case SynchronizerControl.itemType.Calendar
                    _olItemtype = Microsoft.Office.Interop.Outlook.OlItemType.olAppointmentItem
                Case SynchronizerControl.itemType.People
                    _olItemtype = Microsoft.Office.Interop.Outlook.OlItemType.olContactItem
                Case SynchronizerControl.itemType.Tasks
                    _olItemtype = Microsoft.Office.Interop.Outlook.OlItemType.olTaskItem
            End Select
            Return _olItemtype
        End Get
    End Property

    Private ReadOnly Property IsValidFolder(ByVal folder As Microsoft.Office.Interop.Outlook.Folder) As Boolean
        Get
            Return (folder.DefaultItemType = olItemType)
        End Get
    End Property

#End Region

    Private Sub AddFolders(ByVal folders As Microsoft.Office.Interop.Outlook.Folders)
        Dim node As New TreeNode("Outlook")
        node.ForeColor = Color.Gray
        TrvFolder.Nodes.Add(node)
        AddFolders(node, folders)
        node.ExpandAll()
        SetFocus()
    End Sub

    Private Sub AddFolders(ByVal node As TreeNode, ByVal folders As Microsoft.Office.Interop.Outlook.Folders)
        For Each folder As Microsoft.Office.Interop.Outlook.Folder In folders
            Dim newnode As New TreeNode(folder.Name)

            If (IsValidFolder(folder)) Then
                ' Packs path, entry ID and store ID with "_@_" between them; DisplayFolderInfo and
                ' CloseWithReturn split on the same separator and read the parts in this order.
                newnode.Tag = folder.FolderPath & "_@_" & folder.EntryID & "_@_" & folder.StoreID
                newnode.ForeColor = Color.Black
            Else
                newnode.ForeColor = Color.Gray
            End If
            node.Nodes.Add(newnode)

            ' Only the first matching case runs, so a folder that is both the current and the
            ' default folder gets selected but is not stored as the default.
            Select Case folder.FolderPath
                Case _selector.FolderPath
                    TrvFolder.SelectedNode = newnode
                    DisplayFolderInfo()
                Case _selector.DefaultFolderPath
                    _defaultNode = newnode
            End Select

            ' Recurses after the node is attached, so subfolders appear under their parent at any
            ' depth.
            AddFolders(newnode, folder.Folders)
        Next
    End Sub

    ''' <summary>
    ''' Maps a type code to an image index, e.g. 3 gives 6; any code outside 0 to 6 gives 0.
    ''' </summary>
    Private Function f_getItemPic(ByVal ai_type As Short, ByVal ls_label As String) As Integer
        Select Case ai_type
            Case 0     ' schedule
                Return 2
            Case 1      ' note
                Return 3
            Case 2      '  contact Folders
                Return 5
            Case 3
                Return 6
            Case 4
                Return 2
            Case 5
                Return 2
            Case 6
                Return 2
        End Select
        Return 0
    End Function

    Public Sub CloseWithReturn()
        ' An empty tag means no valid folder is selected, so the form beeps and stays open.
        If Not String.IsNullOrEmpty(lblPath.Tag) Then
            Dim strData() As String = CStr(lblPath.Tag).Split(New String() {"_@_"}, StringSplitOptions.None)
            Dim strFolderName As String = strData(0)
            Dim strFolderId As String = strData(1)
            Dim strStoreId As String = strData(2)
            'Send entry id 
            _selector.EntryId = strFolderId
            _selector.StoreId = strStoreId
            ' Bind runs only after both IDs have been assigned.
            _selector.Bind()
            Me.Close()
        Else
            Beep()
        End If
    End Sub

    Private Sub BtnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnOK.Click
        CloseWithReturn()
    End Sub

    Private Sub BtnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnCancel.Click
        bCancel = True
        Me.Close()
    End Sub

    Private Sub fChooseFolder_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' Any failure while translating or reading folders is swallowed, which can leave the
            ' tree empty or partial; OK then only beeps.
            Miridor.Common.Library.CommonInfoIntradoc.TranslateFormV2(Me, Common.Db, Common.Lg)

            TrvFolder.Nodes.Clear()
            lblPath.Text = ""
            lblPath.Tag = ""

            AddFolders(Common.outlookapplication.ActiveExplorer().Session.Folders)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub TrvFolder_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TrvFolder.AfterSelect
        DisplayFolderInfo()
    End Sub

    Private Sub TrvFolder_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TrvFolder.DoubleClick
        CloseWithReturn()
    End Sub

    ''' <summary>
    ''' _selector must be set before the title is built, because FilterName reads it.
    ''' </summary>
    Sub New(ByVal selector As SynchronizerControl)
        _selector = selector
        InitializeComponent()
        Dim titleFormat As String = Miridor.Common.Library.CommonInfoIntradoc.TopMessageV2(Common.Db, "AddinOutlook", "FolderSynch", "FolderSynch", Common.Lg, "", "TopPortal")
        Me.Text = String.Format(titleFormat, FilterName)
    End Sub

    Public Sub DisplayFolderInfo()
        ' Gray nodes and the root carry no tag, so selecting one shows the red prompt and clears
        ' lblPath.Tag, which blocks OK.
        If Not IsNothing(TrvFolder.SelectedNode) AndAlso Not String.IsNullOrEmpty(TrvFolder.SelectedNode.Tag) Then
            'Show only folder name
            lblPath.Text = CStr(TrvFolder.SelectedNode.Tag).Split(New String() {"_@_"}, StringSplitOptions.None)(0)
            'Assign full data of folder
            lblPath.Tag = TrvFolder.SelectedNode.Tag
            lblPath.ForeColor = Color.Green
        Else
            Dim lg As String = Miridor.Common.Library.CommonInfoIntradoc.TopMessageV2(Common.Db, "AddinOutlook", "ChooseFolder", "ChooseFolder", Common.Lg, "", "TopPortal")
            lblPath.Text = String.Format(lg, FilterName)
            lblPath.Tag = ""
            lblPath.ForeColor = Color.Red
        End If
    End Sub

    Private Sub btDefault_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btDefault.Click
        ' If no default folder was found, this clears the selection and shows the prompt.
        TrvFolder.SelectedNode = _defaultNode
        DisplayFolderInfo()
        SetFocus()
    End Sub

    Private Sub SetFocus()
        If Not IsNothing(TrvFolder.SelectedNode) Then
            TrvFolder.SelectedNode.EnsureVisible()
            TrvFolder.Focus()
        End If
    End Sub

    Protected Overrides Sub OnClosing(ByVal e As System.ComponentModel.CancelEventArgs)
        MyBase.OnClosing(e)
        ' Closing proceeds only after Cancel or once a folder is chosen; otherwise the close,
        ' including one from the window's close box, is cancelled.
        If Not bCancel And String.IsNullOrEmpty(lblPath.Tag) Then
            e.Cancel = True
        End If
    End Sub

End Class
