<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Prestation
    Inherits System.Windows.Forms.UserControl

    'UserControl remplace la méthode Dispose pour nettoyer la liste des composants.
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

    'Requise par le Concepteur de formulaires Windows
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblClient = New System.Windows.Forms.Label()
        Me.CmbClient = New System.Windows.Forms.ComboBox()
        Me.lblCollabo = New System.Windows.Forms.Label()
        Me.CmbCollabo = New System.Windows.Forms.ComboBox()
        Me.lblDate = New System.Windows.Forms.Label()
        Me.DTPDate = New System.Windows.Forms.DateTimePicker()
        Me.lblPrest = New System.Windows.Forms.Label()
        Me.lblPrestDetail = New System.Windows.Forms.Label()
        Me.lbltarification = New System.Windows.Forms.Label()
        Me.CmbMethods = New System.Windows.Forms.ComboBox()
        Me.LblNumtarif = New System.Windows.Forms.Label()
        Me.txtNumtarif = New System.Windows.Forms.TextBox()
        Me.lblUrgent = New System.Windows.Forms.Label()
        Me.cbxUrgent = New System.Windows.Forms.CheckBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtNbrUnit = New System.Windows.Forms.TextBox()
        Me.lblAmount = New System.Windows.Forms.Label()
        Me.txtAmount = New System.Windows.Forms.TextBox()
        Me.lblComment = New System.Windows.Forms.Label()
        Me.txtComment = New System.Windows.Forms.TextBox()
        Me.lblfact = New System.Windows.Forms.Label()
        Me.cbxFact = New System.Windows.Forms.CheckBox()
        Me.dgvLinePrest = New System.Windows.Forms.DataGridView()
        Me.btAdd = New System.Windows.Forms.Button()
        Me.btDelete = New System.Windows.Forms.Button()
        Me.lblCoFull = New System.Windows.Forms.Label()
        Me.lblTarUnit = New System.Windows.Forms.Label()
        Me.STarif = New TopSystem.Windows.Forms.Search()
        CType(Me.dgvLinePrest, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblClient
        '
        Me.lblClient.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblClient.Location = New System.Drawing.Point(12, 14)
        Me.lblClient.Name = "lblClient"
        Me.lblClient.Size = New System.Drawing.Size(129, 21)
        Me.lblClient.TabIndex = 0
        Me.lblClient.Text = "Client"
        Me.lblClient.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'CmbClient
        '
        Me.CmbClient.DisplayMember = "Value"
        Me.CmbClient.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbClient.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmbClient.FormattingEnabled = True
        Me.CmbClient.Location = New System.Drawing.Point(157, 14)
        Me.CmbClient.Name = "CmbClient"
        Me.CmbClient.Size = New System.Drawing.Size(188, 21)
        Me.CmbClient.TabIndex = 1
        Me.CmbClient.ValueMember = "Key"
        '
        'lblCollabo
        '
        Me.lblCollabo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCollabo.Location = New System.Drawing.Point(12, 78)
        Me.lblCollabo.Name = "lblCollabo"
        Me.lblCollabo.Size = New System.Drawing.Size(129, 13)
        Me.lblCollabo.TabIndex = 0
        Me.lblCollabo.Text = "Collaborateur"
        Me.lblCollabo.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'CmbCollabo
        '
        Me.CmbCollabo.DisplayMember = "Value"
        Me.CmbCollabo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbCollabo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmbCollabo.FormattingEnabled = True
        Me.CmbCollabo.Location = New System.Drawing.Point(157, 78)
        Me.CmbCollabo.Name = "CmbCollabo"
        Me.CmbCollabo.Size = New System.Drawing.Size(188, 21)
        Me.CmbCollabo.TabIndex = 3
        Me.CmbCollabo.ValueMember = "Key"
        '
        'lblDate
        '
        Me.lblDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDate.Location = New System.Drawing.Point(12, 106)
        Me.lblDate.Name = "lblDate"
        Me.lblDate.Size = New System.Drawing.Size(129, 13)
        Me.lblDate.TabIndex = 0
        Me.lblDate.Text = "Date"
        Me.lblDate.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'DTPDate
        '
        Me.DTPDate.CustomFormat = "dd-MM-yyyy"
        Me.DTPDate.DropDownAlign = System.Windows.Forms.LeftRightAlignment.Right
        Me.DTPDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DTPDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DTPDate.Location = New System.Drawing.Point(157, 106)
        Me.DTPDate.Name = "DTPDate"
        Me.DTPDate.Size = New System.Drawing.Size(188, 20)
        Me.DTPDate.TabIndex = 5
        '
        'lblPrest
        '
        Me.lblPrest.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPrest.Location = New System.Drawing.Point(12, 135)
        Me.lblPrest.Name = "lblPrest"
        Me.lblPrest.Size = New System.Drawing.Size(129, 13)
        Me.lblPrest.TabIndex = 0
        Me.lblPrest.Text = "Prestation"
        Me.lblPrest.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblPrestDetail
        '
        Me.lblPrestDetail.AutoSize = True
        Me.lblPrestDetail.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPrestDetail.Location = New System.Drawing.Point(388, 139)
        Me.lblPrestDetail.Name = "lblPrestDetail"
        Me.lblPrestDetail.Size = New System.Drawing.Size(0, 13)
        Me.lblPrestDetail.TabIndex = 0
        '
        'lbltarification
        '
        Me.lbltarification.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbltarification.Location = New System.Drawing.Point(12, 168)
        Me.lbltarification.Name = "lbltarification"
        Me.lbltarification.Size = New System.Drawing.Size(129, 13)
        Me.lbltarification.TabIndex = 0
        Me.lbltarification.Text = "Méthode de tarification"
        Me.lbltarification.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'CmbMethods
        '
        Me.CmbMethods.DisplayMember = "Value"
        Me.CmbMethods.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbMethods.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmbMethods.FormattingEnabled = True
        Me.CmbMethods.ItemHeight = 13
        Me.CmbMethods.Location = New System.Drawing.Point(157, 160)
        Me.CmbMethods.Name = "CmbMethods"
        Me.CmbMethods.Size = New System.Drawing.Size(188, 21)
        Me.CmbMethods.TabIndex = 10
        Me.CmbMethods.ValueMember = "Key"
        '
        'LblNumtarif
        '
        Me.LblNumtarif.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblNumtarif.Location = New System.Drawing.Point(12, 199)
        Me.LblNumtarif.Name = "LblNumtarif"
        Me.LblNumtarif.Size = New System.Drawing.Size(129, 13)
        Me.LblNumtarif.TabIndex = 0
        Me.LblNumtarif.Text = "Numéro tarif"
        Me.LblNumtarif.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtNumtarif
        '
        Me.txtNumtarif.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNumtarif.Location = New System.Drawing.Point(157, 192)
        Me.txtNumtarif.Name = "txtNumtarif"
        Me.txtNumtarif.Size = New System.Drawing.Size(33, 20)
        Me.txtNumtarif.TabIndex = 11
        Me.txtNumtarif.Text = "1"
        '
        'lblUrgent
        '
        Me.lblUrgent.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUrgent.Location = New System.Drawing.Point(12, 223)
        Me.lblUrgent.Name = "lblUrgent"
        Me.lblUrgent.Size = New System.Drawing.Size(129, 13)
        Me.lblUrgent.TabIndex = 0
        Me.lblUrgent.Text = "Urgent"
        Me.lblUrgent.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cbxUrgent
        '
        Me.cbxUrgent.AutoSize = True
        Me.cbxUrgent.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbxUrgent.Location = New System.Drawing.Point(157, 222)
        Me.cbxUrgent.Name = "cbxUrgent"
        Me.cbxUrgent.Size = New System.Drawing.Size(15, 14)
        Me.cbxUrgent.TabIndex = 12
        Me.cbxUrgent.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(12, 246)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(129, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Nombre d’unités"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtNbrUnit
        '
        Me.txtNbrUnit.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNbrUnit.Location = New System.Drawing.Point(157, 246)
        Me.txtNbrUnit.Name = "txtNbrUnit"
        Me.txtNbrUnit.Size = New System.Drawing.Size(63, 20)
        Me.txtNbrUnit.TabIndex = 7
        '
        'lblAmount
        '
        Me.lblAmount.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAmount.Location = New System.Drawing.Point(315, 248)
        Me.lblAmount.Name = "lblAmount"
        Me.lblAmount.Size = New System.Drawing.Size(106, 18)
        Me.lblAmount.TabIndex = 0
        Me.lblAmount.Text = "Montant"
        Me.lblAmount.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtAmount
        '
        Me.txtAmount.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAmount.Location = New System.Drawing.Point(436, 246)
        Me.txtAmount.Name = "txtAmount"
        Me.txtAmount.Size = New System.Drawing.Size(90, 20)
        Me.txtAmount.TabIndex = 8
        '
        'lblComment
        '
        Me.lblComment.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblComment.Location = New System.Drawing.Point(12, 275)
        Me.lblComment.Name = "lblComment"
        Me.lblComment.Size = New System.Drawing.Size(129, 13)
        Me.lblComment.TabIndex = 0
        Me.lblComment.Text = "Commentaire"
        Me.lblComment.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtComment
        '
        Me.txtComment.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtComment.Location = New System.Drawing.Point(157, 275)
        Me.txtComment.Multiline = True
        Me.txtComment.Name = "txtComment"
        Me.txtComment.Size = New System.Drawing.Size(369, 70)
        Me.txtComment.TabIndex = 9
        '
        'lblfact
        '
        Me.lblfact.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblfact.Location = New System.Drawing.Point(12, 367)
        Me.lblfact.Name = "lblfact"
        Me.lblfact.Size = New System.Drawing.Size(129, 13)
        Me.lblfact.TabIndex = 0
        Me.lblfact.Text = "A facturer"
        Me.lblfact.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cbxFact
        '
        Me.cbxFact.AutoSize = True
        Me.cbxFact.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbxFact.Location = New System.Drawing.Point(157, 367)
        Me.cbxFact.Name = "cbxFact"
        Me.cbxFact.Size = New System.Drawing.Size(15, 14)
        Me.cbxFact.TabIndex = 13
        Me.cbxFact.UseVisualStyleBackColor = True
        '
        'dgvLinePrest
        '
        Me.dgvLinePrest.AllowUserToAddRows = False
        Me.dgvLinePrest.AllowUserToDeleteRows = False
        Me.dgvLinePrest.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvLinePrest.Location = New System.Drawing.Point(12, 395)
        Me.dgvLinePrest.MultiSelect = False
        Me.dgvLinePrest.Name = "dgvLinePrest"
        Me.dgvLinePrest.ReadOnly = True
        Me.dgvLinePrest.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvLinePrest.ShowEditingIcon = False
        Me.dgvLinePrest.Size = New System.Drawing.Size(667, 169)
        Me.dgvLinePrest.TabIndex = 99
        '
        'btAdd
        '
        Me.btAdd.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btAdd.Location = New System.Drawing.Point(345, 362)
        Me.btAdd.Name = "btAdd"
        Me.btAdd.Size = New System.Drawing.Size(75, 24)
        Me.btAdd.TabIndex = 14
        Me.btAdd.Text = "Ajouter"
        Me.btAdd.UseVisualStyleBackColor = True
        '
        'btDelete
        '
        Me.btDelete.Enabled = False
        Me.btDelete.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btDelete.Location = New System.Drawing.Point(451, 362)
        Me.btDelete.Name = "btDelete"
        Me.btDelete.Size = New System.Drawing.Size(75, 24)
        Me.btDelete.TabIndex = 15
        Me.btDelete.Text = "Effacer"
        Me.btDelete.UseVisualStyleBackColor = True
        '
        'lblCoFull
        '
        Me.lblCoFull.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCoFull.Location = New System.Drawing.Point(161, 44)
        Me.lblCoFull.Name = "lblCoFull"
        Me.lblCoFull.Size = New System.Drawing.Size(227, 21)
        Me.lblCoFull.TabIndex = 16
        Me.lblCoFull.Text = "coFull  "
        '
        'lblTarUnit
        '
        Me.lblTarUnit.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTarUnit.Location = New System.Drawing.Point(227, 249)
        Me.lblTarUnit.Name = "lblTarUnit"
        Me.lblTarUnit.Size = New System.Drawing.Size(82, 17)
        Me.lblTarUnit.TabIndex = 17
        Me.lblTarUnit.Text = "Unité "
        '
        'STarif
        '
        Me.STarif.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.STarif.Key = "tar_Code"
        Me.STarif.Lg = CType("", String)
        Me.STarif.Location = New System.Drawing.Point(154, 130)
        Me.STarif.Name = "STarif"
        Me.STarif.PSName = CType("", String)
        Me.STarif.Size = New System.Drawing.Size(188, 28)
        Me.STarif.SysDep = CType("", String)
        Me.STarif.TabIndex = 6
        Me.STarif.User = Nothing
        '
        'Prestation
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.lblTarUnit)
        Me.Controls.Add(Me.lblCoFull)
        Me.Controls.Add(Me.STarif)
        Me.Controls.Add(Me.btDelete)
        Me.Controls.Add(Me.btAdd)
        Me.Controls.Add(Me.dgvLinePrest)
        Me.Controls.Add(Me.cbxFact)
        Me.Controls.Add(Me.lblfact)
        Me.Controls.Add(Me.txtComment)
        Me.Controls.Add(Me.lblComment)
        Me.Controls.Add(Me.txtAmount)
        Me.Controls.Add(Me.lblAmount)
        Me.Controls.Add(Me.txtNbrUnit)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cbxUrgent)
        Me.Controls.Add(Me.lblUrgent)
        Me.Controls.Add(Me.txtNumtarif)
        Me.Controls.Add(Me.LblNumtarif)
        Me.Controls.Add(Me.CmbMethods)
        Me.Controls.Add(Me.lbltarification)
        Me.Controls.Add(Me.lblPrestDetail)
        Me.Controls.Add(Me.lblPrest)
        Me.Controls.Add(Me.DTPDate)
        Me.Controls.Add(Me.lblDate)
        Me.Controls.Add(Me.CmbCollabo)
        Me.Controls.Add(Me.lblCollabo)
        Me.Controls.Add(Me.CmbClient)
        Me.Controls.Add(Me.lblClient)
        Me.Name = "Prestation"
        Me.Size = New System.Drawing.Size(696, 608)
        CType(Me.dgvLinePrest, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblClient As System.Windows.Forms.Label
    Friend WithEvents CmbClient As System.Windows.Forms.ComboBox
    Friend WithEvents lblCollabo As System.Windows.Forms.Label
    Friend WithEvents CmbCollabo As System.Windows.Forms.ComboBox
    Friend WithEvents lblDate As System.Windows.Forms.Label
    Friend WithEvents DTPDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblPrest As System.Windows.Forms.Label
    Friend WithEvents lblPrestDetail As System.Windows.Forms.Label
    Friend WithEvents lbltarification As System.Windows.Forms.Label
    Friend WithEvents CmbMethods As System.Windows.Forms.ComboBox
    Friend WithEvents LblNumtarif As System.Windows.Forms.Label
    Friend WithEvents txtNumtarif As System.Windows.Forms.TextBox
    Friend WithEvents lblUrgent As System.Windows.Forms.Label
    Friend WithEvents cbxUrgent As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtNbrUnit As System.Windows.Forms.TextBox
    Friend WithEvents lblAmount As System.Windows.Forms.Label
    Friend WithEvents txtAmount As System.Windows.Forms.TextBox
    Friend WithEvents lblComment As System.Windows.Forms.Label
    Friend WithEvents txtComment As System.Windows.Forms.TextBox
    Friend WithEvents lblfact As System.Windows.Forms.Label
    Friend WithEvents cbxFact As System.Windows.Forms.CheckBox
    Friend WithEvents dgvLinePrest As System.Windows.Forms.DataGridView
    Friend WithEvents btAdd As System.Windows.Forms.Button
    Friend WithEvents btDelete As System.Windows.Forms.Button
    Friend WithEvents STarif As TopSystem.Windows.Forms.Search
    Friend WithEvents lblCoFull As System.Windows.Forms.Label
    Friend WithEvents lblTarUnit As System.Windows.Forms.Label
End Class
