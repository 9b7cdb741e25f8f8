Imports System.IO
Imports Miridor.Stubs.OfficeHost
Imports WordInterop = Microsoft.Office.Interop.Word

''' <summary>
''' Word with the add-in, started once for all the tests as the host program starts it (the add-in
''' is loaded once in a Word session), on the avo.ini of this machine.
''' </summary>
Public Class WordHost
    Implements IDisposable

    Private ReadOnly ini As AvoIni = MachineIni()
    Public ReadOnly Word As New WordInterop.Application()
    Public ReadOnly Host As Host

    Private ReadOnly collections As New HashSet(Of Microsoft.Office.Tools.CustomTaskPaneCollection)

    Public Sub New()
        AddHandler Microsoft.Office.Tools.CustomTaskPaneCollection.Changed, Sub(s, e) collections.Add(CType(s, Microsoft.Office.Tools.CustomTaskPaneCollection))
        Host = New Host(Word, "Miridor.Addins.Word", New Microsoft.Office.Tools.Word.ApplicationFactory(), GetType(ThisAddIn).Assembly)
        Window = New HostForm(Host)
        Window.Show()
        Pump()
    End Sub

    ''' <summary>Word's window, where the host docks the task panes.</summary>
    Public ReadOnly Window As HostForm

    Public ReadOnly Property AddIn As ThisAddIn
        Get
            Return CType(Host.AddIn, ThisAddIn)
        End Get
    End Property

    ''' <summary>The task panes that the add-in shows now.</summary>
    Public Function Panes() As List(Of Microsoft.Office.Tools.CustomTaskPane)
        Return collections.SelectMany(Function(c) c).Where(Function(p) p.Visible).ToList()

    End Function

    ''' <summary>Closes every document, as a test starts with none.</summary>
    Public Sub CloseAll()
        For Each document As WordInterop.Document In Word.Documents
            document.Close(WordInterop.WdSaveOptions.wdDoNotSaveChanges)
        Next
        ' The add-in keeps the fields of the last document until they are read again.
        Dim unused = AddIn.FieldSelection(True)
        ' An invoice's values and the case stay in the add-in until the next save to Intradoc.
        AddIn.GaffCode = String.Empty
        AddIn.AvoFacCode = String.Empty : AddIn.AvoFacDate = String.Empty : AddIn.AvoFacType = String.Empty

        AddIn.AvoFacSysDep = String.Empty : AddIn.AvoFacJnl = String.Empty : AddIn.AvoCoLgCode = String.Empty
    End Sub

    ''' <summary>A template of the stand-in's plain format: text, and fields written "{ CODE }".</summary>
    Public Shared Function Template(folder As String, name As String, text As String) As String
        Directory.CreateDirectory(folder)
        Dim file = Path.Combine(folder, name)
        IO.File.WriteAllText(file, text)
        Return file
    End Function

    ''' <summary>Answers Mono's file dialog (Open or Save) with a file.</summary>
    Public Shared Sub ChooseFile(path As String)
        WhenShown(Of Form)(
            Sub(dialog)
                Dim all = AllControls(dialog).ToList()
                all.OfType(Of ComboBox).First(Function(c) c.GetType() Is GetType(ComboBox) AndAlso c.DropDownStyle = ComboBoxStyle.DropDown).Text = path
                all.OfType(Of Button).First(Function(b) b.Text.Contains("Open") OrElse b.Text.Contains("Save")).PerformClick()
            End Sub, Function(dialog) dialog.GetType().Name = "DialogForm")
    End Sub

    Private Shared Iterator Function AllControls(root As Control) As IEnumerable(Of Control)
        For Each c As Control In root.Controls
            Yield c
            For Each child In AllControls(c)
                Yield child
            Next
        Next
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Window.Close()
        ini.Dispose()

    End Sub
End Class

<CollectionDefinition("Word")>
Public Class WordCollection
    Implements ICollectionFixture(Of WordHost)
End Class

''' <summary>The fields of the tests: parties (par#) and contacts (cont#), in French and Dutch.</summary>
Public Module FieldData
    Public Sub MakeFields()
        Execute("delete from pelsavan.Language where lg_Code in ('FR', 'NL')")
        Execute("insert into pelsavan.Language (lg_Code, lg_Name) values ('FR', 'Français'), ('NL', 'Nederlands')")
        Execute("delete from pelsavan.FieldType where fldt_Id in ('1', '2')")
        Execute("insert into pelsavan.FieldType (fldt_Id, lg_Code, fldt_Code, fldt_Name, fldt_MaxNumber) values " &
                "('1', 'FR', 'par', 'Parties', 3), ('2', 'FR', 'cont', 'Contacts', 2), ('1', 'NL', 'par', 'Partijen', 3)")
        Execute("delete from pelsavan.Field where fldt_Code in ('par', 'cont')")
        Execute("insert into pelsavan.Field (fld_Code, lg_Code, fldt_Code, fld_Label, fld_Description) values " &
                "('par#_Nom', 'FR', 'par', 'Nom de la partie', 'Nom'), ('par#_Ville', 'FR', 'par', 'Ville de la partie', 'Ville'), ('par#_Naam', 'NL', 'par', 'Naam van de partij', 'Naam'), " &
                "('cont#_Nom', 'FR', 'cont', 'Nom du contact', 'Nom')")
    End Sub
End Module

''' <summary>What a user does in the merge pane.</summary>
Public Module MergePaneUse
    ''' <summary>A case of its own (NewCase) with a second party, "Adverse of" the case, beside its client.</summary>
    Public Function NewCaseWithAdverseParty() As String
        Dim code = NewCase()
        Execute("insert into Contact (co_Code, co_Full) values (@p0, @p1)", "D" & code, "Adverse of " & code)
        Execute("insert into AffaireClient (aff_Code, co_Code) values (@p0, @p1)", code, "D" & code)
        Return code
    End Function

    ''' <summary>Ticks (or unticks) a node as a click does: Mono raises no AfterCheck when Checked is set by code.</summary>
    Public Sub Tick(tree As TreeView, node As TreeNode, Optional checked As Boolean = True)
        node.Checked = checked
        Raise(tree, "OnAfterCheck", New TreeViewEventArgs(node, TreeViewAction.ByMouse))
    End Sub

    ''' <summary>Merges from the pane, and closes the messages that follow a merge on the Word stand-in.</summary>
    Public Sub MergeFrom(pane As MergePane)
        ClosingMessages(Sub() Find(Of Button)(pane, "btMerge").PerformClick())
    End Sub



End Module
