' Supplies the agenda data for the base merge control's tree and reads back the sections the user
' checked. Callers pass the identifiers through Fixation or Remise, which store them and call the
' base LoadData, which in turn calls the GetData override here.
Imports Miridor.Common
Imports Miridor.Common.Library
Imports System.Data.SqlClient
Imports TopSystem.Windows.Forms

Public Class MergeSourceAgenda
    Inherits MergeSourceBaseControl

    Private search As FrmDbSearch
    Private isAffCodeSearch As Boolean = True


    Protected Overrides ReadOnly Property IsParametersValid As Boolean
        Get
            Return True
        End Get
    End Property

    Public Sub New()

        ' Cet appel est requis par le concepteur.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' The value is held only in the text box, and reading converts its text back to Integer, so
    ''' the box must hold a number.
    ''' </summary>
    Public Property idNew() As Integer
        Get
            Return txtIdNew.Text
        End Get
        Set(ByVal value As Integer)
            txtIdNew.Text = value
        End Set
    End Property

    Public Property idOld() As Integer
        Get
            Return txtIdOld.Text
        End Get
        Set(ByVal value As Integer)
            txtIdOld.Text = value
        End Set
    End Property

    Protected Overrides Function GetData() As System.Data.DataSet

        Dim command As SqlCommand
        command = Db.GetStoredProcCommand("[PelsaVan].[MailAgendaGetData]")

        Db.AddInParameter(command, "@Key", DbType.String, key)
        Db.AddInParameter(command, "@sysDep", DbType.String, sysdep)
        Db.AddInParameter(command, "@Lg", DbType.String, lg)
        Db.AddInParameter(command, "@FieldSelection", DbType.String, "")
        ' Both identifiers are read from the text boxes when the command is built, so Fixation or
        ' Remise must set them before LoadData runs.
        Db.AddInParameter(command, "@agNumId", DbType.Int32, idNew)
        Db.AddInParameter(command, "@agNumIdOld", DbType.Int32, idOld)

        Return Db.ExecuteDataSet(command)

    End Function
    Public Sub Fixation(ByVal idNew As Integer)
        Me.idNew = idNew
        ' Resetting to zero keeps a value left by an earlier Remise from being sent with this
        ' load.
        Me.idOld = 0
        LoadData()
    End Sub

    Public Sub Remise(ByVal idNew As Integer, ByVal idOld As Integer)
        Me.idNew = idNew
        Me.idOld = idOld
        LoadData()
    End Sub

    Private Sub btMerge_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    ''' <summary>
    ''' Returns a one-row table with one column per checked section under the root node, named by
    ''' the section's field code and holding its template. With nothing checked, the table has no
    ''' columns and one empty row. The tree must already be built, because the root node is read
    ''' directly.
    ''' </summary>
    Public Function GetTemplates() As System.Data.DataSet
        Dim dsTemplates As DataSet = New DataSet()
        Dim dtTemplates As New DataTable
        dsTemplates.Tables.Add(dtTemplates)

        Dim tplList As New List(Of String)

        For Each node As MergeSourceTreeNode In tvData.Nodes(0).Nodes
            If node.Checked Then
                dtTemplates.Columns.Add(node.Tag)
                tplList.Add(node.Template)
            End If
        Next

        dtTemplates.Rows.Add(tplList.ToArray())

        Return dsTemplates
    End Function
End Class
