Imports System
Imports System.ComponentModel
Imports System.Windows.Forms

Public Class OptionsTab

    Public Sub New()
        ' Cet appel est requis par le concepteur.
        InitializeComponent()

        ' Ajoutez une logique d'initialisation quelconque après l'appel InitializeComponent().
    End Sub

    Public ReadOnly Property tabControl() As TabControl
        Get
            Return Tabs
        End Get
    End Property


    ''' <summary>
    ''' This only fires when this control itself has focus. The form's ProcessCmdKey closes on
    ''' Escape first.
    ''' </summary>
    Private Sub OptionsTab_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyValue = Keys.Escape Then
            Me.ParentForm.Close()
        End If
    End Sub

    Private Sub OptionsTab_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        CommonInfoIntradoc.TranslateFormV2(Me, Common.Db, Common.gestdoc.ColLg)
        ' Disabling a TabPage greys its controls, but its tab header can still be selected.
        Tabs.TabPages(1).Enabled = False
    End Sub

    Private Sub Tabs_Selecting(sender As Object, e As TabControlCancelEventArgs) Handles Tabs.Selecting
        ' The disabled tab can't be chosen: the services before a save, the save after it.
        If Not e.TabPage.Enabled Then
            e.Cancel = True
        End If
    End Sub
End Class
