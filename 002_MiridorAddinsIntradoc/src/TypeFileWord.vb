''' <summary>
''' Options panel whose first checkbox stands for the native format of the host that gestdoc.App
''' names (word, excel or powerpoint), plus a PDF option, each writing its matching gestdoc flag.
''' </summary>
Public Class TypeFileWord

#Region "Methods"

    Private Sub cbxDocx_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxDocx.CheckedChanged
        ' Any other App value leaves every flag untouched.
        If gestdoc.App = "word" Then
            gestdoc.isDocx = cbxDocx.Checked
        ElseIf gestdoc.App = "excel" Then
            gestdoc.isXlsx = cbxDocx.Checked
        ElseIf gestdoc.App = "powerpoint" Then
            gestdoc.isPptx = cbxDocx.Checked
        End If
    End Sub

    Private Sub TypeFileWord_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Any exception, including one from translation, ends setup silently and leaves later
        ' settings unapplied.
        Try

            TranslateFormV2(Me, Db, gestdoc.ColLg)
            If gestdoc.App = "word" Then
                cbxDocx.Text = "Docx"
                gestdoc.isDocx = True
                ' Checking the box also raises cbxDocx_CheckedChanged, which sets the same flag
                ' again.
                cbxDocx.Checked = True
                CbxPdf.Checked = gestdoc.isPdf
            ElseIf gestdoc.App = "excel" Then
                cbxDocx.Text = "Xlsx"
                gestdoc.isXlsx = True
                cbxDocx.Checked = True
                CbxPdf.Visible = True
            ElseIf gestdoc.App = "powerpoint" Then
                cbxDocx.Text = "pptx"
                gestdoc.isPptx = True
                cbxDocx.Checked = True
                CbxPdf.Visible = True
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub CbxPdf_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CbxPdf.CheckedChanged
        gestdoc.isPdf = CbxPdf.Checked
    End Sub

#End Region

End Class
