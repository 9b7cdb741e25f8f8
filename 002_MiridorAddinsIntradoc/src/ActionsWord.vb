' Drives the save form's button bar: Save checks the file name and then hands off to
' gestdoc.SaveDoc, and Cancel closes the parent form unless gestdoc.MsgCancel returns True. The
' save path reads shared gestdoc state and replaces prest.
Imports Miridor.Common.Library
Partial Public Class ActionsWord

    Private Sub btPwd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btPwd.Click
        Dim frPwd As New FrmPwd
        frPwd.ShowDialog(Me)
    End Sub

    Private Sub BtSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtSave.Click
        Try
            ' A forbidden character anywhere in the trimmed name only shows the message, and
            ' nothing is saved.
            If ContainsSpecialChars(gestdoc.fileName.Trim) Then
                MsgBox("Caractère(s) interdit(s) dans le nom de fichier")
            Else
                'sauvegarde liste des mails du module OUTLOOK
                If gestdoc.App = "outlook" Then
                    ' The grid is copied before SaveDoc so the Outlook save sees it; if the parent
                    ' is not a FrmSaveDoc the cast throws, and the error is logged.
                    gestdoc.MailsGrid = CType(Me.ParentForm, FrmSaveDoc).frmListAdv.ListMail
                End If
                If gestdoc.isPrestation Then
                    If gestdoc.SaveDoc Then
                        'Recharger les paramètres initiaux si mode génération de PDF
                        If gestdoc.App.ToUpper = "PDF" Then
                            LoadInitialSettings()
                        End If
                        ' In prestation mode the form stays open, and prest is rebuilt from
                        ' gestdoc's current values, keeping its mode.
                        prest = New GestPrestation(gestdoc.aff_Code, gestdoc.sysDep, gestdoc.sysYear, gestdoc.ColLg)
                        prest.mode = gestdoc.mode
                    End If
                Else
                    If gestdoc.SaveDoc Then
                        Me.ParentForm.Close()
                    End If
                End If
            End If
        Catch ex As Exception
            ExceptionLogging.SendExceptToDB(Db, ex, "")
        End Try
    End Sub

    Private Sub BtCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtCancel.Click
        If Not gestdoc.MsgCancel Then
            Me.ParentForm.Close()
        End If
    End Sub

    Private Sub ActionsWord_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Langue
        TranslateFormV2(Me, Db, gestdoc.ColLg)
        'bouton Save par defaut en appuyant sur la touche entrée
        Me.ParentForm.AcceptButton = BtSave
    End Sub

    Function ContainsSpecialChars(ByVal s As String) As Boolean
        Dim result As Boolean
        Dim forbiddenChars As String = ControlChars.Quote & "*/\<>|:?"
        ' IndexOfAny gives -1 when no character occurs; "a:b" gives 1, so the result is True.
        result = s.IndexOfAny(forbiddenChars.ToCharArray) <> -1
        Return result
    End Function
End Class
