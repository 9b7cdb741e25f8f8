' Stand-in for TopSystem.Windows.formOffLine: the message that the add-in works offline, because
' the database server does not answer; "do not show again" is kept in the registry value that the
' add-ins read (HKCU\Software\Top System\showOfflineAlert).
Namespace TopSystem.Windows

    Public Class formOffLine
        Inherits Form

        Private ReadOnly Message As New Label With {.Name = "lblMessage", .Dock = DockStyle.Top, .Height = 60,
            .Text = "Le serveur de base de données ne répond pas : Miridor fonctionne hors ligne."}
        Private ReadOnly DoNotShow As New CheckBox With {.Name = "cbxDoNotShow", .Dock = DockStyle.Top, .Text = "Ne plus afficher ce message"}
        Private WithEvents Ok As New Button With {.Name = "btOk", .Dock = DockStyle.Bottom, .Text = "OK", .DialogResult = DialogResult.OK}

        Public Sub New()
            Text = "Miridor"
            ClientSize = New Size(360, 120)
            FormBorderStyle = FormBorderStyle.FixedDialog
            StartPosition = FormStartPosition.CenterScreen
            Controls.AddRange({Ok, DoNotShow, Message})
            AcceptButton = Ok
        End Sub

        Private Sub Ok_Click(sender As Object, e As EventArgs) Handles Ok.Click
            If DoNotShow.Checked Then Microsoft.Win32.Registry.SetValue("HKEY_CURRENT_USER\Software\Top System", "showOfflineAlert", "1")
            Close()
        End Sub
    End Class

End Namespace
