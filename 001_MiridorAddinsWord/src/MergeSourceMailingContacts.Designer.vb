Option Compare Text

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MergeSourceMailingContacts
    Inherits MergeSourceBaseControl

    'UserControl overrides dispose to clean up the component list.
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

    'Required by the Control Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Control Designer
    'It can be modified using the Control Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Split = New System.Windows.Forms.SplitContainer()
        Me.cbLg = New System.Windows.Forms.ComboBox()
        Me.lblLg = New System.Windows.Forms.Label()
        Me.txtCity = New System.Windows.Forms.TextBox()
        Me.lblCity = New System.Windows.Forms.Label()
        Me.txtStreet = New System.Windows.Forms.TextBox()
        Me.lblStreet = New System.Windows.Forms.Label()
        Me.txtFirstName = New System.Windows.Forms.TextBox()
        Me.lblFirstName = New System.Windows.Forms.Label()
        Me.txtLastName = New System.Windows.Forms.TextBox()
        Me.lblLastName = New System.Windows.Forms.Label()
        Me.txtCoCode = New System.Windows.Forms.TextBox()
        Me.lblCoCode = New System.Windows.Forms.Label()
        Me.btOk = New System.Windows.Forms.Button()
        Me.txtZip = New System.Windows.Forms.TextBox()
        Me.lblZip = New System.Windows.Forms.Label()
        CType(Me.Split, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Split.Panel1.SuspendLayout()
        Me.Split.Panel2.SuspendLayout()
        Me.Split.SuspendLayout()
        Me.SuspendLayout()
        '
        'Split
        '
        Me.Split.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Split.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.Split.IsSplitterFixed = True
        Me.Split.Location = New System.Drawing.Point(0, 0)
        Me.Split.Name = "SplitContainer1"
        Me.Split.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'Split.Panel1
        '
        Me.Split.Panel1.Controls.Add(Me.cbLg)
        Me.Split.Panel1.Controls.Add(Me.lblLg)
        Me.Split.Panel1.Controls.Add(Me.txtCity)
        Me.Split.Panel1.Controls.Add(Me.lblCity)
        Me.Split.Panel1.Controls.Add(Me.txtStreet)
        Me.Split.Panel1.Controls.Add(Me.lblStreet)
        Me.Split.Panel1.Controls.Add(Me.txtFirstName)
        Me.Split.Panel1.Controls.Add(Me.lblFirstName)
        Me.Split.Panel1.Controls.Add(Me.txtLastName)
        Me.Split.Panel1.Controls.Add(Me.lblLastName)
        Me.Split.Panel1.Controls.Add(Me.txtCoCode)
        Me.Split.Panel1.Controls.Add(Me.lblCoCode)
        Me.Split.Panel1.Controls.Add(Me.btOk)
        Me.Split.Panel1.Controls.Add(Me.txtZip)
        Me.Split.Panel1.Controls.Add(Me.lblZip)
        '
        'Split.Panel2
        '
        Me.Split.Panel2.Controls.Add(Me.tvData)
        Me.Split.Size = New System.Drawing.Size(350, 400)
        Me.Split.SplitterDistance = 190
        Me.Split.TabIndex = 5
        '
        'cbLg
        '
        Me.cbLg.FormattingEnabled = True
        Me.cbLg.Location = New System.Drawing.Point(237, 14)
        Me.cbLg.Name = "cbLg"
        Me.cbLg.Size = New System.Drawing.Size(100, 21)
        Me.cbLg.TabIndex = 30
        '
        'lblLg
        '
        Me.lblLg.AutoSize = True
        Me.lblLg.Location = New System.Drawing.Point(182, 17)
        Me.lblLg.Name = "lblLg"
        Me.lblLg.Size = New System.Drawing.Size(49, 13)
        Me.lblLg.TabIndex = 29
        Me.lblLg.Text = "Langue :"
        '
        'txtCity
        '
        Me.txtCity.Location = New System.Drawing.Point(73, 148)
        Me.txtCity.Name = "txtCity"
        Me.txtCity.Size = New System.Drawing.Size(100, 20)
        Me.txtCity.TabIndex = 28
        Me.txtCity.Tag = "co_City"
        '
        'lblCity
        '
        Me.lblCity.AutoSize = True
        Me.lblCity.Location = New System.Drawing.Point(17, 151)
        Me.lblCity.Name = "lblCity"
        Me.lblCity.Size = New System.Drawing.Size(50, 13)
        Me.lblCity.TabIndex = 27
        Me.lblCity.Text = "Localité :"
        '
        'txtStreet
        '
        Me.txtStreet.Location = New System.Drawing.Point(73, 96)
        Me.txtStreet.Name = "txtStreet"
        Me.txtStreet.Size = New System.Drawing.Size(100, 20)
        Me.txtStreet.TabIndex = 26
        Me.txtStreet.Tag = "co_Street"
        '
        'lblStreet
        '
        Me.lblStreet.AutoSize = True
        Me.lblStreet.Location = New System.Drawing.Point(34, 99)
        Me.lblStreet.Name = "lblStreet"
        Me.lblStreet.Size = New System.Drawing.Size(33, 13)
        Me.lblStreet.TabIndex = 25
        Me.lblStreet.Text = "Rue :"
        '
        'txtFirstName
        '
        Me.txtFirstName.Location = New System.Drawing.Point(73, 70)
        Me.txtFirstName.Name = "txtFirstName"
        Me.txtFirstName.Size = New System.Drawing.Size(100, 20)
        Me.txtFirstName.TabIndex = 24
        Me.txtFirstName.Tag = "co_First_Name"
        '
        'lblFirstName
        '
        Me.lblFirstName.AutoSize = True
        Me.lblFirstName.Location = New System.Drawing.Point(18, 73)
        Me.lblFirstName.Name = "lblFirstName"
        Me.lblFirstName.Size = New System.Drawing.Size(49, 13)
        Me.lblFirstName.TabIndex = 23
        Me.lblFirstName.Text = "Prénom :"
        '
        'txtLastName
        '
        Me.txtLastName.Location = New System.Drawing.Point(73, 41)
        Me.txtLastName.Name = "txtLastName"
        Me.txtLastName.Size = New System.Drawing.Size(100, 20)
        Me.txtLastName.TabIndex = 22
        Me.txtLastName.Tag = "co_Last_Name"
        '
        'lblLastName
        '
        Me.lblLastName.AutoSize = True
        Me.lblLastName.Location = New System.Drawing.Point(32, 44)
        Me.lblLastName.Name = "lblLastName"
        Me.lblLastName.Size = New System.Drawing.Size(35, 13)
        Me.lblLastName.TabIndex = 21
        Me.lblLastName.Text = "Nom :"
        '
        'txtCoCode
        '
        Me.txtCoCode.Location = New System.Drawing.Point(73, 15)
        Me.txtCoCode.Name = "txtCoCode"
        Me.txtCoCode.Size = New System.Drawing.Size(100, 20)
        Me.txtCoCode.TabIndex = 20
        Me.txtCoCode.Tag = "co_code"
        '
        'lblCoCode
        '
        Me.lblCoCode.AutoSize = True
        Me.lblCoCode.Location = New System.Drawing.Point(29, 18)
        Me.lblCoCode.Name = "lblCoCode"
        Me.lblCoCode.Size = New System.Drawing.Size(38, 13)
        Me.lblCoCode.TabIndex = 19
        Me.lblCoCode.Text = "Code :"
        '
        'btOk
        '
        Me.btOk.Location = New System.Drawing.Point(262, 151)
        Me.btOk.Name = "btOk"
        Me.btOk.Size = New System.Drawing.Size(75, 23)
        Me.btOk.TabIndex = 18
        Me.btOk.Text = "&Ok"
        Me.btOk.UseVisualStyleBackColor = True
        '
        'txtZip
        '
        Me.txtZip.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtZip.Location = New System.Drawing.Point(73, 122)
        Me.txtZip.Name = "txtZip"
        Me.txtZip.Size = New System.Drawing.Size(100, 20)
        Me.txtZip.TabIndex = 17
        Me.txtZip.Tag = "zip_Code"
        '
        'lblZip
        '
        Me.lblZip.Location = New System.Drawing.Point(9, 122)
        Me.lblZip.Name = "lblZip"
        Me.lblZip.Size = New System.Drawing.Size(58, 19)
        Me.lblZip.TabIndex = 16
        Me.lblZip.Text = "Code P. :"
        Me.lblZip.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'MergeSourceMailingContacts
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Controls.Add(Me.Split)
        Me.Name = "MergeSourceMailingContacts"
        Me.Controls.SetChildIndex(Me.Split, 0)
        Me.Split.Panel1.ResumeLayout(False)
        Me.Split.Panel1.PerformLayout()
        Me.Split.Panel2.ResumeLayout(False)
        CType(Me.Split, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Split.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents txtZip As System.Windows.Forms.TextBox
    Friend WithEvents lblZip As System.Windows.Forms.Label
    Friend WithEvents btOk As System.Windows.Forms.Button
    Friend WithEvents lblCoCode As System.Windows.Forms.Label
    Friend WithEvents txtCoCode As System.Windows.Forms.TextBox
    Friend WithEvents txtStreet As System.Windows.Forms.TextBox
    Friend WithEvents lblStreet As System.Windows.Forms.Label
    Friend WithEvents txtFirstName As System.Windows.Forms.TextBox
    Friend WithEvents lblFirstName As System.Windows.Forms.Label
    Friend WithEvents txtLastName As System.Windows.Forms.TextBox
    Friend WithEvents lblLastName As System.Windows.Forms.Label
    Friend WithEvents txtCity As System.Windows.Forms.TextBox
    Friend WithEvents lblCity As System.Windows.Forms.Label
    Friend WithEvents cbLg As System.Windows.Forms.ComboBox
    Friend WithEvents lblLg As System.Windows.Forms.Label
End Class
