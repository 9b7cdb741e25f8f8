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
        Host.Start()
    End Sub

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
            End Sub)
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
        Host.Shutdown()
        ini.Dispose()
    End Sub
End Class

<CollectionDefinition("Word")>
Public Class WordCollection
    Implements ICollectionFixture(Of WordHost)
End Class
