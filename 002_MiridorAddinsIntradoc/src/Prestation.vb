' The form edits service lines through the prest object and keeps its controls in step with it.
' Each control event writes one value into prest, then UpdateData passes a change key to
' prest.PrestFormExec and copies the recomputed fields back into the controls, while
' updateLinesPrest rebinds the grid to prest.linePrest. The firstLoad and itemChanging flags stop
' events raised during loading, or by UpdateData itself, from being written back into prest. Load
' must bind the combo lists before its first UpdateData call. Adding a line saves through
' prest.saveLinePrest, and deleting uses the code taken from the clicked grid row.
Imports System.Globalization

Partial Public Class Prestation
    ''' <summary>
    ''' Holds the first-cell value of the last clicked grid row; -1 means no row has been picked,
    ''' and btDelete_Click checks for that.
    ''' </summary>
    Dim preCode As Integer = -1
    ''' <summary>
    ''' Stays True until Load finishes its first UpdateData, so the guarded handlers ignore the
    ''' change events raised while the combos are bound.
    ''' </summary>
    Dim firstLoad As Boolean = True
    ''' <summary>
    ''' True only while UpdateData runs, so control values it sets do not re-enter the guarded
    ''' handlers; the quantity, amount, comment and tariff number LostFocus handlers do not check
    ''' it.
    ''' </summary>
    Dim itemChanging As Boolean = False

    ''' <summary>
    ''' Call after any change that can alter which lines belong to the current selection.
    ''' </summary>
    Public Sub updateLinesPrest()
        'update lines Prestations
        prest.listPrest()
        Me.dgvLinePrest.DataSource = prest.linePrest
    End Sub

    ''' <summary>
    ''' itemChanged names the field that changed (for example "init", "co_Code" or "pre_Qty"), and
    ''' PrestFormExec recomputes prest from it before the controls are refreshed below.
    ''' </summary>
    Public Sub UpdateData(ByVal itemChanged As String)
        'update form data
        itemChanging = True
        prest.PrestFormExec(itemChanged)

        ' The client combo and the full-name label are updated together, and only when prest holds
        ' a code that differs from the current selection.
        If Not prest.coCode Is Nothing And CmbClient.SelectedValue <> prest.coCode Then
            CmbClient.SelectedValue = prest.coCode.Trim()
            lblCoFull.Text = prest.coFull.Trim()
        End If
        If Not prest.colCode Is Nothing And CmbCollabo.SelectedValue <> prest.colCode Then
            ' Upper-cased in the same way Load sets the current user's code.
            CmbCollabo.SelectedValue = prest.colCode.Trim().ToUpper()
        End If
        ' This key resets quantity and amount to the comma-decimal text "0,00".
        If itemChanged.Trim() = "updateQt" Then
            prest.Qt = "0,00"
            prest.Amount = "0,00"
        End If
        ' The tariff text and unit are replaced only when the trimmed codes differ.
        If Not prest.TarCode Is Nothing AndAlso prest.TarCode.Trim() <> STarif.Text.Trim() Then
            STarif.Text = prest.TarCode.Trim()
            lblTarUnit.Text = prest.TarUnit
        End If
        If Not prest.TarUnit Is Nothing Then
            lblTarUnit.Text = prest.TarUnit
        End If
        If Not prest.Methodtarif Is Nothing Then
            CmbMethods.SelectedValue = prest.Methodtarif
        End If
        ' The tariff number box is editable only when the selected method converts to 3, so a
        ' value of "3" enables it and "1" disables it.
        CmbMethods.Enabled = prest.MethodtarifLock
        txtNumtarif.Enabled = CInt(CmbMethods.SelectedValue) = 3
        cbxFact.Checked = prest.isBillable
        cbxUrgent.Checked = prest.isUrgent

        If Not prest.preTarif Is Nothing Then
            txtNumtarif.Text = prest.preTarif
        End If
        If Not prest.Qt.ToString() Is Nothing Then
            txtNbrUnit.Text = prest.Qt.ToString()
        End If
        If Not prest.Amount.ToString() Is Nothing Then
            txtAmount.Text = prest.Amount.ToString()
        End If
        If Not prest.Comment Is Nothing Then
            Me.txtComment.Text = prest.Comment.Trim()
        End If
        itemChanging = False
    End Sub


    Private Sub Prestation_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        'load Client
        'load Collabo
        Try
            ' Translates the form's captions for the user's language before any data is bound.
            CommonInfoIntradoc.TranslateFormV2(Me, Common.Db, gestdoc.ColLg)

            ' With no clients, nothing is bound and firstLoad stays True, so the guarded handlers
            ' keep ignoring events.
            If prest.Clients.Count > 0 Then
                CmbClient.DataSource = New BindingSource(prest.Clients, Nothing)
                CmbCollabo.DataSource = New BindingSource(prest.Collabos, Nothing)
                ' The current user is set both in the combo and in prest, so the first
                ' PrestFormExec call sees it.
                CmbCollabo.SelectedValue = gestdoc.us_Code.Trim().ToUpper()
                prest.colCode = gestdoc.us_Code.Trim().ToUpper()
                STarif.PSName = "PELSAVAN-TAR"
                STarif.SysDep = gestdoc.sysDep
                STarif.User = gestdoc.us_Code.Trim().ToUpper()
                CmbMethods.DataSource = New BindingSource(prest.MethodTarifList, Nothing)

                ' Order matters: initial data, then lines, then firstLoad is cleared so that later
                ' user events take effect.
                UpdateData("init")
                updateLinesPrest()
                firstLoad = False
            End If


        Catch ex As Exception
            ' Any load error is only shown, and the form stays open with whatever was bound.
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub CmbClient_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbClient.SelectedIndexChanged
        Try
            If Not firstLoad And Not itemChanging Then
                ' SelectedValue is read only when the list has items.
                If CmbClient.Items.Count >= 1 Then
                    prest.coCode = CmbClient.SelectedValue.ToString()
                End If

                UpdateData("co_Code")
                ' A new client changes which lines are listed, so the grid is reloaded.
                updateLinesPrest()
            End If

        Catch ex As Exception
        End Try
    End Sub

    Private Sub CmbCollabo_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbCollabo.SelectedIndexChanged
        Try
            If Not firstLoad And Not itemChanging Then
                prest.colCode = CmbCollabo.SelectedValue.ToString()
                UpdateData("col_Code")
                updateLinesPrest()
            End If

        Catch ex As Exception
        End Try
    End Sub

    Private Sub DTPDate_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles DTPDate.LostFocus
        Try
            If Not firstLoad And Not itemChanging Then
                ' The date is passed as the control's display text.
                prest.datePrest = DTPDate.Text
                UpdateData("pre_Date")
                updateLinesPrest()
            End If

        Catch ex As Exception
        End Try
    End Sub

    Private Sub STarif_GetingResult(ByVal sender As Object, ByVal e As TopSystem.Windows.Forms.ResultEventArgs) Handles STarif.GetingResult
        Try
            If Not firstLoad And Not itemChanging Then
                ' Empty text keeps the previous TarCode, but UpdateData still runs.
                If Not String.IsNullOrEmpty(STarif.Text) Then
                    prest.TarCode = STarif.Text
                End If
                UpdateData("tar_Code")
            Else
                ' During loading or UpdateData, the control is reset from prest instead of being
                ' written into it.
                STarif.Text = prest.TarCode
            End If

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Repeats the result handler on Leave, so a code typed without a search result is still
    ''' applied.
    ''' </summary>
    Private Sub STarif_lostfocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles STarif.Leave
        Try
            If Not firstLoad And Not itemChanging Then
                If Not String.IsNullOrEmpty(STarif.Text) Then
                    prest.TarCode = STarif.Text
                End If
                UpdateData("tar_Code")
            Else
                STarif.Text = prest.TarCode
            End If

        Catch ex As Exception
        End Try
    End Sub

    Private Sub txtNbrUnit_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtNbrUnit.LostFocus
        Try
            ' No guard here; the raw text goes into prest, and any parsing is left to
            ' PrestFormExec.
            prest.Qt = txtNbrUnit.Text
            UpdateData("pre_Qty")
        Catch ex As Exception
        End Try
    End Sub

    Private Sub txtAmount_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAmount.LostFocus
        Try
            prest.Amount = txtAmount.Text
            UpdateData("pre_Amount")
        Catch ex As Exception
        End Try
    End Sub

    Private Sub txtComment_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtComment.LostFocus
        Try
            prest.Comment = txtComment.Text
            UpdateData("pre_Memo")
        Catch ex As Exception
        End Try
    End Sub

    Private Sub CmbMethods_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbMethods.SelectedIndexChanged
        Try
            If Not firstLoad And Not itemChanging Then
                If (CmbMethods.Items.Count > 0) Then
                    prest.Methodtarif = CmbMethods.SelectedValue.ToString()
                End If
                UpdateData("pre_Method_Tarif")
            End If

        Catch ex As Exception
        End Try

    End Sub

    Private Sub txtNumtarif_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtNumtarif.LostFocus
        Try
            ' CDec parses with the current culture, so "12,5" under a comma culture becomes 12.5;
            ' non-numeric text throws, the error is swallowed, and preTarif and the form are left
            ' unchanged.
            prest.preTarif = CDec(txtNumtarif.Text).ToString()
            UpdateData("pre_Tarif")
        Catch ex As Exception
        End Try
    End Sub

    Private Sub cbxUrgent_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbxUrgent.CheckedChanged
        Try
            If Not firstLoad And Not itemChanging Then
                prest.isUrgent = cbxUrgent.Checked
                UpdateData("pre_Urgent")
            End If

        Catch ex As Exception
        End Try

    End Sub

    Private Sub cbxFact_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbxFact.CheckedChanged
        Try
            If Not firstLoad And Not itemChanging Then
                prest.isBillable = cbxFact.Checked
                UpdateData("pre_To_Bill")
            End If

        Catch ex As Exception
        End Try

    End Sub

    Private Sub btAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btAdd.Click
        Try
            If (Not String.IsNullOrEmpty(STarif.Text)) Then
                ' An empty quantity makes CDec throw, and the catch shows the error; a zero
                ' quantity blocks saving with a message.
                If (CDec(txtNbrUnit.Text) = 0) Then
                    MsgBox("La saisie du nombre d'unités est obligatoire")
                Else
                    prest.isUrgent = cbxUrgent.Checked
                    If CmbCollabo.Items.Count > 0 Then
                        prest.colCode = CmbCollabo.SelectedValue.ToString()
                    End If

                    If (CmbClient.Items.Count >= 1) Then
                        prest.coCode = CmbClient.SelectedValue.ToString()
                    End If

                    ' DTPDate.Text must match dd-MM-yyyy exactly; any other format throws before
                    ' anything is saved.
                    prest.datePrest = DateTime.ParseExact(DTPDate.Text, _
                                                                      "dd-MM-yyyy", _
                                                                  CultureInfo.InvariantCulture)

                    If Not String.IsNullOrEmpty(STarif.Text) Then
                        prest.TarCode = STarif.Text
                    End If

                    If (CmbMethods.Items.Count > 0) Then
                        prest.Methodtarif = CmbMethods.SelectedValue.ToString()
                    End If

                    prest.isBillable = cbxFact.Checked
                    ' Raw text is passed, unlike txtNumtarif_LostFocus, which normalises it
                    ' through CDec.
                    prest.preTarif = txtNumtarif.Text
                    prest.Qt = txtNbrUnit.Text

                    prest.Comment = txtComment.Text
                    prest.Amount = txtAmount.Text
                    prest.isUrgent = cbxUrgent.Checked
                    ' After saving, the grid is reloaded, and the quantity is reset to "1" and
                    ' recomputed through the pre_Qty key, ready for the next entry.
                    prest.saveLinePrest()
                    updateLinesPrest()
                    prest.Qt = "1"
                    UpdateData("pre_Qty")
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try


    End Sub

    Private Sub dgvLinePrest_CellClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvLinePrest.CellClick
        ' Header clicks report RowIndex -1 and are ignored.
        If e.RowIndex >= 0 Then
            preCode = dgvLinePrest.Rows(e.RowIndex).Cells(0).Value.ToString
            btDelete.Enabled = True
        End If
    End Sub

    Private Sub btDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btDelete.Click
        ' preCode keeps its value after deletion, so clicking again passes the same code again.
        If preCode <> -1 Then
            prest.deletePrest(preCode)
            updateLinesPrest()
        End If
    End Sub

    ''' <summary>
    ''' Date changes are picked up in DTPDate_LostFocus instead.
    ''' </summary>
    Private Sub DTPDate_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DTPDate.ValueChanged

    End Sub

End Class
