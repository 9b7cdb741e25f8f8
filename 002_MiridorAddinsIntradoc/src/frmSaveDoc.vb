' Collects the context of a document save (user, application, document, department, year,
' language, invoice or mail data) into the shared Common.gestdoc object, from which FullPath and
' FileName later read the result. Each constructor creates the log file, fills the gestdoc fields
' it receives and builds a companion FrmListAdv. In Outlook mode that companion is shown docked to
' the right of this form and follows it when it moves. Escape closes the form.
Imports System.Windows.Forms

Public Class FrmSaveDoc

    Public frmListAdv As FrmListAdv

    ''' <summary>
    ''' Sets only the user and application; other gestdoc fields are not reset here and keep any
    ''' earlier values.
    ''' </summary>
    Public Sub New(ByVal us_code As String, ByVal App As String)
        ' Cet appel est requis par le concepteur.
        InitializeComponent()

        ' Ajoutez une logique d'initialisation quelconque après l'appel InitializeComponent().
        Common.CreateLogFile()
        Common.gestdoc.us_Code = us_code
        Common.gestdoc.App = App
        frmListAdv = New FrmListAdv()
    End Sub

    Public Sub New(ByVal us_code As String, ByVal App As String, ByVal sysDep As String, ByVal sysYear As String, ByVal ColLg As String, ByVal Document As Microsoft.Office.Interop.Word.Document, ByVal isPDF As Boolean)
        ' Cet appel est requis par le concepteur.
        InitializeComponent()

        ' Ajoutez une logique d'initialisation quelconque après l'appel InitializeComponent().
        Common.CreateLogFile()
        Common.gestdoc.us_Code = us_code
        Common.gestdoc.App = App
        Common.gestdoc.Doc = Document
        Common.gestdoc.sysDep = sysDep
        Common.gestdoc.sysYear = sysYear
        Common.gestdoc.ColLg = ColLg
        Common.gestdoc.isPdf = isPDF
        frmListAdv = New FrmListAdv()
    End Sub

    ''' <summary>
    ''' Document is typed Object, so it is cast to a Word document only when App is "word".
    ''' </summary>
    Public Sub New(ByVal aff_code As String, ByVal us_code As String, ByVal App As String, ByVal sysDep As String, ByVal SysYear As String, ByVal ColLg As String, ByVal Document As Object, ByVal isPDF As Boolean, ByVal facCode As String, ByVal FacDate As String, ByVal FacType As String, ByVal CoLgCode As String, ByVal FacFileName As String, ByVal AvoFacJnl As String, ByVal AvoFacSysDep As String, Optional sending As Boolean = False)

        ' Cet appel est requis par le concepteur.
        InitializeComponent()

        ' Ajoutez une logique d'initialisation quelconque après l'appel InitializeComponent().
        Common.CreateLogFile()

        Common.gestdoc.aff_Code = aff_code
        Common.gestdoc.fac_Code = facCode
        Common.gestdoc.fac_Date = FacDate
        Common.gestdoc.fac_Type = FacType
        Common.gestdoc.co_LgCode = CoLgCode
        Common.gestdoc.fac_FileName = FacFileName
        Common.gestdoc.fac_Jnl = AvoFacJnl
        Common.gestdoc.fac_SysDep = AvoFacSysDep
        Common.gestdoc.us_Code = us_code
        Common.gestdoc.App = App
        Common.gestdoc.Doc = Document
        Common.gestdoc.sysDep = sysDep
        Common.gestdoc.sysYear = SysYear
        Common.gestdoc.ColLg = ColLg
        Common.gestdoc.isPdf = isPDF
        Common.gestdoc.Sending = sending
        frmListAdv = New FrmListAdv()

        Dim BuiltinProperties As Object
        Try

            If Common.gestdoc.App = "word" Then
                BuiltinProperties = CType(Document, Microsoft.Office.Interop.Word.Document).BuiltInDocumentProperties
                ' Failures while reading the Comments property, such as a missing property or a
                ' Nothing value, are swallowed by the empty Catch, leaving Comment unchanged.
                Common.gestdoc.Comment = BuiltinProperties.Item("Comments").Value.ToString()
            End If
        Catch ex As Exception
        End Try

    End Sub

    Public Sub New(ByVal us_code As String, ByVal app As String, ByVal Mails As List(Of Object), ByVal SysDep As String, ByVal SysYear As String, ByVal ColLg As String)
        ' Cet appel est requis par le concepteur.
        InitializeComponent()
        ' Ajoutez une logique d'initialisation quelconque après l'appel InitializeComponent().
        Common.CreateLogFile()

        Common.gestdoc.us_Code = us_code
        Common.gestdoc.App = app
        Common.gestdoc.sysDep = SysDep
        Common.gestdoc.sysYear = SysYear
        Common.gestdoc.ColLg = ColLg

        Common.gestdoc.mails = Mails
        ' Clears the affair code so a value from an earlier save does not carry over into a mail
        ' save.
        Common.gestdoc.aff_Code = ""
        frmListAdv = New FrmListAdv()
        If app = "outlook" Then
            ' Manual start position is required, or the Top and Left values set here would be
            ' ignored when the form is shown.
            Me.StartPosition = FormStartPosition.Manual
            Me.Top = 50
            Me.Left = 20
        End If
    End Sub

    ''' <summary>
    ''' Reads and writes the shared gestdoc state directly, so a change here is seen by all code
    ''' using Common.gestdoc.
    ''' </summary>
    Public Property AffCode() As String
        Get
            Return Common.gestdoc.aff_Code
        End Get
        Set(ByVal value As String)
            Common.gestdoc.aff_Code = value
        End Set
    End Property
    ''' <summary>
    ''' Return The PathFile for Saving Documet user click on btSave in save
    ''' Component
    ''' </summary>
    Public ReadOnly Property FullPath() As String
        Get
            Return Common.gestdoc.FullPath
        End Get
    End Property
    ''' <summary>
    ''' Return The fileName for Saving Documet user click on btSave in save
    ''' Component
    ''' </summary>
    Public ReadOnly Property FileName() As String
        Get
            Return Common.gestdoc.fileName
        End Get
    End Property


    ''' <summary>
    ''' Handles Escape before the focused control sees it; returning True marks the key as consumed.
    ''' </summary>
    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean
        If keyData = Keys.Escape Then
            Me.Close()
            Return True
        End If
        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function

    Private Sub FrmSaveDoc_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Searches all nested controls; First throws if no control named BtCancel exists.
        Me.CancelButton = CType(Me.Controls.Find("BtCancel", True).First(), Button)

        If Common.gestdoc.App = "outlook" Then
            frmListAdv.Show(Me)
            frmListAdv.Height = Me.Height
            ' Places the companion's left edge at this form's right edge, e.g. a form at X=20 with
            ' width 600 puts it at X=620, same Y.
            frmListAdv.SetDesktopLocation(Me.Location.X + Me.Size.Width, Me.Location.Y)
        End If
    End Sub

    Private Sub FrmSaveDoc_LocationChanged(sender As Object, e As EventArgs) Handles MyBase.LocationChanged
        ' Runs on every move so the companion stays docked to the right of this form.
        frmListAdv.SetDesktopLocation(Me.Location.X + Me.Size.Width, Me.Location.Y)
    End Sub

End Class
