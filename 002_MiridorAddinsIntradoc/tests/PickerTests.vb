Imports Word = Microsoft.Office.Interop.Word

Public Class PickerTests

    <Fact>
    Public Sub FolderPickerHandsBackThePathOfTheChosenFolder()
        Using MachineIni()
            NewCase()
            Dim picker As New Miridor.Addins.Intradoc.TreeView()
            picker.Show()
            Pump()
            Dim tree = Find(Of System.Windows.Forms.TreeView)(picker, "TrvPath")
            tree.SelectedNode = tree.Nodes.Find("T_IN", True).Single()
            Find(Of Button)(picker, "btSelect").PerformClick()
            Pump()

            Assert.Equal("Courrier\Entrant\", picker.SelectedPath)
            Assert.False(picker.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub KeywordsOfTheFolderAreListedAndTheChosenOneHandedBack()
        Using MachineIni()
            NewCase()
            Dim keywords As New FrmKeyWords("T_OUT")
            keywords.Show()
            Pump()
            Dim list = Find(Of ListBox)(keywords, "lstkeyWords")
            Assert.Equal({"Lettre", "Rappel"}, list.Items.Cast(Of Object).Select(Function(i) i.ToString))
            ' A double-click with nothing chosen keeps the list open.
            list.SelectedIndex = -1
            Raise(list, "OnDoubleClick", EventArgs.Empty)
            Assert.True(keywords.Visible)
            list.SelectedIndex = 1
            Raise(list, "OnDoubleClick", EventArgs.Empty)

            Assert.Equal("Rappel", keywords.value)
            Assert.False(keywords.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub PasswordIsSetOnTheDocumentWhenBothEntriesAgree()
        Using MachineIni()
            Dim code = NewCase()
            Dim document = New Word.Application().Documents.Add()
            Dim form = SaveWordTests.SaveDialog(code, document, False)
            WhenShown(Of FrmPwd)(
                Sub(dialog)
                    Find(Of TextBox)(dialog, "txtPwd").Text = "s3cret"
                    Find(Of TextBox)(dialog, "txtConfirm").Text = "s3cret"
                    Find(Of Button)(dialog, "btOk").PerformClick()
                End Sub)
            Find(Of Button)(form, "btPwd").PerformClick()

            Assert.Equal("s3cret", document.Password)
            form.Close()
        End Using
    End Sub

End Class
