' A Word add-in pane that lists reusable content blocks and previews mail-merge data before a
' merge. On load, FillContent shows the content list in the grid. GetDatasource collects
' merge-field names from the document and calls a stored procedure chosen by Type. BindDataSource
' then binds the result to a BindingSource that the navigator drives, and each position change
' makes GetDataRowDetails show the current record in the same grid. The merge button may first
' expand custom tags (FusionReplace), then refreshes the data, writes it to a file and starts the
' merge. The Datasource field and the grid's DataSource are shared and swapped between the content
' list and merge records.
Option Compare Text

Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Data.SqlClient
Imports System.IO
Imports System.Text.RegularExpressions
Imports Miridor.Common.Library

Imports Microsoft.Office.Interop.Word

''' <summary>
''' Members used here without a declaration, such as Db, Type, key, lg, sysdep, ActiveDocument and
''' PelsaVanProperty, are resolved outside this class.
''' </summary>
Public Class MergePreview
    Inherits BaseControl

    ''' <summary>
    ''' Holds either the content-block list from FillContent or merge data from GetDatasource and
    ''' SetDataSource; its meaning depends on which ran last, so CellFormatting and the
    ''' double-click read the content list from the grid.
    ''' </summary>
    Dim Datasource As DataSet
    ''' <summary>
    ''' Created in the constructor and shared with BindingNavigator1. BindDataSource points it at
    ''' the first merge table, and its PositionChanged event rebuilds the record details.
    ''' </summary>
    Private WithEvents dataBindingSource As BindingSource

    Private ReadOnly Property DataSourceFileName() As String
        Get
            ' Read again on each use. btMerge_Click uses the same value as the clipboard text and
            ' as the target of WriteTxt.
            Return Globals.ThisAddIn.DataSourceFileName
        End Get
    End Property

    ''' <summary>
    ''' Builds the list of merge fields the document needs, fetches matching data for the current
    ''' merge type, and binds it. Errors are shown and swallowed, so callers go on with whatever
    ''' Datasource then holds.
    ''' </summary>
    Public Sub GetDatasource()
        Try
            ' 1ère étape : on récupère les champs de fusion déjà existant dans le doc.
            If Globals.ThisAddIn.Application.Documents.Count > 0 Then
                ' Starts from the document's own slash-separated field list, and each loop below
                ' appends names with a trailing slash. For example, "Nom/" plus a field showing
                ' «Ville» gives "Nom/Ville/". The duplicate check is a substring test, so a name
                ' already contained in a listed name is not added again.
                Dim FieldSelection As String = ActiveDocument.FieldSelection
                ' ajout des champs dans les entêtes et pieds de pages
                For Each s As Microsoft.Office.Interop.Word.Section In ActiveDocument.Sections
                    ' ajout des champs dans l'entete
                    For Each header As Microsoft.Office.Interop.Word.HeaderFooter In s.Headers
                        ' ajout des champs dans l'entete
                        For Each fld As Microsoft.Office.Interop.Word.Field In header.Range.Fields
                            ' The name is taken from the field's displayed result rather than its
                            ' code. A result of "«Ville»" loses its guillemets and spaces and
                            ' becomes "Ville".
                            If fld.Type = Microsoft.Office.Interop.Word.WdFieldType.wdFieldMergeField Then
                                Dim r As Microsoft.Office.Interop.Word.Range
                                r = fld.Result
                                Dim fieldname As String = r.Text.Replace("»", String.Empty).Replace("«", String.Empty).Trim
                                If Not FieldSelection.Contains(fieldname) Then
                                    FieldSelection = FieldSelection & fieldname & "/"
                                End If
                            End If
                        Next
                        ' ajout des champs contenu dans des cadres de texte
                        For Each shp As Microsoft.Office.Interop.Word.Shape In header.Range.ShapeRange
                            ' Only text-box shapes are searched; fields in other shape types are
                            ' not collected.
                            If shp.Type = Microsoft.Office.Core.MsoShapeType.msoTextBox Then
                                For Each fld As Microsoft.Office.Interop.Word.Field In shp.TextFrame.TextRange.Fields
                                    If fld.Type = Microsoft.Office.Interop.Word.WdFieldType.wdFieldMergeField Then
                                        Dim r As Microsoft.Office.Interop.Word.Range
                                        r = fld.Result
                                        Dim fieldname As String = r.Text.Replace("»", String.Empty).Replace("«", String.Empty).Trim
                                        If Not FieldSelection.Contains(fieldname) Then
                                            FieldSelection = FieldSelection & fieldname & "/"
                                        End If
                                    End If
                                Next
                            End If
                        Next
                    Next
                    ' ajout des champs dans le pied de pages
                    For Each footer As Microsoft.Office.Interop.Word.HeaderFooter In s.Footers
                        ' ajout des champs dans le pied de pages
                        For Each fld As Microsoft.Office.Interop.Word.Field In footer.Range.Fields
                            If fld.Type = Microsoft.Office.Interop.Word.WdFieldType.wdFieldMergeField Then
                                Dim r As Microsoft.Office.Interop.Word.Range
                                r = fld.Result
                                Dim fieldname As String = r.Text.Replace("»", String.Empty).Replace("«", String.Empty).Trim
                                If Not FieldSelection.Contains(fieldname) Then
                                    FieldSelection = FieldSelection & fieldname & "/"
                                End If
                            End If
                        Next
                        ' ajout des champs contenu dans des cadres de texte
                        For Each shp As Microsoft.Office.Interop.Word.Shape In footer.Range.ShapeRange
                            If shp.Type = Microsoft.Office.Core.MsoShapeType.msoTextBox Then
                                For Each fld As Microsoft.Office.Interop.Word.Field In shp.TextFrame.TextRange.Fields
                                    If fld.Type = Microsoft.Office.Interop.Word.WdFieldType.wdFieldMergeField Then
                                        Dim r As Microsoft.Office.Interop.Word.Range
                                        r = fld.Result
                                        Dim fieldname As String = r.Text.Replace("»", String.Empty).Replace("«", String.Empty).Trim
                                        If Not FieldSelection.Contains(fieldname) Then
                                            FieldSelection = FieldSelection & fieldname & "/"
                                        End If
                                    End If
                                Next
                            End If
                        Next
                    Next
                Next
                ' ajout des champs contenu dans des cadres de texte
                For Each par As Microsoft.Office.Interop.Word.Paragraph In ActiveDocument.Paragraphs
                    ' Body text boxes are reached through each paragraph's shape range. These
                    ' loops collect no body fields outside text boxes.
                    For Each shp As Microsoft.Office.Interop.Word.Shape In par.Range.ShapeRange
                        If shp.Type = Microsoft.Office.Core.MsoShapeType.msoTextBox Then
                            For Each fld As Microsoft.Office.Interop.Word.Field In shp.TextFrame.TextRange.Fields
                                If fld.Type = Microsoft.Office.Interop.Word.WdFieldType.wdFieldMergeField Then
                                    Dim r As Microsoft.Office.Interop.Word.Range
                                    r = fld.Result
                                    Dim fieldname As String = r.Text.Replace("»", String.Empty).Replace("«", String.Empty).Trim
                                    If Not FieldSelection.Contains(fieldname) Then
                                        FieldSelection = FieldSelection & fieldname & "/"
                                    End If
                                End If
                            Next
                        End If
                    Next
                Next
                ' Each case passes the key, the language and the collected field list. The mailing
                ' cases also pass the department and fixed selector values.
                Select Case Type
                    Case MergeType.Letter, MergeType.LetterCase, MergeType.LetterContact, MergeType.Invoice
                        ' par défaut pour tt lettre
                        ' appel des champs standards + que choisis par l'utilisateur
                        Dim Command As SqlClient.SqlCommand = CType(Db.GetStoredProcCommand("[PelsaVan].[GetDataLetter]"), SqlClient.SqlCommand)
                        Db.AddInParameter(Command, "@Key", DbType.String, key)
                        Db.AddInParameter(Command, "@Lg", DbType.String, lg)
                        Db.AddInParameter(Command, "@FieldSelection", DbType.String, FieldSelection)
                        Datasource = Db.ExecuteDataSet(Command)
                    Case MergeType.MailingParties
                        ' Fixed values: parties are requested as type "par" with index 1.
                        Dim fieldType As String = "par"
                        Dim fieldIndice As Integer = 1
                        Dim Command As SqlClient.SqlCommand = CType(Db.GetStoredProcCommand("[PelsaVan].[GetDataMailParties]"), SqlClient.SqlCommand)
                        Db.AddInParameter(Command, "@Key", DbType.String, key)
                        Db.AddInParameter(Command, "@sysDep", DbType.String, sysdep)
                        Db.AddInParameter(Command, "@Lg", DbType.String, lg)
                        Db.AddInParameter(Command, "@fieldType", DbType.String, fieldType)
                        Db.AddInParameter(Command, "@fieldIndice", DbType.Int32, fieldIndice)
                        Db.AddInParameter(Command, "@FieldSelection", DbType.String, FieldSelection)
                        Datasource = Db.ExecuteDataSet(Command)
                    Case MergeType.MailingContacts
                        Dim fieldType As String = "cont"
                        Dim fieldIndice As Integer = 1
                        Dim Command As SqlClient.SqlCommand = CType(Db.GetStoredProcCommand("[PelsaVan].[GetDataMailContacts]"), SqlClient.SqlCommand)
                        Db.AddInParameter(Command, "@Key", DbType.String, key)
                        Db.AddInParameter(Command, "@sysDep", DbType.String, sysdep)
                        Db.AddInParameter(Command, "@Lg", DbType.String, lg)
                        Db.AddInParameter(Command, "@fieldType", DbType.String, fieldType)
                        Db.AddInParameter(Command, "@fieldIndice", DbType.Int32, fieldIndice)
                        Db.AddInParameter(Command, "@FieldSelection", DbType.String, FieldSelection)
                        Datasource = Db.ExecuteDataSet(Command)
                    Case MergeType.MailingCreditors
                        ' A fixed creditor type "A" is sent.
                        Dim crcType As String = "A"
                        Dim Command As SqlClient.SqlCommand = CType(Db.GetStoredProcCommand("[PelsaVan].[GetDataMailCreanciers]"), SqlClient.SqlCommand)
                        Db.AddInParameter(Command, "@Key", DbType.String, key)
                        Db.AddInParameter(Command, "@sysDep", DbType.String, sysdep)
                        Db.AddInParameter(Command, "@Lg", DbType.String, lg)
                        Db.AddInParameter(Command, "@crcType", DbType.String, crcType)
                        Db.AddInParameter(Command, "@FieldSelection", DbType.String, FieldSelection)
                        Datasource = Db.ExecuteDataSet(Command)
                    ' Unknown, and any type with no case here such as Agenda, runs no query.
                    ' Datasource then keeps its previous contents, possibly the content list, and
                    ' that is what BindDataSource rebinds.
                    Case MergeType.Unknown

                End Select
                ' verify if dataSource contains all fields, if not I add it. to avoid the word warning about missing fields
                BindDataSource()
            ElseIf Type <> MergeType.Agenda Then
                ' With no open document the grid is cleared and Datasource is left unchanged; an
                ' agenda merge starts with none open and keeps the templates that the grid shows.
                dgPreview.DataSource = Nothing
            End If
        Catch ex As Exception
            ' The full exception text is shown to the user, and the method then returns normally.
            MsgBox(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Lets a caller supply merge data directly; it goes through the same column completion and
    ''' binding as GetDatasource.
    ''' </summary>
    Public Sub SetDataSource(ByVal ds As DataSet)
        Datasource = ds
        BindDataSource()
    End Sub

    ''' <summary>
    ''' Does nothing while Datasource is Nothing. Otherwise it first adds any missing columns, then
    ''' hands the first table to the binding source.
    ''' </summary>
    Private Sub BindDataSource()

        If Not IsNothing(Datasource) Then
            ' FieldSelection here resolves to a member outside this class, not to the local list
            ' built inside GetDatasource.
            AddEmptyFields(FieldSelection)
            ' The navigator moves through the records, and the grid shows the current one.
            If Datasource.Tables.Count > 0 Then dataBindingSource.DataSource = Datasource.Tables(0)
        End If
    End Sub

    ''' <summary>
    ''' Ensures that every name in a slash-separated list exists as a column of the first table.
    ''' Added columns are string columns whose cells are DBNull in existing rows, so they show as
    ''' empty values.
    ''' </summary>
    Private Sub AddEmptyFields(ByVal selectedFields As String)

        ' An empty or null list, or a dataset with no tables, adds nothing.
        If Datasource.Tables.Count > 0 And Not String.IsNullOrEmpty(selectedFields) Then

            ' Ajout des champs vides manquants au datasource
            Dim Columns As DataColumnCollection = Datasource.Tables(0).Columns
            Dim fields() As String
            ' Outer slashes are stripped before splitting, so "/Nom/Ville/" yields "Nom" and
            ' "Ville" with no empty entries at the ends.
            fields = selectedFields.TrimStart("/"c).TrimEnd("/"c).Split("/"c)
            For Each fieldname As String In fields
                If Not Columns.Contains(fieldname) Then
                    Columns.Add(fieldname)
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Pivots the current record into a table with one row per column. Each row holds the column
    ''' name under "Code". For Agenda, the value is split into a file name and a folder; otherwise
    ''' it is kept as one value. For example, "D:\tpl\a.dotx" becomes Template "a.dotx" and Path
    ''' "D:\tpl".
    ''' </summary>
    Public Sub GetDataRowDetails()
        If Not IsNothing(Datasource) Then
            If Datasource.Tables.Count > 0 Then

                Dim tbFields As DataTable = Datasource.Tables(0)
                Dim dtRowDetails As New DataTable("DataRowDetails")

                dtRowDetails.Columns.Add("Code")
                ' 2eme colonne
                If Type <> MergeType.Agenda Then
                    dtRowDetails.Columns.Add("Valeur")
                Else
                    dtRowDetails.Columns.Add("Template")
                    dtRowDetails.Columns.Add("Path")
                End If
                ' Position is -1 when the binding source is empty. The table then keeps its
                ' columns but gets no rows, and the grid shows only headers.
                If dataBindingSource.Position > -1 Then
                    For Each dc As DataColumn In tbFields.Columns()
                        Dim colIndex As Integer = tbFields.Columns.IndexOf(dc)
                        Dim colName As String = dc.ColumnName
                        Dim dataRowDetails As DataRow = dtRowDetails.NewRow()
                        dataRowDetails(0) = dc.ColumnName

                        Dim value As String = String.Empty
                        ' The binding position is used directly as a row index. This matches
                        ' because the binding source is bound to this same table with no sort or
                        ' filter set here.
                        Dim fieldValue As Object = tbFields.Rows(dataBindingSource.Position).Item(colIndex)
                        If Not IsDBNull(fieldValue) Then
                            value = fieldValue.ToString()
                        End If
                        If Type <> MergeType.Agenda Then
                            dataRowDetails(1) = value
                        Else
                            dataRowDetails(1) = Path.GetFileName(value)
                            dataRowDetails(2) = Path.GetDirectoryName(value)
                        End If
                        dtRowDetails.Rows.Add(dataRowDetails)
                    Next dc
                End If
                ' Set row details: the table brings its own columns, which FillContent turned off.
                dgPreview.AutoGenerateColumns = True
                dgPreview.DataSource = dtRowDetails

                ' The code column keeps its width and the last column takes the remaining space.
                dgPreview.Columns(0).AutoSizeMode = DataGridViewAutoSizeColumnMode.None
                If Type <> MergeType.Agenda Then
                    dgPreview.Columns(1).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                Else
                    dgPreview.Columns(1).AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
                    dgPreview.Columns(2).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' The steps run in this order on purpose. Custom tags are expanded in the document first, so
    ''' GetDatasource then collects fields from the edited document. After that the data is written
    ''' and the merge runs.
    ''' </summary>
    Private Sub btMerge_Click(sender As System.Object, e As System.EventArgs) Handles btMerge.Click
        Dim FusionScript As Boolean
        ' Custom tags are expanded only when the PelsaVan/FusionScript parameter reads True; False
        ' is the fallback passed.
        FusionScript = CabinetParamHelper.GetParam(Of Boolean)(Db, "PelsaVan", "FusionScript", False)
        If FusionScript Then
            FusionReplace()
        End If

        GetDatasource()
        If Not IsNothing(Datasource) Then
            Try
                ' The file path goes to the clipboard, and then the merge data is written to that
                ' same path.
                Clipboard.SetText(DataSourceFileName)
                Datasource.WriteTxt(DataSourceFileName)
                ' Agenda merges pass the table the grid currently shows, normally the details
                ' table from GetDataRowDetails. If the grid does not hold a DataTable, the cast
                ' throws and the Catch below reports it.
                If Type <> MergeType.Agenda Then
                    If Type = MergeType.Invoice Then
                        ' For invoices, the invoice identifiers are stored as document properties
                        ' before the text merge runs.
                        PelsaVanProperty("FacCode") = Fac_Code
                        PelsaVanProperty("affCode") = affCode
                        PelsaVanProperty("FacDate") = Fac_Date
                        PelsaVanProperty("FacType") = Fac_Type
                        PelsaVanProperty("FacSysDep") = Fac_SysDep
                        PelsaVanProperty("FacJnl") = Fac_Jnl
                        PelsaVanProperty("CoLgCode") = Co_lgCode
                        PelsaVanProperty("FacFileName") = Fac_FileName
                    End If
                    Globals.ThisAddIn.MergeTXT()
                Else
                    Globals.ThisAddIn.MergeAgenda(CType(dgPreview.DataSource, DataTable))

                End If

                ' Releases this control's COM reference to the active document once the merge call
                ' returns.
                System.Runtime.InteropServices.Marshal.ReleaseComObject(ActiveDocument)

            Catch ex As Exception
                MsgBox(ex.ToString)
            End Try

        End If
    End Sub

    ' fonction qui vérifit si dans un doc y'a les différents tag cité plus tard, si oui elle fais un traitement spécial
    Private Sub FusionReplace()
        ' Scans the document text for LIST and CONTENT tags. For each tag it asks the TextFromTag
        ' procedure for replacement text and puts that text into the document. Any exception ends
        ' the loop silently, leaving tags already replaced as they are and later tags untouched.
        Try
            Dim doc As Microsoft.Office.Interop.Word.Document
            doc = ActiveDocument
            Dim fields As Microsoft.Office.Interop.Word.Fields
            Dim docText As String = doc.Content.Text
            fields = doc.Content.Fields
            ' These patterns and markers come from cabinet parameters. Regx and RegxMultiline are
            ' format strings whose {0} and {1} take the begin and end markers.
            Dim Regx As String = CabinetParamHelper.GetParam(Db, "PelsaVan", "Regx").Trim
            Dim RegxMultiline As String = CabinetParamHelper.GetParam(Db, "PelsaVan", "regxMultiline").Trim
            Dim AllPartiesBegin As String = CabinetParamHelper.GetParam(Db, "PelsaVan", "AllPartiesBegin").Trim
            Dim AllPartiesEnd As String = CabinetParamHelper.GetParam(Db, "PelsaVan", "AllPartiesEnd").Trim
            Dim FieldsBegin As String = CabinetParamHelper.GetParam(Db, "PelsaVan", "FieldsBegin").Trim
            Dim FieldsEnd As String = CabinetParamHelper.GetParam(Db, "PelsaVan", "FieldsEnd").Trim

            ' Matches each "<#LIST…#END#>" or "<#CONTENT…#>" span lazily, across line breaks. In
            ' "a <#CONTENT x #> b", the match is "<#CONTENT x #>".
            Dim r As Regex = New Regex(String.Format("({0}((.|\n)*?){1})|({2}((.|\n)*?){3})", "<#LIST", "#END#>", "<#CONTENT", "#>"))
            Dim matchesTags As MatchCollection = r.Matches(docText)
            For Each t As System.Text.RegularExpressions.Match In matchesTags
                Dim tagFusion As String
                tagFusion = t.Value
                Dim tagCmd As String = String.Empty
                If tagFusion.Contains("<#LIST") Then
                    ' Inside a LIST tag, the parties pattern must match exactly once to build the
                    ' "/CMD=LIST" command. Otherwise tagCmd stays empty.
                    r = New Regex(String.Format(Regx, AllPartiesBegin, AllPartiesEnd))
                    Dim matchesTag As MatchCollection = r.Matches(tagFusion)
                    If matchesTag.Count = 1 Then
                        tagCmd = "/CMD=LIST " & matchesTag.Item(0).ToString
                    End If
                ElseIf tagFusion.Contains("<#CONTENT") Then
                    ' A CONTENT tag is parsed with its own literal markers rather than configured
                    ' ones.
                    r = New Regex(String.Format(Regx, "<#CONTENT", "#>"))
                    Dim matchesTag As MatchCollection = r.Matches(tagFusion)
                    ' A single non-blank match becomes a "/CMD=CONTENT" command. Otherwise the tag
                    ' is searched for in the document, and the selection text is set to the first
                    ' content block.
                    If matchesTag.Count = 1 AndAlso Not String.IsNullOrWhiteSpace(matchesTag.Item(0).ToString) Then
                        tagCmd = "/CMD=CONTENT " & matchesTag.Item(0).ToString
                    Else
                        Dim what As Object = Microsoft.Office.Interop.Word.WdReplace.wdReplaceOne
                        Dim replace As Object = System.Reflection.Missing.Value
                        Globals.ThisAddIn.Application.Selection.Find.ClearFormatting()
                        Globals.ThisAddIn.Application.Selection.Find.Replacement.ClearFormatting()
                        Globals.ThisAddIn.Application.Selection.GoTo(What:=Microsoft.Office.Interop.Word.WdGoToDirection.wdGoToFirst)
                        With Globals.ThisAddIn.Application.Selection.Range.Find
                            ' Positional arguments: no case, whole-word, wildcard, sounds-like or
                            ' word-form matching, search forward, wrap to continue from the top,
                            ' no format, replace one occurrence.
                            .Execute(tagFusion, False, False, False, False, False, True, Microsoft.Office.Interop.Word.WdFindWrap.wdFindContinue, _
                                     False, replace, CType(what, Microsoft.Office.Interop.Word.WdReplace))
                        End With
                        tagFusion = what

                        Dim dataview As DataView
                        ' Reads ctt_Content from the first table of Datasource. btMerge_Click
                        ' calls this before GetDatasource, so Datasource can still hold the
                        ' content list loaded by FillContent.
                        dataview = New DataView(Datasource.Tables(0))
                        Dim dt As DataTable = dataview.ToTable
                        Globals.ThisAddIn.Application.Selection.Text = dt.Rows(0)("ctt_Content").ToString
                    End If
                End If
                ' Takes the single field-list match and removes its markers to form the fusion
                ' argument. With markers "{{" and "}}", the match "{{Nom,Ville}}" gives
                ' "Nom,Ville". Zero or several matches leave it empty.
                r = New Regex(String.Format(RegxMultiline, FieldsBegin, FieldsEnd))
                Dim matches As MatchCollection = r.Matches(tagFusion)
                Dim fusion As String
                fusion = String.Empty
                If matches.Count = 1 Then
                    fusion = (matches.Item(0).ToString).Replace(FieldsBegin, "")
                    fusion = fusion.Replace(FieldsEnd, "")
                End If
                ' Arguments are positional: key, language, department, the affCode property, the
                ' command and the field list. The first cell of the first row is the replacement
                ' text; a DBNull there makes the cast fail and stops the loop through the silent
                ' Catch.
                Dim result As DataSet = Db.ExecuteDataSet("[PelsaVan].[TextFromTag]", DirectCast(key, Object), Globals.ThisAddIn.Lg, Globals.ThisAddIn.SysDep, PelsaVanProperty("affCode"), tagCmd, fusion)
                Dim textrep As String
                textrep = CType(result.Tables(0).Rows(0)(0), String)

                With Globals.ThisAddIn.Application.Selection.Find

                    Dim mm As MailMergeFields
                    ' Each mail-merge field whose name occurs in the tag is deleted from the
                    ' document. Its name, guillemets and brackets are also removed from the search
                    ' text, so the search text matches the document once those fields are gone.
                    mm = ActiveDocument.MailMerge.Fields
                    ' Starts again from the original tag text, undoing the changes made in the
                    ' CONTENT branch.
                    tagFusion = t.Value

                    For Each mf As Microsoft.Office.Interop.Word.MailMergeField In mm
                        ' A code of " MERGEFIELD Nom \* MERGEFORMAT " is reduced to "Nom" once
                        ' trimmed.
                        Dim s As String = mf.Code.Text.Replace("MERGEFIELD", "").Replace("\* MERGEFORMAT", "")
                        If tagFusion.Contains(s.Trim) Then
                            tagFusion = tagFusion.Replace(s.Trim, "").Replace("«", "").Replace("»", "").Replace("[", "").Replace("]", "")
                            mf.Delete()
                        End If
                    Next


                    ' Word's Find limits replacement text to 255 characters. Short text is
                    ' therefore replaced everywhere through Find, while longer text goes through
                    ' the selection instead.
                    If textrep.Length < 250 Then
                        .ClearFormatting()
                        .Text = tagFusion
                        .Replacement.Text = textrep
                        .Execute(
                            Replace:=Microsoft.Office.Interop.Word.WdReplace.wdReplaceAll)
                    Else
                        ' The tag is found and selected, then the selection takes the text.
                        Dim what As Object = Microsoft.Office.Interop.Word.WdReplace.wdReplaceNone
                        Dim replace As Object = System.Reflection.Missing.Value
                        Globals.ThisAddIn.Application.Selection.Find.ClearFormatting()
                        Globals.ThisAddIn.Application.Selection.Find.Replacement.ClearFormatting()
                        Globals.ThisAddIn.Application.Selection.GoTo(What:=Microsoft.Office.Interop.Word.WdGoToDirection.wdGoToFirst)
                        ' Selection.Find with no replacement moves the selection onto the found
                        ' tag, and the next assignment overwrites the selected text.
                        With Globals.ThisAddIn.Application.Selection.Find
                            .Execute(tagFusion, False, False, False, False, False, True, Microsoft.Office.Interop.Word.WdFindWrap.wdFindContinue, _
                                     False, replace, CType(what, Microsoft.Office.Interop.Word.WdReplace))
                        End With
                        tagFusion = what
                        Globals.ThisAddIn.Application.Selection.Text = textrep

                    End If

                End With

            Next

        Catch ex As Exception

        End Try


    End Sub
    Private Sub dgPreview_SelectionChanged(sender As Object, e As EventArgs)
        dgPreview.ClearSelection()
    End Sub

    ''' <summary>
    ''' The binding source is created after InitializeComponent so the navigator already exists, and
    ''' the navigator's buttons then move its position.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        ' Bind the "Next" and "Previous" buttons to the BindingSource object
        dataBindingSource = New BindingSource
        BindingNavigator1.BindingSource = dataBindingSource
    End Sub

    ''' <summary>
    ''' Each navigator move rebuilds the details grid, so the grid always shows the current record.
    ''' </summary>
    Private Sub dataBindingSource_PositionChanged(sender As Object, e As EventArgs) Handles dataBindingSource.PositionChanged
        GetDataRowDetails()
    End Sub

    ''' <summary>
    ''' The content list is loaded first. Tooltip text and title are then looked up as localized
    ''' messages in the user's language.
    ''' </summary>
    Private Sub MergePreview_Load(sender As Object, e As EventArgs) Handles Me.Load
        FillContent()
        ToolTip1.SetToolTip(btMerge, CommonInfoIntradoc.TopMessageV2(Db, "AddinWord", "TootlTip", "btMerge", Globals.ThisAddIn.Lg, , "TopPortal"))
        ToolTip1.ToolTipTitle = CommonInfoIntradoc.TopMessageV2(Db, "AddinWord", "TootlTip", "Info", Globals.ThisAddIn.Lg, , "TopPortal")
    End Sub

    ''' <summary>
    ''' Loads the content blocks for the department, language and user. It overwrites Datasource and
    ''' shows the list through two designer columns bound by position to ctt_Label and ctt_ID.
    ''' Turning off AutoGenerateColumns keeps the other columns of the list hidden.
    ''' </summary>
    Private Sub FillContent()
        Dim Command As SqlClient.SqlCommand = CType(Db.GetStoredProcCommand("[PelsaVan].[ContentGetList]"), SqlClient.SqlCommand)
        Db.AddInParameter(Command, "@sysDep", DbType.String, sysdep)
        Db.AddInParameter(Command, "@Lg", DbType.String, lg)
        Db.AddInParameter(Command, "@usCode", DbType.String, Globals.ThisAddIn.User)
        dgPreview.AutoGenerateColumns = False
        Datasource = Db.ExecuteDataSet(Command)
        dgPreview.Columns(0).DataPropertyName = "ctt_Label"
        dgPreview.Columns(1).DataPropertyName = "ctt_ID"
        dgPreview.DataSource = Datasource.Tables(0)
        dgPreview.Refresh()
    End Sub

    Private Sub dgPreview_CellFormatting(sender As Object, e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles dgPreview.CellFormatting
        ' The content list is the table that the grid shows: after a merge, or with the templates
        ' of an agenda, the grid shows a record instead.
        Dim contents As DataTable = TryCast(dgPreview.DataSource, DataTable)
        ' Only column 0 gets a tooltip, taken from the row's description. Grid row indexes are
        ' used as table row indexes, which holds while the grid shows the table unsorted.
        If e.ColumnIndex = 0 AndAlso contents IsNot Nothing AndAlso contents.Columns.Contains("ctt_Description") Then
            With dgPreview.Rows(e.RowIndex).Cells(0)

                .ToolTipText = contents.Rows(e.RowIndex).Item("ctt_Description").ToString()
            End With
        End If
    End Sub

    Private Sub dgPreview_DoubleClick(sender As Object, e As EventArgs) Handles dgPreview.DoubleClick
        ' Only a content block of the list that the grid shows is opened.
        Dim contents As DataTable = TryCast(dgPreview.DataSource, DataTable)
        ' Once the grid shows record details, there is no ctt_ID column, and the double-click does
        ' nothing.
        If contents Is Nothing OrElse Not contents.Columns.Contains("ctt_ID") Then Exit Sub
        Dim dataview As DataView
        dataview = New DataView(contents)
        ' Cell 1 is bound to ctt_ID, so selecting block 42 gives the filter "ctt_ID=42", which
        ' keeps that block's row.
        Dim filtre As String = "ctt_ID=" + dgPreview.SelectedRows(0).Cells(1).Value.ToString()
        dataview.RowFilter = filtre
        Dim dt As DataTable = dataview.ToTable
        Dim content As String = dt.Rows(0).Item("ctt_Content").ToString()
        Dim id As Integer = CType(dt.Rows(0).Item("ctt_ID").ToString(), Integer)
        Dim description As String = dt.Rows(0).Item("ctt_Description").ToString()
        Dim contentLabel As String = dt.Rows(0).Item("ctt_label").ToString()
        Dim code As String = dt.Rows(0).Item("ctt_Code").ToString()
        ' Opens the block in edit mode. Closing the pane may reload the list through
        ' closingContent.
        Dim ContentPane As ContentPane = New ContentPane(content, "edit", id, contentLabel, code, description)
        AddHandler ContentPane.FormClosing, AddressOf closingContent
        ContentPane.Show()

    End Sub

    Private Sub closingContent(sender As System.Object, e As System.Windows.Forms.FormClosingEventArgs)
        ' The list, and with it Datasource, is reloaded only when the pane reports that it saved.
        If CType(sender, ContentPane).isupsert Then
            FillContent()
        End If
    End Sub

    Private Sub dgPreview_DragDrop(sender As Object, e As DragEventArgs) Handles dgPreview.DragDrop
        ' A drop opens a new-block pane, id 0, prefilled with the current Word selection; the
        ' dragged data itself is not read.
        Dim ContentPane As ContentPane = New ContentPane(Globals.ThisAddIn.Application.Selection.Text, "new", 0)
        AddHandler ContentPane.FormClosing, AddressOf closingContent
        ContentPane.Show()
    End Sub

    <System.Security.Permissions.UIPermissionAttribute(System.Security.Permissions.SecurityAction.Assert,
    Clipboard:=System.Security.Permissions.UIPermissionClipboard.AllClipboard)>
    Private Sub dgPreview_DragEnter(sender As Object, e As DragEventArgs) Handles dgPreview.DragEnter
        ' Accepting the drag as a copy on entry is what lets the DragDrop handler run.
        e.Effect = DragDropEffects.Copy
    End Sub

End Class
