Imports System.IO

<Collection("Word")>
Public Class LetterTests
    Private ReadOnly word As WordHost

    Public Sub New(word As WordHost)
        Me.word = word
        word.CloseAll()
    End Sub

    <Fact>
    Public Sub LetterForACaseShowsItsPartiesAndMergesTheOnesChecked()
        Dim code = NewCaseWithAdverseParty()
        Dim template = WordHost.Template(Path.Combine(Path.GetTempPath(), "miridor-letters", code), "Lettre.dotx",
                                         "{ MERGEFIELD aff_Name }: { MERGEFIELD par1_Nom }" & vbCrLf)
        word.Word.Documents.Open(template)

        CType(word.Host.AutomationObject, IPelsaVan).LetterCase(code)
        Pump()

        Dim pane = CType(word.AddIn.PelsaVanPane.Control, MergePane)
        Dim tree = Find(Of TreeView)(pane, "tvData")
        Assert.Equal("Case " & code, tree.Nodes(0).Text)
        Dim parties = tree.Nodes(0).Nodes(0).Nodes
        Assert.Equal({"1 : Adverse of " & code, "2 : Client of " & code}, parties.Cast(Of TreeNode).Select(Function(n) n.Text))
        Tick(tree, parties(0), False)
        MergeFrom(pane)

        Assert.Equal("Case " & code & ": Client of " & code & vbCrLf, word.Word.ActiveDocument.Text)
    End Sub

End Class
