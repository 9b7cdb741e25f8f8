Imports System.IO

<Collection("Word")>
Public Class InvoiceTests
    Private ReadOnly word As WordHost

    Public Sub New(word As WordHost)
        Me.word = word
        ' The test starts with no open document and the invoice values kept by the add-in emptied.
        word.CloseAll()
    End Sub

    <Fact>
    Public Sub InvoiceSavesItsBankDocumentAndTextAndMergesItsData()
        Dim code = NewCase()
        Dim number = New Random().Next(1, 1000000)
        ' The year's journals are replaced by exactly BQ1 and BQ2, so cbBic can offer BQ2.
        Execute("delete from Journal where sysDep = '000' and sysYear = '2026'")
        Execute("insert into Journal (sysDep, sysYear, jnl_code, jnl_name) values ('000', '2026', 'BQ1', 'Banque 1'), ('000', '2026', 'BQ2', 'Banque 2')")
        ' The invoice's contact is "C" plus the case code, which is the client whose name the pane
        ' shows.
        Execute("insert into Facture (sysDep, sysYear, fac_Jnl, fac_Code, fac_Name, co_Code, fac_Date, fac_Type) values ('000', '2026', 'VEN', @p0, @p1, @p2, '2026-12-01', 'F')",
                number, "Facture " & number, "C" & code)
        Dim template = WordHost.Template(Path.Combine(Path.GetTempPath(), "miridor-invoices", code), "Facture.dotx",
                                         "{ MERGEFIELD fac_Name } { MERGEFIELD cli1_Nom }" & vbCrLf)

        CType(word.Host.AutomationObject, IPelsaVan).Invoice("000", "2026", "VEN", CStr(number))
        Dim pane = CType(word.AddIn.PelsaVanPane.Control, MergePane)
        Assert.Equal("Facture " & number, Find(Of TextBox)(pane, "txtFacName").Text)
        Assert.Equal("Client of " & code, Find(Of TextBox)(pane, "txtCoName").Text)

        ' The template is chosen in the templates' folder: that folder becomes the invoices' one.
        Dim db = TestDb.Database()
        ' Path_Template is set to the template's own folder, and Path_Invoice to another folder.
        ' Choosing the template then has to move Path_Invoice to the template's folder.
        CabinetParamHelper.SetParam(db, "Path", "Path_Template", Path.GetDirectoryName(template))
        CabinetParamHelper.SetParam(db, "Path", "Path_Invoice", Path.GetTempPath())
        WordHost.ChooseFile(template)
        Find(Of Button)(pane, "btOpen").PerformClick()
        Assert.Equal(Path.GetDirectoryName(template), CabinetParamHelper.GetParam(db, "Path", "Path_Invoice"))
        Find(Of ComboBox)(pane, "cbBic").SelectedValue = "BQ2"
        Dim freeText = Find(Of TextBox)(pane, "txtFreeText")
        freeText.Text = "Merci"
        ' Losing focus stores the free text. The row then joins the document path, the chosen bank
        ' and the text, separated by '|'.
        Raise(freeText, "OnLostFocus", EventArgs.Empty)
        Assert.Equal({template & "|BQ2|Merci"}, Rows("select concat(fac_Document, '|', internal_Bank, '|', fac_FreeText) from Facture where fac_Code = @p0", number).Cast(Of DataRow).Select(Function(r) CStr(r(0))))
        ' The file name joins the year, the journal and the invoice code with underscores.
        Assert.Equal("2026_VEN_" & number, CType(pane.MergeSourceControl, MergeSourceInvoice).Fac_FileName)
        ' A document path cleared or partly typed is no folder of the invoices.
        Dim document = Find(Of TextBox)(pane, "txtFacDoc")
        document.Text = ""
        document.Text = "/tm"
        ' An empty or partial path followed by LostFocus must leave Path_Invoice where it was.
        Raise(document, "OnLostFocus", EventArgs.Empty)
        Assert.Equal(Path.GetDirectoryName(template), CabinetParamHelper.GetParam(db, "Path", "Path_Invoice"))
        ' The full path is put back before the merge.
        document.Text = template
        Raise(document, "OnLostFocus", EventArgs.Empty)

        ' The data tree lies in the pane's front container, its client ticked as it is shown.
        Dim tree = Find(Of TreeView)(pane, "tvData")
        Assert.Same(pane.MergeSourceControl.Controls(0), tree.Parent.Parent)
        MergeFrom(pane)

        Assert.Equal("Facture " & number & " Client of " & code & vbCrLf, word.Word.ActiveDocument.Text)
        Dim proposed As String = Nothing
        WhenShown(Of Miridor.Addins.Intradoc.FrmSaveDoc)(
            Sub(dialog)
                ' The save dialog proposes the invoice's file name. It is read and the dialog is
                ' closed without saving.
                proposed = Find(Of TextBox)(dialog, "txtFileName").Text
                dialog.Close()
            End Sub)
        word.Host.Click("btSaveIntradoc")
        Assert.Equal("2026_VEN_" & number, proposed)
    End Sub

End Class
