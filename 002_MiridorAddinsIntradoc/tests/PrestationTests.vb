Imports Word = Microsoft.Office.Interop.Word

Public Class PrestationTests

    <Fact>
    Public Sub AfterTheSaveServicesAreAddedListedAndDeleted()
        Using MachineIni()
            Dim code = NewCase()
            Dim document = New Word.Application().Documents.Add()
            Dim form = SaveWordTests.SaveDialog(code, document, False)
            Find(Of CheckBox)(form, "cbxPrestation").Checked = True
            Find(Of Button)(form, "BtSave").PerformClick()
            Pump()

            ' The services tab takes over, on the case's client.
            Dim tabs = Find(Of TabControl)(form, "Tabs")
            Assert.Equal(1, tabs.SelectedIndex)
            Assert.Equal("C" & code, Find(Of ComboBox)(form, "CmbClient").SelectedValue)
            Dim tariff = Find(Of TopSystem.Windows.Forms.Search)(form, "STarif")
            tariff.Text = "TAR" & code
            tariff.validateAffCode()
            Dim units = Find(Of TextBox)(form, "txtNbrUnit")
            ' No units: the form refuses the line.
            units.Text = "0"
            Raise(units, "OnLostFocus", EventArgs.Empty)
            Dim refused = False
            WhenShown(Of Form)(Sub(box)
                                   refused = True
                                   box.Close()
                               End Sub, Function(f) f.GetType().Name = "MessageBoxForm")
            Find(Of Button)(form, "btAdd").PerformClick()
            Assert.True(refused)
            Assert.Equal(0, Rows("select pre_Code from pelsavan.Prestation where aff_Code = @p0", code).Count)
            units.Text = "2"
            Raise(units, "OnLostFocus", EventArgs.Empty)
            Assert.Equal(100D, CDec(Find(Of TextBox)(form, "txtAmount").Text))
            Find(Of Button)(form, "btAdd").PerformClick()
            Pump()

            Dim lines = Find(Of DataGridView)(form, "dgvLinePrest")
            Assert.Equal(1, lines.Rows.Count)
            Dim stored = Rows("select co_Code, col_Code, tar_Code, pre_Qty, pre_Amount from pelsavan.Prestation where aff_Code = @p0", code)
            Assert.Equal({"C" & code, "JSMITH", "TAR" & code}, {stored(0)("co_Code"), stored(0)("col_Code"), stored(0)("tar_Code")})
            Assert.Equal({2D, 100D}, {CDec(stored(0)("pre_Qty")), CDec(stored(0)("pre_Amount"))})

            Raise(lines, "OnCellClick", New DataGridViewCellEventArgs(1, 0))
            Find(Of Button)(form, "btDelete").PerformClick()
            Pump()
            Assert.Equal(0, lines.Rows.Count)
            Assert.Equal(0, Rows("select pre_Code from pelsavan.Prestation where aff_Code = @p0", code).Count)
            form.Close()
        End Using
    End Sub

End Class
