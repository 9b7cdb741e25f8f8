' Exposes a COM class that scripting or desktop clients create by ProgId to drive Word: each
' public call is forwarded to the object published by the Word COM add-in "Miridor.Addins.Word".
' The word property finds or starts Word and caches it, and WordAddin caches the add-in object
' taken from that Word, dropping both when the cached Word stops answering. Failures are caught
' and appended to a trace log in the user's roaming application-data folder instead of being
' raised to the COM caller.
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Text
Imports Miridor.Addins.Word
Imports Microsoft.Office.Core
Imports Microsoft.VisualBasic
''' <summary>
''' The three GUIDs fix the COM identity of the class, its default interface and its event
''' interface, so registered clients keep binding to them.
''' </summary>
<ComClass(PelsaVan.ClassId, PelsaVan.InterfaceId, PelsaVan.EventsId), ProgId("Miridor.PelsaVan")>
Public Class PelsaVan
    Implements IPelsaVan
    Public Const ClassId As String = "9211bd2e-eac1-4d41-9da6-2b2e9a5de6c8"
    Public Const InterfaceId As String = "c489b101-3f06-403a-a876-1abd1cf797f3"
    Public Const EventsId As String = "5f811eeb-b412-4cc7-ac5a-cfe30e5c0bbe"
    ''' <summary>
    ''' Cached Word instance, Nothing until the first access to word and reset when Activate fails.
    ''' </summary>
    Private _word As Microsoft.Office.Interop.Word.Application = Nothing
    Private ReadOnly Property word() As Microsoft.Office.Interop.Word.Application
        Get
            If IsNothing(_word) Then
                Dim wordRunning As Boolean = True
                Try
                    ' GetActiveObject returns the Word registered as running and throws a
                    ' COMException when there is none, which switches to creating one.
                    _word = Runtime.InteropServices.Marshal.GetActiveObject("Word.Application")
                Catch ex As COMException
                    wordRunning = False
                    writetrace(ex.Message & vbCrLf & ex.StackTrace)
                Finally
                    ' The Finally block creates Word only when the lookup failed; a Word started
                    ' by automation is hidden, so it is made visible.
                    If Not wordRunning Then
                        _word = New Microsoft.Office.Interop.Word.Application()
                        _word.Visible = True
                    End If
                End Try
            Else
                ' Every later access brings the cached instance to the front. A Word closed since
                ' then fails here: the running one (or a new one) and its add-in are taken instead.
                Try
                    _word.Activate()
                Catch ex As COMException
                    _word = Nothing
                    _WordAddin = Nothing
                    ' Re-entering the getter with _word now Nothing runs the lookup branch once,
                    ' taking the running Word or starting a new one.
                    Return word
                End Try
            End If
            Return _word
        End Get
    End Property

    ''' <summary>
    ''' Like the other forwarding methods, any error, including a Nothing add-in object from
    ''' WordAddin, is logged and not passed back to the COM client.
    ''' </summary>
    Public Sub LetterCase(ByVal affCode As String) Implements IPelsaVan.LetterCase
        Try
            writetrace("Letter Case Begin")
            WordAddin.LetterCase(affCode)
        Catch ex As Exception
            writetrace(ex.Message & vbCrLf & ex.StackTrace)
        End Try
    End Sub
    Public Sub LetterContact(ByVal coCode As String) Implements IPelsaVan.LetterContact
        Try
            writetrace("Letter contact Begin")
            WordAddin.LetterContact(coCode)
        Catch ex As Exception
            writetrace(ex.Message & vbCrLf & ex.StackTrace)
        End Try
    End Sub
    Public Sub Invoice(ByVal sysDep As String, ByVal sysYear As String, ByVal jnlCode As String, ByVal facCode As String) Implements IPelsaVan.Invoice
        Try
            WordAddin.Invoice(sysDep, sysYear, jnlCode, facCode)
        Catch ex As Exception
            writetrace(ex.Message & vbCrLf & ex.StackTrace)
        End Try
    End Sub
    Public Sub MailingParties(ByVal affCode As String) Implements IPelsaVan.MailingParties
        Try
            WordAddin.MailingParties(affCode)
        Catch ex As Exception
            writetrace(ex.Message & vbCrLf & ex.StackTrace)
        End Try
    End Sub
    Public Sub MailMerge(ByVal dataSource As String, ByVal template As String) Implements IPelsaVan.MailMerge
        ' The clipboard gets the template on the first line and the data source on the second,
        ' e.g. "a.dotx" and "b.csv" give "a.dotx", CRLF, "b.csv"; if SetText throws, the shared
        ' Try also skips the add-in call.
        Dim clipboardText As String = template & vbCrLf & dataSource
        Try
            System.Windows.Forms.Clipboard.SetText(clipboardText)
            WordAddin.MailMerge(dataSource, template)
        Catch ex As Exception
            writetrace(ex.Message & vbCrLf & ex.StackTrace)
        End Try
    End Sub
    Public Sub AgendaFix(ByVal idNew As Integer) Implements IPelsaVan.AgendaFix
        Try
            WordAddin.AgendaFix(idNew)
        Catch ex As Exception
            writetrace(ex.Message & vbCrLf & ex.StackTrace)
        End Try
    End Sub


    Public Sub AgendaRem(ByVal idNew As Integer, ByVal idOld As Integer) Implements IPelsaVan.AgendaRem
        Try
            WordAddin.AgendaRem(idNew, idOld)
        Catch ex As Exception
            writetrace(ex.Message & vbCrLf & ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Without a Try here, a failure to reach the add-in propagates to the caller after the message
    ''' box has been shown.
    ''' </summary>
    Public Sub HelloWorld() Implements IPelsaVan.HelloWorld
        MsgBox(String.Format("Hello World from Miridor.PelsaVan @ {0}", Now.ToLongTimeString))
        WordAddin.HelloWorld()
    End Sub

    Protected _WordAddin As IPelsaVan
    Protected Property WordAddin() As IPelsaVan
        Get
            Try
                ' The add-in object is fetched once and cached, until its Word is closed (word
                ' then drops it). If the lookup fails, the error is logged and Nothing is
                ' returned, so the caller's own handler logs the null dereference that follows.
                Dim runningWord = word
                If IsNothing(_WordAddin) Then
                    ' The add-in is looked up in this Word's COMAddIns by its ProgId, and its
                    ' Object is what the add-in publishes for automation.
                    Dim WordComAddin As COMAddIn = runningWord.COMAddIns.Item("Miridor.Addins.Word")
                    _WordAddin = WordComAddin.Object
                End If
            Catch ex As Exception
                writetrace(ex.Message & vbCrLf & ex.StackTrace)
            End Try
            Return _WordAddin
        End Get
        Set(ByVal value As IPelsaVan)
            _WordAddin = value
        End Set
    End Property

    Public Function CheckWinWord() As String
        ' Looks only at process names, so any running WINWORD process, not just the cached
        ' instance, yields "1".
        Dim wordProcesses() As Process = Process.GetProcessesByName("WINWORD")
        If wordProcesses.Count > 0 Then
            Return "1"
        Else
            Return "0"
        End If
    End Function

    ''' <summary>
    ''' Each call appends one entry: for msg "X" and no infosuplem it writes stars, "Message : ",
    ''' CRLF, "X", CRLF, stars, with no line break after the closing stars.
    ''' </summary>
    Public Sub writetrace(msg As String, Optional infosuplem As String = "")
        Try
            Dim path As String
            path = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Top System\Miridor\PelsaVanTrace.log"

            Dim fs As FileStream
            Dim b() As Byte



            If File.Exists(path) Then
                fs = File.Open(path, FileMode.Append)
            Else
                fs = File.Create(path)
            End If

            Dim str As String = "*************************"
            str += "Message : " & vbCrLf
            str += msg & vbCrLf
            str += infosuplem
            If Len(infosuplem) > 0 Then
                str += vbCrLf
            End If
            str += "*************************"
            b = New UTF8Encoding(True).GetBytes(str)

            fs.Write(b, 0, b.Length)
            fs.Close()

        Catch ex As Exception
        End Try
    End Sub
End Class
