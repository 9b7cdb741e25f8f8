<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SynchronizerControl
    Inherits System.Windows.Forms.UserControl

    'UserControl esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblFolderPath = New System.Windows.Forms.Label()
        Me.btChooseFolder = New System.Windows.Forms.Button()
        Me.cbxSelector = New System.Windows.Forms.CheckBox()
        Me.pbStatus = New Miridor.Addins.Outlook.ProgressStatusBar()
        Me.SuspendLayout()
        '
        'lblFolderPath
        '
        Me.lblFolderPath.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
        Or System.Windows.Forms.AnchorStyles.Left) _
        Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblFolderPath.BackColor = System.Drawing.Color.White
        Me.lblFolderPath.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblFolderPath.Enabled = False
        Me.lblFolderPath.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblFolderPath.Location = New System.Drawing.Point(110, 0)
        Me.lblFolderPath.Margin = New System.Windows.Forms.Padding(0)
        Me.lblFolderPath.Name = "lblFolderPath"
        Me.lblFolderPath.Size = New System.Drawing.Size(440, 20)
        Me.lblFolderPath.TabIndex = 0
        Me.lblFolderPath.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btChooseFolder
        '
        Me.btChooseFolder.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
        Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btChooseFolder.Enabled = False
        Me.btChooseFolder.Location = New System.Drawing.Point(560, 0)
        Me.btChooseFolder.Margin = New System.Windows.Forms.Padding(0)
        Me.btChooseFolder.Name = "btChooseFolder"
        Me.btChooseFolder.Size = New System.Drawing.Size(40, 20)
        Me.btChooseFolder.TabIndex = 1
        Me.btChooseFolder.Text = "..."
        Me.btChooseFolder.UseVisualStyleBackColor = True
        '
        'cbxSelector
        '
        Me.cbxSelector.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
        Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cbxSelector.Location = New System.Drawing.Point(0, 0)
        Me.cbxSelector.Margin = New System.Windows.Forms.Padding(0)
        Me.cbxSelector.Name = "cbxSelector"
        Me.cbxSelector.Size = New System.Drawing.Size(100, 20)
        Me.cbxSelector.TabIndex = 2
        Me.cbxSelector.UseVisualStyleBackColor = True
        '
        'pbStatus
        '
        Me.pbStatus.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
        Or System.Windows.Forms.AnchorStyles.Left) _
        Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbStatus.Location = New System.Drawing.Point(110, 0)
        Me.pbStatus.Margin = New System.Windows.Forms.Padding(0)
        Me.pbStatus.Name = "pbStatus"
        Me.pbStatus.OverlayTextColor = System.Drawing.Color.Black
        Me.pbStatus.Size = New System.Drawing.Size(440, 20)
        Me.pbStatus.Status = Nothing
        Me.pbStatus.StatusAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.pbStatus.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.pbStatus.TabIndex = 3
        Me.pbStatus.TextColor = System.Drawing.Color.DimGray
        '
        'SynchronizerControl
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.Controls.Add(Me.pbStatus)
        Me.Controls.Add(Me.cbxSelector)
        Me.Controls.Add(Me.btChooseFolder)
        Me.Controls.Add(Me.lblFolderPath)
        Me.Name = "SynchronizerControl"
        Me.Size = New System.Drawing.Size(600, 20)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblFolderPath As System.Windows.Forms.Label
    Friend WithEvents btChooseFolder As System.Windows.Forms.Button
    Friend WithEvents cbxSelector As System.Windows.Forms.CheckBox
    Friend WithEvents pbStatus As Miridor.Addins.Outlook.ProgressStatusBar

End Class
