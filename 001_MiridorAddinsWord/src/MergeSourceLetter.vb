' A Word mail-merge source control that feeds merge data from stored procedures, keyed by a case
' number (affCode) and a contact code (coCode). Two text boxes are bound to those properties, and
' MergeSourcePropertyChanged handles changes to them, to sysdep, to lg and to fieldSelection. On a
' code change it refreshes the matching description label through a scalar procedure, then reloads
' the merge data, which GetData fetches with all current values. IsParametersValid requires
' sysdep, lg, at least one of the two codes and a non-empty Item(True).
Option Compare Text

Imports System.Data
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Miridor.Common
Imports Microsoft.VisualStudio.Tools.Applications.Runtime
Imports System.ComponentModel
Imports Microsoft.Practices.EnterpriseLibrary.Data.Sql
Imports Miridor.Common.Library
Imports Miridor.Addins.Intradoc
Imports System.Data.SqlClient
Imports TopSystem.Windows.Forms
Imports System.Windows.Forms

Public Class MergeSourceLetter
    Inherits Miridor.Addins.Word.MergeSourceBaseControl

#Region "Déclaration des variables"

    ''' <summary>
    ''' Search form whose result is read in frm_Closing; isAffCodeSearch selects which column is
    ''' read from it.
    ''' </summary>
    Dim search As TopSystem.Windows.Forms.FrmDbSearch

    ''' <summary>
    ''' True copies aff_Code into txtAffCode; False copies co_Code into txtCoCode.
    ''' </summary>
    Dim isAffCodeSearch As Boolean = True

#End Region

#Region "Constructeur"

    Public Sub New()

        MyBase.New()
        InitializeComponent()

        ' Binds the box's Text to affCode, so the typed code is what LoadAffaire and GetData send.
        Me.txtAffCode.DataBindings.Add("Text", Me, "affCode")
        Me.txtAffCode.PSName = "PELSAVAN-AFF"
        Me.txtAffCode.SysDep = Me.sysdep
        Me.txtAffCode.User = System.Environment.UserName

        Me.txtCoCode.DataBindings.Add("Text", Me, "coCode")
        Me.txtCoCode.PSName = "PELSAVAN-CO"
        Me.txtCoCode.SysDep = Me.sysdep
        Me.txtCoCode.User = System.Environment.UserName

        ' Translation runs last, once every control has been created and configured.
        Miridor.Common.Library.CommonInfoIntradoc.TranslateFormV2(Me, Common.Db, Me.lg)
    End Sub

#End Region

#Region "fonctions"

    Private Sub LoadAffaire()

        ' All three values must be non-empty; otherwise no query runs and lblAffInfo keeps its
        ' previous text.
        If Not String.IsNullOrEmpty(Me.sysdep) And Not String.IsNullOrEmpty(Me.lg) _
        And Not String.IsNullOrEmpty(Me.affCode) Then
            Dim cmd As SqlCommand = Common.Db.GetStoredProcCommand("[PelsaVan].[LetParamGetAffData]")

            Common.Db.AddInParameter(cmd, "@sysDep", DbType.String, Me.sysdep)
            Common.Db.AddInParameter(cmd, "@LgCode", DbType.String, Me.lg)
            Common.Db.AddInParameter(cmd, "@affCode", DbType.String, Me.affCode)
            Dim result As Object = Common.Db.ExecuteScalar(cmd)
            ' A DBNull scalar also leaves the label unchanged rather than clearing it.
            If Not IsDBNull(result) Then
                Me.lblAffInfo.Text = result
            End If
        End If
    End Sub

    Public Sub LoadContact()
        ' Same pattern as LoadAffaire, filling lblCoInfo from the contact procedure.
        If Not String.IsNullOrEmpty(Me.sysdep) And Not String.IsNullOrEmpty(Me.lg) _
        And Not String.IsNullOrEmpty(Me.coCode) Then
            Dim cmd As SqlCommand = Common.Db.GetStoredProcCommand("[PelsaVan].[LetParamGetContData]")
            Common.Db.AddInParameter(cmd, "@sysDep", DbType.String, Me.sysdep)
            Common.Db.AddInParameter(cmd, "@LgCode", DbType.String, Me.lg)
            Common.Db.AddInParameter(cmd, "@coCode", DbType.String, Me.coCode)
            Dim result As Object = Common.Db.ExecuteScalar(cmd)
            If Not IsDBNull(result) Then
                Me.lblCoInfo.Text = result
            End If
        End If

    End Sub

    Protected Overrides Function GetData() As DataSet

        Dim cmd As SqlCommand = Common.Db.GetStoredProcCommand("[PelsaVan].[LetParamGetData]")

        ' Every parameter is sent even when empty, e.g. affCode "A12" with coCode "" still queries
        ' by case only.
        Common.Db.AddInParameter(cmd, "@Key", DbType.String, Me.key)
        Common.Db.AddInParameter(cmd, "@sysDep", DbType.String, Me.sysdep)
        Common.Db.AddInParameter(cmd, "@Lg", DbType.String, Me.lg)
        Common.Db.AddInParameter(cmd, "@affCode", DbType.String, Me.affCode)
        Common.Db.AddInParameter(cmd, "@coCode", DbType.String, Me.coCode)
        Common.Db.AddInParameter(cmd, "@FieldSelection", DbType.String, Me.FieldSelection)

        Return Common.Db.ExecuteDataSet(cmd)

    End Function

    Protected Overrides Sub MergeSourcePropertyChanged(ByVal sender As Object, ByVal e As System.ComponentModel.PropertyChangedEventArgs)

        Try
            Select Case e.PropertyName
                Case "sysdep", "lg"
                    ' SysDep is copied to both boxes before reloading, so the boxes use the new
                    ' value.
                    Me.txtAffCode.SysDep = Me.sysdep
                    Me.txtCoCode.SysDep = Me.sysdep
                    Me.LoadAffaire()
                    Me.LoadContact()
                    ' Every branch ends with LoadData, so the merge set is reloaded after its
                    ' labels.
                    Me.LoadData()
                Case "affCode"
                    Me.LoadAffaire()
                    Me.LoadData()
                Case "coCode"
                    Me.LoadContact()
                    Me.LoadData()
                Case "fieldSelection"
                    Me.LoadData()
                Case Else
                    ' Any other property name is shown to the user in a message box.
                    MsgBox(e.PropertyName)
            End Select
        Catch ex As Exception
            ' Errors are shown in a message box and not rethrown.
            MsgBox(ex.ToString)
        End Try
    End Sub
#End Region

#Region "Events"

    Private Sub frm_Closing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs)
        ' Results are keyed by column name; TrimEnd turns a padded "A12  " into "A12".
        If Me.search.result.Count > 0 Then
            If Me.isAffCodeSearch Then
                Me.txtAffCode.Text = Me.search.result("aff_Code").TrimEnd
            Else
                Me.txtCoCode.Text = Me.search.result("co_Code").TrimEnd
            End If
        End If
    End Sub

    Private Sub txtCoCode_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCoCode.Leave
        ' permet de quitter ce champs et de passer au suivant: one Tab, to the next control only
        Dim count As Integer = 0

        Do
            ' Sends exactly one Tab keystroke, moving focus to the next control.
            My.Computer.Keyboard.SendKeys("{TAB}")
            count += 1
        Loop While count < 1

    End Sub

    Private Sub txtAffCode_Load(sender As Object, e As System.EventArgs) Handles txtAffCode.Load
        ' Only Nothing is excluded here; an empty code still reaches LoadData, while LoadAffaire's
        ' own check skips the query.
        If Not Me.affCode Is Nothing Then
            Me.LoadAffaire()
            Me.LoadData()
        End If
    End Sub

    Private Sub txtCoCode_Load(sender As Object, e As System.EventArgs) Handles txtCoCode.Load
        If Not Me.coCode Is Nothing Then
            Me.LoadContact()
            Me.LoadData()
        End If
    End Sub

#End Region

#Region "property"

    Protected Overrides ReadOnly Property IsParametersValid() As Boolean
        Get
            ' With sysdep "X", lg "FR", affCode "", coCode "C7" and a non-empty Item(True), the
            ' result is True; with both codes empty, it is False.
            Dim result As Boolean = Not String.IsNullOrEmpty(Me.sysdep) _
            And Not String.IsNullOrEmpty(Me.lg) _
            And (Not String.IsNullOrEmpty(Me.affCode) Or Not String.IsNullOrEmpty(Me.coCode)) _
            And Not String.IsNullOrEmpty(Me.Item(True))

            Return result
        End Get
    End Property
#End Region

End Class
