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
End Class
