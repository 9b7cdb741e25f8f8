''' <summary>
''' The add-in and its factory, as the VSTO designer code sets them once at load.
''' </summary>
Partial Friend NotInheritable Class Globals

    Private Shared _ThisAddIn As ThisAddIn
    Private Shared _factory As Global.Microsoft.Office.Tools.Word.ApplicationFactory

    Private Sub New()
    End Sub

    Friend Shared Property ThisAddIn() As ThisAddIn
        Get
            Return _ThisAddIn
        End Get
        Set(ByVal value As ThisAddIn)
            If (_ThisAddIn Is Nothing) Then
                _ThisAddIn = value
            Else
                Throw New Global.System.NotSupportedException
            End If
        End Set
    End Property

    Friend Shared Property Factory() As Global.Microsoft.Office.Tools.Word.ApplicationFactory
        Get
            Return _factory
        End Get
        Set(ByVal value As Global.Microsoft.Office.Tools.Word.ApplicationFactory)
            If (_factory Is Nothing) Then
                _factory = value
            Else
                Throw New Global.System.NotSupportedException
            End If
        End Set
    End Property
End Class

''' <summary>
''' Word's main window, as the owner of the add-in's dialogs: the add-in runs in Word's process.
''' </summary>
Public Class WordAppWindow
    Implements IWin32Window

    Public ReadOnly Property Handle As IntPtr Implements IWin32Window.Handle
        Get
            Return Process.GetCurrentProcess().MainWindowHandle
        End Get
    End Property
End Class
