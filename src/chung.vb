Imports System.Data.OleDb
Module chung
    ' The program folder, ending in "\", and the Jet connection strings of chung.mdb and data.mdb in it.
    Public _thumuc, _fdata, _fchung As String
    ' The table that tbaocao sums and tracuu shows.
    Public _bang As String
    ' The unit's settings, from the one row of table thongtin in chung.mdb.
    Public _bieu, _tenbieu, _xcoquan, _xdonvi, _xtendonvi, _lapbieu, _tlapbieu, _lanhdao, _tlanhdao As String

    Public Sub Main()
        _thumuc = Application.StartupPath + "\"
        _fchung = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + _thumuc + "chung.mdb"
        _fdata = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + _thumuc + "data.mdb"

        Dim dtthongtin As New DataTable
        Dim dathongtin As New OleDbDataAdapter("select * from thongtin", New OleDbConnection(_fchung))
        dathongtin.Fill(dtthongtin)
        With dtthongtin.Rows(0)
            _bieu = .Item("bieu")
            _tenbieu = .Item("tenbieu")
            _xcoquan = .Item("xcoquan")
            _xdonvi = .Item("xdonvi")
            _xtendonvi = .Item("xtendonvi")
            _lapbieu = .Item("lapbieu")
            _tlapbieu = .Item("tlapbieu")
            _lanhdao = .Item("lanhdao")
            _tlanhdao = .Item("tlanhdao")
        End With
        dathongtin.Dispose()

        Application.Run(khaithac)
    End Sub

    ' Puts in giatri of each row of "nen" + _bieu the sum of the column of _bang that its ma names.
    ' A heading row has no ma and keeps its giatri.
    Public Sub tbaocao()
        Dim connectionChung As New OleDbConnection(_fchung)
        Dim connectionData As New OleDbConnection(_fdata)
        Dim dtnen As New DataTable
        Dim danen As New OleDbDataAdapter("select stt, ma from nen" + _bieu, connectionChung)
        danen.Fill(dtnen)
        danen.Dispose()

        connectionChung.Open()
        connectionData.Open()
        For Each dong As DataRow In dtnen.Rows
            If Convert.ToString(dong("ma")) <> "" Then
                Dim commandTong As New OleDbCommand("select sum([" + dong("ma") + "]) from " + _bang, connectionData)
                Dim commandGhi As New OleDbCommand("update nen" + _bieu + " set giatri = ? where stt = ?", connectionChung)
                commandGhi.Parameters.AddWithValue("?", commandTong.ExecuteScalar())
                commandGhi.Parameters.AddWithValue("?", dong("stt"))
                commandGhi.ExecuteNonQuery()
                commandGhi.Dispose()
                commandTong.Dispose()
            End If
        Next
        connectionData.Close()
        connectionChung.Close()
    End Sub
End Module
