' Stand-in for TopSystem.Windows.Forms (Search, ResultEventArgs, FrmDbSearch): named searches. A
' named search is the stored procedure of that name in dbo, called with @value, @Lg, @User and
' @SysDep; its rows are the matches, their columns the result. The connection is the one that
' Miridor.Helper gives other programs.
Imports Microsoft.Practices.EnterpriseLibrary.Data.Sql

Namespace TopSystem.Windows.Forms

    Public Class ResultEventArgs
        Inherits EventArgs
        Public Property Result As Dictionary(Of String, String)
    End Class

    Friend Module NamedSearch
        Function Run(name As String, value As String, lg As String, user As String, sysDep As String) As DataSet
            Dim db As New SqlDatabase(New Miridor.Common.Helper().ConnectionString)
            Dim command = db.GetStoredProcCommand("[dbo].[" & name & "]")
            db.AddInParameter(command, "@value", DbType.String, If(value, ""))
            db.AddInParameter(command, "@Lg", DbType.String, If(lg, ""))
            db.AddInParameter(command, "@User", DbType.String, If(user, ""))
            db.AddInParameter(command, "@SysDep", DbType.String, If(sysDep, ""))
            Return db.ExecuteDataSet(command)
        End Function

        Function Row(r As DataRow) As Dictionary(Of String, String)
            Return r.Table.Columns.Cast(Of DataColumn).ToDictionary(Function(c) c.ColumnName, Function(c) Convert.ToString(r(c)), StringComparer.OrdinalIgnoreCase)
        End Function
    End Module

    ''' <summary>Text box of a code with a search button; the code is checked against the named search.</summary>
    Public Class Search
        Inherits UserControl

        Private WithEvents Box As New TextBox With {.Dock = DockStyle.Fill}
        Private WithEvents Button As New Button With {.Text = "...", .Dock = DockStyle.Right, .Width = 24}

        Public Sub New()
            Height = 22
            Controls.Add(Box)
            Controls.Add(Button)
        End Sub

        Public Property Key As String
        Public Property Lg As String
        Public Property PSName As String
        Public Property SysDep As String
        Public Property User As String

        Public Overrides Property Text As String
            Get
                Return Box.Text
            End Get
            Set(value As String)
                Box.Text = value
            End Set
        End Property

        Public Overrides Property ForeColor As Color
            Get
                Return Box.ForeColor
            End Get
            Set(value As Color)
                Box.ForeColor = value
            End Set
        End Property

        ''' <summary>The text box that takes the code.</summary>
        Public ReadOnly Property Search As Control
            Get
                Return Box
            End Get
        End Property

        Public Event GetingResult(sender As Object, ev As ResultEventArgs)
        Public Event SearchChanged(sender As Object, ev As EventArgs)
        Public Event TextChangedControl(sender As Object, ev As EventArgs)

        Private Sub Box_TextChanged(sender As Object, e As EventArgs) Handles Box.TextChanged
            RaiseEvent SearchChanged(Box, e)
            RaiseEvent TextChangedControl(Me, e)
            OnTextChanged(e)
        End Sub


        Private Sub Box_KeyDown(sender As Object, e As KeyEventArgs) Handles Box.KeyDown
            If e.KeyCode = Keys.Enter Then validateAffCode()
        End Sub

        Private Sub Box_Leave(sender As Object, e As EventArgs) Handles Box.Leave
            validateAffCode()
        End Sub

        Private Sub Button_Click(sender As Object, e As EventArgs) Handles Button.Click
            Choose()
        End Sub

        ''' <summary>
        ''' Raises GetingResult with the row whose key is the text, else the only match, else the one
        ''' picked in the search dialog; with Nothing when there is none.
        ''' </summary>
        Public Sub validateAffCode()
            Dim rows = NamedSearch.Run(PSName, Text.Trim(), Lg, User, SysDep).Tables(0).Rows.Cast(Of DataRow).ToList()
            Dim match = rows.FirstOrDefault(Function(r) Key IsNot Nothing AndAlso Convert.ToString(r(Key)).Trim().Equals(Text.Trim(), StringComparison.OrdinalIgnoreCase))
            If match Is Nothing AndAlso rows.Count = 1 Then match = rows(0)
            If match Is Nothing AndAlso rows.Count > 1 Then
                Choose()
            Else
                RaiseEvent GetingResult(Me, New ResultEventArgs With {.Result = If(match Is Nothing, Nothing, NamedSearch.Row(match))})
            End If
        End Sub

        Private Sub Choose()
            Using dialog As New FrmDbSearch With {.PsName = PSName, .value = Text.Trim(), .Lg = Lg, .User = User, .SysDep = SysDep, .key = Key}
                dialog.ShowDialog(Me)
                If Not dialog.selectedChoice Then Return
                If Key IsNot Nothing AndAlso dialog.result.ContainsKey(Key) Then Box.Text = dialog.result(Key).Trim()
                RaiseEvent GetingResult(Me, New ResultEventArgs With {.Result = dialog.result})
            End Using
        End Sub
    End Class

    ''' <summary>Dialog listing the matches of a named search; a double click or Enter picks one.</summary>
    Public Class FrmDbSearch
        Inherits Form

        Private WithEvents Grid As New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False,
            .SelectionMode = DataGridViewSelectionMode.FullRowSelect, .MultiSelect = False}

        Public Sub New()
            Text = "Search"
            Size = New Size(480, 320)
            Controls.Add(Grid)
        End Sub

        Public Property PsName As String
        Public Property value As String
        Public Property Lg As String
        Public Property User As String
        Public Property SysDep As String
        Public Property key As String
        Public Property dsResult As DataSet
        Public Property result As New Dictionary(Of String, String)
        Public Property selectedChoice As Boolean

        Public Sub ExecutePs(name As String)
            dsResult = NamedSearch.Run(name, value, Lg, User, SysDep)
        End Sub

        Public Sub FillResult(index As Integer)
            result = NamedSearch.Row(dsResult.Tables(0).Rows(index))
        End Sub

        Protected Overrides Sub OnLoad(e As EventArgs)
            MyBase.OnLoad(e)
            If dsResult Is Nothing Then ExecutePs(PsName)
            Grid.DataSource = dsResult.Tables(0)
        End Sub

        Private Sub Grid_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles Grid.CellDoubleClick
            If e.RowIndex >= 0 Then Pick(e.RowIndex)
        End Sub

        Private Sub Grid_KeyDown(sender As Object, e As KeyEventArgs) Handles Grid.KeyDown
            If e.KeyCode = Keys.Enter AndAlso Grid.CurrentRow IsNot Nothing Then
                e.Handled = True
                Pick(Grid.CurrentRow.Index)
            End If
        End Sub

        Private Sub Pick(index As Integer)
            FillResult(index)
            selectedChoice = True
            Close()
        End Sub
    End Class

End Namespace
