' Stand-in for TopSystem.Windows.TreeView: a WinForms tree bound to a DataSet by key, relation
' (parent key) and value (label) columns, with lookups by path.
Namespace TopSystem.Windows

    Public Class TreeView
        Inherits System.Windows.Forms.TreeView

        Public Property DataSource As Object
        Public Property KeyName As String
        Public Property RelationName As String
        Public Property ValueName As String
        ''' <summary>The folder that SearchPath puts before a node's path, when set.</summary>
        Public Property FullPath As String

        Public Event TreeViewSelectionChanged(sender As Object, ev As TreeViewEventArgs)
        Public Event TreeViewDoubleClickChanged(sender As Object, ev As EventArgs)

        ''' <summary>
        ''' One node per row (Name: key, Text: value) under the row of its relation key; a row
        ''' without a known parent is a root.
        ''' </summary>
        Public Sub DataBind()
            Nodes.Clear()
            Dim table As DataTable = If(TypeOf DataSource Is DataSet, CType(DataSource, DataSet).Tables(0), TryCast(DataSource, DataTable))
            If table Is Nothing Then Return
            Dim byKey As New Dictionary(Of String, TreeNode)(StringComparer.OrdinalIgnoreCase)
            For Each row As DataRow In table.Rows
                Dim key = CStr(row(KeyName)).Trim()
                byKey(key) = New TreeNode(CStr(row(ValueName)).Trim()) With {.Name = key, .Tag = row}
            Next
            For Each node In byKey.Values
                Dim parentKey = If(IsDBNull(CType(node.Tag, DataRow)(RelationName)), "", CStr(CType(node.Tag, DataRow)(RelationName)).Trim())
                Dim parent As TreeNode = Nothing
                If parentKey <> "" AndAlso Not parentKey.Equals(node.Name, StringComparison.OrdinalIgnoreCase) AndAlso byKey.TryGetValue(parentKey, parent) Then
                    parent.Nodes.Add(node)
                Else
                    Nodes.Add(node)
                End If
            Next
        End Sub

        ''' <summary>
        ''' The node whose path (labels joined by "\"), else key, else label is the one given;
        ''' Nothing when none.
        ''' </summary>
        Public Function SearchNode(path As String, searchAllChildren As Boolean) As TreeNode
            If String.IsNullOrEmpty(path) Then Return Nothing
            Dim wanted = path.Trim().TrimEnd("\"c)
            Dim all = AllNodes(Nodes, searchAllChildren).ToList()
            Return If(all.FirstOrDefault(Function(n) n.FullPath.Equals(wanted, StringComparison.OrdinalIgnoreCase)),
                   If(all.FirstOrDefault(Function(n) n.Name.Equals(wanted, StringComparison.OrdinalIgnoreCase)),
                      all.FirstOrDefault(Function(n) n.Text.Equals(wanted, StringComparison.OrdinalIgnoreCase))))
        End Function

        ''' <summary>The path of the node that SearchNode finds, after FullPath when set; "" when none.</summary>
        Public Function SearchPath(path As String, searchAllChildren As Boolean) As String
            Dim node = SearchNode(path, searchAllChildren)
            If node Is Nothing Then Return ""
            Return If(String.IsNullOrEmpty(FullPath), node.FullPath, FullPath.TrimEnd("\"c) & "\" & node.FullPath)
        End Function

        Private Shared Iterator Function AllNodes(nodes As TreeNodeCollection, deep As Boolean) As IEnumerable(Of TreeNode)
            For Each node As TreeNode In nodes
                Yield node
                If deep Then
                    For Each child In AllNodes(node.Nodes, True)
                        Yield child
                    Next
                End If
            Next
        End Function

        Protected Overrides Sub OnAfterSelect(e As TreeViewEventArgs)
            MyBase.OnAfterSelect(e)
            RaiseEvent TreeViewSelectionChanged(Me, e)
        End Sub

        Protected Overrides Sub OnDoubleClick(e As EventArgs)
            MyBase.OnDoubleClick(e)
            If SelectedNode IsNot Nothing Then RaiseEvent TreeViewDoubleClickChanged(Me, e)
        End Sub
    End Class

End Namespace
