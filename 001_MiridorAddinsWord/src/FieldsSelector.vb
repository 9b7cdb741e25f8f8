' Lets the user pick a merge field from the database and insert it into the active Word document.
' The lists chain together through bindings: the language list writes lg, which drives the source
' list. The source selection writes sourceCode and the index spinner writes FieldIndice, and both
' drive the field grid. Each write raises PropertyChanged, whose handler reloads the dependent
' data. Double-clicking a grid row adds a merge field at the Word selection and raises
' FieldInserted. Option Compare Text makes string comparisons here, such as the Id match and the
' property-name cases, ignore case.
Option Compare Text

Public Class FieldsSelector
    Inherits BaseControl

    Public Event FieldInserted()
    Private sourceId As String

#Region "Properties"


    ''' <summary>
    ''' Reading returns the Code of the row whose Id is stored in sourceId, so dsSource must already
    ''' be loaded. Setting takes Id and MaxNumber from the combo box's selected row and resets the
    ''' spinner to 1, within 1 to MaxNumber (1, 2 or 3 for MaxNumber 3). It then raises the change
    ''' that reloads the grid.
    ''' </summary>
    Public Property sourceCode() As String
        Get
            If Not DesignMode Then
                Return GetSourceCodeFromSourceId(Me.sourceId)
            Else
                Return ""
            End If
        End Get
        Set(ByVal value As String)
            Dim rowInfo As DataRow = DirectCast(cbFieldSource.SelectedItem, DataRowView).Row
            sourceID = rowInfo("Id")
            nudFieldIndice.Minimum = 1
            nudFieldIndice.Value = 1
            nudFieldIndice.Maximum = rowInfo("MaxNumber")
            OnPropertyChanged("sourceCode")
        End Set
    End Property

    Private _fieldIndice As Integer = 1
    Public Property FieldIndice() As Integer
        Get
            Return _fieldIndice
        End Get
        Set(ByVal value As Integer)
            _fieldIndice = value
            OnPropertyChanged("fieldIndice")
        End Set
    End Property

#End Region

    Dim dsSource As DataSet
    Dim dsLg As DataSet
    Dim fieldsHeader As List(Of String)

    ''' <summary>
    ''' Built once on first read and then cached: a unique temp file name with its .tmp extension
    ''' turned into .txt.
    ''' </summary>
    Private _fileName As String
    Public ReadOnly Property FileName() As String
        Get
            If String.IsNullOrEmpty(_fileName) Then
                ' GetTempFileName creates the file: it goes, as only its name is kept.
                Dim tempFile As String = IO.Path.GetTempFileName
                IO.File.Delete(tempFile)
                _fileName = tempFile.Replace(".tmp", ".txt")
            End If
            Return _fileName
        End Get
    End Property

    ''' <summary>
    ''' Order matters: sources and fields are queried by lg, and GetFields reads sourceCode, which
    ''' looks up dsSource filled by GetSources.
    ''' </summary>
    Private Sub GetInitialData()
        GetLanguages()
        GetSources()
        GetFields()
    End Sub

    Private Sub GetLanguages()
        ' Removing the previous binding lets this method run on every language change without
        ' stacking a second SelectedValue binding. Mono keeps a removed binding listening to the
        ' combo box, so it is first told to write no more into lg.
        If cbLg.DataBindings.Count > 0 Then
            cbLg.DataBindings(cbLg.DataBindings.Count - 1).DataSourceUpdateMode = DataSourceUpdateMode.Never
            cbLg.DataBindings.RemoveAt(cbLg.DataBindings.Count - 1)
        End If
        Dim cmd As SqlClient.SqlCommand = DirectCast(Common.Db.GetStoredProcCommand("[PelsaVan].[GetLg]"), SqlClient.SqlCommand)
        Common.Db.AddInParameter(cmd, "@LgCode", DbType.String, lg)
        dsLg = Common.Db.ExecuteDataSet(cmd)
        If dsLg.Tables.Count > 0 Then
            Me.cbLg.DisplayMember = "Name"
            Me.cbLg.ValueMember = "Code"
            Me.cbLg.DataSource = dsLg.Tables(0)
            ' The language is shown before the binding is added: Mono's binding, when it shows it,
            ' writes it back into lg, which would load everything again.
            Me.cbLg.SelectedValue = lg
            Me.cbLg.DataBindings.Add("SelectedValue", Me, "lg", False, DataSourceUpdateMode.OnPropertyChanged)
        End If
    End Sub

    Private Sub GetSources()
        If cbFieldSource.DataBindings.Count > 0 Then
            cbFieldSource.DataBindings.RemoveAt(cbFieldSource.DataBindings.Count - 1)
        End If
        Dim cmd As SqlClient.SqlCommand = DirectCast(Common.Db.GetStoredProcCommand("[PelsaVan].[GetFieldType]"), SqlClient.SqlCommand)
        Common.Db.AddInParameter(cmd, "@Lg", DbType.String, lg)
        dsSource = Common.Db.ExecuteDataSet(cmd)
        If dsSource.Tables.Count > 0 Then
            ' The data source is cleared before the members change, so they are set on an unbound
            ' list before the new table is bound.
            cbFieldSource.DataSource = Nothing
            cbFieldSource.ValueMember = "Code"
            cbFieldSource.DisplayMember = "Name"
            cbFieldSource.DataSource = dsSource.Tables(0)
            cbFieldSource.DataBindings.Add("SelectedValue", Me, "sourceCode", False, DataSourceUpdateMode.OnPropertyChanged)
            ' When no source has been chosen yet, the combo box's current row is pushed through
            ' the sourceCode setter so the Id, spinner range and grid follow it.
            If String.IsNullOrEmpty(sourceCode) And Not String.IsNullOrEmpty(cbFieldSource.SelectedValue) Then
                sourceCode = cbFieldSource.SelectedValue
            End If
        End If
    End Sub

    ''' <summary>
    ''' Loads the fields for the current language, source and index into the grid and returns the
    ''' first column of each row. With no rows, the grid is unbound and the list comes back empty.
    ''' </summary>
    Public Function GetFields() As List(Of String)
        fieldsHeader = New List(Of String)
        Dim cmd As SqlClient.SqlCommand = DirectCast(Common.Db.GetStoredProcCommand("[PelsaVan].[GetField]"), SqlClient.SqlCommand)
        Common.Db.AddInParameter(cmd, "@Lg", DbType.String, lg)
        Common.Db.AddInParameter(cmd, "@FieldType", DbType.String, sourceCode)
        Common.Db.AddInParameter(cmd, "@FieldIndice", DbType.Int32, FieldIndice)
        Dim FieldsData As DataSet = Common.Db.ExecuteDataSet(cmd)
        If FieldsData.Tables(0).Rows.Count > 0 Then
            dgFields.DataSource = FieldsData.Tables(0)
            For Each item As DataRow In FieldsData.Tables(0).Rows
                fieldsHeader.Add(item(0))
            Next
            ' Column 0 keeps its width and column 1 takes the rest of the grid.
            dgFields.Columns(0).AutoSizeMode = DataGridViewAutoSizeColumnMode.None
            dgFields.Columns(1).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        Else
            dgFields.DataSource = Nothing
        End If
        Return fieldsHeader
    End Function

    ''' <summary>
    ''' Returns the Code of the first row whose Id matches, Nothing when no row matches, or an empty
    ''' string when the dataset has no table.
    ''' </summary>
    Private Function GetSourceCodeFromSourceId(ByVal sourceId As String) As String
        Dim sourceCode As String = String.Empty
        If dsSource.Tables.Count > 0 Then
            Dim dt As DataTable = dsSource.Tables(0)
            sourceCode = (From r As DataRow In dt _
                    Where (r.Field(Of String)("Id") = sourceID) _
                    Select r.Field(Of String)("Code")).FirstOrDefault
        End If
        Return sourceCode
    End Function

    ''' <summary>
    ''' Inserts a Word merge field named by the selected row's Code at the current selection, then
    ''' raises FieldInserted; any failure is shown in a message box.
    ''' </summary>
    Private Sub dgFields_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgFields.DoubleClick
        Try
            ' With no row selected, nothing is inserted.
            If dgFields.SelectedRows.Count = 0 Then Exit Sub
            Dim Row As DataGridViewRow = dgFields.SelectedRows(0)
            If IsNothing(Row) = False Then
                Dim RowInfo As DataRow = (DirectCast(Row.DataBoundItem, DataRowView)).Row
                If IsNothing(RowInfo) = False Then
                    Dim Code As String = RowInfo.Field(Of String)("Code")
                    Dim oRange As Microsoft.Office.Interop.Word.Range
                    oRange = Globals.ThisAddIn.Application.Selection.Range
                    ActiveDocument.Fields.Add(oRange, Microsoft.Office.Interop.Word.WdFieldType.wdFieldMergeField, Code)
                    RaiseEvent FieldInserted()
                End If
            End If

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' A language change reloads languages, sources and fields; a source or index change reloads
    ''' only the grid.
    ''' </summary>
    Private Sub FieldsSelector_PropertyChanged(ByVal sender As Object, ByVal e As System.ComponentModel.PropertyChangedEventArgs) Handles Me.PropertyChanged
        Select Case e.PropertyName
            Case "lg"
                GetInitialData()

            Case "sourceCode", "fieldIndice"
                GetFields()
        End Select
    End Sub


    Public Sub New()
        InitializeComponent()
        ' Skips data loading in the designer or when no add-in instance exists. The spinner is
        ' bound before loading so that later index changes refresh the grid.
        If Not Me.DesignMode AndAlso Not IsNothing(Globals.ThisAddIn) Then
            nudFieldIndice.DataBindings.Add("Value", Me, "fieldIndice", False, DataSourceUpdateMode.OnPropertyChanged)
            dgFields.ClearSelection()
            GetInitialData()
        End If
    End Sub

    Private Sub dgFields_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgFields.CellContentClick

    End Sub

End Class
