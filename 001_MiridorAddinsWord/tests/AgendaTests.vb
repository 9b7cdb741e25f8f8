Imports System.IO

<Collection("Word")>
Public Class AgendaTests
    Private ReadOnly word As WordHost

    Public Sub New(word As WordHost)
        Me.word = word
        ' CloseAll runs before each test, so the test starts with no open document and with the
        ' add-in's stored case and invoice values emptied.
        word.CloseAll()
    End Sub

    <Fact>
    Public Sub RemiseOfAHearingMergesTheTemplateOfEachKindOfRecipientWithBothDates()
        Dim code = NewCase()
        ' Doubling makes idOld even and idNew the odd number just after it, so the two hearings
        ' always get different ids. For example, a draw of 7 gives 14 and 15.
        Dim idOld = New Random().Next(1, 1000000) * 2, idNew = idOld + 1
        Execute("insert into Agenda (ag_NumId, aff_Code, ag_Date, ag_Lieu) values (@p0, @p2, '2027-01-15 09:30', 'Liège'), (@p1, @p2, '2027-02-01 14:00', 'Liège')", idOld, idNew, code)
        Dim template = WordHost.Template(Path.Combine(Path.GetTempPath(), "miridor-agenda", code), "Remise.dotx",
                                         "{ MERGEFIELD par1_Nom }: { MERGEFIELD ag_DateOld } -> { MERGEFIELD ag_Date }, { MERGEFIELD ag_Lieu }" & vbCrLf)
        ' The table is emptied first, so the add-in finds only these two rows. Only the row of
        ' kind R points at the template written above.
        Execute("delete from pelsavan.AgendaTemplate")
        Execute("insert into pelsavan.AgendaTemplate (agt_Kind, fldt_Code, agt_Template) values ('R', 'par', @p0), ('F', 'par', 'none')", template)

        ' The new hearing's id comes first and the old one second. The expected text shows the old
        ' hearing's date as ag_DateOld and the new one as ag_Date.
        CType(word.Host.AutomationObject, IPelsaVan).AgendaRem(idNew, idOld)
        Pump()

        Dim pane = CType(word.AddIn.PelsaVanPane.Control, MergePane)


        ' The tree's root names the case followed by the new hearing's date and time.
        Assert.Equal("Case " & code & " - 01/02/2027 14:00", Find(Of TreeView)(pane, "tvData").Nodes(0).Text)
        MergeFrom(pane)

        Assert.Equal(1, word.Word.Documents.Count)
        Assert.Equal("Client of " & code & ": 15/01/2027 09:30 -> 01/02/2027 14:00, Liège" & vbCrLf, word.Word.ActiveDocument.Text)
    End Sub

End Class
