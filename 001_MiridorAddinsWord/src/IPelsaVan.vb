Imports System.Runtime.InteropServices

''' <summary>
''' The automation interface of the add-in, which the main application reaches through part 004's
''' COM class Miridor.PelsaVan: COMAddIns.Item("Miridor.Addins.Word").Object. Its GUID is fixed,
''' since clients bind to it.
''' </summary>
<ComVisible(True)> <Guid("6f3b9a52-0c4e-4d1a-9b7e-2d5c8e41a6f0")> <InterfaceType(ComInterfaceType.InterfaceIsDual)>
Public Interface IPelsaVan
    Sub LetterCase(ByVal affCode As String)
    Sub LetterContact(ByVal coCode As String)
    Sub Invoice(ByVal sysDep As String, ByVal sysYear As String, ByVal jnlCode As String, ByVal facCode As String)
    Sub MailingParties(ByVal affCode As String)
    Sub MailMerge(ByVal dataSource As String, ByVal template As String)
    Sub AgendaFix(ByVal idNew As Integer)
    Sub AgendaRem(ByVal idNew As Integer, ByVal idOld As Integer)
    Sub HelloWorld()
End Interface

''' <summary>The kinds of merge, each with its source control in the merge pane.</summary>
Public Enum MergeType
    Unknown
    Letter
    LetterCase
    LetterContact
    MailingParties
    MailingContacts
    MailingCreditors
    Invoice
    Agenda
End Enum
