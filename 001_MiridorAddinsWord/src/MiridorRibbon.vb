' Supplies Word's ribbon from an embedded XML resource and forwards ribbon actions to
' Globals.ThisAddIn.OnAction. PelsaVan is the COM entry point other programs call to open a merge
' pane for a letter, invoice, mailing or agenda item. Each of those calls asks ThisAddIn for the
' pane, casts the first control of its Panel1 to the expected source type and hands it the codes
' received. The pane-opening calls show the wait cursor while the pane loads, and all of them
' except AgendaRem then send an F6 keystroke. Failures in the letter path are logged by writetrace
' to a file in the user's roaming profile.
Imports System.Runtime.InteropServices
Imports System.IO
Imports System.Reflection
Imports Office = Microsoft.Office.Core

<ComVisible(True)> _
Partial Public Class MiridorRibbon
    Implements Office.IRibbonExtensibility
    ''' <summary>
    ''' Set by Ribbon_Load and Nothing until then; Activate depends on it.
    ''' </summary>
    Private ribbon As Office.IRibbonUI


#Region "IRibbonExtensibility Members"
    ''' <summary>
    ''' The same embedded XML is returned whatever ribbonID is passed.
    ''' </summary>
    Public Function GetCustomUI(ByVal ribbonID As String) As String Implements Office.IRibbonExtensibility.GetCustomUI
        Return GetResourceText("Miridor.Addins.Word.MiridorRibbon.xml")
    End Function


    Public Sub Ribbon_Load(ByVal ribbonUI As Office.IRibbonUI)
        ribbon = ribbonUI
    End Sub

    ''' <summary>
    ''' Every control wired to this callback ends here, and the control is passed on to ThisAddIn
    ''' unchanged.
    ''' </summary>
    Public Sub OnAction(ByVal control As Office.IRibbonControl)
        Globals.ThisAddIn.OnAction(control)
    End Sub

#End Region

#Region "Helpers"

    ''' <summary>
    ''' Matches manifest resource names case-insensitively and reads the whole stream as text. The
    ''' Finally block disposes the reader even on the early Return. Returns Nothing when no name
    ''' matches.
    ''' </summary>
    Private Shared Function GetResourceText(ByVal resourceName As String) As String
        Dim asm As Assembly = Reflection.Assembly.GetExecutingAssembly()
        Dim resourceNames() As String, i As Integer, resourceTextStream As StreamReader
        resourceNames = asm.GetManifestResourceNames()
        For i = 0 To resourceNames.Length - 1
            If String.Compare(resourceName, resourceNames(i), StringComparison.OrdinalIgnoreCase) = 0 Then
                resourceTextStream = New StreamReader(asm.GetManifestResourceStream(resourceNames(i)))
                Try
                    If Not resourceTextStream Is Nothing Then
                        Return resourceTextStream.ReadToEnd
                    End If
                Finally
                    If Not resourceTextStream Is Nothing Then resourceTextStream.Dispose()
                End Try
            End If
        Next
        Return Nothing
    End Function

#End Region

    ''' <summary>
    ''' Any error, including a call made before Ribbon_Load has set ribbon, is swallowed, so showing
    ''' the tab is best effort.
    ''' </summary>
    Public Sub Activate()
        Try
            ribbon.ActivateTab("MiridorTab")
        Catch ex As Exception

        End Try
    End Sub
End Class

''' <summary>
''' StandardOleMarshalObject makes COM calls from other apartments marshal to the thread that
''' created this object, so the Word interop calls below run on that thread. With
''' ClassInterfaceType.None, COM clients see only the IPelsaVan members.
''' </summary>
<ComVisible(True)> <ClassInterface(ClassInterfaceType.None)> _
Public Class PelsaVan
    Inherits System.Runtime.InteropServices.StandardOleMarshalObject
    Implements IPelsaVan

    ''' <summary>
    ''' Fetches the "BeginLetter" message through Common.Db and writes it to the trace before
    ''' delegating to Letter.
    ''' </summary>
    Sub LetterCase(ByVal affCode As String) Implements IPelsaVan.LetterCase
        Dim msg As String = CommonInfoIntradoc.TopMessageV2(Common.Db, "AddinWord", "OfficeWord", "BeginLetter", Globals.ThisAddIn.Lg, "", "TopPortal")
        writetrace(msg)
        Try
            Letter(MergeType.LetterCase, affCode)
        Catch ex As Exception
            writetrace(ex.Message & vbCrLf & ex.StackTrace)
        End Try

    End Sub

    Sub LetterContact(ByVal coCode As String) Implements IPelsaVan.LetterContact
        Letter(MergeType.LetterContact, coCode)
    End Sub

    Private Sub Letter(ByVal type As MergeType, ByVal code As String)
        Dim msg As String = CommonInfoIntradoc.TopMessageV2(Common.Db, "AddinWord", "OfficeWord", "BeforeLoad", Globals.ThisAddIn.Lg, "", "TopPortal")
        writetrace(msg)
        Try
            ' The wait cursor is set inside the Try, so the Catch can restore it if loading the
            ' pane throws. The Catch also shows the error to the user.
            Globals.ThisAddIn.Application.System.Cursor = Microsoft.Office.Interop.Word.WdCursorType.wdCursorWait
            ' MergeFromMiridor may return Nothing. In that case no code is set, but the cursor is
            ' still reset and F6 is still sent.
            Dim mp As MergePane = Globals.ThisAddIn.MergeFromMiridor(type)
            If Not IsNothing(mp) Then
                Select Case type
                    Case MergeType.LetterCase
                        ' The pane's Panel1 must hold a MergeSourceLetter as its first control.
                        ' Setting affCode or coCode there passes on the code received over COM.
                        DirectCast(mp.SplitContainer.Panel1.Controls(0), Addins.Word.MergeSourceLetter).affCode = code
                    Case MergeType.LetterContact
                        DirectCast(mp.SplitContainer.Panel1.Controls(0), Addins.Word.MergeSourceLetter).coCode = code
                    Case Else
                End Select
            End If
            Globals.ThisAddIn.Application.System.Cursor = Microsoft.Office.Interop.Word.WdCursorType.wdCursorNormal
            ' SendKeys delivers F6 to whichever window has focus at that moment.
            My.Computer.Keyboard.SendKeys("{F6}")
        Catch ex As Exception
            Globals.ThisAddIn.Application.System.Cursor = Microsoft.Office.Interop.Word.WdCursorType.wdCursorNormal
            writetrace(ex.Message & vbCrLf & ex.StackTrace)
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Nothing is caught here, so a Nothing pane or an unexpected control type raises an exception
    ''' to the COM caller, once the cursor is back.
    ''' </summary>
    Sub Invoice(sysDep As String, sysYear As String, jnlCode As String, ByVal facCode As String) Implements IPelsaVan.Invoice
        Globals.ThisAddIn.Application.System.Cursor = Microsoft.Office.Interop.Word.WdCursorType.wdCursorWait
        Try
            Dim mp As MergePane = Globals.ThisAddIn.MergeFromMiridor(MergeType.Invoice)
            Dim msi As MergeSourceInvoice = DirectCast(mp.SplitContainer.Panel1.Controls(0), MergeSourceInvoice)
            msi.InitializeInvoice(sysDep, sysYear, jnlCode, facCode)
        Finally
            Globals.ThisAddIn.Application.System.Cursor = Microsoft.Office.Interop.Word.WdCursorType.wdCursorNormal
        End Try
        ' F6 is sent only when the pane loaded without an exception, because this line sits after
        ' the Try/Finally.
        My.Computer.Keyboard.SendKeys("{F6}")
    End Sub

    Sub MailingParties(affCode As String) Implements IPelsaVan.MailingParties
        Globals.ThisAddIn.Application.System.Cursor = Microsoft.Office.Interop.Word.WdCursorType.wdCursorWait
        Dim mp As MergePane = Globals.ThisAddIn.MergeFromMiridor(MergeType.MailingParties)
        Dim msm As MergeSourceMailingParties = DirectCast(mp.SplitContainer.Panel1.Controls(0), MergeSourceMailingParties)
        msm.affCode = affCode
        Globals.ThisAddIn.Application.System.Cursor = Microsoft.Office.Interop.Word.WdCursorType.wdCursorNormal
        My.Computer.Keyboard.SendKeys("{F6}")
    End Sub

    Sub MailMerge(dataSource As String, template As String) Implements IPelsaVan.MailMerge
        Globals.ThisAddIn.Merge(dataSource, template)
        My.Computer.Keyboard.SendKeys("{F6}")
    End Sub

    Sub AgendaFix(idNew As Integer) Implements IPelsaVan.AgendaFix
        Globals.ThisAddIn.Application.System.Cursor = Microsoft.Office.Interop.Word.WdCursorType.wdCursorWait
        ' Agenda calls use ShowMergePane rather than MergeFromMiridor. The preview's data source
        ' is rebuilt from GetTemplates after Fixation runs.
        Dim mp As MergePane = Globals.ThisAddIn.ShowMergePane(MergeType.Agenda)
        Dim msa As MergeSourceAgenda = DirectCast(mp.SplitContainer.Panel1.Controls(0), MergeSourceAgenda)
        msa.Fixation(idNew)
        mp.MergePreview.SetDataSource(msa.GetTemplates())
        Globals.ThisAddIn.Application.System.Cursor = Microsoft.Office.Interop.Word.WdCursorType.wdCursorNormal
        My.Computer.Keyboard.SendKeys("{F6}")
    End Sub

    Sub AgendaRem(idNew As Integer, idOld As Integer) Implements IPelsaVan.AgendaRem
        Globals.ThisAddIn.Application.System.Cursor = Microsoft.Office.Interop.Word.WdCursorType.wdCursorWait
        Dim mp As MergePane = Globals.ThisAddIn.ShowMergePane(MergeType.Agenda)
        Dim msa As MergeSourceAgenda = DirectCast(mp.SplitContainer.Panel1.Controls(0), MergeSourceAgenda)
        ' Same sequence as AgendaFix, with Remise taking both identifiers, but no F6 keystroke
        ' follows.
        msa.Remise(idNew, idOld)
        mp.MergePreview.SetDataSource(msa.GetTemplates())
        Globals.ThisAddIn.Application.System.Cursor = Microsoft.Office.Interop.Word.WdCursorType.wdCursorNormal
    End Sub

#Region "TopSystem"


    Public Sub HelloWorld() Implements IPelsaVan.HelloWorld
        Dim msg As String = CommonInfoIntradoc.TopMessageV2(Common.Db, "AddinWord", "OfficeWord", "HelloWord", Globals.ThisAddIn.Lg, "", "TopPortal")
        ' The fetched text is used as a format string, and {0} is replaced by the current long
        ' time. Text without a placeholder shows no time.
        MsgBox(String.Format(msg, Now.ToLongTimeString))
    End Sub
    Public Sub writetrace(msg As String, Optional ByVal infosuplem As String = "")
        Try

            ' The log lives under the roaming ApplicationData folder. If the Top System\Miridor
            ' folder is missing there, File.Create throws and the Catch drops the entry without
            ' error, as it does for any other failure.
            Dim logFile As String = System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Top System\Miridor\AddinWordTrace.log"
            Dim fs As System.IO.FileStream
            If File.Exists(logFile) Then
                fs = File.Open(logFile, FileMode.Append)
            Else
                fs = File.Create(logFile)
            End If
            Dim entry As String = ""
            If fs IsNot Nothing Then
                entry = "*************************"
                entry = entry & "Message : " & vbCrLf & msg & vbCrLf & infosuplem
                If Len(infosuplem) > 0 Then entry = entry & vbCrLf
                entry = entry & "*************************"
                ' UTF8Encoding(True) only affects the preamble. GetBytes never adds a byte order
                ' mark, so no appended entry carries one.
                Dim info As System.Byte() = (New System.Text.UTF8Encoding(True)).GetBytes(entry)

                fs.Write(info, 0, info.Length)
                fs.Close()
            End If
        Catch ex As Exception

        End Try
    End Sub

#End Region

End Class
