''' <summary>
''' Options panel hosted in a FrmSaveDoc that maps its checkboxes onto shared gestdoc flags for
''' saving a mail as message, text, with attachments or attachments only. The attachment handlers
''' also show the parent's attachment grid and path box only while cbxAttached is checked. Setting
''' Checked in code raises the other handlers, so the final flags come from the whole chain of
''' events.
''' </summary>
Public Class TypeFileOutlook

#Region "Methods"

    Private Sub cbxMsg_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxMsg.CheckedChanged
        gestdoc.isMsg = cbxMsg.Checked
        gestdoc.isTxt = CbxTxt.Checked
    End Sub

    Private Sub TypeFileOutlook_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            gestdoc.isMsg = cbxMsg.Checked
            gestdoc.isTxt = cbxMsg.Checked
            gestdoc.isSaveAttach = False
            gestdoc.isSaveAttachOnly = False
            ' If the parent is not a FrmSaveDoc the cast throws, and the empty Catch then skips
            ' the remaining lines, including translation.
            CType(Me.ParentForm, FrmSaveDoc).frmListAdv.DgvAttachements.Visible = False
            CType(Me.ParentForm, FrmSaveDoc).frmListAdv.cbxPathAttachment.Visible = False
            TranslateFormV2(Me, Db, gestdoc.ColLg)
        Catch ex As Exception
        End Try

    End Sub

    Private Sub cbxAttached_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxAttached.CheckedChanged
        ' And binds tighter than Or, so attachments are saved only when cbxAttached is checked
        ' together with message or text; otherwise, including when it is unchecked, the message
        ' box is checked again.
        If cbxAttached.Checked = True And cbxMsg.Checked = True Or cbxAttached.Checked = True And CbxTxt.Checked Then
            gestdoc.isSaveAttach = cbxAttached.Checked
        Else
            cbxMsg.Checked = True
            gestdoc.isSaveAttach = False
        End If
        CType(Me.ParentForm, FrmSaveDoc).frmListAdv.DgvAttachements.Visible = cbxAttached.Checked
        CType(Me.ParentForm, FrmSaveDoc).frmListAdv.cbxPathAttachment.Visible = cbxAttached.Checked
    End Sub

    Private Sub CbxAttachOnly_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CbxAttachOnly.CheckedChanged
        If CbxAttachOnly.Checked Then
            cbxMsg.Enabled = False
            cbxAttached.Enabled = False
            CbxTxt.Enabled = False
            cbxMsg.Checked = False
            cbxAttached.Checked = True
            CbxTxt.Checked = False
            ' Set after the Checked assignments above, whose handlers may already have changed
            ' isSaveAttach, so these values are the ones that remain.
            gestdoc.isSaveAttach = False
            gestdoc.isSameLocationAttach = True
            gestdoc.isSaveAttachOnly = True
        Else
            cbxMsg.Enabled = True
            cbxAttached.Enabled = True
            CbxTxt.Enabled = True
            cbxMsg.Checked = True
            cbxAttached.Checked = False
            CbxTxt.Checked = True
            gestdoc.isSaveAttachOnly = False
            gestdoc.isSameLocationAttach = False
        End If
        CType(Me.ParentForm, FrmSaveDoc).frmListAdv.DgvAttachements.Visible = cbxAttached.Checked
        CType(Me.ParentForm, FrmSaveDoc).frmListAdv.cbxPathAttachment.Visible = cbxAttached.Checked
    End Sub

    Private Sub CbxTxt_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CbxTxt.CheckedChanged
        gestdoc.isTxt = CbxTxt.Checked
    End Sub

#End Region

End Class
