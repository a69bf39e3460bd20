Imports System.Data.OleDb
Public Class tracuu

    ' Shows every row of table _bang of _fdata.
    Private Sub tracuu_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim dtbang As New DataTable
        Dim dabang As New OleDbDataAdapter("select * from " + _bang, New OleDbConnection(_fdata))
        dabang.Fill(dtbang)
        dabang.Dispose()
        DataGridView1.DataSource = dtbang
    End Sub

    ' A row opens its record in nhap; the blank last row opens nhap for a new record.
    Private Sub DataGridView1_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellDoubleClick
        ' The column headers' row has no record.
        If e.RowIndex < 0 Then Exit Sub
        Dim fnhap As New nhap
        fnhap.Tid.Text = Convert.ToString(DataGridView1.Rows(e.RowIndex).Cells("id").Value)
        fnhap.ShowDialog()
        fnhap.Dispose()
        ' The blank row stays a pending new row of the grid's table, which keeps the grid from
        ' taking the table anew, until it is cancelled.
        BindingContext(DataGridView1.DataSource).CancelCurrentEdit()
        tracuu_Load(sender, e)
    End Sub
End Class
