Imports System.IO

<Collection("Word")>
Public Class MailingTests
    Private ReadOnly word As WordHost

    Public Sub New(word As WordHost)
        Me.word = word
        word.CloseAll()
    End Sub

    <Fact>
    Public Sub MailingToThePartiesOfACaseMakesOneLetterForEachPartyChecked()
        Dim code = NewCase()
        Execute("insert into Contact (co_Code, co_Full) values (@p0, @p1)", "D" & code, "Adverse of " & code)
        Execute("insert into AffaireClient (aff_Code, co_Code) values (@p0, @p1)", code, "D" & code)
        Dim template = WordHost.Template(Path.Combine(Path.GetTempPath(), "miridor-mailings", code), "Mailing.dotx",
                                         "{ MERGEFIELD LibFaillite }{ MERGEFIELD aff_Name }: { MERGEFIELD par1_Nom }" & vbCrLf)
        word.Word.Documents.Open(template)

        CType(word.Host.AutomationObject, IPelsaVan).MailingParties(code)
        Pump()

        Dim pane = CType(word.Panes().Single().Control, MergePane)
        Dim tree = Find(Of TreeView)(pane, "tvData")
        For Each party As TreeNode In tree.Nodes(0).Nodes(0).Nodes
            party.Checked = True
            Raise(tree, "OnAfterCheck", New TreeViewEventArgs(party, TreeViewAction.ByMouse))
        Next
        WhenShown(Of Form)(Sub(box) box.Close(), Function(f) f.GetType().Name = "MessageBoxForm")
        Find(Of Button)(pane, "btMerge").PerformClick()

        Assert.Equal("Case " & code & ": Adverse of " & code & vbCrLf & vbFormFeed & "Case " & code & ": Client of " & code & vbCrLf, word.Word.ActiveDocument.Text)
    End Sub

End Class
