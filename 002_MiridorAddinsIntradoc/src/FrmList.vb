' Lists the items in gestdoc.mails, with captions translated and the list filled on load;
' updateList rebuilds it from scratch and puts the item count in the title.
Imports Microsoft.Office.Interop.Outlook
Imports Microsoft.Practices.EnterpriseLibrary.Common
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Microsoft.Practices.EnterpriseLibrary.Data.Sql


Public Class FrmList
    Private Sub FrmList_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        TranslateFormV2(Me, Db, gestdoc.ColLg)
        updateList()
    End Sub

    Public Sub updateList()
        Me.lstMails.Clear()

        Dim item As ListViewItem

        For Each olmail As Object In gestdoc.mails
            item = New ListViewItem()
            ' Items are late bound; only message class IPM.NOTE, in any letter case, is cast to
            ' MailItem to add the sender name, and others show their subject alone.
            If olmail.MessageClass.ToString.ToUpper = "IPM.NOTE" Then
                item.Text = CType(olmail, MailItem).Sender.Name & " " & CType(olmail, MailItem).Subject
            Else
                item.Text = olmail.Subject
            End If

            item.StateImageIndex = 0
            lstMails.Items.Add(item)
        Next
        Me.Text = String.Format("{0} e-mail", lstMails.Items.Count)

    End Sub

End Class
