' Lets the user pick a folder path from a hierarchy returned by the idt_GetTree stored procedure.
' On load the data set is fetched, bound to TrvPath and fully expanded. Each selection change
' stores the node's full path plus a trailing backslash in SelectedPath, which callers read after
' the form closes by double-click or the select button.
Imports TopSystem.Windows
Imports TopSystem.Windows.TreeView
Public Class TreeView

    Inherits System.Windows.Forms.Form

#Region "Variables"
    Private _selectedPath As String
    ''' <summary>
    ''' Filled by FillTree and bound by BuildTree, so FillTree has to run first.
    ''' </summary>
    Private _dsTree As DataSet = Nothing
#End Region


#Region "Properties"

    ''' <summary>
    ''' Gets or sets the selectedPath property 
    ''' </summary>
    ''' 
    Public Property SelectedPath() As String
        Get
            Return _selectedPath
        End Get
        Set(ByVal value As String)
            _selectedPath = value
        End Set
    End Property

#End Region

#Region "Events"

#Region "Tree"

    Private Sub TrvFolders_TreeViewDoubClick(ByVal sender As Object, ByVal ev As System.EventArgs) Handles TrvPath.TreeViewDoubleClickChanged
        ' A node whose FullPath is Root\Docs yields Root\Docs\ before the form closes.
        SelectedPath = String.Format("{0}\", TrvPath.SelectedNode.FullPath)
        Me.Close()
    End Sub

#End Region

    Private Sub TreeView_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FillTree()
        BuildTree()
        TrvPath.ExpandAll()
      
        If TrvPath.Nodes.Count > 0 Then
            TrvPath.SelectedNode = TrvPath.Nodes(0)
        End If

    End Sub

#End Region

#Region "Methods"

    Private Sub BuildTree()
        ' The key, relation and displayed-value names below must match what idt_GetTree returns
        ' for DataBind to build the hierarchy.
        TrvPath.DataSource = _dsTree
        TrvPath.KeyName = "idt_Code"
        TrvPath.RelationName = "idt_Relation"
        TrvPath.ValueName = "idt_Lib"
        TrvPath.DataBind()
    End Sub

    Private Sub FillTree()
        _dsTree = Db.ExecuteDataSet(CommandType.StoredProcedure, "[dbo].[idt_GetTree]")
    End Sub


    Private Sub TrvFolders_TreeViewSelectionChanged(ByVal sender As Object, ByVal ev As System.Windows.Forms.TreeViewEventArgs) Handles TrvPath.TreeViewSelectionChanged
        SelectedPath = String.Format("{0}\", ev.Node.FullPath)
    End Sub

    Private Sub btSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btSelect.Click
        Me.Close()

    End Sub

    Protected Overrides Sub OnFormClosing(ByVal e As System.Windows.Forms.FormClosingEventArgs)
        ' Clears Cancel before the base class raises FormClosing, so both close paths end the
        ' form.
        e.Cancel = False
        MyBase.OnFormClosing(e)
    End Sub


#End Region

End Class
