<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fChooseFolder
    Inherits System.Windows.Forms.Form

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fChooseFolder))
    me.TrvFolder = New System.Windows.Forms.TreeView
    me.lblPath = New System.Windows.Forms.Label
    me.BtnCancel = New System.Windows.Forms.Button
    me.BtnOK = New System.Windows.Forms.Button
    me.btDefault = New System.Windows.Forms.Button
    Me.SuspendLayout()
    '
    'TrvFolder
    '
    me.TrvFolder.Location = New System.Drawing.Point(3, 12)
    me.TrvFolder.Name = "TrvFolder"
    me.TrvFolder.Size = New System.Drawing.Size(452, 480)
    me.TrvFolder.TabIndex = 0
    '
    'lblPath
    '
    me.lblPath.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    me.lblPath.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
    me.lblPath.Location = New System.Drawing.Point(3, 499)
    me.lblPath.Name = "lblPath"
    me.lblPath.Size = New System.Drawing.Size(452, 20)
    me.lblPath.TabIndex = 1
    me.lblPath.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'BtnCancel
    '
    me.BtnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
    me.BtnCancel.Location = New System.Drawing.Point(299, 525)
    me.BtnCancel.Name = "BtnCancel"
    me.BtnCancel.Size = New System.Drawing.Size(75, 23)
    me.BtnCancel.TabIndex = 2
    me.BtnCancel.Text = "Cancel"
    me.BtnCancel.UseVisualStyleBackColor = True
    '
    'BtnOK
    '
    me.BtnOK.DialogResult = System.Windows.Forms.DialogResult.OK
    me.BtnOK.Location = New System.Drawing.Point(380, 525)
    me.BtnOK.Name = "BtnOK"
    me.BtnOK.Size = New System.Drawing.Size(75, 23)
    me.BtnOK.TabIndex = 3
    me.BtnOK.Text = "OK"
    me.BtnOK.UseVisualStyleBackColor = True
    '
    'btDefault
    '
    me.btDefault.Location = New System.Drawing.Point(6, 525)
    me.btDefault.Name = "btDefault"
    me.btDefault.Size = New System.Drawing.Size(104, 23)
    me.btDefault.TabIndex = 4
    me.btDefault.Text = "Default Folder"
    me.btDefault.UseVisualStyleBackColor = True
    '
    'fChooseFolder
    '
    Me.AcceptButton = Me.BtnOK
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.CancelButton = Me.BtnCancel
    Me.ClientSize = New System.Drawing.Size(467, 552)
    Me.ControlBox = false
    Me.Controls.Add(me.btDefault)
    Me.Controls.Add(me.BtnOK)
    Me.Controls.Add(me.BtnCancel)
    Me.Controls.Add(me.lblPath)
    Me.Controls.Add(me.TrvFolder)
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
    Me.Icon = CType(resources.GetObject("$this.Icon"),System.Drawing.Icon)
    Me.Name = "fChooseFolder"
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
    Me.ResumeLayout(false)

End Sub
    Friend WithEvents TrvFolder As System.Windows.Forms.TreeView
    Friend WithEvents lblPath As System.Windows.Forms.Label
    Friend WithEvents BtnCancel As System.Windows.Forms.Button
    Friend WithEvents BtnOK As System.Windows.Forms.Button
    Friend WithEvents btDefault As System.Windows.Forms.Button
End Class
