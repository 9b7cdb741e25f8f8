Imports System.IO

<Collection("Word")>
Public Class ContentTests
    Private ReadOnly word As WordHost

    Public Sub New(word As WordHost)
        Me.word = word
        ' The test starts with no open document and with the add-in's stored values emptied.
        word.CloseAll()
    End Sub

    ''' <summary>Answers the content block form as it shows: sets its label, then clicks a button.</summary>
    Private Shared Sub WhenContentShown(code As String, label As String, button As String)
        WhenShown(Of ContentPane)(
            Sub(form)
                ' With code Nothing, txtCode keeps whatever the form already shows. The edit and
                ' delete steps rely on this, since their block already has a code.
                If code IsNot Nothing Then Find(Of TextBox)(form, "txtCode").Text = code
                Find(Of TextBox)(form, "txtLabel").Text = label
                Find(Of Button)(form, button).PerformClick()
            End Sub)
    End Sub

    ''' <summary>Lets the form that shows without waiting be answered and closed.</summary>
    Private Shared Sub Answered()
        ' Twenty rounds of pumping with 50 ms pauses give the form queued through WhenShown about
        ' a second to show, be answered and close. Only after that are the blocks read from the
        ' database.
        For i As Integer = 1 To 20
            Pump()
            Threading.Thread.Sleep(50)
        Next
    End Sub

    Private Shared Function Blocks(code As String) As IEnumerable(Of String)
        ' Each row reads label=content. A block labelled Salutation holding "Bien à vous" comes
        ' back as "Salutation=Bien à vous".
        Return Rows("select concat(ctt_Label, '=', ctt_Content) from pelsavan.Content where ctt_Code = @p0", code).Cast(Of DataRow).Select(Function(r) CStr(r(0)))
    End Function

    <Fact>
    Public Sub ContentBlockIsAddedFromTheSelectionThenEditedAndDeletedFromThePreview()
        Dim code = NewKey()
        Dim template = WordHost.Template(Path.Combine(Path.GetTempPath(), "miridor-content", code), "Bloc.dotx", "Bien à vous, { MERGEFIELD aff_Name }")
        word.Word.Documents.Open(template)
        ' Characters 0 to 11 cover "Bien à vous" exactly. The first assertion expects the dropped
        ' block to hold this selected text.
        word.Word.Selection.Start = 0
        word.Word.Selection.End = 11
        word.Host.Click("btLetter")
        Dim grid = Find(Of DataGridView)(CType(word.AddIn.PelsaVanPane.Control, MergePane), "dgPreview")

        WhenContentShown(code, "Salutation", "btAdd")
        ' The drop carries no data. The new block's content comes from the document selection, and
        ' its code and label come from the form answered just before.
        Raise(grid, "OnDragDrop", New DragEventArgs(Nothing, 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy))
        Answered()
        Assert.Equal({"Salutation=Bien à vous"}, Blocks(code))

        Dim row = grid.Rows.Cast(Of DataGridViewRow).Single(Function(r) CStr(r.Cells(0).Value) = "Salutation")
        row.Selected = True
        ' A selected block row plus a double-click opens the same form for that block. Changing
        ' only the label and clicking btAdd leaves the content unchanged, as the next assertion
        ' expects.
        WhenContentShown(Nothing, "Fin", "btAdd")
        Raise(grid, "OnDoubleClick", EventArgs.Empty)
        Answered()
        Assert.Equal({"Fin=Bien à vous"}, Blocks(code))

        grid.Rows.Cast(Of DataGridViewRow).Single(Function(r) CStr(r.Cells(0).Value) = "Fin").Selected = True
        ' Clicking btDelete on the form removes the block, so no row is left for the code.
        WhenContentShown(Nothing, "Fin", "btDelete")
        Raise(grid, "OnDoubleClick", EventArgs.Empty)
        Answered()
        Assert.Empty(Blocks(code))
    End Sub

    <Fact>
    Public Sub TagsOfTheTemplateAreReplacedByThePartiesCheckedAndTheContentBlock()
        Dim code = NewCaseWithAdverseParty()
        Dim db = TestDb.Database()
        For Each param In {"FusionScript=True", "Regx={0}.*?{1}", "regxMultiline={0}(.|\n)*?{1}", "AllPartiesBegin=<#LIST", "AllPartiesEnd=#END#>", "FieldsBegin=<<", "FieldsEnd=>>"}
            ' The name is the text before the first '=' and the value is everything after it. For
            ' example, "AllPartiesBegin=<#LIST" sets AllPartiesBegin to "<#LIST". In the two regex
            ' values, {0} and {1} are the slots for a begin tag and an end tag.
            CabinetParamHelper.SetParam(db, "PelsaVan", param.Split("="c)(0), param.Substring(param.IndexOf("="c) + 1))
        Next
        ' A block of 250 characters or more takes the place of its tag alone.
        Dim closing = "Bien à vous," & String.Concat(Enumerable.Repeat(" cordialement", 20))
        Execute("insert into pelsavan.Content (sysDep, us_Code, ctt_Code, ctt_Label, ctt_Content) values ('000', 'nobody', @p0, 'Fin', @p1)", code, closing)
        Dim template = WordHost.Template(Path.Combine(Path.GetTempPath(), "miridor-content", code), "Tags.dotx",
                                         "<#LIST par <<{ MERGEFIELD par1_Nom } ({ MERGEFIELD par1_Code })>> #END#>" & vbCrLf & "<#CONTENT " & code & "#>" & vbCrLf)
        word.Word.Documents.Open(template)

        CType(word.Host.AutomationObject, IPelsaVan).LetterCase(code)
        Pump()
        Dim pane = CType(word.AddIn.PelsaVanPane.Control, MergePane)
        Dim tree = Find(Of TreeView)(pane, "tvData")
        ' Every party under the case's first group is ticked, so the list tag takes both of them.
        For Each party As TreeNode In tree.Nodes(0).Nodes(0).Nodes
            Tick(tree, party)
        Next
        MergeFrom(pane)
        ' FusionScript is turned back off before the assertion, so a failing assertion does not
        ' leave it on in the shared database.
        CabinetParamHelper.SetParam(db, "PelsaVan", "FusionScript", "False")

        ' The list tag becomes one line per ticked party, adverse first, joined by a bare vbCr.
        ' The content tag becomes the closing block itself.
        Assert.Equal("Adverse of " & code & " (D" & code & ")" & vbCr & "Client of " & code & " (C" & code & ")" & vbCrLf & closing & vbCrLf, word.Word.ActiveDocument.Text)
    End Sub


End Class
