' Loads a data set through an overridable GetData and shows it as a tree with a root, sections
' grouped by field code, and leaf fields. Each leaf's checked state and position are written back
' through a stored procedure. LoadData is the entry point: subclasses supply GetData and can block
' loading through IsParametersValid. Checking a node passes down to its leaves, and reordering
' with + or - rewrites the positions of the two swapped leaves. Option Compare Text makes the
' string comparisons here ignore case, including the section lookup by field code.
Option Compare Text

Imports Miridor.Common
Imports Miridor.Common.Library
Imports System.Data.SqlClient

Public Class MergeSourceBaseControl
    Inherits BaseControl

    Private _dsData As DataSet

    Public Sub New()

        ' Cet appel est requis par le concepteur.
        InitializeComponent()

    End Sub

    Private Property dsData() As DataSet
        Get
            Return _dsData
        End Get
        Set(ByVal value As DataSet)
            _dsData = value
        End Set
    End Property
    ''' <summary>The fields of the document ("/Nom/Ville/"), read again when refresh is set.</summary>
    Default Public ReadOnly Property Item(ByVal refresh As Boolean) As String
        Get
            Return FieldSelection(refresh)
        End Get
    End Property

    ''' <summary>The fields of the document, or "" when fieldName is not one of them.</summary>
    Default Public ReadOnly Property Item(ByVal fieldName As String, ByVal refresh As Boolean) As String
        Get
            Dim selection As String = FieldSelection(refresh)
            Return If(InStr(selection, "/" & fieldName & "/", CompareMethod.Text) > 0, selection, String.Empty)
        End Get
    End Property

    Protected Overridable ReadOnly Property IsParametersValid As Boolean

        Get
            Return True

        End Get
    End Property
    ''' <summary>
    ''' A new key is built on each load from the user name followed by a yyyyMMddHHmmss stamp, so
    ''' two loads by the same user within one second share a key. When the parameters are not valid,
    ''' nothing is loaded or cleared.
    ''' </summary>
    Protected Sub LoadData()

        If IsParametersValid Then
            key = My.User.Name & Now.ToString("yyyyMMddHHmmss")
            dsData = GetData()
            BuildTree(dsData, tvData)
        End If

    End Sub
    Protected Sub ResetData()
        dsData = Nothing
    End Sub
    ''' <summary>
    ''' The base version returns a data set with no tables, which BuildTree ignores, so the current
    ''' tree stays unchanged.
    ''' </summary>
    Protected Overridable Function GetData() As System.Data.DataSet
        Return New DataSet()
    End Function

    Protected Overridable Sub MergeSourcePropertyChanged(ByVal sender As Object, ByVal e As System.ComponentModel.PropertyChangedEventArgs) Handles MyBase.PropertyChanged

    End Sub

    ''' <summary>
    ''' Row 0 becomes the root. Each later visible row becomes a leaf under a section node that is
    ''' found or created by its fldt_Code, so rows sharing a code share a section. Rows whose
    ''' tmpd_visible is false are skipped. When the data set has no rows, the tree is not cleared.
    ''' </summary>
    Private Sub BuildTree(ByVal ds As DataSet, ByVal trv As TreeView)
        Dim dataTable As DataTable
        Dim tvSec As MergeSourceTreeNode
        Dim tvNode As MergeSourceTreeNode
        Dim tvChild As MergeSourceTreeNode
        Dim tvChilds As TreeNodeCollection

        If (IsNothing(dsData) = False) Then
            If (dsData.Tables.Count > 0) Then
                If (dsData.Tables(0).Rows.Count > 0) Then
                    dataTable = dsData.Tables(0)
                    tvSec = Nothing
                    tvChild = Nothing
                    tvNode = Nothing
                    tvChilds = trv.Nodes
                    tvChilds.Clear()
                    For Each dataRow As DataRow In dataTable.Rows
                        Dim id As Integer = CType(dataRow("Id"), Integer)
                        Dim fldt_Code As String = dataRow("fldt_Code").ToString()
                        Dim fldt_Name As String = dataRow("fldt_Name").ToString()
                        Dim co_Name As String = dataRow("co_Name").ToString
                        Dim tmpd_visible As Boolean = CType(dataRow("tmpd_visible"), Boolean)
                        Dim tmpd_Tooltip As String = dataRow("tmpd_Tooltip").ToString
                        If (tmpd_visible) Then
                            Dim indexRow As Integer = dataTable.Rows.IndexOf(dataRow)
                            If (indexRow = 0) Then
                                tvSec = New MergeSourceTreeNode(id, co_Name)
                                tvSec.Tag = fldt_Code
                                trv.Nodes.Add(tvSec)
                                tvNode = CType(trv.Nodes(0), MergeSourceTreeNode)
                                tvChilds = tvNode.Nodes
                            Else
                                ' Sections are created only when no match exists, so each code has
                                ' at most one section and SingleOrDefault finds at most one.
                                tvSec = (From tvSrc As MergeSourceTreeNode In tvChilds _
                                         Where tvSrc.Tag = fldt_Code).SingleOrDefault()
                                If (IsNothing(tvSec)) Then
                                    tvSec = New MergeSourceTreeNode(String.Format("{0} - {1}", fldt_Name, fldt_Code))
                                    tvSec.Tag = fldt_Code
                                    ' Only agenda sources store a template on the section, and
                                    ' GetTemplates later reads it from the checked sections.
                                    If (Me.Type = MergeType.Agenda) Then
                                        Dim tmpd_template As String = dataRow("tmpd_template").ToString
                                        If (Not String.IsNullOrEmpty(tmpd_template)) Then
                                            tvSec.Template = tmpd_template
                                        End If
                                    End If
                                    tvChilds.Add(tvSec)
                                End If
                                tvChild = New MergeSourceTreeNode(id, co_Name)
                                tvChild.ToolTipText = tmpd_Tooltip
                                tvSec.Nodes.Add(tvChild)
                                tvChild.UpdateText()
                            End If
                        End If
                    Next
                    trv.ShowNodeToolTips = True
                    trv.ExpandAll()

                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Setting Checked on each child raises this handler again for that child, so the change flows
    ''' down to the leaves, and only nodes without children reach UpdateIndex.
    ''' </summary>
    Private Sub tvData_AfterCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvData.AfterCheck
        Me.CheckChildNodes(e.Node, e.Node.Checked)
    End Sub

    Private Sub CheckChildNodes(parentNode As MergeSourceTreeNode, status As Boolean)
        If (parentNode.Nodes.Count = 0) Then
            UpdateIndex(parentNode)
        Else
            For Each tvSub As MergeSourceTreeNode In parentNode.Nodes
                tvSub.Checked = status
            Next
        End If
    End Sub

    ''' <summary>
    ''' Collapsing is always cancelled, which keeps the tree fully expanded as BuildTree left it.
    ''' </summary>
    Private Sub tvData_BeforeCollapse(sender As Object, e As System.Windows.Forms.TreeViewCancelEventArgs) Handles tvData.BeforeCollapse
        e.Cancel = True
    End Sub

    Private Sub tvData_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles tvData.KeyPress
        Select Case e.KeyChar
            Case "+"c, "-"c
                ChangeNodeOrder(e.KeyChar)
                e.Handled = True
        End Select
    End Sub

    Private Sub ChangeNodeOrder(ByVal c As Char)

        ' Only nodes with an empty Tag can move, which are the leaves, and only when they have a
        ' sibling. The Tag test comes first, so the root, which has no parent, never reaches the
        ' Parent check.
        If Not (IsNothing(tvData.SelectedNode)) AndAlso String.IsNullOrEmpty(tvData.SelectedNode.Tag) AndAlso tvData.SelectedNode.Parent.Nodes.Count > 1 Then
            Dim tvChild As MergeSourceTreeNode = tvData.SelectedNode
            Dim tvParent As MergeSourceTreeNode = tvChild.Parent
            Dim tvOther As MergeSourceTreeNode = Nothing

            Select Case c

                Case "+"c
                    tvOther = tvChild.NextNode

                Case "-"c
                    tvOther = tvChild.PrevNode

            End Select

            If Not (IsNothing(tvOther)) Then

                ' With children A, B, C and B selected, + finds C at index 2, removes B to leave
                ' A, C, then inserts B at 2 to give A, C, B. With -, it finds A at index 0 and
                ' ends as B, A, C.
                Dim indexOther As Integer = tvParent.Nodes.IndexOf(tvOther)

                tvParent.Nodes.Remove(tvChild)
                tvParent.Nodes.Insert(indexOther, tvChild)

                tvOther.UpdateText()
                tvChild.UpdateText()

                ' The moved node is selected again so that further key presses act on it.
                tvData.SelectedNode = tvChild

                UpdateIndex(tvOther)
                UpdateIndex(tvChild)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Writes the node's id, checked state and 1-based position among its siblings through the
    ''' stored procedure, with 1 for a node without a parent. CInt(True) is -1 in Visual Basic, so a
    ''' checked node passes -1, which the Boolean parameter takes as true, and an unchecked node
    ''' passes 0.
    ''' </summary>
    Public Sub UpdateIndex(ByVal node As MergeSourceTreeNode)

        Dim id As Integer = node.Id
        Dim indice As Integer
        Dim Selected As Integer = CInt(node.Checked)

        If Not (IsNothing(node.Parent)) Then
            indice = node.Parent.Nodes.IndexOf(node) + 1
        Else
            indice = 1
        End If

        Dim command As SqlCommand
        command = Db.GetStoredProcCommand("[PelsaVan].[TempDataSetParties]")

        Db.AddInParameter(command, "@id", DbType.Int32, id)
        Db.AddInParameter(command, "@Selected", DbType.Boolean, Selected)
        Db.AddInParameter(command, "@indice", DbType.Int32, indice)
        Db.ExecuteNonQuery(command)

    End Sub

End Class
