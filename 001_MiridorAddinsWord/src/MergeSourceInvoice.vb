' Provides the invoice merge source for the Word add-in. It identifies an invoice by sysdep, year,
' journal and code, reads its header and merge data through PelsaVan stored procedures, and writes
' the user's document path, bank journal and free text back. Callers start with
' InitializeInvoice(sysDep, sysYear, jnlCode, facCode), which stores the four keys, fills the bank
' list and then loads the header and data. Opening a template closes the active document unsaved,
' fills the document path box and asks the database for the invoice's file name. Each edited field
' that loses focus saves the form and reloads the data.
Option Compare Text
Imports Microsoft.Office.Tools.Word
Imports System.Data.SqlClient
Imports Miridor.Common

Public Class MergeSourceInvoice
    Inherits MergeSourceBaseControl
#Region "Attributes"
    Private search As TopSystem.Windows.Forms.FrmDbSearch
    Private isAffCodeSearch As Boolean = True
    
    ''' <summary>
    ''' Settings key under which the add-in keeps the invoice document folder; DefaultInvoicePath
    ''' reads it, and it is written when txtFacDoc names an existing file.
    ''' </summary>
    Const KeyPath As String = "Path_Invoice"
#End Region

#Region "Properties"
    ''' <summary>
    ''' Flag to indicate if the parameters have been entered and the context is complete to return data
    ''' </summary>
    Protected Overrides ReadOnly Property IsParametersValid() As Boolean
        Get
            ' All four keys and the default indexed value for True must be non-empty; a blank
            ' header or form value marks the source as incomplete.
            Return Not String.IsNullOrEmpty(sysdep) AndAlso _
                   Not String.IsNullOrEmpty(SysYear) AndAlso _
                   Not String.IsNullOrEmpty(JnlCode) AndAlso _
                   Not String.IsNullOrEmpty(FacCode) AndAlso _
                   Not String.IsNullOrEmpty(Me(True))
        End Get
    End Property

    Private _SysYear As String
    Public Property SysYear() As String
        Get
            Return _SysYear
        End Get
        Set(ByVal value As String)
            _SysYear = value
        End Set
    End Property

    Private _JnlCode As String
    Public Property JnlCode() As String
        Get
            Return _JnlCode
        End Get
        Set(ByVal value As String)
            _JnlCode = value
        End Set
    End Property

    Private _FacCode As String
    Public Property FacCode() As String
        Get
            Return _FacCode
        End Get
        Set(ByVal value As String)
            _FacCode = value
        End Set
    End Property

    Private _defaultPath As String
    Private _defaultInvoicePath As String
    Public Property DefaultInvoicePath As String
        Get
            ' The path is read from the add-in once and then cached; an empty setting is read
            ' again on every get.
            If String.IsNullOrEmpty(_defaultInvoicePath) Then
                _defaultInvoicePath = Globals.ThisAddIn(KeyPath)
                _defaultPath = Globals.ThisAddIn.PathTemplate
                ' Under Option Compare Text this equality ignores case. When it holds, TrimEnd
                ' drops every trailing backslash, so "C:\Templates\" gives "C:\Templates".
                If _defaultInvoicePath = _defaultPath Then _
                    _defaultInvoicePath = Globals.ThisAddIn.PathTemplate.TrimEnd("\")
            End If
            Return _defaultInvoicePath
        End Get
        Set(ByVal value As String)
            ' Persists the folder in the add-in setting under KeyPath.
            Globals.ThisAddIn(KeyPath) = value
        End Set
    End Property
#End Region

    Public Sub New()
        ''This call is required for Windows Forms designer.
        InitializeComponent()

        ' Translation runs after InitializeComponent because the controls it relabels must already
        ' exist; it uses the language in lg.
        CommonInfoIntradoc.TranslateFormV2(Me, Common.Db, lg)
    End Sub

#Region "Methods" 
    Public Sub InitializeInvoice(ByVal sysDep As String, ByVal sysYear As String, ByVal jnlCode As String, ByVal facCode As String)
        ' The keys must be stored first, because InitializeBic and InitializeInvoice read them
        ' from the properties rather than from these parameters.
        Me.sysdep = sysDep
        Me.SysYear = sysYear
        Me.JnlCode = jnlCode
        Me.FacCode = facCode

        ' The bank list depends only on sysdep and SysYear.
        InitializeBic()
        InitializeInvoice()
    End Sub

    ''' <summary>
    ''' Loads the invoice's header ([PelsaVan].[FactureFormGetHeader]): its name, client, date,
    ''' type and the client's language, kept as the document's properties; then its data.
    ''' </summary>
    Public Sub InitializeInvoice()
        Dim header As DataRow = GetHeader(FacCode, JnlCode, sysdep, SysYear)
        ' A missing header leaves the earlier Fac_ values and text boxes unchanged, but the data
        ' is still reloaded.
        If header IsNot Nothing Then
            Fac_Code = FacCode
            Fac_Jnl = JnlCode
            Fac_SysDep = sysdep
            Fac_Date = header("fac_Date").ToString
            Fac_Type = header("fac_Type").ToString
            Co_lgCode = header("co_LgCode").ToString
            txtFacName.Text = header("fac_Name").ToString
            txtCoName.Text = header("co_Name").ToString
        End If
        LoadData()
    End Sub

    Private Function GetHeader(ByVal facCode As String, ByVal jnlCode As String, ByVal sysDep As String, ByVal sysYear As String) As DataRow
        Dim cmd As SqlCommand = CType(Common.Db.GetStoredProcCommand("[PelsaVan].[FactureFormGetHeader]"), SqlCommand)
        Common.Db.AddInParameter(cmd, "@sysDep", DbType.String, sysDep)
        Common.Db.AddInParameter(cmd, "@sysYear", DbType.String, sysYear)
        Common.Db.AddInParameter(cmd, "@facJnl", DbType.String, jnlCode)
        Common.Db.AddInParameter(cmd, "@facCode", DbType.String, facCode)
        Dim ds As DataSet = Common.Db.ExecuteDataSet(cmd)
        ' Returns the first row of the first result table, or Nothing when there are no rows; the
        ' procedure must return at least one table.
        Return If(ds.Tables(0).Rows.Count > 0, ds.Tables(0).Rows(0), Nothing)
    End Function

    ''' <summary>The origin of the invoice (of its header), which names its file.</summary>
    Private Function getFacOrigine(ByVal facCode As String, ByVal jnlCode As String, ByVal sysDep As String, ByVal sysYear As String) As String
        Dim header As DataRow = GetHeader(facCode, jnlCode, sysDep, sysYear)
        ' When the invoice has no header, an empty origin is passed on.
        Return If(header Is Nothing, String.Empty, header("fac_Origine").ToString)
    End Function

    'Retourne les données via la procedure stocké[PelsaVan].[FactureGetData]

    Protected Overrides Function GetData() As System.Data.DataSet
        ' Overrides the base data query, combining key, lg and FieldSelection with the invoice's
        ' four keys.
        Dim cmd As SqlCommand = CType(Common.Db.GetStoredProcCommand("[PelsaVan].[FactureGetData]"), SqlCommand)
        Common.Db.AddInParameter(cmd, "@Key", DbType.String, key)
        Common.Db.AddInParameter(cmd, "@sysDep", DbType.String, sysdep)
        Common.Db.AddInParameter(cmd, "@Lg", DbType.String, lg)
        Common.Db.AddInParameter(cmd, "@FieldSelection", DbType.String, FieldSelection)
        Common.Db.AddInParameter(cmd, "@sysYear", DbType.String, SysYear)
        Common.Db.AddInParameter(cmd, "@facJnl", DbType.String, JnlCode)
        Common.Db.AddInParameter(cmd, "@facCode", DbType.String, FacCode)
        Return Common.Db.ExecuteDataSet(cmd)
    End Function

    ''' <summary>
    ''' Left empty, so property changes of the merge source trigger nothing here.
    ''' </summary>
    Protected Overrides Sub MergeSourcePropertyChanged(ByVal sender As Object, ByVal e As System.ComponentModel.PropertyChangedEventArgs)
    End Sub
    'Construction du nom de document en enregistrant le dossier
    Private Function GetFileNameForInvoice(ByVal sysDep As String, ByVal sysYear As String, ByVal facJnl As String, ByVal facCode As Integer, ByVal facOrigine As String) As String
        Try
            ' The file name comes back through the @filename output parameter (varchar, up to 255
            ' characters) rather than a result set, hence ExecuteNonQuery.
            Dim cmd As SqlCommand = CType(Common.Db.GetStoredProcCommand("[PelsaVan].[FactureFormGetFilenameV2]"), SqlCommand)
            cmd.Parameters.AddWithValue("@sysDep", sysDep)
            cmd.Parameters.AddWithValue("@sysYear", sysYear)
            cmd.Parameters.AddWithValue("@facJnl", facJnl)
            ' facCode is an Integer here, so the string FacCode is converted when btOpen_Click
            ' calls this method.
            cmd.Parameters.AddWithValue("@facCode", facCode)
            cmd.Parameters.AddWithValue("@facOrigine", facOrigine)

            Dim par As New SqlParameter
            par.ParameterName = "@filename"
            par.SqlDbType = SqlDbType.VarChar
            par.Size = 255
            par.Direction = ParameterDirection.Output
            cmd.Parameters.Add(par)

            Db.ExecuteNonQuery(cmd)
            Return par.Value.ToString
        Catch ex As Exception
            ' On failure the full error is shown, and the function ends without a Return, so it
            ' yields Nothing.
            MsgBox(ex.Message & vbCrLf & ex.ToString & vbCrLf & ex.StackTrace)
        End Try
    End Function
    'Setting du cbBic
    Private Sub InitializeBic()
        Dim cmd As SqlClient.SqlCommand = CType(Common.Db.GetStoredProcCommand("[PelsaVan].[FactureFormGetBic]"), SqlCommand)
        Common.Db.AddInParameter(cmd, "@sysDep", DbType.String, sysdep)
        Common.Db.AddInParameter(cmd, "@sysYear", DbType.String, SysYear)
        Dim ds As DataSet = Common.Db.ExecuteDataSet(cmd)
        ' The list shows bank journals by name, while SelectedValue yields jnl_code, which
        ' FactureFormSetData stores as @internalBank.
        cbBic.ValueMember = "jnl_code"
        cbBic.DisplayMember = "jnl_name"
        cbBic.DataSource = ds.Tables(0)
    End Sub
    'Set the data in db
    Private Sub FactureFormSetData()
        Dim cmd As SqlCommand = CType(Common.Db.GetStoredProcCommand("[PelsaVan].[FactureFormSetData]"), SqlCommand)
        Db.AddInParameter(cmd, "@sysDep", DbType.String, sysdep)
        Db.AddInParameter(cmd, "@sysYear", DbType.String, SysYear)
        Db.AddInParameter(cmd, "@facJnl", DbType.String, JnlCode)
        Db.AddInParameter(cmd, "@facCode", DbType.String, FacCode)
        Db.AddInParameter(cmd, "@facDocument", DbType.String, txtFacDoc.Text)
        Db.AddInParameter(cmd, "@internalBank", DbType.String, cbBic.SelectedValue)
        Db.AddInParameter(cmd, "@facFreeText", DbType.String, txtFreeText.Text)
        ' Called from each LostFocus handler, so every field leaving focus saves the document
        ' path, bank and free text together.
        Dim res = Db.ExecuteScalar(cmd)
    End Sub
#Region "Events"
    Private Sub btOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btOpen.Click
        ' The active document is closed without saving before the template loads, so any unsaved
        ' merge results are discarded.
        Reset()
        'Ouverture du template par defaut ed invoice et mise en place des champs via code
        txtFacDoc.Text = Globals.ThisAddIn.LoadTemplate(DefaultInvoicePath)
        Dim facOrigine = getFacOrigine(FacCode, JnlCode, sysdep, SysYear)
        ' The file name depends on the origin from the header, so the header is read a second time
        ' here.
        Fac_FileName = GetFileNameForInvoice(sysdep, SysYear, JnlCode, FacCode, facOrigine)
    End Sub
    ''' <summary>
    ''' This runs on every edit, including the assignment in btOpen_Click. It stores the folder of
    ''' a document that exists (not of a path partly typed) and reloads data, but it does not write
    ''' to the database.
    ''' </summary>
    Private Sub txtFacDoc_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtFacDoc.TextChanged
        If IO.File.Exists(txtFacDoc.Text) Then Globals.ThisAddIn(KeyPath) = IO.Path.GetDirectoryName(txtFacDoc.Text)
        LoadData()
    End Sub
    Private Sub txtFacDoc_LostFocus(sender As Object, e As System.EventArgs) Handles txtFacDoc.LostFocus
        If IO.File.Exists(txtFacDoc.Text) Then Globals.ThisAddIn(KeyPath) = IO.Path.GetDirectoryName(txtFacDoc.Text)
        ' Saving before LoadData means the reload runs after the new path, bank and text are in
        ' the database.
        FactureFormSetData()
        LoadData()
    End Sub

    Private Sub cbBic_LostFocus(sender As Object, e As System.EventArgs) Handles cbBic.LostFocus
        FactureFormSetData()
        LoadData()
    End Sub

    Private Sub txtFreeText_LostFocus(sender As Object, e As System.EventArgs) Handles txtFreeText.LostFocus
        FactureFormSetData()
        LoadData()
    End Sub
#End Region
    Private Sub Reset()
        Dim wdoc = Globals.ThisAddIn.ActiveDocument
        ' The null-conditional call skips closing when no document is active; ResetData still
        ' runs.
        wdoc?.Close(Microsoft.Office.Interop.Word.WdSaveOptions.wdDoNotSaveChanges)
        ResetData()

    End Sub
#End Region
End Class
