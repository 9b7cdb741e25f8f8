Imports System.Windows.Forms

Public Class FrmDisplayDoc
    Dim _frmList As Form
    Public Sub New()


        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
    Public Property FrmList As Form
        Get
            Return _frmList
        End Get
        Set(ByVal value As Form)
            _frmList = value
        End Set
    End Property
    ''' <summary>
    ''' Takes the list form it sits beside and copies its height.
    ''' </summary>
    Public Sub New(ByVal frm As Form)


        ' This call is required by the designer.
        InitializeComponent()
        FrmList = frm
        Me.Height = frm.Height
        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' FrmList must be set. The preview goes at the list form's right edge, same top: a list at
    ''' (100, 50) that is 363 wide gives (463, 50).
    ''' </summary>
    Private Sub FrmDisplayDoc_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.SetDesktopLocation(FrmList.Location.X + FrmList.size.Width, FrmList.Location.Y)
    End Sub
End Class
''' <summary>
''' Drop-down hosting one control. Zero margins and padding with AutoSize off keep it at the
''' control's size as taken at construction.
''' </summary>
Class WebBrowserToolTip
    Inherits ToolStripDropDown
    Public ctl As Control

    Public Sub New(ByVal aControl As Control)
        ctl = aControl
        Initialize()
    End Sub

    Public Sub Initialize()

        AutoSize = False

        Dim ctlHost As New ToolStripControlHost(ctl)
        MyBase.Margin = padding.Empty
        MyBase.Padding = padding.Empty
        ctlHost.Margin = padding.Empty
        ctlHost.Padding = padding.Empty
        ctlHost.AutoSize = False
        ctlHost.Size = ctl.Size
        MyBase.Size = ctl.Size
        MyBase.Items.Add(ctlHost)

    End Sub
End Class
