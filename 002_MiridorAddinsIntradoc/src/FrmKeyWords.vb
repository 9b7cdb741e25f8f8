' Shows the keywords gestdoc.getkeyWords returns for a key, with captions translated on load, and
' hands the double-clicked one back through value.
Imports System.Windows.Forms

Public Class FrmKeyWords
    Property key As String
    Property value As String
    Public Sub New(ByVal key As String)


        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.key = key
    End Sub

    Private Sub FrmKeyWords_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        TranslateFormV2(Me, Db, gestdoc.ColLg)
        lstkeyWords.DataSource = gestdoc.getkeyWords(key)

    End Sub

  
    ''' <summary>
    ''' value keeps its earlier contents when the form closes without a double-clicked item, so
    ''' callers read it after closing.
    ''' </summary>
    Private Sub lstkeyWords_DoubleClick(sender As Object, e As EventArgs) Handles lstkeyWords.DoubleClick
        If lstkeyWords.SelectedItem Is Nothing Then Return
        value = lstkeyWords.SelectedItem.ToString
        Me.Close()
    End Sub
End Class
