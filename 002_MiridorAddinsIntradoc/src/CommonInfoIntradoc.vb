Imports System.Windows.Forms
Imports System.Data.SqlClient
Imports Microsoft.Practices.EnterpriseLibrary.Common
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Microsoft.Practices.EnterpriseLibrary.Data.Sql

''' <summary>
''' The database, language and form name of the last call are held here, and the translation helpers
''' read them instead of taking parameters.
''' </summary>
Public Module CommonInfoIntradoc
    Public _Db As Database
    Public _Lg, _FormName As String

  

    ''' <summary>
    ''' Looks up one caption by application code "000", module, type, code and language, and passes
    ''' value as the default text. Any exception, including a null scalar result, returns that
    ''' default instead of throwing.
    ''' </summary>
    Public Function TopMessageV2(ByVal db As Database, ByVal appModule As String,
                               ByVal type As String,
                               ByVal code As String,
                               ByVal lg As String, ByVal value As String,
                               Optional ByVal SqlConnection As String = "TopPortal") As String
        Try

            _Db = db
            _Lg = lg

            Dim message As String = String.Empty
            Dim command As SqlCommand
            Dim pname As String
            If message Is String.Empty Then
                pname = "[dbo].[sp_PortalTopMessage]"
                command = _Db.GetStoredProcCommand(pname)

                _Db.AddInParameter(command, "@AppCode", DbType.String, "000")
                _Db.AddInParameter(command, "@cModule", DbType.String, appModule)
                _Db.AddInParameter(command, "@cType", DbType.String, type)
                _Db.AddInParameter(command, "@cCode", DbType.String, code)
                _Db.AddInParameter(command, "@cLg", DbType.String, lg)
                _Db.AddInParameter(command, "@default", DbType.String, value)
                message = _Db.ExecuteScalar(command).ToString()
                Return message
            End If


            Return message
        Catch ex As Exception
            Return value
        End Try

    End Function

    ''' <summary>
    ''' This must run before the panel helpers, because it sets the shared fields they read. Only
    ''' the form's direct controls are walked here.
    ''' </summary>
    Public Sub TranslateFormV2(ByVal form As Control, ByVal db As Database, ByVal lg As String)

        _FormName = form.Name
        _Db = db
        _Lg = lg
        Dim controls = form.Controls.Cast(Of Control)
        TranslateControls(controls, GetType(Label))
        TranslateControls(controls, GetType(Button))
        TranslateControls(controls, GetType(CheckBox))


    End Sub

    ''' <summary>
    ''' Nested panels are handled by recursion. Types match by exact name, so subclasses of these
    ''' controls are skipped. Keys use module "&lt;form&gt;_Control", the short type name and the
    ''' current text as default.
    ''' </summary>
    Public Sub TranslateSubControlPanel(ByVal c As TableLayoutPanel)
        Dim controlTypes = {"Button", "Label", "CheckBox", "TableLayoutPanel"}


        Dim ctlCollection = From cc As Control In c.Controls
                       Where controlTypes.Contains(cc.GetType.Name)
                       Select cc

        For Each ct As Control In ctlCollection


            If ct.HasChildren And ct.GetType.Name = "TableLayoutPanel" Then
                TranslateSubControlPanel(ct)
            Else
                ct.Text = TopMessageV2(_Db, _FormName & "_Control", ct.GetType.Name, ct.Name, _Lg, ct.Text)
            End If

        Next

    End Sub

    ''' <summary>
    ''' Controls are late bound. A container is handled only when it is a TableLayoutPanel, and
    ''' other containers keep their text; other controls only when they are of the type given.
    ''' </summary>
    Public Sub TranslateControls(controls As IEnumerable(Of Object), ByVal type As Type)
        For Each c In controls.ToList
            If c.HasChildren Then
                If c.GetType.Name = "TableLayoutPanel" Then
                    TranslateSubControlPanel(c)
                End If
            ElseIf type.IsInstanceOfType(c) Then
                ' Keys here differ from panel children. For form "FrmList" and a Label "lblA", the
                ' module is "FrmListControl" and the type is "System.Windows.Forms.Label", with the
                ' current text as the default.
                c.Text = TopMessageV2(_Db, _FormName & "Control", c.GetType.ToString, c.Name, _Lg, c.Text)
            End If

        Next
    End Sub

End Module
