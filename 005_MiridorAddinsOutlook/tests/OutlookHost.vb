Imports Miridor.Stubs.OfficeHost
Imports OutlookInterop = Microsoft.Office.Interop.Outlook

''' <summary>
''' Outlook with the add-in, started once for all the tests as the host program starts it, on the
''' avo.ini of this machine.
''' </summary>
Public Class OutlookHost
    Implements IDisposable

    ''' <summary>
    ''' Writes this machine's avo.ini before Outlook starts; Dispose puts back what was there
    ''' before.
    ''' </summary>
    Private ReadOnly ini As AvoIni = MachineIni()
    Public ReadOnly Outlook As New OutlookInterop.Application()
    Public ReadOnly Host As Host
    Public ReadOnly Window As HostForm

    Public Sub New()
        ' The add-in is loaded from the assembly of ThisAddIn through the Outlook tools factory.
        Host = New Host(Outlook, "Miridor.Addins.Outlook", New Microsoft.Office.Tools.Outlook.Factory(), GetType(ThisAddIn).Assembly)
        Window = New HostForm(Host, New OutlookView(Outlook))
        Window.Show()
        ' Pumping lets the window and the add-in's start finish before any test runs.
        Pump()
    End Sub

    Public ReadOnly Property AddIn As ThisAddIn
        Get
            Return CType(Host.AddIn, ThisAddIn)
        End Get
    End Property

    ''' <summary>A mail of the inbox, with attachments of the given names.</summary>
    Public Function NewMail(subject As String, ParamArray attachments As String()) As OutlookInterop.MailItem
        Dim inbox = CType(Outlook.Session.GetDefaultFolder(OutlookInterop.OlDefaultFolders.olFolderInbox), OutlookInterop.Folder)
        Dim mail = CType(inbox.Items.Add(OutlookInterop.OlItemType.olMailItem), OutlookInterop.MailItem)
        mail.Subject = subject
        mail.Body = "Bonjour,"
        mail.Sender = New OutlookInterop.AddressEntry With {.Name = "Jane Client", .Address = "jane@example.org"}
        ' Transport headers make the mail look received. IntradocTests deletes them to make a sent
        ' mail.
        mail.PropertyAccessor.SetProperty("http://schemas.microsoft.com/mapi/proptag/0x007D001E", "Received: from example.org")
        For Each name In attachments
            Dim file = IO.Path.Combine(IO.Path.GetTempPath(), name)
            ' Each file holds "content of" plus its name, which PdfTests reads back from the PDF.
            IO.File.WriteAllText(file, "content of " & name)
            mail.Attachments.Add(file)
        Next
        Return mail
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Window.Close()
        ' The window is closed before the earlier avo.ini is put back.
        ini.Dispose()
    End Sub
End Class

''' <summary>
''' One OutlookHost is shared by every class marked Collection("Outlook") and disposed after the
''' last of them.
''' </summary>
<CollectionDefinition("Outlook")>
Public Class OutlookCollection
    Implements ICollectionFixture(Of OutlookHost)
End Class
