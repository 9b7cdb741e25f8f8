''' <summary>
''' Grid control that lists field information from the [PelsaVan].[GetFieldUsed] stored procedure.
''' It passes the language and the control's field selection, then shows the first result table.
''' GetDisplayedFields runs on Load and can be called again to refresh. In the designer, or without
''' a language, the grid is emptied instead. The first column keeps its width while the second fills
''' the remaining space. Any selection is cleared at once, so no row ever appears selected.
''' </summary>
Public Class FieldsDisplay
    Inherits Addins.Word.BaseControl
    Dim dsFields As System.Data.DataSet

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub MergeFieldDisplay_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        Me.GetDisplayedFields()
    End Sub

    Public Sub GetDisplayedFields()

        If Not Me.DesignMode AndAlso Not String.IsNullOrEmpty(lg) Then
            Dim cmd As System.Data.SqlClient.SqlCommand = DirectCast(Common.Db.GetStoredProcCommand("[PelsaVan].[GetFieldUsed]"), System.Data.SqlClient.SqlCommand)
            Common.Db.AddInParameter(cmd, "@Lg", Data.DbType.String, Me.lg)
            Common.Db.AddInParameter(cmd, "@FieldSelection", Data.DbType.String, Me.FieldSelection(True))
            Dim ds = Common.Db.ExecuteDataSet(cmd)

            Me.dgFields.DataSource = ds.Tables(0)
            Me.dgFields.Columns(0).AutoSizeMode = DataGridViewAutoSizeColumnMode.None
            Me.dgFields.Columns(1).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        Else
            Me.dgFields.DataSource = Nothing
        End If

    End Sub


    Private Sub dgFields_SelectionChanged(sender As Object, e As EventArgs) Handles dgFields.SelectionChanged
        Me.dgFields.ClearSelection()
    End Sub
End Class
