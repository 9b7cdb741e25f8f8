' Modal dialog that lists the property rows of one item pair and lets the user choose, row by row,
' which side's value is copied. The grid is bound to the caller's own ItemValues list, so changing
' a row's SyncSource here changes what ItemCloner later writes. Cell formatting colours each row
' by its direction and, as a side effect, records the names of rows needing a decision in
' Conflicts. A double-click changes a row's direction and records it in synch. btSync closes the
' dialog with OK, and any other close leaves a result other than OK, which the caller treats as a
' skip.
Imports System.Windows.Forms

Public Class fConflictManager

  Public Property values As List(Of ItemValues)
  Dim Conflicts As New List(Of String)
  Public synch As UpdateSource

  Private Sub fConflictManager_Load(sender As Object, e As EventArgs) Handles MyBase.Load
    Try
      Miridor.Common.Library.CommonInfoIntradoc.TranslateFormV2(Me, Common.Db, Common.Lg)
      Dim s As New BindingSource
      s.DataSource = values
      ' The columns are declared by hand so that only these four ItemValues properties appear,
      ' each bound by name. SyncValue is read-only and shows what would be copied.
      DataGridView1.AutoGenerateColumns = False

      'Create a column.
      Dim PropertyName As New DataGridViewTextBoxColumn()
      'Configure the column.
      PropertyName.HeaderText = "Property"
      PropertyName.DataPropertyName = "PropertyName"
      DataGridView1.Columns.Add(PropertyName)

      Dim MiridorCol As New DataGridViewTextBoxColumn()
      'Configure the column.
      MiridorCol.HeaderText = "Miridor"
      MiridorCol.DataPropertyName = "MiridorValue"
      DataGridView1.Columns.Add(MiridorCol)

      Dim OutlookCol As New DataGridViewTextBoxColumn()
      'Configure the column.
      OutlookCol.HeaderText = "Outlook"
      OutlookCol.DataPropertyName = "OutlookValue"
      DataGridView1.Columns.Add(OutlookCol)

      Dim SyncValueCol As New DataGridViewTextBoxColumn()
      'Configure the column.
      SyncValueCol.HeaderText = "Sync Value"
      SyncValueCol.DataPropertyName = "SyncValue"
      DataGridView1.Columns.Add(SyncValueCol)

      DataGridView1.DataSource = s

    Catch ex As Exception

    End Try
  End Sub

  Public Sub New(ByVal values As List(Of ItemValues))
    ' This call is required by the designer.
    InitializeComponent()
    ' The result starts as Cancel, so closing without btSync never reports OK.
    DialogResult = Windows.Forms.DialogResult.Cancel
    Me.values = values

  End Sub

  Private Sub DataGridView1_CellFormatting(sender As System.Object, e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DataGridView1.CellFormatting

    Dim row As DataGridViewRow = DataGridView1.Rows(e.RowIndex)
    Dim item As ItemValues = CType(row.DataBoundItem, ItemValues)
    Dim col As DataGridViewColumn = DataGridView1.Columns(e.ColumnIndex)
    Select Case col.DataPropertyName
      Case "PropertyName"
        ' Reading SyncSource here also resolves an Unknown row. Each row that is not None is added
        ' to Conflicts once, so Conflicts holds only rows the grid has already formatted.
        Select Case item.SyncSource
          Case UpdateSource.Miridor, UpdateSource.Outlook, UpdateSource.MiridorAndOutlook
            e.CellStyle.BackColor = Color.LightSalmon
            If Not Conflicts.Contains(item.PropertyName) Then
              Conflicts.Add(item.PropertyName)

            End If
          Case Else
            e.CellStyle.BackColor = Color.LightGreen
        End Select

      Case "MiridorValue"
        e.CellStyle.BackColor = Color.LightSkyBlue

      Case "OutlookValue"
        e.CellStyle.BackColor = Color.LightSteelBlue

      Case "SyncValue"
        Select Case item.SyncSource
          Case UpdateSource.Miridor
            e.CellStyle.BackColor = Color.LightSkyBlue
          Case UpdateSource.Outlook
            e.CellStyle.BackColor = Color.LightSteelBlue
          Case UpdateSource.MiridorAndOutlook
            e.CellStyle.BackColor = Color.LightSalmon
          Case Else
            e.CellStyle.BackColor = Color.LightGreen
        End Select
    End Select

    ' The selection colours are set to the cell's own colours so the highlight does not hide the
    ' direction colour. The selected row is shown in bold text instead.
    If DataGridView1.Rows(e.RowIndex).Selected Then
      Dim myFont As New Font(e.CellStyle.Font, FontStyle.Bold)
      e.CellStyle.Font = myFont
      e.CellStyle.SelectionBackColor = e.CellStyle.BackColor
      e.CellStyle.SelectionForeColor = e.CellStyle.ForeColor
    End If

  End Sub

  Private Sub DataGridView1_CellMouseDoubleClick(sender As System.Object, e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles DataGridView1.CellMouseDoubleClick
    ' A double-click on a column header switches nothing.
    If e.RowIndex < 0 Then Exit Sub
    Dim row As DataGridViewRow = DataGridView1.Rows(e.RowIndex)
    Dim item As ItemValues = CType(row.DataBoundItem, ItemValues)


    ' Cycle: undecided goes to Miridor, then Outlook and Miridor alternate. Rows with None are
    ' left unchanged and cannot be switched.
    Select Case item.SyncSource
      Case UpdateSource.MiridorAndOutlook
        item.SyncSource = UpdateSource.Miridor
        ' synch keeps the last direction chosen on any row. When apply-for-all is checked,
        ' ItemCloner stores it as _synchSourceAll.
        synch = UpdateSource.Miridor
      Case UpdateSource.Miridor
        item.SyncSource = UpdateSource.Outlook
        synch = UpdateSource.Outlook
      Case UpdateSource.Outlook
        item.SyncSource = UpdateSource.Miridor
        synch = UpdateSource.Miridor
    End Select

    DataGridView1.Rows(0).Selected = True

  End Sub

  Private Sub btSkip_Click(sender As System.Object, e As System.EventArgs) Handles btSkip.Click
    Try
      Me.Close()
    Catch ex As Exception
    End Try
  End Sub

  Private Sub btSync_Click(sender As System.Object, e As System.EventArgs) Handles btSync.Click
    Try
      Dim nextline As String
      For Each el As String In Conflicts
        Dim item As ItemValues = (From v As ItemValues In values Where v.PropertyName = el).First
        nextline = IIf(item.SyncSource = UpdateSource.Miridor, "Miridor -> Outlook", "Outlook -> Miridor")

      Next

      ' OK tells ItemCloner.Synchronize to go on. The chosen directions are already stored in the
      ' shared rows.
      Me.DialogResult = System.Windows.Forms.DialogResult.OK
      Me.Close()
    Catch ex As Exception
    End Try
  End Sub

End Class
