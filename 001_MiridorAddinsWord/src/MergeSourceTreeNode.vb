''' <summary>
''' A checkable tree node with an integer Id and a Template string. It starts checked and keeps its
''' text from construction, so UpdateText can prefix that text with the node's 1-based position
''' among its siblings.
''' </summary>
Public Class MergeSourceTreeNode : Inherits TreeNode

#Region "fields"

    Private _initialText As String

#End Region

#Region "properties"

    Public Property Id() As Integer

#End Region

#Region "Constructors"
    ''' <summary>
    ''' Text is still empty here, so the saved text is empty and UpdateText yields just the number,
    ''' for example "2 : ".
    ''' </summary>
    Public Sub New(ByVal id As Integer)
        Me.Id = id
        SetDefaults()
    End Sub

    Public Sub New(ByVal text As String)
        Me.Text = text
        setDefaults()
    End Sub

    Public Sub New(ByVal id As Integer, ByVal text As String)
        Me.Id = id
        Me.Text = text
        setDefaults()
    End Sub
#End Region

#Region "Private Methods"
    Private Sub SetDefaults()
        Checked = True
        _initialText = Text
    End Sub
#End Region

#Region "Public Methods"
    ''' <summary>
    ''' Example: a node built with "Intro" that is third under its parent becomes "3 : Intro". A
    ''' node without a parent keeps its text.
    ''' </summary>
    Public Sub UpdateText()
        If Not IsNothing(Me.Parent) Then
            Dim nodeIndex As String = Me.Parent.Nodes.IndexOf(Me) + 1
            Dim parentNodeName As String = Me.Parent.Tag.ToString.ToLower
            Text = nodeIndex & " : " & _initialText
        End If
    End Sub
#End Region

    Public Property Template As String

End Class
