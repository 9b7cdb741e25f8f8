''' <summary>
''' Checks that the btTestPdf button replaces the Word and Excel attachments of the open mail with
''' PDFs of the same base name, placed after the kept ones: photo.png, Lettre.pdf, Budget.pdf. The
''' second attachment must hold the content of the original .docx.
''' </summary>
<Collection("Outlook")>
Public Class PdfTests
    Private ReadOnly outlook As OutlookHost

    Public Sub New(outlook As OutlookHost)
        Me.outlook = outlook
    End Sub

    <Fact>
    Public Sub WordAndExcelAttachmentsOfTheOpenMailAreReplacedByPdfs()
        Dim mail = outlook.NewMail("Documents", "Lettre.docx", "Budget.xlsx", "photo.png")
        outlook.Outlook.Open(mail)

        outlook.Host.Click("btTestPdf")

        Dim names = mail.Attachments.Cast(Of Microsoft.Office.Interop.Outlook.Attachment).Select(Function(a) a.FileName).ToList()
        Assert.Equal({"photo.png", "Lettre.pdf", "Budget.pdf"}, names)
        Dim pdf = IO.Path.Combine(IO.Path.GetTempPath(), NewKey() & ".pdf")
        mail.Attachments(2).SaveAsFile(pdf)
        Assert.Equal("content of Lettre.docx", IO.File.ReadAllText(pdf))
        outlook.Outlook.Open(Nothing)
    End Sub

End Class
