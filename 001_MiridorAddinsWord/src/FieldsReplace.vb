' Control that swaps one field-type code for another in the active Word document. Two combo boxes
' are filled from [PelsaVan].[GetFieldType] and bound to sourceCode and targetCode. Choosing an
' item stores its Id and resets the matching spinner to run from 1 to the row's MaxNumber. The
' getters turn each stored Id back into a Code through dsSource, which must already be loaded.
' Clicking Replace rewrites every mail-merge field code and then runs a replace-all through Word's
' Find.
Option Compare Text
Public Class FieldsReplace
    Inherits Addins.Word.BaseControl

    Private sourceId As String
    Private targetId As String
    ''' <summary>
    ''' Starts at 1 and is read and written only through FieldSourceIndice.
    ''' </summary>
    Private _fieldSourceIndice As Integer = 1
    Private dsSource As Data.DataSet

    Public Property sourceCode As String
        Get

            If Not Me.DesignMode Then
                Return Me.GetCodeFromId(sourceId)
            Else
                Return String.Empty
            End If

        End Get
        Set(value As String)
            ' The incoming value is ignored; the Id and MaxNumber come straight from the row
            ' selected in the combo box. For example, MaxNumber 5 gives the spinner a range of 1
            ' to 5, starting at 1.
            Dim row As Data.DataRow = DirectCast(Me.cbFieldSource.SelectedItem, Data.DataRowView).Row
            sourceId = CStr(row("Id"))
            Me.nudFieldSourceIndice.Minimum = 1
            Me.nudFieldSourceIndice.Value = 1
            Me.nudFieldSourceIndice.Maximum = CDec(row("MaxNumber"))
        End Set
    End Property

    Public Property targetCode As String
        Get
            If Not Me.DesignMode Then
                Return Me.GetCodeFromId(targetId)
            Else
                Return String.Empty
            End If

        End Get
        Set(value As String)
            Dim row As Data.DataRow = DirectCast(Me.cbFieldTarget.SelectedItem, Data.DataRowView).Row
            targetId = CStr(row("Id"))
            Me.nudFieldTargetIndice.Minimum = 1
            Me.nudFieldTargetIndice.Value = 1
            Me.nudFieldTargetIndice.Maximum = CDec(row("MaxNumber"))
        End Set
    End Property
    Public Property FieldSourceIndice As Integer
        Get
            Return Me._fieldSourceIndice
        End Get
        Set(value As Integer)
            Me._fieldSourceIndice = value
        End Set
    End Property

    ''' <summary>
    ''' Both source and target Ids are looked up in dsSource only. Option Compare Text makes the Id
    ''' match ignore case, and the result is Nothing when no row matches.
    ''' </summary>
    Private Function GetCodeFromId(id As String) As String
        Dim result As String = String.Empty
        If dsSource.Tables.Count > 0 Then
            Dim dt As Data.DataTable = dsSource.Tables(0)
            result = (From row As Data.DataRow In dt Where row.Field(Of String)("Id") = id Select row.Field(Of String)("Code")).FirstOrDefault
        End If
        Return result

    End Function


    Public Sub New()

        ' Cet appel est requis par le concepteur.
        InitializeComponent()
        ' Translation runs before the lists are loaded.
        CommonInfoIntradoc.TranslateFormV2(Me, Common.Db, lg)

        ' Ajoutez une initialisation quelconque après l'appel InitializeComponent().

        If Not Me.DesignMode AndAlso Not IsNothing(Globals.ThisAddIn) Then
            Dim cmd As System.Data.SqlClient.SqlCommand = DirectCast(Common.Db.GetStoredProcCommand("[PelsaVan].[GetFieldType]"), System.Data.SqlClient.SqlCommand)
            Common.Db.AddInParameter(cmd, "@Lg", Data.DbType.String, Me.lg)

            Me.dsSource = Common.Db.ExecuteDataSet(cmd)
            Dim dsTarget As Data.DataSet

            ' A second query gives the target combo its own table, so its current row is tracked
            ' apart from the source combo and one selection does not move the other.
            Dim cmdTarget As System.Data.SqlClient.SqlCommand = DirectCast(Common.Db.GetStoredProcCommand("[PelsaVan].[GetFieldType]"), System.Data.SqlClient.SqlCommand)
            Common.Db.AddInParameter(cmdTarget, "@Lg", Data.DbType.String, Me.lg)
            dsTarget = Common.Db.ExecuteDataSet(cmdTarget)


            Me.cbFieldSource.ValueMember = "Code"
            Me.cbFieldSource.DisplayMember = "Name"
            Me.cbFieldSource.DataSource = Me.dsSource.Tables(0)
            ' With OnPropertyChanged, every selection change pushes at once into the sourceCode
            ' setter, which refreshes sourceId and the spinner.
            Me.cbFieldSource.DataBindings.Add("SelectedValue", Me, "sourceCode", False, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged)


            Me.cbFieldTarget.ValueMember = "Code"
            Me.cbFieldTarget.DisplayMember = "Name"
            Me.cbFieldTarget.DataSource = dsTarget.Tables(0)
            Me.cbFieldTarget.DataBindings.Add("SelectedValue", Me, "targetCode", False, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged)
        End If

    End Sub



    Private Sub btReplace_Click(sender As Object, e As EventArgs) Handles btReplace.Click
        SearchReplace()
    End Sub

    Private Sub SearchReplace()
        Dim mergeFields = ActiveDocument.MailMerge.Fields
        For Each mf As Microsoft.Office.Interop.Word.MailMergeField In mergeFields
            ' String.Replace is case-sensitive, whatever the compare option is.
            Dim newText As String = mf.Code.Text.Replace(Me.sourceCode, Me.targetCode)
            mf.Code.Text = newText
        Next
        With Globals.ThisAddIn.Application.Selection.Find
            ' Formatting criteria are cleared on both sides so that settings left on the shared
            ' Find object cannot narrow the search or restyle the replacement.
            .ClearFormatting()
            .Text = Me.sourceCode
            .Replacement.ClearFormatting()
            .Replacement.Text = Me.targetCode
            .Execute(Replace:=Microsoft.Office.Interop.Word.WdReplace.wdReplaceAll)
        End With
    End Sub
End Class
