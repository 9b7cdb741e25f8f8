<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmPwd
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblPwd = New System.Windows.Forms.Label()
        Me.txtPwd = New System.Windows.Forms.TextBox()
        Me.lblConfirm = New System.Windows.Forms.Label()
        Me.txtConfirm = New System.Windows.Forms.TextBox()
        Me.btOk = New System.Windows.Forms.Button()
        Me.btCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        Me.lblPwd.Location = New System.Drawing.Point(12, 15)
        Me.lblPwd.Name = "lblPwd"
        Me.lblPwd.Size = New System.Drawing.Size(100, 20)
        Me.lblPwd.Text = "Mot de passe"
        Me.txtPwd.Location = New System.Drawing.Point(120, 12)
        Me.txtPwd.Name = "txtPwd"
        Me.txtPwd.Size = New System.Drawing.Size(160, 20)
        Me.txtPwd.UseSystemPasswordChar = True
        Me.lblConfirm.Location = New System.Drawing.Point(12, 45)
        Me.lblConfirm.Name = "lblConfirm"
        Me.lblConfirm.Size = New System.Drawing.Size(100, 20)
        Me.lblConfirm.Text = "Confirmation"
        Me.txtConfirm.Location = New System.Drawing.Point(120, 42)
        Me.txtConfirm.Name = "txtConfirm"
        Me.txtConfirm.Size = New System.Drawing.Size(160, 20)
        Me.txtConfirm.UseSystemPasswordChar = True
        Me.btOk.Location = New System.Drawing.Point(124, 75)
        Me.btOk.Name = "btOk"
        Me.btOk.Size = New System.Drawing.Size(75, 23)
        Me.btOk.Text = "OK"
        Me.btCancel.Location = New System.Drawing.Point(205, 75)
        Me.btCancel.Name = "btCancel"
        Me.btCancel.Size = New System.Drawing.Size(75, 23)
        Me.btCancel.Text = "Annuler"
        Me.AcceptButton = Me.btOk
        Me.CancelButton = Me.btCancel
        Me.ClientSize = New System.Drawing.Size(294, 110)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.lblPwd, Me.txtPwd, Me.lblConfirm, Me.txtConfirm, Me.btOk, Me.btCancel})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmPwd"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Mot de passe"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub
    Friend WithEvents lblPwd As System.Windows.Forms.Label
    Friend WithEvents txtPwd As System.Windows.Forms.TextBox
    Friend WithEvents lblConfirm As System.Windows.Forms.Label
    Friend WithEvents txtConfirm As System.Windows.Forms.TextBox
    Friend WithEvents btOk As System.Windows.Forms.Button
    Friend WithEvents btCancel As System.Windows.Forms.Button
End Class
