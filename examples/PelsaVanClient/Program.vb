Imports System.Windows.Forms
Imports Miridor.Stubs.OfficeHost

''' <summary>
''' What the main application does to drive Word: with Word started (here the Word stand-in with the
''' Word add-in, in this process), it creates Miridor.PelsaVan and calls the method named on the
''' command line with the keys that follow, e.g. "LetterCase AFF001" or "AgendaRem 12 11".
''' </summary>
Module Program
    <STAThread>
    Sub Main(args As String())
        If args.Length = 0 Then
            Console.Error.WriteLine("usage: PelsaVanClient <method> [<key> ...]   (LetterCase, LetterContact, Invoice, MailingParties, MailMerge, AgendaFix, AgendaRem, HelloWorld, CheckWinWord)")
            Environment.Exit(2)
        End If
        Dim word As New Microsoft.Office.Interop.Word.Application()
        Dim host As New Host(word, "Miridor.Addins.Word", New Microsoft.Office.Tools.Word.ApplicationFactory(), GetType(Miridor.Addins.Word.ThisAddIn).Assembly)
        Dim window As New HostForm(host)
        AddHandler window.Shown,
            Sub()
                Dim pelsaVan As Object = CreateObject("Miridor.PelsaVan")
                Dim result As Object = CallByName(pelsaVan, args(0), CallType.Method, args.Skip(1).Cast(Of Object).ToArray())
                If result IsNot Nothing Then Console.WriteLine(result)
            End Sub
        Application.Run(window)
    End Sub
End Module
