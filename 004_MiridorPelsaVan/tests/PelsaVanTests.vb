Imports System.IO

''' <summary>The main application's calls through Miridor.PelsaVan to the Word add-in of the running Word.</summary>
<Collection("Word")>
Public Class PelsaVanTests
    Private ReadOnly word As WordHost
    ''' <summary>
    ''' Late bound through its ProgID, so each call below is resolved at run time.
    ''' </summary>
    Private ReadOnly pelsaVan As Object = CreateObject("Miridor.PelsaVan")

    Public Sub New(word As WordHost)
        Me.word = word
        ' The Word host is shared by the "Word" collection. Closing all documents here gives each
        ' test a Word with none open.
        word.CloseAll()
    End Sub

    ''' <summary>
    ''' Pumps first so the add-in can finish showing its pane. It is called again after each call,
    ''' since the pane's kind changes from one call to the next.
    ''' </summary>
    Private Function Pane() As MergePane
        Pump()
        Return CType(word.AddIn.PelsaVanPane.Control, MergePane)
    End Function

    Private Function Root() As String
        ' The text of the first root node of tvData: the contact, case or agenda title.
        Return Find(Of TreeView)(Pane(), "tvData").Nodes(0).Text
    End Function

    <Fact>
    Public Sub EachMergeCallOpensThePaneOfItsKindWithTheDataOfItsKeys()
        Dim code = NewCase()
        ' The invoice code, and the base of the two agenda ids. For 500, the ids are 1000 and
        ' 1001.
        Dim number = New Random().Next(1, 1000000)
        Execute("insert into Facture (sysDep, sysYear, fac_Jnl, fac_Code, fac_Name, co_Code, fac_Date, fac_Type) values ('000', '2026', 'VEN', @p0, @p1, @p2, '2026-12-01', 'F')",
                number, "Facture " & number, "C" & code)

        Execute("insert into Agenda (ag_NumId, aff_Code, ag_Date) values (@p0, @p2, '2027-01-15 09:30'), (@p1, @p2, '2027-02-01 14:00')", number * 2, number * 2 + 1, code)
        ' A template with two merge fields is opened, so the letter calls have a document to work
        ' on.
        word.Word.Documents.Open(WordHost.Template(Path.Combine(Path.GetTempPath(), "miridor-pelsavan", code), "Lettre.dotx", "{ MERGEFIELD LibFaillite }{ MERGEFIELD par1_Nom }"))

        pelsaVan.LetterContact("C" & code)
        Assert.Equal({"LetterContact", "Client of " & code}, {Pane().Type.ToString(), Root()})
        pelsaVan.LetterCase(code)
        Assert.Equal({"LetterCase", "Case " & code}, {Pane().Type.ToString(), Root()})

        pelsaVan.MailingParties(code)
        Assert.Equal({"MailingParties", "Case " & code}, {Pane().Type.ToString(), Root()})
        word.CloseAll()
        pelsaVan.Invoice("000", "2026", "VEN", CStr(number))
        ' For an invoice, the title is read from txtFacName instead of the tree.
        Assert.Equal({"Invoice", "Facture " & number}, {Pane().Type.ToString(), Find(Of TextBox)(Pane(), "txtFacName").Text})

        pelsaVan.AgendaFix(number * 2)
        ' The title is the case name, " - ", then the date as dd/MM/yyyy HH:mm: 2027-01-15 09:30
        ' gives 15/01/2027 09:30.
        Assert.Equal({"Agenda", "Case " & code & " - 15/01/2027 09:30"}, {Pane().Type.ToString(), Root()})
        pelsaVan.AgendaRem(number * 2 + 1, number * 2)
        ' The expected date is that of the first argument's row (number * 2 + 1), not the
        ' second's.
        Assert.Equal({"Agenda", "Case " & code & " - 01/02/2027 14:00"}, {Pane().Type.ToString(), Root()})
    End Sub

    <Fact>
    Public Sub MailMergeMergesTheDataIntoTheTemplateInTheRunningWord()
        Dim folder = Path.Combine(Path.GetTempPath(), "miridor-pelsavan", NewKey())
        Dim template = WordHost.Template(folder, "Convocation.dotx", "Cher { MERGEFIELD Nom }." & vbCrLf)
        Dim data = Path.Combine(folder, "data.txt")
        ' The main application writes its data in windows-1252.
        File.WriteAllText(data, """Nom""" & vbCrLf & """Dupré""" & vbCrLf, Text.Encoding.GetEncoding("windows-1252"))

        pelsaVan.MailMerge(data, template)

        ' "Dupré" must survive the windows-1252 data file unchanged.
        Assert.Equal("Cher Dupré." & vbCrLf, word.Word.ActiveDocument.Text)
    End Sub

    <Fact>
    Public Sub HelloWorldShowsItsMessageThenTheAddInsOne()
        ' Two boxes are expected, both closed by the timer of ClosingMessages.
        Assert.Equal(2, ClosingMessages(Sub() pelsaVan.HelloWorld()))
    End Sub

    <Fact>
    Public Sub CheckWinWordTellsWhetherAWordProcessRuns()
        ' "0" while no process named WINWORD runs, "1" while one does.
        Assert.Equal("0", pelsaVan.CheckWinWord())
        Dim program = Path.Combine(Path.GetTempPath(), "miridor-pelsavan", NewKey(), "WINWORD")
        Directory.CreateDirectory(Path.GetDirectoryName(program))
        ' A process named WINWORD: the system's sleep under that name.
        File.Copy("/bin/sleep", program)
        ' Without the shell, the copied file runs under its own name. Killing it inside Using
        ' keeps it from outliving the test.
        Using winword = Process.Start(New ProcessStartInfo(program, "30") With {.UseShellExecute = False})
            Assert.Equal("1", pelsaVan.CheckWinWord())
            winword.Kill()
        End Using
    End Sub

    ''' <summary>A trace log of the user's Miridor folder, which the test starts without.</summary>
    Private Shared Function EmptyTrace(name As String) As String
        ' The trace lives under the roaming application data folder. It is deleted so that its
        ' content comes only from this test.
        Dim trace = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "Top System", "Miridor", name)
        Directory.CreateDirectory(Path.GetDirectoryName(trace))
        File.Delete(trace)
        Return trace
    End Function

    <Fact>
    Public Sub TheAddInTracesItsMessagesInTheUsersLanguageFromTheFirstCall()
        Dim trace = EmptyTrace("AddinWordTrace.log")
        ' In a Word just started, no form has been translated yet.
        CommonInfoIntradoc._Lg = Nothing
        Dim code = NewCase()
        word.Word.Documents.Open(WordHost.Template(Path.Combine(Path.GetTempPath(), "miridor-pelsavan", code), "Lettre.dotx", "{ MERGEFIELD par1_Nom }"))

        pelsaVan.LetterCase(code)

        ' The French text is expected even though _Lg was cleared above.
        Assert.Contains("Début de la lettre", File.ReadAllText(trace))
    End Sub

    <Fact>
    Public Sub CallThatFailsIsWrittenToTheTraceLog()
        Dim trace = EmptyTrace("PelsaVanTrace.log")
        word.Word.Documents.Add()
        ' The agenda needs every document closed; the user keeps his, so the add-in opens no pane.
        WhenShown(Of Form)(Sub(box) box.Controls.OfType(Of Button).Last().PerformClick(), Function(f) f.GetType().Name = "MessageBoxForm")

        ' The message box this raises is answered by its last button. The error then lands in
        ' PelsaVanTrace.log.
        pelsaVan.AgendaFix(1)

        Assert.Contains("Object reference not set to an instance of an object", File.ReadAllText(trace))
    End Sub

End Class
