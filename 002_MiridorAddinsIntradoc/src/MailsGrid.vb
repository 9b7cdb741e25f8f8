''' <summary>
''' Plain data holders with auto-properties only: a MailsGrid row describes one mail and holds its
''' attachments as AttachGrid rows, each wrapping an Outlook interop attachment.
''' </summary>
Public Class MailsGrid
    Public Property Index As Integer
    Public Property MailSubject As String
    Public Property Affaire As String
    Public Property Path As String
    Public Property Body As String
    Public Property Attach As Boolean
    Public Property Comment As String
    ''' <summary>
    ''' Typed Object, so the stored mail's members resolve at run time.
    ''' </summary>
    Public Property Mail As Object
    ''' <summary>
    ''' Has no initializer, so it is Nothing until a list is assigned.
    ''' </summary>
    Public Property MailAttachements As List(Of AttachGrid)
End Class
Public Class AttachGrid
    Public Property Index As Integer
    Public Property Selected As Boolean
    Public Property Attachement As String
    Public Property Ext As String
    Public Property Path As String
    Public Property AttachmentFile As String
    Public Property Attachment As Microsoft.Office.Interop.Outlook.Attachment
End Class
