''' <summary>
''' Task pane that hosts, in the split container's first panel, a merge-source control chosen by
''' merge type, and gives a translated title for that type. Both constructors translate the form's
''' texts into lg. The typed constructor builds the control, anchors it to all four sides, adds it,
''' and only then sets Type, which Title reads. In the designer no control is added and Type is not
''' set.
''' </summary>
Public Class MergePane
    Inherits BaseControl

    Public ReadOnly Property MergeSourceControl() As MergeSourceBaseControl
        Get
            ' Returns the first control in the first panel, or Nothing when the panel is empty.
            If SplitContainer.Panel1.Controls.Count > 0 Then
                Return SplitContainer.Panel1.Controls(0)
            Else : Return Nothing
            End If
        End Get
    End Property

#Region "Properties"

    Public ReadOnly Property Title() As String
        Get
            ' Each type maps to a message key in the OfficeWord group; the three letter types
            ' share one title, and any type not listed yields an empty string.
            Select Case Me.Type

                Case MergeType.Letter, MergeType.LetterCase, MergeType.LetterContact
                    Return CommonInfoIntradoc.TopMessageV2(Common.Db, "AddinWord", "OfficeWord", "TitleParam", CommonInfoIntradoc._Lg, "", "TopPortal")


                Case MergeType.MailingParties
                    Return CommonInfoIntradoc.TopMessageV2(Common.Db, "AddinWord", "OfficeWord", "TitleMailing", CommonInfoIntradoc._Lg, "", "TopPortal")

                Case MergeType.MailingContacts
                    Return CommonInfoIntradoc.TopMessageV2(Common.Db, "AddinWord", "OfficeWord", "TitleMailingContact", CommonInfoIntradoc._Lg, "", "TopPortal")

                Case MergeType.MailingCreditors
                    Return CommonInfoIntradoc.TopMessageV2(Common.Db, "AddinWord", "OfficeWord", "TitleCreancier", CommonInfoIntradoc._Lg, "", "TopPortal")

                Case MergeType.Invoice
                    Return CommonInfoIntradoc.TopMessageV2(Common.Db, "AddinWord", "OfficeWord", "TitleFacture", CommonInfoIntradoc._Lg, "", "TopPortal")

                Case MergeType.Agenda
                    Return CommonInfoIntradoc.TopMessageV2(Common.Db, "AddinWord", "OfficeWord", "TitleFixation", CommonInfoIntradoc._Lg, "", "TopPortal")

                Case MergeType.Unknown
                    Return CommonInfoIntradoc.TopMessageV2(Common.Db, "AddinWord", "OfficeWord", "TitleInconnu", CommonInfoIntradoc._Lg, "", "TopPortal")

                Case Else
                    Return String.Empty
            End Select

        End Get
    End Property

#End Region

    Public Sub New()
        InitializeComponent()
        CommonInfoIntradoc.TranslateFormV2(Me, Common.Db, lg)
    End Sub

    Public Sub New(ByVal type As MergeType)

        InitializeComponent()
        CommonInfoIntradoc.TranslateFormV2(Me, Common.Db, lg)

        ' Initialisations du composant
        If Not Me.DesignMode Then
            Dim MergePreviewControl As MergeSourceBaseControl = Nothing
            ' Unlisted types fall to MergeSourceUnknown, while Title gives them an empty string
            ' rather than the Unknown title.
            Select Case type
                Case MergeType.Letter, MergeType.LetterCase, MergeType.LetterContact
                    MergePreviewControl = New MergeSourceLetter
                Case MergeType.MailingParties
                    MergePreviewControl = New MergeSourceMailingParties
                Case MergeType.MailingContacts
                    MergePreviewControl = New MergeSourceMailingContacts
                Case MergeType.MailingCreditors
                    MergePreviewControl = New MergeSourceMailingCreditors
                Case MergeType.Invoice
                    MergePreviewControl = New MergeSourceInvoice
                Case MergeType.Agenda
                    MergePreviewControl = New MergeSourceAgenda
                Case Else
                    MergePreviewControl = New MergeSourceUnknown
            End Select
            If IsNothing(MergePreviewControl) = False Then
                MergePreviewControl.Anchor = AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Right
                SplitContainer.Panel1.Controls.Add(MergePreviewControl)
            End If

            ' Type is assigned after the control is in place, so Title and MergeSourceControl
            ' reflect the same type once construction ends.
            Me.Type = type

        End If
    End Sub


End Class
