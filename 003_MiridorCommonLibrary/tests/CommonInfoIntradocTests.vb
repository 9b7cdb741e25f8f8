Imports System.Windows.Forms

Public Class CommonInfoIntradocTests

    ''' <summary>
    ''' Inserts one French ('FR') row of PortalTopMessage under app code '000'. The module is built
    ''' from a fresh key or from the form's fresh name, so the rows of one run meet none of another.
    ''' </summary>
    Private Shared Sub Store(db As Microsoft.Practices.EnterpriseLibrary.Data.Database, appModule As String, type As String, code As String, text As String)
        Dim cmd = db.GetSqlStringCommand("insert into PortalTopMessage (app_code, msg_module, msg_type, msg_code, lg_code, msg_text) values ('000', @module, @type, @code, 'FR', @text)")
        db.AddInParameter(cmd, "@module", DbType.String, appModule)
        db.AddInParameter(cmd, "@type", DbType.String, type)
        db.AddInParameter(cmd, "@code", DbType.String, code)
        db.AddInParameter(cmd, "@text", DbType.String, text)
        db.ExecuteNonQuery(cmd)
    End Sub

    <Fact>
    Public Sub TopMessageGivesTheStoredTextElseTheDefault()
        Dim db = TestDb.Database()
        Dim appModule = NewKey()
        Store(db, appModule, "OfficeWord", "MergeComplete", "Fusion terminée")

        ' The stored text comes back for FR, the one language that Store writes.
        Assert.Equal("Fusion terminée", TopMessageV2(db, appModule, "OfficeWord", "MergeComplete", "FR", "Merge complete"))
        ' No NL row exists, so TopMessageV2 falls back to its last argument.
        Assert.Equal("Merge complete", TopMessageV2(db, appModule, "OfficeWord", "MergeComplete", "NL", "Merge complete"))
    End Sub

    <Fact>
    Public Sub TranslateFormSetsTheTextsOfItsControlsAndOfItsPanels()
        Dim db = TestDb.Database()
        Using form As New Form With {.Name = NewKey()}
            Dim label As New Label With {.Name = "lblCase", .Text = "Case"}
            Dim button As New Button With {.Name = "btOk", .Text = "OK"}
            Dim panel As New TableLayoutPanel With {.Name = "tlpMain"}
            Dim inner As New Label With {.Name = "lblInner", .Text = "Inner"}
            Dim untranslated As New CheckBox With {.Name = "cbKeep", .Text = "Keep"}
            panel.Controls.Add(inner)
            panel.Controls.Add(untranslated)
            Dim input As New TextBox With {.Name = "txtCase", .Text = "A-1"}
            form.Controls.AddRange({label, button, panel, input})
            ' Rows for controls placed straight on the form use the form name plus "Control" as
            ' module and the full type name as type.
            Store(db, form.Name & "Control", "System.Windows.Forms.Label", "lblCase", "Dossier")
            Store(db, form.Name & "Control", "System.Windows.Forms.TextBox", "txtCase", "Dossier")
            ' The row for a control inside the panel uses the form name plus "_Control" and the
            ' short type name "Label". The panel's label is still expected to be translated.
            Store(db, form.Name & "_Control", "Label", "lblInner", "Intérieur")

            TranslateFormV2(form, db, "FR")

            Assert.Equal("Dossier", label.Text)
            ' The button has no row, so it keeps "OK". The same holds for the panel's check box.
            Assert.Equal("OK", button.Text)
            Assert.Equal("Intérieur", inner.Text)
            Assert.Equal("Keep", untranslated.Text)
            ' The text box has a stored row, yet its text is expected to stay "A-1".
            Assert.Equal("A-1", input.Text)
        End Using
    End Sub

End Class
