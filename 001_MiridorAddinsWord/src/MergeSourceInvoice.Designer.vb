<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MergeSourceInvoice
    Inherits Miridor.Addins.Word.MergeSourceBaseControl

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Split = New System.Windows.Forms.SplitContainer()
        Me.btOpen = New System.Windows.Forms.Button()
        Me.lblDoc = New System.Windows.Forms.Label()
        Me.lblDeb = New System.Windows.Forms.Label()
        Me.lbl_fac = New System.Windows.Forms.Label()
        Me.txtFreeText = New System.Windows.Forms.TextBox()
        Me.txtFacDoc = New System.Windows.Forms.TextBox()
        Me.txtCoName = New System.Windows.Forms.TextBox()
        Me.lblText = New System.Windows.Forms.Label()
        Me.cbBic = New System.Windows.Forms.ComboBox()
        Me.lblBank = New System.Windows.Forms.Label()
        Me.txtFacName = New System.Windows.Forms.TextBox()
        CType(Me.Split, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Split.Panel1.SuspendLayout()
        Me.Split.SuspendLayout()
        Me.SuspendLayout()
        '
        'Split
        '
        Me.Split.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Split.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.Split.IsSplitterFixed = True
        Me.Split.Location = New System.Drawing.Point(0, 0)
        Me.Split.Name = "Split"
        Me.Split.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'Split.Panel1
        '
        Me.Split.Panel1.Controls.Add(Me.btOpen)
        Me.Split.Panel1.Controls.Add(Me.lblDoc)
        Me.Split.Panel1.Controls.Add(Me.lblDeb)
        Me.Split.Panel1.Controls.Add(Me.lbl_fac)
        Me.Split.Panel1.Controls.Add(Me.txtFreeText)
        Me.Split.Panel1.Controls.Add(Me.txtFacDoc)
        Me.Split.Panel1.Controls.Add(Me.txtCoName)
        Me.Split.Panel1.Controls.Add(Me.lblText)
        Me.Split.Panel1.Controls.Add(Me.cbBic)
        Me.Split.Panel1.Controls.Add(Me.lblBank)
        Me.Split.Panel1.Controls.Add(Me.txtFacName)
        '
        'Split.Panel2
        '
        Me.Split.Panel2.Controls.Add(Me.tvData)
        Me.Split.Size = New System.Drawing.Size(350, 400)
        Me.Split.SplitterDistance = 160
        Me.Split.TabIndex = 5
        '
        'btOpen
        '
        Me.btOpen.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btOpen.Location = New System.Drawing.Point(306, 61)
        Me.btOpen.Name = "btOpen"
        Me.btOpen.Size = New System.Drawing.Size(35, 23)
        Me.btOpen.TabIndex = 12
        Me.btOpen.Text = "..."
        Me.btOpen.UseVisualStyleBackColor = True
        '
        'lblDoc
        '
        Me.lblDoc.AutoSize = True
        Me.lblDoc.Location = New System.Drawing.Point(11, 66)
        Me.lblDoc.Name = "lblDoc"
        Me.lblDoc.Size = New System.Drawing.Size(62, 13)
        Me.lblDoc.TabIndex = 2
        Me.lblDoc.Text = "Document :"
        '
        'lblDeb
        '
        Me.lblDeb.AutoSize = True
        Me.lblDeb.Location = New System.Drawing.Point(20, 40)
        Me.lblDeb.Name = "lblDeb"
        Me.lblDeb.Size = New System.Drawing.Size(53, 13)
        Me.lblDeb.TabIndex = 1
        Me.lblDeb.Text = "Débiteur :"
        '
        'lbl_fac
        '
        Me.lbl_fac.AutoSize = True
        Me.lbl_fac.Location = New System.Drawing.Point(24, 14)
        Me.lbl_fac.Name = "lbl_fac"
        Me.lbl_fac.Size = New System.Drawing.Size(49, 13)
        Me.lbl_fac.TabIndex = 0
        Me.lbl_fac.Text = "Facture :"
        '
        'txtFreeText
        '
        Me.txtFreeText.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFreeText.Location = New System.Drawing.Point(79, 116)
        Me.txtFreeText.Multiline = True
        Me.txtFreeText.Name = "txtFreeText"
        Me.txtFreeText.Size = New System.Drawing.Size(262, 35)
        Me.txtFreeText.TabIndex = 8
        '
        'txtFacDoc
        '
        Me.txtFacDoc.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFacDoc.Location = New System.Drawing.Point(79, 63)
        Me.txtFacDoc.Name = "txtFacDoc"
        Me.txtFacDoc.Size = New System.Drawing.Size(221, 20)
        Me.txtFacDoc.TabIndex = 7
        '
        'txtCoName
        '
        Me.txtCoName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtCoName.Location = New System.Drawing.Point(79, 37)
        Me.txtCoName.Name = "txtCoName"
        Me.txtCoName.ReadOnly = True
        Me.txtCoName.Size = New System.Drawing.Size(262, 20)
        Me.txtCoName.TabIndex = 6
        '
        'lblText
        '
        Me.lblText.AutoSize = True
        Me.lblText.Location = New System.Drawing.Point(7, 119)
        Me.lblText.Name = "lblText"
        Me.lblText.Size = New System.Drawing.Size(66, 13)
        Me.lblText.TabIndex = 3
        Me.lblText.Text = "Texte Libre :"
        '
        'cbBic
        '
        Me.cbBic.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbBic.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbBic.FormattingEnabled = True
        Me.cbBic.Location = New System.Drawing.Point(79, 89)
        Me.cbBic.Name = "cbBic"
        Me.cbBic.Size = New System.Drawing.Size(262, 21)
        Me.cbBic.TabIndex = 11
        '
        'lblBank
        '
        Me.lblBank.AutoSize = True
        Me.lblBank.Location = New System.Drawing.Point(20, 92)
        Me.lblBank.Name = "lblBank"
        Me.lblBank.Size = New System.Drawing.Size(53, 13)
        Me.lblBank.TabIndex = 10
        Me.lblBank.Text = "Banque  :"
        '
        'txtFacName
        '
        Me.txtFacName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFacName.Location = New System.Drawing.Point(79, 11)
        Me.txtFacName.Name = "txtFacName"
        Me.txtFacName.ReadOnly = True
        Me.txtFacName.Size = New System.Drawing.Size(262, 20)
        Me.txtFacName.TabIndex = 9
        '
        'MergeSourceInvoice
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Controls.Add(Me.Split)
        Me.Name = "MergeSourceInvoice"
        Me.Controls.SetChildIndex(Me.Split, 0)
        Me.Split.Panel1.ResumeLayout(False)
        Me.Split.Panel1.PerformLayout()
        CType(Me.Split, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Split.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblDoc As System.Windows.Forms.Label
    Friend WithEvents lblDeb As System.Windows.Forms.Label
    Friend WithEvents lbl_fac As System.Windows.Forms.Label
    Friend WithEvents txtFreeText As System.Windows.Forms.TextBox
    Friend WithEvents txtFacDoc As System.Windows.Forms.TextBox
    Friend WithEvents txtCoName As System.Windows.Forms.TextBox
    Friend WithEvents lblText As System.Windows.Forms.Label
    Friend WithEvents cbBic As System.Windows.Forms.ComboBox
    Friend WithEvents lblBank As System.Windows.Forms.Label
    Friend WithEvents txtFacName As System.Windows.Forms.TextBox
    Friend WithEvents btOpen As System.Windows.Forms.Button

End Class
