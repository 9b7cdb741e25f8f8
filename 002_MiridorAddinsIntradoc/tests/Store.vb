Imports System.IO

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The data of the store tests: the store folder and its parameters, the folder tree, and a new
''' case with a client for each test; and the means to drive the dialogs as a user does.
''' </summary>
Public Module Store

    Public ReadOnly Root As String = Path.Combine(Path.GetTempPath(), "miridor-store")

    ''' <summary>The avo.ini of this machine (003), with its one profile on the stand-in.</summary>
    Public Function MachineIni() As AvoIni
        Return New AvoIni(File.ReadAllLines(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "avo.ini")))

    End Function

    ''' <summary>Makes the store's settings and folders, and a case of its own; returns the case code.</summary>
    Public Function NewCase() As String
        Dim db = TestDb.Database()
        Directory.CreateDirectory(Root)
        CabinetParamHelper.SetParam(db, "Intradoc", "PathRoot", Root)
        CabinetParamHelper.SetParam(db, "Intradoc", "Path_Docx", "Courrier\Sortant")
        CabinetParamHelper.SetParam(db, "Intradoc", "Path_Msg_oo", "Courrier\Sortant")
        CabinetParamHelper.SetParam(db, "Intradoc", "Path_Msg_oi", "Courrier\Entrant")
        CabinetParamHelper.SetParam(db, "Intradoc", "Path_Attach", "Courrier\Annexes")
        CabinetParamHelper.SetParam(db, "MailAutosave", "autosave_id", "AFF")
        Execute("delete from idt where idt_Code in ('T_COUR', 'T_OUT', 'T_IN', 'T_ANX')")
        Execute("insert into idt (idt_Code, idt_Relation, idt_Lib, idt_KeyWords) values ('T_COUR', null, 'Courrier', null), " &
                "('T_OUT', 'T_COUR', 'Sortant', 'Lettre;Rappel'), ('T_IN', 'T_COUR', 'Entrant', null), ('T_ANX', 'T_COUR', 'Annexes', null)")
        Dim code = NewKey()
        Execute("insert into Affaire (aff_Code, aff_Name) values (@p0, @p1)", code, "Case " & code)
        Execute("insert into Contact (co_Code, co_Full) values (@p0, @p1)", "C" & code, "Client of " & code)
        Execute("insert into AffaireClient (aff_Code, co_Code) values (@p0, @p1)", code, "C" & code)
        Execute("delete from Collabo where col_Code = 'JSMITH'")
        Execute("insert into Collabo (col_Code, col_Name) values ('JSMITH', 'John Smith')")
        Execute("insert into Tarif (tar_Code, tar_Name, tar_Unit, tar_Price) values (@p0, 'Consultation', 'heure', 50)", "TAR" & code)

        Return code
    End Function

    Public Sub Execute(sql As String, ParamArray values As Object())
        Dim db = TestDb.Database()
        Dim cmd = db.GetSqlStringCommand(sql)
        For i As Integer = 0 To values.Length - 1
            db.AddInParameter(cmd, "@p" & i, DbType.String, values(i))
        Next
        db.ExecuteNonQuery(cmd)
    End Sub

    Public Function Rows(sql As String, ParamArray values As Object()) As DataRowCollection
        Dim db = TestDb.Database()
        Dim cmd = db.GetSqlStringCommand(sql)
        For i As Integer = 0 To values.Length - 1
            db.AddInParameter(cmd, "@p" & i, DbType.String, values(i))
        Next
        Return db.ExecuteDataSet(cmd).Tables(0).Rows
    End Function

    ''' <summary>The store folder of a case, as this machine writes it.</summary>
    Public Function CaseFolder(code As String, ParamArray folders As String()) As String
        Return Path.Combine({Root, code}.Concat(folders).ToArray())
    End Function

    ''' <summary>The control of that name below root; "Save1.txtComment" names one below another.</summary>
    Public Function Find(Of T As Control)(root As Control, name As String) As T
        For Each part In name.Split("."c)
            root = root.Controls.Find(part, True).Single()
        Next
        Return CType(root, T)
    End Function

    ''' <summary>Lets the forms handle what is pending.</summary>
    Public Sub Pump()
        For i As Integer = 1 To 5
            Application.DoEvents()
        Next
    End Sub

    ''' <summary>Calls one of a control's protected On... methods, as the control does for a user's action.</summary>
    Public Sub Raise(control As Control, method As String, e As EventArgs)
        control.GetType().GetMethod(method, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance, Nothing, {e.GetType()}, Nothing).Invoke(control, {e})
        Pump()
    End Sub

    ''' <summary>Runs an action and closes every message box that it shows; gives the number of boxes closed.</summary>
    Public Function ClosingMessages(action As Action) As Integer
        Dim closed As New HashSet(Of Form)
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick,
            Sub()
                For Each box In Application.OpenForms.OfType(Of Form).Where(Function(f) f.GetType().Name = "MessageBoxForm").ToList()
                    closed.Add(box)
                    box.Close()
                Next
            End Sub
        timer.Start()
        action()
        timer.Stop()
        Return closed.Count
    End Function

    ''' <summary>
    ''' Runs answer on the first open form of type T as soon as it shows, while the code under test
    ''' waits in its ShowDialog.
    ''' </summary>
    Public Sub WhenShown(Of T As Form)(answer As Action(Of T), Optional accept As Func(Of T, Boolean) = Nothing)
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick,
            Sub()
                Dim form = Application.OpenForms.OfType(Of T).LastOrDefault(Function(f) accept Is Nothing OrElse accept(f))


                If form Is Nothing Then Return
                timer.Stop()
                answer(form)
            End Sub
        timer.Start()
    End Sub

End Module
