Partial Class ProgressStatusBar

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If (disposing) Then
            Me.Graphics.Dispose()
            m_strFormat.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private Sub InitializeComponent()
        Me.SuspendLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
