' Builds a cumulative report over a chosen month range. After checking the range, it empties table
' haicap and then appends every row from each monthly file that exists for the range. It then sets
' _bang, calls tbaocao, reads table "nen" & _bieu through _fchung and shows it in ReportViewer1
' with bcchuan.rdlc and fixed parameters. haicap must be rebuilt before tbaocao and the report
' query run. The key handlers limit the four period boxes to digits and backspace, and Bkhaithac
' sets _bang to "hdata" before opening tracuu modally.
Imports System.Data.OleDb
Imports System.IO
Imports Microsoft.Reporting.WinForms
Public Class khaithac

    Private Sub Bthoat_Click(sender As Object, e As EventArgs) Handles Bthoat.Click
        ' Clears any loaded report before the form closes.
        ReportViewer1.Reset()
        Me.Close()
    End Sub

    Private Sub Bthuchien_Click(sender As Object, e As EventArgs) Handles Bthuchien.Click
        Dim Wthangden, Wnamden, Wthangtu, Wnamtu As Integer
        Dim Wsql, Wdieukien As String
        Dim kieudulieu As String
        If Ttunam.Text <> Nothing Then Integer.TryParse(Ttunam.Text, Wnamtu)
        If Tdennam.Text <> Nothing Then Integer.TryParse(Tdennam.Text, Wnamden)
        If Ttuthang.Text <> Nothing Then Integer.TryParse(Ttuthang.Text, Wthangtu)
        If Tdenthang.Text <> Nothing Then Integer.TryParse(Tdenthang.Text, Wthangden)

        ' Fixed label passed to the report as capbaocao.
        kieudulieu = "Cộng dồn "
        ' Months must be 1 to 12, the start year at least 2019 and the end year not before it.
        ' Empty boxes, and text that is not a whole number in Integer's range, leave 0, which fails here.
        If Wthangtu < 1 Or Wthangden < 1 Or Wthangtu > 12 Or Wthangden > 12 Or Wnamtu < 2019 Or Wnamden < Wnamtu Or (Wnamden = Wnamtu And Wthangden < Wthangtu) Then
            MsgBox("Xem lại kỳ thống kê!")
            Exit Sub
        End If

        Dim connectionHaiCap As New OleDbConnection(_fdata)
        Dim commandHaiCap As New OleDbCommand()

        ' Opened before the Try, so an open failure throws without reaching the Finally.
        connectionHaiCap.Open()
        Try
            ' Emptying haicap first means it holds only the chosen period; without this, rows from
            ' earlier runs would pile up.
            Wsql = "delete from haicap"
            commandHaiCap = New OleDbCommand(Wsql, connectionHaiCap)
            commandHaiCap.ExecuteNonQuery()

            ' A constant-true condition, so every row of each file is copied.
            Wdieukien = " True "

            Dim wfilehaicap As String = _thumuc + "data\" + "B" + _bieu
            Dim tuthang, nam, denthang, thang As Integer
            Dim wkylap, asonam, asonamx As String
            ' Months are walked in order across years: 11/2019 to 2/2020 visits 11 and 12 of 2019,
            ' then 1 and 2 of 2020.
            For nam = Wnamtu To Wnamden
                If nam = Wnamtu Then tuthang = Wthangtu Else tuthang = 1
                If nam = Wnamden Then denthang = Wthangden Else denthang = 12
                For thang = tuthang To denthang
                    wkylap = thang.ToString
                    ' The year becomes two digits, so 2021 gives "21".
                    asonam = (nam - 2000).ToString
                    asonamx = wkylap & asonam
                    ' Pads the month to two digits: March 2021 gives "0321", November 2019 gives
                    ' "1119".
                    If thang < 10 Then
                        asonamx = "0" & wkylap & asonam
                    End If
                    ' Months with no file are skipped silently, so haicap may cover fewer months
                    ' than the range.
                    If File.Exists(wfilehaicap + asonamx + ".t" + _xdonvi) Then
                        ' The IN clause reads table tdata from the external file, and select *
                        ' needs its columns to line up with haicap's.
                        Wsql = "INSERT INTO haicap select * from [tdata] in '" + wfilehaicap + asonamx + ".t" + _xdonvi + "' where " + Wdieukien
                        commandHaiCap = New OleDbCommand(Wsql, connectionHaiCap)
                        commandHaiCap.ExecuteNonQuery()
                    End If

                Next
            Next
        Finally
            ' Runs even if the delete or an insert throws.
            connectionHaiCap.Close()
            commandHaiCap.Dispose()
        End Try
        _bang = "haicap"

        tbaocao()
        ' ConnectionString can only be changed while the connection is closed, which the Finally
        ' above ensures.
        connectionHaiCap.ConnectionString = _fchung
        connectionHaiCap.Open()
        Dim dtchung As New DataTable
        Dim dachung As New OleDbDataAdapter("select * from nen" + _bieu, connectionHaiCap)

        Try
            dachung.Fill(dtchung)
            ' Reset, local mode and cleared sources keep nothing from a previous run.
            ReportViewer1.Reset()

            Me.ReportViewer1.ProcessingMode = ProcessingMode.Local
            Me.ReportViewer1.LocalReport.DataSources.Clear()

            ' "DataSet1" must match the dataset name inside the rdlc file.
            Me.ReportViewer1.LocalReport.DataSources.Add(New ReportDataSource("DataSet1", dtchung))
            Me.ReportViewer1.LocalReport.DataSources.Add(New ReportDataSource())
            Me.ReportViewer1.LocalReport.ReportPath = _thumuc + "\b" + _bieu + "\" + "bcchuan.rdlc"

            ' Each name must match a parameter declared in the rdlc, or SetParameters throws.
            Dim parameters As New List(Of ReportParameter)
            parameters.Add(New ReportParameter("tieude", _tenbieu))
            parameters.Add(New ReportParameter("coquan", _xcoquan + " " + _xtendonvi))
            ' Uses the typed text, not the parsed numbers, so the period shows exactly as entered.
            parameters.Add(New ReportParameter("thoigian", "Từ tháng " + Ttuthang.Text + "/" + Ttunam.Text + " đến tháng " & Tdenthang.Text & "/" & Tdennam.Text))
            parameters.Add(New ReportParameter("bieuso", "Biểu số " & _bieu + "/" + "2019"))
            parameters.Add(New ReportParameter("nguoilap", _lapbieu))
            parameters.Add(New ReportParameter("lanhdao", _lanhdao))
            parameters.Add(New ReportParameter("tnguoilap", _tlapbieu))
            parameters.Add(New ReportParameter("tlanhdao", _tlanhdao))
            parameters.Add(New ReportParameter("ngayky", ""))
            parameters.Add(New ReportParameter("capbaocao", kieudulieu))

            Me.ReportViewer1.LocalReport.SetParameters(parameters)
            Me.ReportViewer1.RefreshReport()

        Finally
            dachung.Dispose()
            commandHaiCap.Dispose()
            connectionHaiCap.Close()
        End Try
    End Sub

    Private Sub Bkhaithac_Click(sender As Object, e As EventArgs) Handles Bkhaithac.Click
        ' _bang is set before ShowDialog, which blocks until tracuu closes.
        _bang = "hdata"
        tracuu.ShowDialog()
    End Sub

    Private Sub khaithac_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ReportViewer1.Reset()
    End Sub

    Private Sub Ttuthang_KeyPress(sender As Object, e As KeyPressEventArgs) Handles Ttuthang.KeyPress
        ' Accept only digits
        If e.KeyChar <> ControlChars.Back Then
            If Char.IsNumber(e.KeyChar) = False Then
                ' Marking the key handled stops it from reaching the box.
                e.Handled = True
            End If
        End If
    End Sub

    Private Sub Ttunam_KeyPress(sender As Object, e As KeyPressEventArgs) Handles Ttunam.KeyPress
        ' Accept only digits
        If e.KeyChar <> ControlChars.Back Then
            If Char.IsNumber(e.KeyChar) = False Then
                e.Handled = True
            End If
        End If
    End Sub

    Private Sub Tdenthang_KeyPress(sender As Object, e As KeyPressEventArgs) Handles Tdenthang.KeyPress
        ' Accept only digits
        If e.KeyChar <> ControlChars.Back Then
            If Char.IsNumber(e.KeyChar) = False Then
                e.Handled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Because the end year cannot be below 2019, this box and the start-year box need four digits
    ''' to pass the check.
    ''' </summary>
    Private Sub Tdennam_KeyPress(sender As Object, e As KeyPressEventArgs) Handles Tdennam.KeyPress
        ' Accept only digits
        If e.KeyChar <> ControlChars.Back Then
            If Char.IsNumber(e.KeyChar) = False Then
                e.Handled = True
            End If
        End If
    End Sub
End Class
