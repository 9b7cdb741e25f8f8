Option Compare Text

Imports System.Data.SqlClient

Public Class MergeSourceMailingContacts
    Inherits MergeSourceBaseControl

#Region "Form Fields"


#End Region

#Region "Form Events"

    ''' <summary>
    ''' The Ok button is the only trigger shown in this class; LoadData comes from
    ''' MergeSourceBaseControl.
    ''' </summary>
    Private Sub btOk_Click(sender As Object, e As EventArgs) Handles btOk.Click
        LoadData()
    End Sub

#End Region

#Region "Form Functions"
    ''' <summary>
    ''' This flag is shared by both AddWhereClause overloads and is reset at the start of each pass.
    ''' It records whether a filled box has already been sent in this pass.
    ''' </summary>
    Dim isFirstValue As Boolean
    Private Sub AddWhereClause()
        ' initialise Where Clause

        IsFirstValue = False

        ' Only direct children of Panel1 are scanned, so text boxes inside nested containers are
        ' not used. The order of the Controls collection decides which filled box counts as first.
        For Each ctrl As Control In Split.Panel1.Controls
            If TypeOf ctrl Is TextBox Then
                AddWhereClause(DirectCast(ctrl, TextBox))
            End If
        Next
    End Sub

    Private Sub AddWhereClause(ByVal textBox As TextBox)


        ' Empty boxes are skipped, so they neither filter the results nor use up the first-box
        ' role.
        If (Not String.IsNullOrEmpty(textBox.Text)) Then
            Dim AddRowBeforeProcess As Boolean
            ' The first box filled adds the contacts it finds; each next one keeps those it finds
            ' among them.
            If isFirstValue Then
                AddRowBeforeProcess = False
            Else
                IsFirstValue = True
                AddRowBeforeProcess = True
            End If

            ' The box's Tag supplies the column name and quotes in the text are doubled. For
            ' example, Tag "City" with text O'Neil gives City = 'O''Neil'.
            Dim WhereClause = String.Format("{0} = '{1}'", textBox.Tag, textBox.Text.Replace("'", "''"))
            Dim cmd = DirectCast(Common.Db.GetStoredProcCommand("[PelsaVan].[TempDataGetMailContacts]"), SqlCommand)

            Common.Db.AddInParameter(cmd, "@Key", DbType.String, key)
            Common.Db.AddInParameter(cmd, "@sysDep", DbType.String, sysdep)
            Common.Db.AddInParameter(cmd, "@Lg", DbType.String, lg)
            Common.Db.AddInParameter(cmd, "@AddRow", DbType.Boolean, AddRowBeforeProcess)
            Common.Db.AddInParameter(cmd, "@WhereClause", DbType.String, WhereClause)


            Common.Db.ExecuteNonQuery(cmd)
        End If
    End Sub

    ''' <summary>
    ''' Four procedures run in a fixed order, each passing the same key: a reset, a cabinet load,
    ''' one call for each filled box, and then a read that returns the DataSet.
    ''' </summary>
    Protected Overrides Function GetData() As DataSet
        Dim cmd = DirectCast(Common.Db.GetStoredProcCommand("[PelsaVan].[TempDataReset]"), SqlCommand)
        Common.Db.AddInParameter(cmd, "@Key", DbType.String, key)
        Common.Db.ExecuteNonQuery(cmd)
        ' inscription du Meta
        cmd = DirectCast(Common.Db.GetStoredProcCommand("[PelsaVan].[TempDataGetCabinet]"), SqlCommand)

        Common.Db.AddInParameter(cmd, "@Key", DbType.String, key)
        Common.Db.AddInParameter(cmd, "@sysDep", DbType.String, sysdep)
        Common.Db.AddInParameter(cmd, "@Lg", DbType.String, lg)


        Common.Db.ExecuteNonQuery(cmd)
        ' where clause
        AddWhereClause()


        ' get the data
        Dim tmpDType As String = "MAIL"
        cmd = DirectCast(Common.Db.GetStoredProcCommand("[PelsaVan].[TempDataCheckUsage]"), SqlCommand)
        Common.Db.AddInParameter(cmd, "@Key", DbType.String, key)
        Common.Db.AddInParameter(cmd, "@Lg", DbType.String, lg)
        Common.Db.AddInParameter(cmd, "@FieldSelection", DbType.String, FieldSelection)
        Common.Db.AddInParameter(cmd, "@tmpDType", DbType.String, tmpDType)

        Dim result = Common.Db.ExecuteDataSet(cmd)

        Return result
    End Function

    Protected Overrides ReadOnly Property IsParametersValid As Boolean
        Get
            Dim result As Boolean
            ' This is true only when all three values are non-empty; And evaluates every operand.
            result = Not String.IsNullOrEmpty(sysdep) _
                   And Not String.IsNullOrEmpty(lg) _
                   And Not String.IsNullOrEmpty(Me(True))
            Return result
        End Get
    End Property

    ''' <summary>
    ''' Property changes on the merge source do nothing here.
    ''' </summary>
    Protected Overrides Sub MergeSourcePropertyChanged(sender As Object, e As System.ComponentModel.PropertyChangedEventArgs)

    End Sub

#End Region



    ''' <summary>
    ''' The form is translated after InitializeComponent so that its controls already exist.
    ''' </summary>
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        CommonInfoIntradoc.TranslateFormV2(Me, Common.Db, lg)


    End Sub
End Class
