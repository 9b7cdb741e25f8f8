''' <summary>
''' These tests exercise the fields pane and the replace-fields pane against the field tables that
''' MakeFields rewrites before each test. They cover listing the languages, sources and numbered
''' fields; inserting the field double-clicked; showing the fields a document already uses; and
''' changing merge field codes from one source to another. Panes are read through word.Panes(),
''' which returns only the visible ones, so each test picks its pane from that list.
''' </summary>
<Collection("Word")>
Public Class FieldsTests
    Private ReadOnly word As WordHost

    Public Sub New(word As WordHost)
        Me.word = word
        word.CloseAll()
        ' MakeFields resets the FR and NL languages, the par and cont sources and their fields, so
        ' every test reads the same rows.
        MakeFields()
    End Sub

    <Fact>
    Public Sub FieldsPaneListsTheFieldsInsertsTheOneDoubleClickedAndShowsThoseUsed()
        Dim document = word.Word.Documents.Add()
        document.Text = "Bonjour "
        document.Fields.Add(document.Range(8, 8), Microsoft.Office.Interop.Word.WdFieldType.wdFieldMergeField, "par1_Ville")
        ' The selection sits at 8, just before the existing par1_Ville field. The field inserted
        ' later therefore lands in front of it, giving "«par2_Nom»«par1_Ville»".
        word.Word.Selection.Start = 8

        word.Host.Click("btShowFieldsPane")
        Dim pane = word.Panes().Single().Control
        Assert.Equal({"FR", "NL"}, Find(Of ComboBox)(pane, "cbLg").Items.Cast(Of DataRowView).Select(Function(r) CStr(r("Code"))))
        Find(Of ComboBox)(pane, "FieldsSelector1.cbFieldSource").SelectedValue = "par"
        ' Index 2 turns each field pattern of the source into a numbered code, so par#_Nom is
        ' listed as par2_Nom. French par has two fields, hence the two rows.
        Find(Of NumericUpDown)(pane, "nudFieldIndice").Value = 2

        Pump()
        Dim fields = Find(Of DataGridView)(pane, "FieldsSelector1.dgFields")
        Dim nom = fields.Rows.Cast(Of DataGridViewRow).Single(Function(r) CStr(r.Cells("Code").Value) = "par2_Nom")
        Assert.Equal(2, fields.Rows.Count)
        nom.Selected = True
        Raise(fields, "OnDoubleClick", EventArgs.Empty)

        Assert.Equal(" MERGEFIELD par2_Nom ", document.Fields(1).Code.Text)
        Assert.Equal("Bonjour «par2_Nom»«par1_Ville»", document.Text)

        ' A second click of the same button shows the display of the fields the document uses. Row
        ' 1 is par2_Nom, and it carries the label of its pattern par#_Nom.
        word.Host.Click("btShowFieldsPane")
        Dim used = Find(Of DataGridView)(word.Panes().Single().Control, "FieldsDisplay1.dgFields")
        Assert.Equal({"par1_Ville", "par2_Nom"}, used.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(0).Value)))
        Assert.Equal("Nom de la partie", used.Rows(1).Cells(1).Value)
    End Sub

    <Fact>
    Public Sub ALanguageChosenInTheFieldsPaneListsItsSourcesAndFields()
        word.Word.Documents.Add()
        word.Host.Click("btShowFieldsPane")
        Dim pane = word.Panes().Single().Control
        Dim languages = Find(Of ComboBox)(pane, "cbLg")

        ' With NL chosen, only the Dutch source Partijen and its one field are listed, numbered 1
        ' when no index is set.
        languages.SelectedValue = "NL"
        Pump()

        Assert.Equal("NL", languages.SelectedValue)
        Assert.Equal({"Partijen"}, Find(Of ComboBox)(pane, "FieldsSelector1.cbFieldSource").Items.Cast(Of DataRowView).Select(Function(r) CStr(r("Name"))))
        Assert.Equal({"par1_Naam"}, Find(Of DataGridView)(pane, "FieldsSelector1.dgFields").Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells("Code").Value)))
        ' The language goes back to FR, which the other tests of this class read.
        languages.SelectedValue = "FR"
    End Sub

    <Fact>
    Public Sub ReplaceFieldsChangesTheSourceCodesIntoTheTargetCodes()
        Dim document = word.Word.Documents.Add()
        document.Text = "Cher "
        document.Fields.Add(document.Range(5, 5), Microsoft.Office.Interop.Word.WdFieldType.wdFieldMergeField, "par1_Nom")
        document.Content.InsertAfter(" de ")
        ' The second field is placed at the document's end, after " de ".
        document.Fields.Add(document.Range(document.Content.End, document.Content.End), Microsoft.Office.Interop.Word.WdFieldType.wdFieldMergeField, "par1_Ville")
        ' The parenthesised source code is plain text, not a field. The assertion at the end
        ' expects it to be changed as well.
        document.Content.InsertAfter(" (par)")

        word.Host.Click("btReplaceFields")
        ' The replace pane is the one docked as floating.
        Dim pane = word.Panes().Single(Function(p) p.DockPosition = Microsoft.Office.Core.MsoCTPDockPosition.msoCTPDockPositionFloating).Control
        Find(Of ComboBox)(pane, "cbFieldSource").SelectedValue = "par"
        Find(Of ComboBox)(pane, "cbFieldTarget").SelectedValue = "cont"
        Pump()
        Find(Of Button)(pane, "btReplace").PerformClick()

        Assert.Equal({" MERGEFIELD cont1_Nom ", " MERGEFIELD cont1_Ville "}, document.MailMerge.Fields.Cast(Of Microsoft.Office.Interop.Word.MailMergeField).Select(Function(f) f.Code.Text))
        Assert.EndsWith(" (cont)", document.Text)

    End Sub

End Class
