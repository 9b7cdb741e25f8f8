Imports System.Windows.Forms

Public Class OutlookWin32Window
    Implements IWin32Window


    <System.Runtime.InteropServices.DllImport("user32.dll", CharSet:=System.Runtime.InteropServices.CharSet.Auto, SetLastError:=True)> _
    Private Shared Function FindWindow(ByVal lpClassName As String, ByVal lpWindowName As String) As IntPtr
    End Function

    Private _windowsHandle As IntPtr
    Public ReadOnly Property Handle() As IntPtr Implements System.Windows.Forms.IWin32Window.Handle
        Get
            Return _windowsHandle
        End Get
    End Property

    'gives link to the Outlook main window
    'Provide this to u'r form dialog to show it as child of 
    'Outlook applicatin (making it modal and THUS PREVENTING OUTLOOK CRASH)

    Public Sub New(ByVal window As Object)
        ' Caption is read by late binding, so any object exposing a Caption property works
        ' here.
        Dim headerCaption As String = CType(window.GetType.InvokeMember(
         "Caption", Reflection.BindingFlags.GetProperty, Nothing, window, Nothing), String)
        ' FindWindow needs both the class name and the exact caption to match. When no window
        ' matches, Handle is IntPtr.Zero.
        _windowsHandle = FindWindow("rctrl_renwnd32", headerCaption)
    End Sub
End Class
