' Two Windows Forms merge-source controls fetch mailing data for one case, identified by affCode,
' through stored procedures. Each one binds its case-code search box to affCode, shows a one-line
' case summary through LoadAffaire, and overrides base members for parameter checks, data fetching
' and property-change handling. A change to sysdep, lg or affCode updates the search box's SysDep,
' the summary and the data. The creditors control also has a filter, chosen in a combo box filled
' from a list-items procedure and passed to its data query. Option Compare Text makes string
' comparisons in this file case-insensitive.
Option Compare Text

Imports System.Data.SqlClient

Partial Public Class MergeSourceMailingCreditors

    Private _filter As String

    Public Sub New()
        InitializeComponent()

        ' Données du contrôle de recherche
        Me.txtAffCode.DataBindings.Add("Text", Me, "affCode")
        ' The binding above copies text typed in the search box into affCode, which triggers the
        ' case reload in MergeSourcePropertyChanged.
        txtAffCode.PSName = "PELSAVAN-AFF"
        ' SysDep is copied here, and again on each sysdep change.
        txtAffCode.SysDep = sysdep
        ' The search control receives the Windows login name of the current user.
        txtAffCode.User = Environment.UserName

        ' Builds the filter combo before the form is translated.
        InitCbSelection()

        'traduction du formulaire
        CommonInfoIntradoc.TranslateFormV2(Me, Common.Db, lg)

    End Sub

    ''' <summary>
    ''' Fills cbFilter from dd_GetListItems for list type MailingCreanciersType in language lg. If
    ''' the query returns no table or no rows, the combo stays unbound and filter keeps its current
    ''' value. Otherwise SelectedValue is bound with OnPropertyChanged, so each new pick is written
    ''' to filter at once instead of waiting for validation.
    ''' </summary>
    Public Sub InitCbSelection()
        Dim ds As DataSet

        Dim cmd As SqlCommand = Common.Db.GetStoredProcCommand("[dbo].[dd_GetListItems]")
        Common.Db.AddInParameter(cmd, "@cType", DbType.String, "MailingCreanciersType")
        Common.Db.AddInParameter(cmd, "@cLg", DbType.String, lg)

        ds = Common.Db.ExecuteDataSet(cmd)

        If ds.Tables.Count > 0 AndAlso ds.Tables(0).Rows.Count > 0 Then

            cbFilter.DisplayMember = "Label"
            cbFilter.ValueMember = "Code"
            cbFilter.DataSource = ds.Tables(0)

            Me.cbFilter.DataBindings.Add("SelectedValue", Me, "filter", False, DataSourceUpdateMode.OnPropertyChanged)

            ' Seeds filter from the combo's initial selection only when filter is still empty, so
            ' a preset filter is not overwritten by the first list item.
            If String.IsNullOrEmpty(filter) And Not String.IsNullOrEmpty(cbFilter.SelectedValue) Then
                filter = cbFilter.SelectedValue
            End If

        End If

    End Sub

    ''' <summary>
    ''' Sets the case and then loads its data, so a caller can switch to another case with one call.
    ''' </summary>
    Public Sub GetCaseData(ByVal affCode As String)

        LoadAffaire(affCode)

        LoadData()

    End Sub

    Private Sub LoadAffaire(ByVal affCode As String)
        Me.affCode = affCode
        LoadAffaire()
    End Sub

    ''' <summary>
    ''' Queries the case summary only when sysdep, lg and affCode are all non-empty, and clears the
    ''' label otherwise, so a stale summary never stays on screen for an incomplete key. The label
    ''' shows the single value that LetParamGetAffData returns.
    ''' </summary>
    Private Sub LoadAffaire()
        If Not String.IsNullOrEmpty(sysdep) And Not String.IsNullOrEmpty(lg) And Not String.IsNullOrEmpty(affCode) Then
            Dim cmd As SqlCommand = Common.Db.GetStoredProcCommand("[PelsaVan].[LetParamGetAffData]")
            Common.Db.AddInParameter(cmd, "@sysDep", DbType.String, sysdep)
            Common.Db.AddInParameter(cmd, "@LgCode", DbType.String, lg)
            Common.Db.AddInParameter(cmd, "@affCode", DbType.String, affCode)

            lblAffInfo.Text = Common.Db.ExecuteScalar(cmd)
        Else
            lblAffInfo.Text = String.Empty
        End If
    End Sub

    Private Sub MailMergeSource_PropertyChanged(ByVal sender As Object, ByVal e As System.ComponentModel.PropertyChangedEventArgs) Handles Me.PropertyChanged

    End Sub

    ''' <summary>
    ''' Valid only when sysdep, lg and affCode are non-empty and the default indexer returns a
    ''' non-empty value for LibFaillite. A missing case label therefore blocks the data load.
    ''' </summary>
    Protected Overrides ReadOnly Property IsParametersValid() As Boolean
        Get
            Return Not String.IsNullOrEmpty(sysdep) And Not String.IsNullOrEmpty(lg) And Not String.IsNullOrEmpty(affCode) _
             And Not String.IsNullOrEmpty(Me("LibFaillite", True))
        End Get
    End Property

    ''' <summary>
    ''' Passes the key, the context, the case, the creditor filter and the field selection to
    ''' MailCreanciersGetData, and returns its DataSet without changing it.
    ''' </summary>
    Protected Overrides Function GetData() As System.Data.DataSet
        Dim Ds As System.Data.DataSet

        'Requete
        Dim cmd As SqlCommand = Common.Db.GetStoredProcCommand("[PelsaVan].[MailCreanciersGetData]")
        Common.Db.AddInParameter(cmd, "@Key", DbType.String, key)
        Common.Db.AddInParameter(cmd, "@sysDep", DbType.String, sysdep)
        Common.Db.AddInParameter(cmd, "@Lg", DbType.String, lg)
        Common.Db.AddInParameter(cmd, "@affCode", DbType.String, affCode)
        Common.Db.AddInParameter(cmd, "@crcType", DbType.String, filter)
        Common.Db.AddInParameter(cmd, "@FieldSelection", DbType.String, FieldSelection)

        Ds = Common.Db.ExecuteDataSet(cmd)

        Return Ds
    End Function

    ''' <summary>
    ''' Context changes rebuild everything: the search box's SysDep, the summary and the data. A
    ''' change to filter or fieldSelection only reloads the data.
    ''' </summary>
    Protected Overrides Sub MergeSourcePropertyChanged(ByVal sender As Object, ByVal e As System.ComponentModel.PropertyChangedEventArgs)
        Select Case e.PropertyName
            Case "sysdep", "lg", "affCode"
                txtAffCode.SysDep = sysdep
                LoadAffaire()
                LoadData()
            Case "filter", "fieldSelection"
                LoadData()
            Case Else
                ' Any property name not listed above is shown in a message box.
                MsgBox(e.PropertyName)
        End Select
    End Sub

    ''' <summary>
    ''' The setter raises the "filter" notification on every assignment, even when the value is the
    ''' same, so each assignment leads to another data load.
    ''' </summary>
    Public Property filter() As String
        Get
            Return _filter
        End Get
        Set(ByVal value As String)
            _filter = value

            OnPropertyChanged("filter")
        End Set
    End Property

End Class

Partial Public Class MergeSourceMailingParties

    ''' <summary>
    ''' Same setup as the creditors control, but without a filter combo, since the parties query
    ''' takes no type filter.
    ''' </summary>
    Public Sub New()
        InitializeComponent()

        ' Données du contrôle de recherche
        Me.txtAffCode.DataBindings.Add("Text", Me, "affCode")
        txtAffCode.PSName = "PELSAVAN-AFF"
        txtAffCode.SysDep = sysdep
        txtAffCode.User = Environment.UserName

        'traduction du formulaire
        CommonInfoIntradoc.TranslateFormV2(Me, Common.Db, lg)
    End Sub

    Public Sub GetCaseData(ByVal affCode As String)

        LoadAffaire(affCode)

        LoadData()

    End Sub

    Private Sub LoadAffaire(ByVal affCode As String)
        Me.affCode = affCode
        LoadAffaire()
    End Sub

    Private Sub LoadAffaire()
        If Not String.IsNullOrEmpty(sysdep) And Not String.IsNullOrEmpty(lg) And Not String.IsNullOrEmpty(affCode) Then
            Dim cmd As SqlCommand = Common.Db.GetStoredProcCommand("[PelsaVan].[LetParamGetAffData]")
            Common.Db.AddInParameter(cmd, "@sysDep", DbType.String, sysdep)
            Common.Db.AddInParameter(cmd, "@LgCode", DbType.String, lg)
            Common.Db.AddInParameter(cmd, "@affCode", DbType.String, affCode)

            lblAffInfo.Text = Common.Db.ExecuteScalar(cmd)
        Else
            lblAffInfo.Text = String.Empty
        End If
    End Sub

    Protected Overrides ReadOnly Property IsParametersValid() As Boolean
        Get
            Return Not String.IsNullOrEmpty(sysdep) And Not String.IsNullOrEmpty(lg) And Not String.IsNullOrEmpty(affCode) _
             And Not String.IsNullOrEmpty(Me("LibFaillite", True))
        End Get
    End Property

    Protected Overrides Function GetData() As System.Data.DataSet
        Dim Ds As System.Data.DataSet

        'Requete
        Dim cmd As SqlCommand = Common.Db.GetStoredProcCommand("[PelsaVan].[MailPartiesGetData]")
        Common.Db.AddInParameter(cmd, "@Key", DbType.String, key)
        Common.Db.AddInParameter(cmd, "@sysDep", DbType.String, sysdep)
        Common.Db.AddInParameter(cmd, "@Lg", DbType.String, lg)
        Common.Db.AddInParameter(cmd, "@affCode", DbType.String, affCode)
        Common.Db.AddInParameter(cmd, "@FieldSelection", DbType.String, FieldSelection)
        Ds = Common.Db.ExecuteDataSet(cmd)

        Return Ds
    End Function

    Protected Overrides Sub MergeSourcePropertyChanged(ByVal sender As Object, ByVal e As System.ComponentModel.PropertyChangedEventArgs)
        Select Case e.PropertyName
            Case "sysdep", "lg", "affCode"
                txtAffCode.SysDep = sysdep
                LoadAffaire()
                LoadData()
            ' Only fieldSelection reloads here, because this control has no filter property.
            Case "fieldSelection"
                LoadData()
            Case Else
                MsgBox(e.PropertyName)
        End Select
    End Sub
End Class
