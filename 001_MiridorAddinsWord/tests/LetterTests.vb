Imports System.IO

<Collection("Word")>
Public Class LetterTests
    Private ReadOnly word As WordHost

    Public Sub New(word As WordHost)
        Me.word = word
        ' The test starts with no open document and the add-in's stored values emptied.
        word.CloseAll()
    End Sub

    <Fact>
    Public Sub LetterForACaseShowsItsPartiesAndMergesTheOnesChecked()
        Dim code = NewCaseWithAdverseParty()
        ' A quote in a value reaches the letter as it is.
        Execute("update Affaire set aff_Name = @p1 where aff_Code = @p0", code, "Case " & code & " ""B""")
        Dim template = WordHost.Template(Path.Combine(Path.GetTempPath(), "miridor-letters", code), "Lettre.dotx",
                                         "{ MERGEFIELD aff_Name }: { MERGEFIELD par1_Nom }" & vbCrLf)
        word.Word.Documents.Open(template)

        CType(word.Host.AutomationObject, IPelsaVan).LetterCase(code)
        Pump()

        Dim pane = CType(word.AddIn.PelsaVanPane.Control, MergePane)
        Dim tree = Find(Of TreeView)(pane, "tvData")
        Assert.Equal("Case " & code & " ""B""", tree.Nodes(0).Text)
        Dim parties = tree.Nodes(0).Nodes(0).Nodes
        ' Parties are listed as "n : name", adverse first. Both start ticked, since only the
        ' adverse one is unticked below.
        Assert.Equal({"1 : Adverse of " & code, "2 : Client of " & code}, parties.Cast(Of TreeNode).Select(Function(n) n.Text))
        ' With the adverse party unticked, the client is the only party left, so it becomes par1
        ' in the merge.
        Tick(tree, parties(0), False)
        MergeFrom(pane)

        Assert.Equal("Case " & code & " ""B"": Client of " & code & vbCrLf, word.Word.ActiveDocument.Text)
        ' The pane previews the record merged, field by field; a double-click there opens no block.
        Dim preview = Find(Of DataGridView)(pane, "dgPreview")
        ' The preview lists each merged field as Code and Valeur. par1_Nom holds the client, as
        ' the one party ticked.
        Assert.Contains("par1_Nom=Client of " & code, preview.Rows.Cast(Of DataGridViewRow).Select(Function(r) Convert.ToString(r.Cells("Code").Value) & "=" & Convert.ToString(r.Cells("Valeur").Value)))
        preview.Rows(0).Selected = True
        Raise(preview, "OnDoubleClick", EventArgs.Empty)
    End Sub

    <Fact>
    Public Sub LetterForAContactFoundInTheContactBox()
        Dim code = NewCase()
        word.Word.Documents.Open(WordHost.Template(Path.Combine(Path.GetTempPath(), "miridor-letters", code), "Contact.dotx", "{ MERGEFIELD cont1_Nom }" & vbCrLf))
        word.Host.Click("btLetter")
        Dim pane = CType(word.AddIn.PelsaVanPane.Control, MergePane)
        Dim search = Find(Of TopSystem.Windows.Forms.Search)(pane, "txtCoCode")

        ' The code is typed into the inner box. Leave and then Validating are raised as a change
        ' of focus would raise them, so the contact is looked up.
        search.Search.Text = "C" & code
        Raise(search.Search, "OnLeave", EventArgs.Empty)
        Raise(search, "OnValidating", New ComponentModel.CancelEventArgs())
        MergeFrom(pane)

        Assert.Equal("Client of " & code & vbCrLf, word.Word.ActiveDocument.Text)
    End Sub

End Class
