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
        Dim code = NewCaseWithAdverseParty()
        Dim template = WordHost.Template(Path.Combine(Path.GetTempPath(), "miridor-mailings", code), "Mailing.dotx",
                                         "{ MERGEFIELD LibFaillite }{ MERGEFIELD aff_Name }: { MERGEFIELD par1_Nom }" & vbCrLf)
        word.Word.Documents.Open(template)

        ' Nothing is ticked by hand. Each party of the case gets its own letter, adverse first,
        ' and the letters are separated by a form feed.
        CType(word.Host.AutomationObject, IPelsaVan).MailingParties(code)
        Pump()

        Dim pane = CType(word.AddIn.PelsaVanPane.Control, MergePane)
        MergeFrom(pane)

        Assert.Equal("Case " & code & ": Adverse of " & code & vbCrLf & vbFormFeed & "Case " & code & ": Client of " & code & vbCrLf, word.Word.ActiveDocument.Text)
    End Sub

    <Fact>
    Public Sub MailingToTheCreditorsOfACaseTakesThoseOfTheCategoryChosen()
        Dim code = NewCase()
        Execute("delete from dd_ListItems where dd_Type = 'MailingCreanciersType'")
        ' The creditor categories are reset to exactly two French items, H and O, which cbFilter
        ' offers.
        Execute("insert into dd_ListItems (dd_Type, lg_Code, dd_Code, dd_Label) values ('MailingCreanciersType', 'FR', 'H', 'Hypothécaires'), ('MailingCreanciersType', 'FR', 'O', 'Ordinaires')")
        Execute("insert into Contact (co_Code, co_Full) values (@p0, @p1)", "D" & code, "Adverse of " & code)
        ' The adverse contact is an H creditor and the client an O creditor. Each filter value
        ' therefore shows one of them.
        Execute("insert into Creancier (aff_Code, co_Code, crc_Type) values (@p0, @p1, 'H'), (@p0, @p2, 'O')", code, "D" & code, "C" & code)
        Dim template = WordHost.Template(Path.Combine(Path.GetTempPath(), "miridor-mailings", code), "Creanciers.dotx",
                                         "{ MERGEFIELD LibFaillite }{ MERGEFIELD aff_Name }: { MERGEFIELD crc1_Nom }" & vbCrLf)
        word.Word.Documents.Open(template)

        word.Host.Click("btMailingCreditors")
        Dim pane = CType(word.AddIn.PelsaVanPane.Control, MergePane)
        Dim search = Find(Of Control)(pane, "txtAffCode")
        ' The case is searched in the department of the pane, also once it changes.
        pane.MergeSourceControl.sysdep = "001"
        ' Changing sysdep on the merge source is passed on to the case search box.
        Assert.Equal("001", CType(search, TopSystem.Windows.Forms.Search).SysDep)
        ' The department is set back to 000 so that the search finds the case.
        pane.MergeSourceControl.sysdep = "000"
        search.Text = code
        Raise(search, "OnValidating", New ComponentModel.CancelEventArgs())
        Dim tree = Find(Of TreeView)(pane, "tvData")
        Find(Of ComboBox)(pane, "cbFilter").SelectedValue = "H"
        ' Filter H lists only the adverse contact.
        Assert.Equal({"1 : Adverse of " & code}, tree.Nodes(0).Nodes(0).Nodes.Cast(Of TreeNode).Select(Function(n) n.Text))
        ' Filter O is chosen before merging, so only the client is merged.
        Find(Of ComboBox)(pane, "cbFilter").SelectedValue = "O"
        MergeFrom(pane)

        Assert.Equal("Case " & code & ": Client of " & code & vbCrLf, word.Word.ActiveDocument.Text)
    End Sub

    <Fact>
    Public Sub MailingToContactsTakesThoseThatTheFilterFinds()
        Dim city = "City " & NewKey()
        Dim firstName = "Anne " & NewKey()
        ' Both contacts share the city, but only the second has firstName. Filling both boxes must
        ' therefore find just that one.
        Execute("insert into Contact (co_Code, co_Full, co_First_Name, co_City) values (@p0, 'Dupont Jean', 'Jean', @p2), (@p1, 'Martin Anne', @p3, @p2)", "A" & city, "B" & city, city, firstName)
        Dim template = WordHost.Template(Path.Combine(Path.GetTempPath(), "miridor-mailings", city), "Contacts.dotx", "{ MERGEFIELD cont1_Nom }" & vbCrLf)
        word.Word.Documents.Open(template)

        word.Host.Click("btMailingContacts")
        Dim pane = CType(word.AddIn.PelsaVanPane.Control, MergePane)
        ' Both boxes filled: the contacts that both find.
        Find(Of TextBox)(pane, "txtCity").Text = city
        Find(Of TextBox)(pane, "txtFirstName").Text = firstName
        Find(Of Button)(pane, "btOk").PerformClick()
        Dim tree = Find(Of TreeView)(pane, "tvData")
        Dim contacts = tree.Nodes(0).Nodes(0).Nodes
        Assert.Equal({"1 : Martin Anne"}, contacts.Cast(Of TreeNode).Select(Function(n) n.Text))
        MergeFrom(pane)

        Assert.Equal("Martin Anne" & vbCrLf, word.Word.ActiveDocument.Text)
    End Sub

End Class
