' A Windows Forms dialog for creating, editing or deleting one stored content entry made of a
' code, a label, a description and a content text. The constructor's action decides the mode. In
' "edit" mode the fields are filled from the constructor values and the delete button is shown.
' Otherwise the current Word selection is copied to the clipboard and its text becomes the
' content. Saving first checks the required fields, then calls a stored procedure. Both save and
' delete set isupsert to True before closing, so a caller can read that flag after the form closes
' to learn whether data changed.
Option Compare Text
Imports System.Windows.Forms
Imports Miridor.Common.Library
Imports Miridor.Common

Public Class ContentPane


    ''' <summary>
    ''' The id is kept as an Integer. The setter's CInt throws on non-numeric text, including an
    ''' empty string. The getter returns decimal text, so 42 reads back as "42".
    ''' </summary>
    Public Property id() As String
        Get
            Return CStr(_id)
        End Get
        Set(ByVal value As String)
            _id = CInt(value)
        End Set
    End Property

    Public Property content() As String
        Get
            Return CStr(_content)
        End Get
        Set(ByVal value As String)
            _content = CStr(value)
        End Set
    End Property

    Public Property action() As String
        Get
            Return CStr(_action)
        End Get
        Set(ByVal value As String)
            _action = CStr(value)
        End Set
    End Property

    Public Property label() As String
        Get
            Return CStr(_label)
        End Get
        Set(ByVal value As String)
            _label = CStr(value)
        End Set
    End Property

    Public Property code() As String
        Get
            Return CStr(_code)
        End Get
        Set(ByVal value As String)
            _code = CStr(value)
        End Set
    End Property

    Public Property description() As String
        Get
            Return CStr(_description)
        End Get
        Set(ByVal value As String)
            _description = CStr(value)
        End Set
    End Property

    Public Property isupsert() As Boolean
        Get
            Return CBool(_isupsert)
        End Get
        Set(ByVal value As Boolean)
            _isupsert = CBool(value)
        End Set
    End Property
    Private _id As Integer
    Private _content As String
    Private _action As String
    Private _label As String
    Private _code As String
    Private _description As String
    ''' <summary>
    ''' This stays False when the form is closed without saving. Only a completed save or delete
    ''' sets it to True.
    ''' </summary>
    Private _isupsert As Boolean = False

    Private Sub ContentPane_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Option Compare Text makes this comparison case-insensitive, so "Edit" also selects edit
        ' mode.
        If Me.action = "edit" Then
            Me.txtLabel.Text = label
            ' The code box is read-only here, but Upsert still sends its text, so the existing
            ' code is resent unchanged.
            Me.txtCode.Enabled = False
            Me.txtContent.Text = content
            Me.txtCode.Text = code
            Me.txtDescription.Text = description
            Me.btDelete.Visible = True
            btAdd.Text = CommonInfoIntradoc.TopMessageV2(Db, "AddinWord", "Edit", "Edit", Globals.ThisAddIn.Lg, "", "TopPortal")
        Else
            ' Any action other than "edit" is treated as a new entry. Copying replaces the
            ' clipboard contents, and only the plain text of the selection is placed in the
            ' content box.
            Globals.ThisAddIn.Application.Selection.FormattedText.Copy()

            Me.txtContent.Text = Globals.ThisAddIn.Application.Selection.FormattedText.Text
            Me.btDelete.Visible = False
        End If

        ' Each tooltip text is looked up through Db by section and key in the add-in's current
        ' language.
        Me.ToolTip1.SetToolTip(txtCode, CommonInfoIntradoc.TopMessageV2(Db, "AddinWord", "TootlTip", "Code", Globals.ThisAddIn.Lg, "", "TopPortal"))
        Me.ToolTip1.SetToolTip(txtLabel, CommonInfoIntradoc.TopMessageV2(Db, "AddinWord", "TootlTip", "Label", Globals.ThisAddIn.Lg, "", "TopPortal"))
        Me.ToolTip1.SetToolTip(txtContent, CommonInfoIntradoc.TopMessageV2(Db, "AddinWord", "TootlTip", "Content", Globals.ThisAddIn.Lg, "", "TopPortal"))
        Me.ToolTip1.SetToolTip(txtDescription, CommonInfoIntradoc.TopMessageV2(Db, "AddinWord", "TootlTip", "Description", Globals.ThisAddIn.Lg, "", "TopPortal"))
        Me.ToolTip1.SetToolTip(btAdd, CommonInfoIntradoc.TopMessageV2(Db, "AddinWord", "TootlTip", "Add", Globals.ThisAddIn.Lg, "", "TopPortal"))
        Me.ToolTip1.SetToolTip(btCancel, CommonInfoIntradoc.TopMessageV2(Db, "AddinWord", "TootlTip", "Cancel", Globals.ThisAddIn.Lg, "", "TopPortal"))
        Me.ToolTip1.ToolTipTitle = CommonInfoIntradoc.TopMessageV2(Db, "AddinWord", "TootlTip", "Info", Globals.ThisAddIn.Lg, "", "TopPortal")

        CommonInfoIntradoc.TranslateFormV2(Me, Db, Globals.ThisAddIn.Lg)
    End Sub

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
    ''' <summary>
    ''' id defaults to 0, which is also the id Upsert sends for a new entry. Assigning through the
    ''' properties converts the Integer to String and back again in the id setter.
    ''' </summary>
    Public Sub New(ByVal content As String, ByVal action As String, Optional ByVal id As Integer = 0, Optional ByVal label As String = "", Optional ByVal code As String = "", Optional ByVal description As String = "")

        ' This call is required by the designer.
        InitializeComponent()

        Me.id = id
        Me.content = content
        Me.action = action
        Me.label = label
        Me.code = code
        Me.description = description
        ' Add any initialization after the InitializeComponent() call.
    End Sub

    Private Sub btAdd_Click(sender As Object, e As EventArgs) Handles btAdd.Click
        Upsert()
    End Sub

    Private Sub btCancel_Click(sender As Object, e As EventArgs)
        Me.Close()
    End Sub

    Private Sub Upsert()
        ' If validation fails, a message is shown, nothing is saved and the form stays open.
        If verifContent() Then
            Dim cmd As SqlClient.SqlCommand = Db.GetStoredProcCommand("[PelsaVan].[ContentUpsert]")
            ' IIf evaluates both branches. An edit of entry 42 sends 42, while an add sends 0.
            Db.AddInParameter(cmd, "@cttID", DbType.String, IIf(action = "edit", id, 0))
            Db.AddInParameter(cmd, "@sysDep", DbType.String, Globals.ThisAddIn.SysDep)
            Db.AddInParameter(cmd, "@usCode", DbType.String, Globals.ThisAddIn.User)

            ' Values are read from the text boxes rather than the properties, so the user's
            ' changes are what gets saved.
            Db.AddInParameter(cmd, "@cttCode", DbType.String, Me.txtCode.Text)
            Db.AddInParameter(cmd, "@cttLabel", DbType.String, Me.txtLabel.Text)
            Db.AddInParameter(cmd, "@cttDescription", DbType.String, Me.txtDescription.Text)
            Db.AddInParameter(cmd, "@cttContent", DbType.String, Me.txtContent.Text)

            ' If this call throws, isupsert stays False and the form is not closed.
            Db.ExecuteNonQuery(cmd)
            isupsert = True
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' Fields are checked in the order content, code, label, and only the first empty one is
    ''' reported. For example, if both content and code are empty, only the content error is shown.
    ''' Text that is only whitespace passes.
    ''' </summary>
    Private Function verifContent() As Boolean
        Dim retour As Boolean = True
        Dim message As String = String.Empty

        If String.IsNullOrEmpty(txtContent.Text) Then
            retour = False
            message = CommonInfoIntradoc.TopMessageV2(Db, "AddinWord", "Error", "ErrorContent", Globals.ThisAddIn.Lg, "", "TopPortal")
        ElseIf String.IsNullOrEmpty(Me.txtCode.Text) Then
            retour = False
            message = CommonInfoIntradoc.TopMessageV2(Db, "AddinWord", "Error", "ErrorCode", Globals.ThisAddIn.Lg, "", "TopPortal")
        ElseIf String.IsNullOrEmpty(Me.txtLabel.Text) Then
            retour = False
            message = CommonInfoIntradoc.TopMessageV2(Db, "AddinWord", "Error", "ErrorLabel", Globals.ThisAddIn.Lg, "", "TopPortal")
        Else
            retour = True
        End If

        If Not String.IsNullOrEmpty(message) Then
            MsgBox(message, MsgBoxStyle.OkOnly, "Error")
        End If
        Return retour
    End Function
    Private Sub btDelete_Click(sender As Object, e As EventArgs) Handles btDelete.Click

        ' The entry is removed immediately, with no confirmation. It uses the id given to the
        ' constructor, and the button is only visible in edit mode.
        Dim cmd As SqlClient.SqlCommand = Db.GetSqlStringCommand("delete from PelsaVan.Content where ctt_ID = @cttID")
        Db.AddInParameter(cmd, "@cttID", DbType.Int32, CInt(id))
        Db.ExecuteNonQuery(cmd)
        isupsert = True
        Me.Close()
    End Sub
End Class
