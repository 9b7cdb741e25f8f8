' Lets the user pick a case code, shows that case's folders from the Intradoc table as a tree, and
' lists the selected folder's files in a grid filtered by the host application. Choosing a case in
' SAffaire raises GetingResult, which sets gestdoc.aff_Code and calls FillTree. FillTree loads
' _dsTree, and BuildTree turns each row's id_path into nodes. Selecting a node filters _dsTree in
' memory to fill DGFolder. Grid clicks set FullPath or add and remove paths in _ListFullPath,
' which BtAdd then attaches to the Outlook mail. The gestdoc values set in the constructor are
' read by Load and by every handler after it.
Imports Miridor.Common.Library
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.IO
Imports System.Windows.Forms
Imports TopSystem.Windows
Imports TopSystem.Windows.Forms
Imports TopSystem.Windows.ToolTip
Imports System.Data.Common
Imports System.Drawing
Imports Outlook = Microsoft.Office.Interop.Outlook

Public Class FrmOpenDoc
#Region "Variable"
    Private webBrowser1 As WebBrowser
    Private toolTip As WebBrowserToolTip
    ''' <summary>
    ''' Holds the rows of the last FillTree. It is Nothing until a case is chosen, and the selection
    ''' handler skips its work while it is.
    ''' </summary>
    Private _dsTree As DataSet = Nothing
    Private _FrmDisplayDoc As FrmDisplayDoc = Nothing
    Private displayClick As Integer = 0

    Private _FullPath As String

    Private _ExtFilter As String
    ''' <summary>
    ''' Full paths of the rows whose check box is ticked. The list is created in Load, so it is
    ''' Nothing before Load runs.
    ''' </summary>
    Private _ListFullPath As List(Of String)
#End Region

#Region "Property"
    ''' <summary>
    ''' Has no field behind it; it reads and writes the SAffaire control's text directly.
    ''' </summary>
    Property aff_code() As String
        Get
            Return SAffaire.Text
        End Get
        Set(ByVal value As String)
            SAffaire.Text = value
        End Set
    End Property
    ''' <summary>
    ''' Path of the last clicked file, built as pathRoot, the selected node's path and the file
    ''' name. Cancel empties it before closing.
    ''' </summary>
    Property FullPath() As String
        Get
            Return _FullPath
        End Get

        Set(ByVal value As String)
            _FullPath = value
        End Set
    End Property

    Property ExtFilter() As String
        Get
            Return _ExtFilter
        End Get
        Set(ByVal value As String)
            _ExtFilter = value
        End Set
    End Property

    Property ListFullPath() As List(Of String)
        Get
            Return _ListFullPath
        End Get
        Set(ByVal value As List(Of String))
            _ListFullPath = value
        End Set
    End Property
#End Region

#Region "Method"
    'function which filling dataset
    Private Sub FillTree()
        ' The replace strips "pathRoot\case\" from id_location, leaving the folder path below the
        ' case. For example, root "D:\Docs", case "A12" and location
        ' "D:\Docs\A12\Courrier\Sortant\" give "Courrier\Sortant\". Files stored directly in the
        ' case folder give an empty id_path.
        Dim sql As String
        'Map available path (id_location) and selectedNode.FullName to find the right  
        sql = "select aff_code,(replace((id_location), @pathRoot + '\' + @affCode + '\' ,'')) as id_path,id_filename, id_comment, id_outlook, dCreate, dUpdate " & _
               " from Intradoc where aff_code = @affCode and id_location like @pathRoot + '\' + @affCode + '%' order by aff_code, id_path, id_filename"

        Dim cmd As DbCommand = Db.GetSqlStringCommand(sql)
        ' Both values are bound as parameters rather than joined into the SQL text.
        Db.AddInParameter(cmd, "@pathRoot", DbType.String, gestdoc.pathRoot)
        Db.AddInParameter(cmd, "@affCode", DbType.String, gestdoc.aff_Code)

        'Store values in the dataset
        _dsTree = Db.ExecuteDataSet(cmd)
        'build tree with previous founded values.
        BuildTree()
    End Sub

    ''' <summary>
    ''' Rebuilds the whole tree on each call under one root node, whose key and text are the case
    ''' code. Each row's id_path becomes one node per path prefix. For example, "Courrier\Sortant\"
    ''' splits into {"Courrier","Sortant"}, giving key "Courrier" under the root and key
    ''' "Courrier\Sortant" under it. Rows that repeat a path add no nodes, and an empty id_path adds
    ''' nothing beyond the root.
    ''' </summary>
    Private Sub BuildTree()
        TrvFolders.Nodes.Clear()


        If _dsTree IsNot Nothing Then
            Dim Root As TreeNode = TrvFolders.Nodes.Add(gestdoc.aff_Code, gestdoc.aff_Code)
            For Each r As DataRow In _dsTree.Tables(0).Rows
                Dim ParentKey As String = Nothing
                Dim Folders As String() = r("id_path").ToString.Split(New Char() {"\"c},
                                                       StringSplitOptions.RemoveEmptyEntries)
                For i As Integer = 0 To Folders.Length - 1
                    Dim folder As String = Folders(i)
                    ' A folder's key is its path below the case ("Courrier\Sortant"), so folders of
                    ' the same name at different levels stay apart.
                    Dim key As String = String.Join("\", Folders, 0, i + 1)
                    ' For i = 0 this is an empty string; it is only used when i > 0.
                    ParentKey = String.Join("\", Folders, 0, i)
                    ' RemoveEmptyEntries drops empty segments but not blank ones, so the Trim test
                    ' skips segments made only of spaces.
                    If (folder.Trim <> "") And i = 0 Then
                        ' Find searches the whole tree by key, so a folder already present is not
                        ' added again.
                        Dim found As TreeNode() = TrvFolders.Nodes.Find(key, True)
                        If found.Length = 0 Then
                            Root.Nodes.Add(key, folder)
                        End If
                    ElseIf (folder.Trim <> "") And i > 0 Then
                        Dim found As TreeNode() = TrvFolders.Nodes.Find(key, True)
                        If found.Length = 0 Then
                            Dim parents As TreeNode() = TrvFolders.Nodes.Find(ParentKey, True)
                            If parents.Length = 0 Then
                                ' If the parent is not in the tree yet, the folder is added at
                                ' top level, beside the case root.
                                TrvFolders.Nodes.Add(key, folder)
                            Else

                                parents(0).Nodes.Add(key, folder)
                            End If

                        Else

                            ' The key exists somewhere in the tree, for instance at top level. A
                            ' further node is still added under the parent unless the parent's own
                            ' subtree already holds that key.
                            Dim parents As TreeNode() = TrvFolders.Nodes.Find(ParentKey, True)
                            If parents.Length > 0 Then

                                If parents(0).Nodes.Find(key, True).Length = 0 Then
                                    parents(0).Nodes.Add(key, folder)
                                End If
                            End If

                        End If

                    End If


                Next
            Next
        End If

        ' Expanding every node shows all folders without the user opening them.
        TrvFolders.ExpandAll()
    End Sub

#End Region

#Region "Events"
    ''' <summary>
    ''' The node's FullPath starts with the root text, the case code. Splitting on "A12\" turns
    ''' "A12\Courrier\Sortant" into "Courrier\Sortant", and the root alone gives "A12", which is
    ''' then cleared to "". A top-level node outside the root has no such prefix and keeps its whole
    ''' path.
    ''' </summary>
    Private Sub TrvFolders_TreeViewSelectionChanged(ByVal sender As Object, ByVal ev As System.Windows.Forms.TreeViewEventArgs) Handles TrvFolders.TreeViewSelectionChanged
        DGFolder.Rows.Clear()
        Dim caseSeparator As String() = New String() {gestdoc.aff_Code.Trim() & "\"}

        Dim subFolder = ev.Node.FullPath.Split(caseSeparator, StringSplitOptions.RemoveEmptyEntries)(0)

        If subFolder.Trim = gestdoc.aff_Code.Trim Then
            subFolder = ""
        End If
        If _dsTree IsNot Nothing Then
            Dim RowQuery As IEnumerable(Of DataRow)
            ' App is compared here exactly as stored, without ToLower. Word, Excel and PowerPoint
            ' keep only their own extensions and match id_path case-sensitively. Any other value,
            ' such as "outlook", keeps every file and compares paths ignoring case.
            Select Case gestdoc.App
                Case "word"
                    ' The extension is the part after the last dot: "report.v2.docx" gives "docx".
                    RowQuery = From row As DataRow In _dsTree.Tables(0).Rows
                           Where row("id_path").ToString.Equals(If(String.IsNullOrEmpty(subFolder), "", subFolder & "\")) And
                           (IO.Path.GetExtension(row("id_filename").ToString).TrimStart("."c).Trim().ToLower().Equals("docx") Or
                           IO.Path.GetExtension(row("id_filename").ToString).TrimStart("."c).Trim().ToLower().Equals("doc") Or
                           IO.Path.GetExtension(row("id_filename").ToString).TrimStart("."c).Trim().ToLower().Equals("dot") Or
                           IO.Path.GetExtension(row("id_filename").ToString).TrimStart("."c).Trim().ToLower().Equals("dotx"))
                Case "excel"
                    RowQuery = From row As DataRow In _dsTree.Tables(0).Rows
                           Where row("id_path").ToString.Equals(If(String.IsNullOrEmpty(subFolder), "", subFolder & "\")) And
                           (IO.Path.GetExtension(row("id_filename").ToString).TrimStart("."c).Trim().ToLower().Equals("xlsx") Or
                           IO.Path.GetExtension(row("id_filename").ToString).TrimStart("."c).Trim().ToLower().Equals("xls"))
                Case "powerpoint"
                    RowQuery = From row As DataRow In _dsTree.Tables(0).Rows
                          Where row("id_path").ToString.Equals(If(String.IsNullOrEmpty(subFolder), "", subFolder & "\")) And
                          (IO.Path.GetExtension(row("id_filename").ToString).TrimStart("."c).Trim().ToLower().Equals("pptx") Or
                          IO.Path.GetExtension(row("id_filename").ToString).TrimStart("."c).Trim().ToLower().Equals("ppt"))
                Case Else
                    RowQuery = From row As DataRow In _dsTree.Tables(0).Rows
                        Where row("id_path").ToString.ToLower.Equals(If(String.IsNullOrEmpty(subFolder), "", subFolder.ToLower & "\"))
            End Select

            ' The query is deferred and only runs at the ToList below. Each field goes through
            ' ToString, so a database null becomes an empty string.
            Dim filesFound = RowQuery.Select(Function(row)
                                                Dim fileItem As New FileModel
                                                fileItem.id_filename = row("id_filename").ToString
                                                fileItem.id_comment = row("id_comment").ToString
                                                fileItem.dCreate = row("dCreate").ToString
                                                fileItem.dUpdate = row("dUpdate").ToString
                                                Return fileItem
                                            End Function)

            For Each foundFile In filesFound.ToList()
                ' Any extension not listed below keeps the txt icon.
                Dim Icon As Bitmap = My.Resources.txt
                Select Case IO.Path.GetExtension(foundFile.id_filename).TrimStart("."c).Trim().ToLower()
                    Case "txt"

                        Icon = My.Resources.txt
                        'If there is a file .msg with same name use IconMsg and display Msg
                        'file.
                        If File.Exists(gestdoc.pathRoot + "\" + gestdoc.aff_Code + "\" + subFolder + "\" + foundFile.id_filename.Replace(".txt", ".msg")) Then
                            foundFile.id_filename = foundFile.id_filename.Replace(".txt", ".msg")
                            Icon = My.Resources.msg
                        End If
                    Case "jpg"
                        Icon = My.Resources.jpg
                    Case "png"
                        Icon = My.Resources.png
                    Case "docx", "doc", "dot", "dotx"
                        Icon = My.Resources.word

                    Case "xls", "xlsx"
                        Icon = My.Resources.excel
                    Case "ppt", "pptx"
                        Icon = My.Resources.powerpoint

                    Case "pdf"
                        Icon = My.Resources.pdf
                    Case "msg"
                        Icon = My.Resources.msg

                End Select

                ' Column 0 is the check box read by CellContentClick, and column 1 is the file
                ' name read back by both click handlers.
                Me.DGFolder.Rows.Add(Nothing, foundFile.id_filename, Icon, foundFile.id_comment, foundFile.dCreate, foundFile.dUpdate)
            Next

        End If

    End Sub

    ''' <summary>
    ''' Fills the shared gestdoc values that Load and every handler read later. For Outlook,
    ''' Document must be an Outlook.MailItem, or DirectCast throws. The case code comes from the
    ''' subject through getAffCode, and the previous aff_Code is kept when that returns "". IIf
    ''' evaluates all its arguments, so getAffCode runs twice.
    ''' </summary>
    Public Sub New(ByVal us_code As String, ByVal App As String, ByVal sysDep As String, ByVal sysYear As String, ByVal ColLg As String, ByVal Document As Object, ByVal ExtFilter As String)
        Me.InitializeComponent()
        Call CreateLogFile()
        gestdoc.us_Code = us_code
        gestdoc.App = App
        gestdoc.Doc = Document
        gestdoc.sysDep = sysDep
        gestdoc.sysYear = sysYear
        gestdoc.ColLg = ColLg

        If gestdoc.App.ToLower() = "outlook" Then
            Dim MessageSub As String = DirectCast(Document, Outlook.MailItem).Subject
            gestdoc.aff_Code = IIf(gestdoc.getAffCode(MessageSub) = "", gestdoc.aff_Code, gestdoc.getAffCode(MessageSub)).ToString()
        End If
        Me.ExtFilter = ExtFilter
    End Sub

    ''' <summary>
    ''' Translates the form's texts and sets up the case search control from gestdoc. Assigning
    ''' aff_code writes the case code into SAffaire. Outside Outlook the add button is relabelled to
    ''' open.
    ''' </summary>
    Private Sub FrmOpenDoc_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call CommonInfoIntradoc.TranslateFormV2(Me, Db, gestdoc.ColLg)
        _ListFullPath = New List(Of String)()
        Me.lblPath.Text = gestdoc.getPath()

        Me.aff_code = gestdoc.aff_Code
        Me.SAffaire.PSName = "PELSAVAN-AFF"
        Me.SAffaire.SysDep = gestdoc.sysDep
        Me.SAffaire.User = gestdoc.us_Code

        If gestdoc.App.ToLower() <> "outlook" Then
            Me.BtAdd.Text = "Ouvrir"
        End If
    End Sub

    ''' <summary>
    ''' Keeps the display form docked against the right edge of this form whenever this form moves.
    ''' </summary>
    Private Sub FrmOpenDoc_LocationChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.LocationChanged
        If Not _FrmDisplayDoc Is Nothing Then
            _FrmDisplayDoc.SetDesktopLocation(Me.Location.X + Me.Size.Width, Me.Location.Y)
        End If
    End Sub

    Private Sub DisplayDocClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs)
        displayClick = 0
    End Sub

    ''' <summary>
    ''' A Nothing result turns the search text red and leaves the tree as it was. Any exception,
    ''' including one from FillTree, is shown in a message box rather than raised.
    ''' </summary>
    Private Sub SAffaire_GetingResult(ByVal sender As System.Object, ByVal ev As TopSystem.Windows.Forms.ResultEventArgs) Handles SAffaire.GetingResult
        Try
            If ev.Result IsNot Nothing Then
                SAffaire.ForeColor = Color.Black
                gestdoc.aff_Code = ev.Result("aff_Code").Trim()
                Me.lblAffName.Text = ev.Result("aff_Name")
                FillTree()
            Else
                SAffaire.ForeColor = Color.Red
            End If

            If gestdoc.App = "outlook" Then
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' gestdoc.aff_Code follows the typed text before any result arrives, while the tree is rebuilt
    ''' only in GetingResult.
    ''' </summary>
    Private Sub SAffaire_SearchChanged(ByVal sender As Object, ByVal ev As EventArgs) Handles SAffaire.SearchChanged

        gestdoc.aff_Code = CType(sender, TextBox).Text
    End Sub

    Private Sub BtCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtCancel.Click
        Me.FullPath = String.Empty
        Me.Close()
    End Sub

    Private Sub BtAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtAdd.Click
        ' FullPath is the last clicked file; Outlook adds the checked files whatever it is.
        Dim chosenFile As New FileInfo(FullPath)
        ' Outside Outlook, the form acts only when FullPath names an existing file longer than
        ' zero bytes.
        If gestdoc.App.ToLower() = "outlook" OrElse (chosenFile.Exists AndAlso chosenFile.Length > 0) Then
            Select Case gestdoc.App.ToLower()
                Case "outlook"
                    For Each finfo As String In _ListFullPath
                        CType(gestdoc.Doc, Outlook.MailItem).Attachments.Add(finfo)
                    Next
                    ' The list is emptied once its files are attached, so a reopened selection
                    ' starts empty.
                    _ListFullPath.Clear()
                    Me.Close()
                ' Word, Excel and PowerPoint only close the form; FullPath keeps the chosen path.
                Case "word"
                    Me.Close()
                Case "excel"
                    Me.Close()
                Case "powerpoint"
                    Me.Close()

            End Select
        End If

    End Sub

    ''' <summary>
    ''' Ignores the header row (index -1) and the check box column 0. For example, root "D:\Docs",
    ''' node "A12\Courrier" and file "x.docx" give "D:\Docs\A12\Courrier\x.docx". This relies on a
    ''' node being selected, which is the only way rows get into the grid.
    ''' </summary>
    Private Sub DGFolder_CellClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGFolder.CellClick
        If e.RowIndex <> -1 AndAlso e.ColumnIndex > 0 Then

            If gestdoc.App.ToLower() <> "outlook" Then
                Me.BtAdd.Enabled = True
            End If
            Dim Filename As String = Me.DGFolder.Rows(e.RowIndex).Cells(1).Value.ToString.Trim()
            FullPath = gestdoc.pathRoot + "\" + TrvFolders.SelectedNode.FullPath + "\" + Filename
        End If

    End Sub

    Private Sub DGFolder_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGFolder.CellContentClick
        If e.ColumnIndex = 0 And e.RowIndex >= 0 Then
            ' CellContentClick fires before the check box edit is committed. Committing first
            ' makes CurrentCell.Value hold the new ticked state.
            DGFolder.CommitEdit(DataGridViewDataErrorContexts.Commit)
            Dim Filename As String = Me.DGFolder.Rows(e.RowIndex).Cells(1).Value.ToString.Trim()
            FullPath = gestdoc.pathRoot + "\" + TrvFolders.SelectedNode.FullPath + "\" + Filename


            If CBool(DGFolder.CurrentCell.Value) Then
                ListFullPath.Add(FullPath)
                BtAdd.Enabled = True
            ElseIf ListFullPath.Find(Function(n As String) n.Equals(FullPath)) <> String.Empty Then
                ListFullPath.Remove(FullPath)
                If ListFullPath.Count = 0 Then
                    Me.BtAdd.Enabled = False
                End If

            End If
            ' The button stays enabled while any ticked path remains.
            If ListFullPath.Count > 0 Then
                BtAdd.Enabled = True

            End If


        End If

    End Sub
#End Region

End Class
