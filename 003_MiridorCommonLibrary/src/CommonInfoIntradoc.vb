' Fetches display text for a module, type and code in a language from the sp_PortalTopMessage
' procedure, and uses it to rewrite the text of labels, buttons and check boxes on a form,
' including those inside TableLayoutPanels. TranslateFormV2 records the database, language and
' form name in module-level fields, which the recursive helpers read. It must therefore run before
' them, and translating another form replaces those values. Each control's current text is sent as
' the default value of the lookup.
Imports System.Data.SqlClient
Imports System.IO
Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Logging
Imports System.Windows.Forms
Imports System.Data.Common
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Reflection
Imports System.Security.Principal
Imports System.Collections.Generic

Public Module CommonInfoIntradoc

    ''' <summary>
    ''' Shared state set by TranslateFormV2 and TopMessageV2 and read by TranslateSubControlPanel
    ''' and TranslateControls.
    ''' </summary>
    Public _Db As Database, _Lg As String, _FormName As String

    ''' <summary>
    ''' The procedure lookup runs on every call, with the application code fixed at "000" and value
    ''' sent as the default text. Any failure, including a Nothing result whose ToString throws, is
    ''' shown, written to the application log and answered with the fixed text "Error Hello".
    ''' </summary>
    Function TopMessageV2(ByVal db As Database, ByVal appModule As String, ByVal type As String, ByVal code As String, ByVal lg As String, Optional ByVal value As String = "", Optional ByVal SqlConnection As String = "TopPortal") As String


        Try

            _Db = db
            _Lg = lg
            Dim Message As String = String.Empty
            If Message Is String.Empty Then
                Dim sqlQuery As String = "[dbo].[sp_PortalTopMessage]"
                Dim cmd As SqlCommand = _Db.GetStoredProcCommand(sqlQuery)
                _Db.AddInParameter(cmd, "@AppCode", DbType.String, "000")
                _Db.AddInParameter(cmd, "@cModule", System.Data.DbType.String, appModule)
                _Db.AddInParameter(cmd, "@cType", System.Data.DbType.String, type)
                _Db.AddInParameter(cmd, "@cCode", DbType.String, code)
                _Db.AddInParameter(cmd, "@cLg", System.Data.DbType.String, lg)
                _Db.AddInParameter(cmd, "@default", DbType.String, value)
                Message = _Db.ExecuteScalar(cmd).ToString
                Return Message
            Else
                Return Message
            End If

        Catch ex As Exception
            Dim msg As String = String.Format(" {0} : {1}     -      {2} ", ex.Message, Now.ToString("dd/MM/yy HH:mm:ss"), ex.StackTrace)

            System.Windows.Forms.MessageBox.Show(msg)
            Dim m As New Log
            m.WriteEntry(msg)
            Return "Error Hello"
        End Try
    End Function


    ''' <summary>
    ''' Makes three passes over the form's top-level controls, one per control type. Each pass
    ''' descends into TableLayoutPanels, so panel contents are visited on every pass.
    ''' </summary>
    Sub TranslateFormV2(ByVal form As Control, ByVal db As Database, ByVal lg As String)

        _FormName = form.Name
        _Db = db
        _Lg = lg

        Dim controls As IEnumerable(Of Control) = form.Controls.Cast(Of Control)
        TranslateControls(controls, GetType(Label)) 'Translate label 
        TranslateControls(controls, GetType(Button)) 'Translate Button
        TranslateControls(controls, GetType(CheckBox)) ' TranslateCheckbox


    End Sub


    ''' <summary>
    ''' Selects children whose short type name is one of the four listed. A TableLayoutPanel with
    ''' children recurses; every other match, an empty panel included, is translated. Keys differ
    ''' from TranslateControls: a Label named lblName on form FrmMain is looked up here as module
    ''' "FrmMain_Control" and type "Label", but at top level as "FrmMainControl" and
    ''' "System.Windows.Forms.Label".
    ''' </summary>
    Sub TranslateSubControlPanel(ByVal c As TableLayoutPanel)


        Dim controlsTypeArray() As String = {"Button", "Label", "CheckBox", "TableLayoutPanel"}
        Dim conCol = (From cc As Control In c.Controls Where controlsTypeArray.Contains(cc.GetType.Name))

        For Each conT As Control In conCol
            If controlsTypeArray.Contains(conT.GetType.Name) Then
                If conT.HasChildren And conT.GetType.Name = "TableLayoutPanel" Then
                    TranslateSubControlPanel(CType(conT, TableLayoutPanel))
                Else
                    conT.Text = TopMessageV2(_Db, _FormName & "_Control", conT.GetType.Name, conT.Name, _Lg, conT.Text, "TopPortal")
                End If
            End If
        Next


    End Sub

    ''' <summary>
    ''' Receives the form's IEnumerable(Of Control) as IEnumerable(Of Object) through interface
    ''' covariance. ToList takes a snapshot, so changes to the collection during the loop do not
    ''' affect it.
    ''' </summary>
    Sub TranslateControls(ByVal controls As IEnumerable(Of Object), ByVal type As Type)
        For Each c As Object In controls.ToList
            ' These are late-bound calls. Controls with children other than a TableLayoutPanel are
            ' skipped, along with their children; other controls only when they are of the type given.
            If c.HasChildren Then
                If c.GetType.Name = "TableLayoutPanel" Then
                    TranslateSubControlPanel(c)
                End If

            ElseIf type.IsInstanceOfType(c) Then
                ' The current text is sent as the default, as on the panel path.
                c.Text = TopMessageV2(_Db, _FormName & "Control", c.GetType.ToString, c.Name, _Lg, c.Text, "TopPortal")
            End If
        Next
    End Sub

End Module
